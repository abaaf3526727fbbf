namespace velleno.Model
{
    /// <summary>
    /// 幻灯片内容来源
    /// </summary>
    public enum SlideSource
    {
        /// <summary> 信息发布 </summary>
        Infos,
        /// <summary> 数据检索 </summary>
        Data,
        /// <summary> HTML块内容 </summary>
        Html
    }
}
