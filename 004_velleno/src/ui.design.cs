using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    public partial class ui
    {
        /// <summary>
        /// Whether the pop-up help on the subject is shown to the current user: the system and the user allow
        /// pop-up help, and the subject has not been shown too often (PopHelper.AllowShow).
        /// </summary>
        public static bool AllowPopHelp(string subject)
        {
            HttpContext context = HttpContext.Current;
            if (context == null || !My.AllowPopHelper) return false;
            PopHelper helper = (PopHelper)context.Profile.GetPropertyValue("PopHelper");
            return helper == null || helper.AllowShow(subject);
        }

        /// <summary>
        /// Opens the pop-up help on the subject when the current page has loaded, where it is allowed; the
        /// browser reports it shown through get.aspx.
        /// </summary>
        public static void ProcessPopHelp(string subject)
        {
            Page page = HttpContext.Current.Handler as Page;
            if (page == null || !AllowPopHelp(subject)) return;
            page.ClientScript.RegisterStartupScript(page.GetType(), "PopHelp_" + subject, "ShowPopHelp('" + subject + "',0);", true);
        }

        /// <summary>
        /// Checks the box (or radio button) in the browser as soon as one of the controls that belong to it is
        /// changed, ahead of what the control already does then (templet.aspx's checkCondMode).
        /// </summary>
        public static void SetAutoCheck(CheckBox cb, params Control[] controls)
        {
            string js = "document.getElementById('" + cb.ClientID + "').checked=true;";
            foreach (Control c in controls)
            {
                if (c is WebControl) ((WebControl)c).Attributes["onchange"] = js + ((WebControl)c).Attributes["onchange"];
                else if (c is HtmlControl) ((HtmlControl)c).Attributes["onchange"] = js + ((HtmlControl)c).Attributes["onchange"];
            }
        }

        /// <summary>
        /// Fills the list with the options, optionally after an empty item, and selects the value.
        /// </summary>
        public static void InitDdlViaOptions(ListControl ddl, IEnumerable<string> options, string value, bool addEmpty)
        {
            ddl.Items.Clear();
            if (addEmpty) ddl.Items.Add(new ListItem("", ""));
            if (options != null)
                foreach (string option in options) ddl.Items.Add(new ListItem(option, option));
            if (value != null) Util.TrySetListValue(ddl, value);
        }

        /// <summary>
        /// The name of the time unit of a date span: 月, 周, 季度, 年, 天, 小时.
        /// </summary>
        public static string getDateSectionText(DateSection section)
        {
            switch (section)
            {
                case DateSection.Month: return "月";
                case DateSection.Week: return "周";
                case DateSection.Quarter: return "季度";
                case DateSection.Year: return "年";
                case DateSection.Day: return "天";
                default: return "小时";
            }
        }

        /// <summary>
        /// Fills the list with the time units of a date span (day, week, month, quarter, year), days first.
        /// </summary>
        public static void GenerateDateSectionList(ListControl ddl)
        {
            ddl.Items.Clear();
            foreach (DateSection section in new[] { DateSection.Day, DateSection.Week, DateSection.Month, DateSection.Quarter, DateSection.Year })
                ddl.Items.Add(new ListItem(getDateSectionText(section), ((int)section).ToString()));
        }

        /// <summary>
        /// Keeps the shortcut among the user's own (Profile.MyShortcuts), which the side bar and the data home list.
        /// </summary>
        public static void AddShortcut(Shortcut shortcut)
        {
            ProfileCommon profile = (ProfileCommon)HttpContext.Current.Profile;
            List<Shortcut> shortcuts = profile.MyShortcuts ?? new List<Shortcut>();
            shortcuts.RemoveAll(sc => sc.ID == shortcut.ID);
            shortcuts.Add(shortcut);
            profile.MyShortcuts = shortcuts;
            profile.Save();
        }

        /// <summary>
        /// Checks a value of a special-format text (e-mail, phone, ID number...) and throws with the name of the
        /// input when it does not fit.
        /// </summary>
        public static void ValidateSpecialText(string value, SpecialTexts format, string name, bool allowNull = false)
        {
            var f = new Field { Name = name, DataType = DataType.SpecialText, Argument = format, AllowNull = allowNull };
            if (!Fields.ValidateValue(f, value)) throw new Exception("“" + name + "”的格式不正确！");
        }
    }
}
