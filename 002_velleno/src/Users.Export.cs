/*
 * Builds an Excel workbook of user accounts under App_Data/Temp and returns its FileInfo, either
 * filled with membership users or as an empty template holding only a header row. GetHeader lists
 * the built-in columns, and ToExcel appends up to three custom attribute names from Sys.UserAttrs.
 * Each column's width is derived from its header text. Each row dictionary is keyed by the same
 * header strings as the column list, so a renamed header must be renamed in both places. Password
 * and password-answer cells are always masked.
 */
using velleno.Model;
using velleno.Utility;
using Microsoft.Practices.EnterpriseLibrary.Data;
using MiniExcelLibs;
using MiniExcelLibs.Attributes;
using MiniExcelLibs.OpenXml;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Web;
using System.Web.Security;

namespace velleno
{
    /// <summary>
    /// 用户数据访问类
    /// </summary>
    public static partial class Users
    {
        /// <summary>
        /// 将用户导出到Excel表格
        /// </summary>
        public static FileInfo ToExcel(bool withData)
        {
            // The date stamp plus a fresh GUID gives every call its own file name, even for
            // several exports on the same day.
            string fileName = "用户表" + DateTime.Now.ToString("yyyyMMdd") + Guid.NewGuid().ToString();
            // MapPath goes through HttpContext.Current, so this method needs a live web request.
            string path = HttpContext.Current.Server.MapPath("~/App_Data/Temp/" + fileName + ".xlsx");

            // Only the presence of a key matters here; the bool values stored in the dictionary
            // are never read.
            Dictionary<UserFields, bool> enabledFields = Sys.EnabledUserFields;
            bool enabledRealName = enabledFields.ContainsKey(UserFields.RealName);
            bool enabledSex = enabledFields.ContainsKey(UserFields.Sex);
            bool enabledEmail = enabledFields.ContainsKey(UserFields.Email);
            bool enabledPhone = enabledFields.ContainsKey(UserFields.Phone);
            bool enabledAddress = enabledFields.ContainsKey(UserFields.Address);
            bool enabledZip = enabledFields.ContainsKey(UserFields.Zip);
            bool enabledQA = enabledFields.ContainsKey(UserFields.PasswordQuestion);
            bool enabledAA = enabledFields.ContainsKey(UserFields.PasswordAnswer);

            // An attribute column exists only when its configured name is non-empty, and that name
            // is both its header and its row key.
            bool enabledAttr1 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr1);
            bool enabledAttr2 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr2);
            bool enabledAttr3 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr3);

            // The order of this collection becomes the column order in the sheet.
            StringCollection headers = GetHeader();
            if (enabledAttr1) headers.Add(Sys.UserAttrs.Attr1);
            if (enabledAttr2) headers.Add(Sys.UserAttrs.Attr2);
            if (enabledAttr3) headers.Add(Sys.UserAttrs.Attr3);

            int addressWidth = 125;
            List<DynamicExcelColumn> columns = new List<DynamicExcelColumn>();
            foreach (string header in headers)
            {
                // Contains rather than equality, so a custom attribute whose name includes 地址 also
                // gets the wide width. 密码答案 falls through to 78, because it neither contains 密码问题
                // nor equals 密码.
                if (header.Contains("密码问题") || header.Contains("地址"))
                {
                    addressWidth = 125;
                }
                else if (header.Contains("邮箱"))
                {
                    addressWidth = 125;
                }
                else if (header == "角色")
                {
                    addressWidth = 140;
                }
                else if (header == "密码")
                {
                    addressWidth = 50;
                }
                else
                {
                    addressWidth = 78;
                }
                // Index follows the header order from 0. Worked widths: 125 gives 119/6+4.2 ≈
                // 24.03, 140 gives ≈ 26.53, 78 gives 16.2, and 50 gives ≈ 11.53.
                DynamicExcelColumn column = new DynamicExcelColumn(header) { Index = columns.Count, Width = (addressWidth - 6) / 6d + 4.2 };
                columns.Add(column);
            }

            var configuration = new OpenXmlConfiguration
            {
                AutoFilter = false
            };
            configuration.TableStyles = TableStyles.None;
            configuration.DynamicColumns = columns.ToArray();

            if (withData)
            {
                // 导出
                List<Dictionary<string, object>> results = new List<Dictionary<string, object>>();
                // A user without extended info is skipped entirely, so the sheet can hold fewer
                // rows than there are membership accounts.
                foreach (System.Web.Security.MembershipUser user in Membership.GetAllUsers())
                {
                    UserExtInfo? extInfo = getUserExtInfo(user.UserName); // 读取扩展信息
                    if (!extInfo.HasValue) continue;

                    Dictionary<string, object> value = new Dictionary<string, object>();
                    UserExtInfo info = extInfo.Value;

                    // These keys must equal the header strings from GetHeader, and the same
                    // enabled flags decide which keys are added.
                    value.Add("用户名", user.UserName);

                    if (enabledRealName) value.Add("真实姓名", info.RealName);
                    value.Add("密码", "******");
                    if (enabledSex) value.Add("性别", info.Sex ? "男" : "女");
                    if (enabledEmail) value.Add("邮箱", user.Email);
                    if (enabledPhone) value.Add("电话", info.Phone);
                    if (enabledAddress) value.Add("地址", info.Address);
                    if (enabledZip) value.Add("邮编", info.Zip);
                    if (enabledQA) value.Add("密码问题", user.PasswordQuestion);
                    if (enabledAA) value.Add("密码答案", "******");

                    // 机构, 是否负责人 and 角色 are written for every user, matching the three columns
                    // GetHeader always appends. Multiple roles are joined with 、.
                    value.Add("机构", getUnitName(info.UnitID));
                    value.Add("是否负责人", info.IsRector ? "是" : "否");
                    value.Add("角色", Util.ListToString(Roles.GetRolesForUser(user.UserName), "、"));

                    var userMore = info.UserMore;
                    // When UserMore is null, the attribute keys are left out of this row, so those
                    // cells stay empty.
                    if (userMore != null)
                    {
                        if (enabledAttr1) value.Add(Sys.UserAttrs.Attr1, userMore.Attr1);
                        if (enabledAttr2) value.Add(Sys.UserAttrs.Attr2, userMore.Attr2);
                        if (enabledAttr3) value.Add(Sys.UserAttrs.Attr3, userMore.Attr3);
                    }

                    results.Add(value);
                }

                // The operation log entry is written only for a data export, never for the blank
                // template.
                MiniExcelLibs.MiniExcel.SaveAs(path, results, sheetName: "Sheet1", configuration: configuration, overwriteFile: true);
                OperaLog("导出用户到Excel表格");
            }
            else
            {
                Dictionary<string, object> value = new Dictionary<string, object>();
                // The template row has one null cell per column key, so only the header row
                // carries text.
                foreach (DynamicExcelColumn column in columns) value.Add(column.Key, null);

                MiniExcelLibs.MiniExcel.SaveAs(path, new[] { value }, sheetName: "Sheet1", configuration: configuration, overwriteFile: true);
            }
            return new FileInfo(path);
        }

        /// <summary>
        /// 获取用户表的表头
        /// </summary>
        private static StringCollection GetHeader()
        {
            // 用户名, 密码, 机构, 是否负责人 and 角色 are always present. The optional fields sit between them,
            // in the same order ToExcel fills them.
            Dictionary<UserFields, bool> enabledFields = Sys.EnabledUserFields;
            StringCollection headers = new StringCollection();
            headers.Add("用户名");
            if (enabledFields.ContainsKey(UserFields.RealName)) headers.Add("真实姓名");
            headers.Add("密码");
            if (enabledFields.ContainsKey(UserFields.Sex)) headers.Add("性别");
            if (enabledFields.ContainsKey(UserFields.Email)) headers.Add("邮箱");
            if (enabledFields.ContainsKey(UserFields.Phone)) headers.Add("电话");
            if (enabledFields.ContainsKey(UserFields.Address)) headers.Add("地址");
            if (enabledFields.ContainsKey(UserFields.Zip)) headers.Add("邮编");
            if (enabledFields.ContainsKey(UserFields.PasswordQuestion)) headers.Add("密码问题");
            if (enabledFields.ContainsKey(UserFields.PasswordAnswer)) headers.Add("密码答案");
            headers.Add("机构");
            headers.Add("是否负责人");
            headers.Add("角色");
            return headers;
        }
    }
}
