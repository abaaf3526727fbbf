namespace velleno.Model
{
    /// <summary>
    /// 排序依据
    /// </summary>
    public enum SortAccording
    {
        None = 0,
        ID = 1,
        Name = 2,
        Code = 3,
        LastModified = 4,
        CreationTime = 5,
        Creator = 6,
        LastMender = 7,
        /// <summary> 按指定的字段 </summary>
        Field = 8,
        FirstIdenField = 9,
        SortNumber = 10,
        DirName = 11,
        DefaultPosition = 12,
        DelFlag = 13,
        ClientInput = 14,
        // 调用方使用的其他名称，与上面的成员同值
        记录ID = ID, ID顺序 = ID,
        修改时间 = LastModified, LastModifiedTime = LastModified, Standard = LastModified, DateTime = LastModified,
        修建时间 = CreationTime, CreatedTime = CreationTime, SubTime = CreationTime,
        CreatedUserID = Creator,
        修改者 = LastMender, LastModifiedUserID = LastMender, Modify = LastMender,
        按指定字段 = Field, 自定字段 = Field, FieldDefined = Field, User = Field, Custom = Field, FieldName = Field,
        Specified = Field, BySpecifiedField = Field,
        对象主键 = FirstIdenField, First = FirstIdenField,
        JustOrder = DefaultPosition, Traditional = DefaultPosition,
        PackageName = Name,
        PackageDescription = Code,
        DirID = SortNumber,
        Other = None,
    }
}
