/*
 * Decides from a field's DataType and flags which roles it may take: primary or foreign key of a
 * relation, part of a union key, target of generated values, or user-editable value, plus whether
 * it has a column, is computed or holds user names. The key and foreign-key checks open with the
 * same null, computed and rich-text tests but allow different types, while MayasUnionKey works
 * from a short exclusion list instead. IsUserField first resolves the field through getRealField,
 * then reads its Argument cast to SpecialTexts or VarSetting according to its type.
 * ValidateSpecialText checks one text value against the format named by a SpecialTexts setting.
 */
using System;
using System.Collections.Generic;
using velleno.Model;

namespace velleno
{
    public static partial class Fields
    {
        #region 字段的用途

        /// <summary>
        /// 字段可否作为关联的主键：有物理列、按值相等比较的类型
        /// </summary>
        public static bool MayasKey(Field f)
        {
            // Computed and rich-text fields are rejected before the type is looked at.
            if (f == null || f.IsDynamicType || f.IsRichText)
                return false;
            switch (f.DataType)
            {
                case DataType.Text:
                case DataType.Numeric:
                case DataType.SingleList:
                case DataType.AutoNumber:
                case DataType.SpecialText:
                case DataType.Variable:
                    return true;
                case DataType.Attribute:
                    // Among attribute fields only the ID attribute qualifies, matched on the exact
                    // string the enum name produces.
                    return f.FieldName == BaseAttribute.ID.ToString();
                default:
                    return false;
            }
        }

        /// <summary>
        /// 字段可否作为关联的外键：其值由主键复制而来，故须可写入
        /// </summary>
        public static bool MayasForeignKey(Field f)
        {
            if (f == null || f.IsDynamicType || f.IsRichText)
                return false;
            // Compared with MayasKey, AutoNumber and Variable drop out, and so does every
            // attribute, because a foreign key's value is copied in.
            switch (f.DataType)
            {
                case DataType.Text:
                case DataType.Numeric:
                case DataType.SingleList:
                case DataType.SpecialText:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// 字段可否作为联合唯一键的一部分；公式和查询字段的值在检查时计算
        /// </summary>
        public static bool MayasUnionKey(Field f)
        {
            // Unlike the two key checks, computed fields are not rejected here.
            if (f == null || f.IsRichText)
                return false;
            switch (f.DataType)
            {
                case DataType.Photo:
                case DataType.File:
                case DataType.HyperLink:
                case DataType.Signature:
                case DataType.MultipleList:
                    return false;
                default:
                    return true;
            }
        }

        /// <summary>
        /// 字段可否接收生成或同步来的值
        /// </summary>
        /// <param name="withAutoNumber">自动编号字段也可接收（新生成的记录）；否则不可（已有记录的编号不变）</param>
        public static bool MayGeneratorTo(Field f, bool withAutoNumber = true)
        {
            if (f == null || f.IsDynamicType || f.DataType == DataType.Attribute)
                return false;
            // An AutoNumber field with withAutoNumber false gives false; any other field that
            // passed the first test gives true whatever the flag.
            return withAutoNumber || f.DataType != DataType.AutoNumber;
        }

        /// <summary>
        /// 字段可否由用户编辑
        /// </summary>
        /// <param name="checkNoEdit">同时考虑字段的“不可编辑”设置；否则只看类型</param>
        public static bool Editable(Field f, bool checkNoEdit = true)
        {
            // Virtual fields are rejected here together with computed ones.
            if (f == null || f.IsDynamicType || f.IsVirtual)
                return false;
            // AutoNumber, Attribute and Variable values are never user-edited, whatever NoEdit
            // says.
            switch (f.DataType)
            {
                case DataType.AutoNumber:
                case DataType.Attribute:
                case DataType.Variable:
                    return false;
            }
            // With checkNoEdit false, a Text field marked NoEdit still counts as editable.
            return !checkNoEdit || !f.NoEdit;
        }

        /// <summary>
        /// 字段在库中有列或可计算出值（不是内置属性或已删除字段的占位对象）
        /// </summary>
        public static bool IsDbField(Field f)
        {
            return f != null && !f.IsVirtual;
        }

        /// <summary>
        /// 公式或查询字段：其值由计算得到
        /// </summary>
        public static bool IsFunctionField(Field f)
        {
            return f != null && f.IsDynamicType;
        }

        /// <summary>
        /// 检查字段是否为用户字段（其值为用户名）
        /// </summary>
        public static bool IsUserField(Field f)
        {
            // Resolving first means the type and Argument read below belong to the real field.
            f = getRealField(f);
            if (f.DataType == DataType.SpecialText)
                return ((SpecialTexts)f.Argument).Type == SpecialText.UserName;
            if (f.DataType == DataType.Variable)
            {
                // For a Variable field both the user-name and the user-real-name variables count.
                Variable v = ((VarSetting)f.Argument).VariableType;
                return v == Variable.UserName || v == Variable.UserRealName;
            }
            return false;
        }

        /// <summary>
        /// 值为用户登录名的字段：用户字段，以及创建人、最后修改人
        /// </summary>
        public static bool IsUserNameField(Field f)
        {
            // Builder and LastMender attributes hold login names even though they are not user
            // fields.
            if (f.DataType == DataType.Attribute)
                return f.FieldName == BaseAttribute.Builder.ToString() || f.FieldName == BaseAttribute.LastMender.ToString();
            return IsUserField(f);
        }

        /// <summary>
        /// 值为单位名称的字段
        /// </summary>
        public static bool IsUnitNameField(Field f)
        {
            // Gives exactly IsUnitField's answer.
            return IsUnitField(f);
        }

        #endregion

        #region 显示与表达式

        /// <summary>
        /// 字段在提示中的名称
        /// </summary>
        public static string getDescription(Field f)
        {
            return Util.NoneAs(f.Name, f.FieldName);
        }

        /// <summary>
        /// 字段值在表达式和导出中使用的时间格式
        /// </summary>
        public static DateTimeType getExpFormat(Field f)
        {
            return getDateTimeType(f);
        }

        /// <summary>
        /// 时间字段按指定精度转为文本的 SQL 表达式
        /// </summary>
        public static string getDateExpr(string fieldName, DateTimeType type)
        {
            return Time.AsText(fieldName, type);
        }

        /// <summary>
        /// 校验特定格式文本的值
        /// </summary>
        private static bool ValidateSpecialText(SpecialTexts st, string value, bool allowNull)
        {
            // A null or empty value is decided by allowNull alone, before any format is checked.
            if (string.IsNullOrEmpty(value))
                return allowNull;
            switch (st.Type)
            {
                case SpecialText.EMail:
                    return Util.RegexValidate(Util.ValidateType.Email, value);
                case SpecialText.MobilePhone:
                    return Util.RegexValidate(Util.ValidateType.MobilePhone, value);
                case SpecialText.Telephone:
                    return Util.RegexValidate(Util.ValidateType.Phone, value);
                case SpecialText.Url:
                    return Util.RegexValidate(Util.ValidateType.Url, value);
                case SpecialText.整数:
                    return Util.RegexValidate(Util.ValidateType.整数, value);
                case SpecialText.日期:
                    return Util.IsDateTime(value);
                case SpecialText.QQ:
                    // QQ values must pass the 整数 check and be 5 to 12 characters long, so "1234"
                    // fails on length.
                    return Util.RegexValidate(Util.ValidateType.整数, value) && value.Length >= 5 && value.Length <= 12;
                case SpecialText.IDCard:
                    // Accepts exactly 15 digits, or 17 digits followed by a digit or an X in
                    // either case; 16 digits fail.
                    return System.Text.RegularExpressions.Regex.IsMatch(value, @"^(\d{15}|\d{17}[\dXx])$");
                case SpecialText.UserName:
                    // UserName values are valid only when that user exists, so this check costs a
                    // user lookup.
                    return Users.ExistUser(value);
                default:
                    // Any other format accepts every non-empty value.
                    return true;
            }
        }

        #endregion
    }
}
