namespace velleno.Model
{
    /// <summary>扩展权限</summary>
    [System.Serializable]
    public struct ExtPower
    {
        /// <summary>下载权限</summary>
        public DownloadPower Download { get; set; }

        /// <summary>智能功能使用权限</summary>
        public AiPower Ai { get; set; }
    }

    /// <summary>下载权限</summary>
    [System.Serializable]
    public struct DownloadPower
    {
        /// <summary>下载附件文件</summary>
        public bool Attach { get; set; }

        /// <summary>打包批量下载多个文件，包含图片</summary>
        public bool DirFiles { get; set; }
    }

    /// <summary>AI权限</summary>
    [System.Serializable]
    public struct AiPower
    {
        /// <summary>数据表单智能设计</summary>
        public bool AiDesign { get; set; }

        /// <summary>文档版面精调</summary>
        public bool AiLayout { get; set; }

        /// <summary>写作助手</summary>
        public bool ArtHelper { get; set; }

        /// <summary>AI聊天</summary>
        public bool AiChat { get; set; }
    }
}
