using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace velleno.Dto;

/// <summary>
/// 模板设计成果，用于批量设计和创建模板及关系
/// 包含模板定义、关系配置等完整设计信息
/// </summary>
[Serializable, Description("模板设计成果")]
public class Design
{
    /// <summary>
    /// 模板集合，包含要创建的所有模板定义
    /// </summary>
    [Description("模板集合")]
    public List<Templet> Templets { get; set; } = default!;

    /// <summary>
    /// 模板关系集合，定义模板之间的关联关系
    /// </summary>
    [Description("模板关系集合")]
    public List<Relation> Relations { get; set; } = default!;

    /// <summary>
    /// 模板文件夹名称，新设计的模板将放到这个文件夹中
    /// </summary>
    [Description("模板文件夹名称。新设计的模板将放到这个文件夹中")]
    public string FolderName { get; set; } = null!;

    /// <summary>
    /// 设计说明或备注信息
    /// </summary>
    [Description("设计说明/备注")]
    public string Description { get; set; } = null!;

    /// <summary>
    /// 错误信息，用于存储设计过程中的错误消息
    /// </summary>
    [Description("错误消息")]
    public string ErrorMsg { get; set; } = null!;
}
