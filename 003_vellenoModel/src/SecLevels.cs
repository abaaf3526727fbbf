namespace velleno.Model
{
    /// <summary>
    /// 涉密等级
    /// </summary>
    public enum SecLevels : byte
    {
        /// <summary>
        /// 零级。无涉密需求。依安全级分类。
        /// </summary>
        零, 
        /// <summary>
        /// 一级。秘密
        /// </summary>
        一, 
        /// <summary>
        /// 二级。机密
        /// </summary>
        二, 
        /// <summary>
        /// 三级。绝密
        /// </summary>
        三, 
        /// <summary>
        /// 四级。完全禁止遗密
        /// </summary>
        四, 
        /// <summary>
        /// 五级。物理禁止遗密
        /// </summary>
        五, 
        /// <summary>
        /// 六级。涉及到基础信息系统的操作
        /// </summary>
        六, 
        /// <summary>
        /// 七级。管理员密级。
        /// </summary>
        七, 
        /// <summary>
        /// 八级。基础信息系统安全控制
        /// </summary>
        八, 
        /// <summary>
        /// 九级。系统级访问控制
        /// </summary>
        九,
        /// <summary>
        /// 十级。绝对管理员密级，只有通过特殊授权访问，具有此密级的管理员不具有对其他信息内容的访问控制权
        /// </summary>
        十, 
    }
}
