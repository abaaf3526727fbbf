/*
 * Declares the API's numeric error codes and a link value that pairs a url with its display text.
 */
namespace velleno.api
{
    /// <summary>
    /// 错误代码
    /// </summary>
    public enum ErrCode {
        /// <summary>
        /// Success is 0; failures fall into 100–106, 110–113 and 501–502.
        /// </summary>
        操作成功=0,
        系统未启用API功能=100,
        用户名或密码不正确=101,
        Token无效=102,
        没有权限=103,
        系统禁止该操作=104,
        调用方法或参数错误=105,
        缺少必需的参数=106,

        操作失败=110,
        指定的模板不存在=111,
        指定记录不存在或没有权限=112,
        找不到指定的定义=113,

        程序执行出错=501,
        程序执行超时=502
    }

    public struct Link
    {
        public string url;
        public string text;
    }
}
