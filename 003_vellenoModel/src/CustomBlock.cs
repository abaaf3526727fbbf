using System;

namespace velleno.Model
{
    /// <summary>
    /// 侧栏中的自定义区块：标题和 HTML 内容
    /// </summary>
    [Serializable]
    public class CustomBlock : HomeBlock
    {
        public string ContentHtml;
    }
}
