/*
 * Holds string-to-int lookup tables as internal static fields on four holder classes. No field is
 * initialized here, so each stays null until something assigns it, and code that reads one must be
 * able to handle null.
 */
using System.Collections.Generic;
using velleno.Model;

//root文件夹，方便反射取值
internal class bg
{
    //系统配置，要产品自己定义，在里面，考虑到性能及省事的原因，这里未制成属性
    internal static Dictionary<string, int> abu;

    //好友
    internal static Dictionary<string, int> abw;

    //个人属性
    internal static Dictionary<string, int> abx;

    //微信应用管理
    internal static Dictionary<string, int> aby;

    //微信应用
    internal static Dictionary<string, int> abz;
}

//系统内部命令 用于反射调用
internal class bd
{
    //导航菜单分组
    internal static Dictionary<string, int> zk;

    //导航菜单
    internal static Dictionary<string, int> zl;

    //模板管理
    internal static Dictionary<string, int> zm;

    //系统
    internal static Dictionary<string, int> zn;

    //多组织架构
    internal static Dictionary<string, int> zo;

    //界面组件
    internal static Dictionary<string, int> zp;

    //自动化管理
    internal static Dictionary<string, int> zq;
    //服务
    internal static Dictionary<string, int> zr;

}

/// <summary>
/// Like bg and bd, this exposes its table as a static field, so a single table is shared by every
/// caller in the process and no instance of the class is ever needed.
/// </summary>
internal class h
{
    //快捷应用菜单
    internal static Dictionary<string, int> nn;
}

//文章管理
internal class z
{
    //栏目
    internal static Dictionary<string, int> qq;

    //投票
    internal static Dictionary<string, int> qt;

    //问卷
    internal static Dictionary<string, int> qu;
}
