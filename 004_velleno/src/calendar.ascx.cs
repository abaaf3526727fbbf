/*
 * Renders a user control that counts a template's records by a date field and shows the counts as
 * a Day (month grid), Month (twelve months of a year) or Year (twelve-year) grid. Its settings
 * live in ViewState under keys prefixed with ClientID. A postback argument handled by DoOpera
 * changes the base date or the view. RenderCalendar then validates access through GetContext,
 * picks a Generate*View method, and that method asks RenderData for a grouped report over the
 * visible range and fills each cell through MakeValue, which uses getValueString for tip text.
 * Page_PreRender writes width, theme and view onto the table and, when nothing was rendered, sends
 * client script an init signal.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace velleno
{
    public class calendar : System.Web.UI.UserControl
    {
        /// <summary>
        /// Title element above the grid; each Generate*View method sets it to the period text,
        /// followed by Subtitle when one is set.
        /// </summary>
        protected HtmlGenericControl cldTitle;
        protected Button btnTurn;
        /// <summary>
        /// The grid table; every view clears and rebuilds its rows, and its attributes carry the
        /// class, link base, target, width, theme and view for client script.
        /// </summary>
        protected HtmlTable body;
        /// <summary>
        /// Panel that startup scripts are registered against; RenderCalendar calls its Update on
        /// postbacks so the partial refresh carries the rebuilt grid.
        /// </summary>
        protected UpdatePanel cld;

        /// <summary>
        /// Both context accessors cast with as, so they return null when the underlying object is
        /// of another type.
        /// </summary>
        protected ProfileCommon Profile
        {
            get
            {
                return (this.Context.Profile as ProfileCommon);
            }
        }
        protected global::ASP.global_asax ApplicationInstance
        {
            get
            {
                return (this.Context.ApplicationInstance as global::ASP.global_asax);
            }
        }
        #region 初始化
        /// <summary>
        /// Each setting below is kept in ViewState under ClientID plus a suffix, so several
        /// instances on one page keep separate values; unset string settings read as null.
        /// </summary>
        public string Theme
        {
            get { return ViewState[ClientID + "Theme"] as string; }
            set { ViewState[ClientID + "Theme"] = value; }
        }
        /// <summary>
        /// Falls back to 100% when unset or empty; Page_PreRender parses the value with Unit, so it
        /// must be a length that Unit accepts.
        /// </summary>
        public string Width
        {
            get { return Util.NoneAs(ViewState[ClientID + "Width"] as string, "100%"); }
            set { ViewState[ClientID + "Width"] = value; }
        }
        /// <summary>
        /// Reads as Day when unset, which is why RenderCalendar checks the raw ViewState entry to
        /// tell an unset view from an explicit Day.
        /// </summary>
        public CalendarView View
        {
            get { return ViewState[ClientID + "View"] is CalendarView ? (CalendarView)ViewState[ClientID + "View"] : CalendarView.Day; }
            set { ViewState[ClientID + "View"] = value; }
        }
        /// <summary>
        /// Date the visible period is built around; while unset, each read returns the current
        /// time.
        /// </summary>
        public DateTime Base
        {
            get { return ViewState[ClientID + "Date"] is DateTime ? (DateTime)ViewState[ClientID + "Date"] : DateTime.Now; }
            set { ViewState[ClientID + "Date"] = value; }
        }
        /// <summary>
        /// Template whose records are counted; 0 when unset.
        /// </summary>
        public int TempletID
        {
            get { return ViewState[ClientID + "Tid"] is int ? (int)ViewState[ClientID + "Tid"] : 0; }
            set { ViewState[ClientID + "Tid"] = value; }
        }
        public string Subtitle
        {
            get { return ViewState[ClientID + "Subtitle"] as string; }
            set { ViewState[ClientID + "Subtitle"] = value; }
        }
        public string BindFilter
        {
            get { return ViewState[ClientID + "Filter"] as string; }
            set { ViewState[ClientID + "Filter"] = value; }
        }
        public string BindField
        {
            get { return ViewState[ClientID + "BindField"] as string; }
            set { ViewState[ClientID + "BindField"] = value; }
        }
        /// <summary>
        /// Name of the field shown in cell tips or aggregated; it is stored under the TextField
        /// suffix.
        /// </summary>
        public string ValueField
        {
            get { return ViewState[ClientID + "TextField"] as string; }
            set { ViewState[ClientID + "TextField"] = value; }
        }
        /// <summary>
        /// Aggregate to apply to ValueField; it only takes effect when GetContext switches on stats
        /// mode.
        /// </summary>
        public ComputeFunction? Compute
        {
            get { return ViewState[ClientID + "Compute"] as ComputeFunction?; }
            set { ViewState[ClientID + "Compute"] = value; }
        }
        /// <summary>
        /// Only adds the showdata class in SetClass; false when unset.
        /// </summary>
        public bool ShowData
        {
            get { return ViewState[ClientID + "ShowData"] is bool ? (bool)ViewState[ClientID + "ShowData"] : false; }
            set { ViewState[ClientID + "ShowData"] = value; }
        }
        /// <summary>
        /// Snapshot of resolved settings that GetContext builds once per render and every view and
        /// data method reads.
        /// </summary>
        class Attrs
        {
            public Field BindField;
            public Field ValueField;
            public Filter Filter;
            public string BaseUrl;
            public DateTimeType DateTimeType;
            public bool InStatsMode;
            public NumberFormat ValueNumberFormat;
            public CalendarView DefaultView;
        }
        /// <summary>
        /// Resolves the settings into Attrs and throws with a user-facing message when the user has
        /// no power on the template, the template is missing, its workflow disables data access
        /// outside the flow, or the named filter no longer exists; RenderCalendar shows that
        /// message in the grid.
        /// </summary>
        private Attrs GetContext()
        {
            int templetId = TempletID; var tp = Power.getTempletPower(templetId);
            if (tp.MainPower == OperatePower.None) throw new Exception("没有权限！");
            Templet t = Templets.getTempletById(templetId);
            if (t == null) throw new Exception("绑定的模板不存在！");
            if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable) throw new Exception("禁止流程外访问数据！");

            // A missing bind field is not an error here; RenderCalendar reports the invalid
            // binding itself.
            Field bindField = Fields.getField(templetId, BindField);
            Field valueField = null; Filter bindFilter = null; string baseUrl = null;
            // Defaults used when no bind field resolves: two decimals, Date granularity and Day
            // view.
            bool inStatsMode = false; NumberFormat vNf = new NumberFormat(2, false);
            DateTimeType type = DateTimeType.Date;
            CalendarView defView = CalendarView.Day;
            if (bindField != null)
            {
                // The add-link base is set only when the user may add records; it ends with the
                // bind field's query key, so each cell appends its encoded date.
                if (Power.Addable(templetId, false))
                    baseUrl = "edit.aspx?tid=" + templetId + "&f" + bindField.ID + "=";
                type = Fields.getDateTimeType(bindField);
                // The default view follows the field's granularity: year or week fields open on
                // Year, month or quarter fields on Month, and all others on Day.
                if (type.Is(DateTimeType.Year, DateTimeType.Week)) defView = CalendarView.Year;
                else if (type.Is(DateTimeType.MM, DateTimeType.Quarter)) defView = CalendarView.Month;

                if (!string.IsNullOrEmpty(BindFilter))
                {
                    bindFilter = t.FindFilter(BindFilter);
                    if (bindFilter == null) throw new Exception("绑定的过滤器已被删除！");
                }
                if (!string.IsNullOrEmpty(ValueField))
                {
                    valueField = Fields.getField(templetId, ValueField);
                    // A value field the user cannot read is dropped, so no tips are built from it.
                    if (valueField != null)
                    {
                        if (Power.FieldReadable(valueField, tp))
                        {
                            vNf = Fields.getNumFormat(valueField);
                            // Stats mode needs a Compute function and a decimal field whose format
                            // is not Grade, RMB or Percent; the format is then forced to two
                            // non-padded decimals in the KiloWithUnit style.
                            if (Compute != null && Fields.getDbtype(valueField) == System.Data.DbType.Decimal)
                                if (!vNf.SpecialFormat.Is(NumSpecialFormat.Grade, NumSpecialFormat.RMB, NumSpecialFormat.Percent))
                                {
                                    inStatsMode = true;
                                    vNf.DecimalBitLength = 2;
                                    vNf.FullDecimalBits = false;
                                    vNf.SpecialFormat = NumSpecialFormat.KiloWithUnit;
                                }
                        }
                        else valueField = null;
                    }
                }
            }
            return new Attrs { BindField = bindField, ValueField = valueField, Filter = bindFilter, BaseUrl = baseUrl, DateTimeType = type, InStatsMode = inStatsMode, ValueNumberFormat = vNf, DefaultView = defView };
        }
        protected void DoOpera(object sender, EventArgs e)
        {
            // The command arrives in the standard __EVENTARGUMENT form field of the postback.
            string arg = Request.Form["__EVENTARGUMENT"];
            switch (arg)
            {
                case "Today": Base = DateTime.Now; break;
                case "Prev":
                case "Next":
                    // Prev and Next page by the span one view shows: 12 years in Year view, one
                    // year in Month view and one month in Day view; for example, Next from March
                    // 2020 in Day view gives April 2020.
                    int sign = arg == "Prev" ? -1 : 1;
                    switch (View)
                    {
                        case CalendarView.Year: Base = Base.AddYears(sign * 12); break;
                        case CalendarView.Month: Base = Base.AddYears(sign); break;
                        default: Base = Base.AddMonths(sign); break;
                    }
                    break;
                case "Year":
                    View = CalendarView.Year;
                    break;
                case "Month":
                    View = CalendarView.Month;
                    break;
                case "Day":
                    View = CalendarView.Day;
                    break;
                // Only re-renders; no state changes.
                case "reload":
                    break;
                default:
                    // Any other argument is a cell's date text: the view drills down one level
                    // (Year to Month, Month to Day) and the date becomes Base; a string that
                    // DateTime.Parse rejects throws before rendering.
                    if (View == CalendarView.Year) View = CalendarView.Month;
                    else if (View == CalendarView.Month) View = CalendarView.Day;
                    Base = DateTime.Parse(arg);
                    break;
            }
            // Every command, reload included, ends in a full rebuild of the grid.
            RenderCalendar();
        }
        #endregion

        /// <summary>
        /// Builds the grid for the current view, or an error cell when the binding is unusable or
        /// GetContext or the view builders throw; the exception message is shown in the grid
        /// instead of propagating.
        /// </summary>
        private void RenderCalendar()
        {
            try
            {
                Attrs context = GetContext();
                Field bindField = context.BindField;
                // Only a bind field stored as DateTime can drive the calendar.
                if (bindField != null && Fields.getDbtype(bindField) == System.Data.DbType.DateTime)
                {
                    // The field's default view is applied only when no view was ever stored, so a
                    // view the user picked survives later postbacks.
                    if (!(ViewState[ClientID + "View"] is CalendarView)) View = context.DefaultView;
                    switch (View)
                    {
                        case CalendarView.Month: GenerateMonthView(context); break;
                        case CalendarView.Year: GenerateYearView(context); break;
                        default: GenerateDayView(context); break;
                    }
                    // Signals success to client script; the key includes ClientID so instances do
                    // not replace each other's script.
                    ScriptManager.RegisterStartupScript(cld, GetType(), ClientID + "_ok", "initCalendar('" + cld.ClientID + "','cldok');", true);
                    // Links open in the same window when Sys.InnerLinkToSelf is set, otherwise in
                    // a pop target.
                    body.Attributes["target"] = Sys.InnerLinkToSelf ? "" : "pop";
                    string linkUrl = "view.aspx?tid=" + bindField.TempletId;
                    if (!string.IsNullOrEmpty(BindFilter))
                        linkUrl += "&filter=" + HttpUtility.UrlEncode(BindFilter);
                    // Attribute fields are keyed by field name in the link and all other fields by
                    // ID; client script appends the cell's date text, for example after
                    // view.aspx?tid=5&f12= for field ID 12.
                    linkUrl += "&f" + (bindField.DataType == DataType.Attribute ? bindField.FieldName : bindField.ID.ToString()) + "=";
                    body.Attributes["base"] = linkUrl;
                }
                else
                    ShowError("日历绑定无效！");
            }
            catch (Exception ex)
            {
                ShowError(ex.Message);
            }

            // On a partial postback the panel is refreshed explicitly, and this also happens after
            // an error.
            if (IsPostBack) cld.Update();
        }
        /// <summary>
        /// Replaces the whole grid with a single message cell and signals clderr to client script.
        /// </summary>
        private void ShowError(string msg)
        {
            body.Controls.Clear();
            HtmlTableRow tr = new HtmlTableRow();
            body.Controls.Add(tr);
            HtmlTableCell td = new HtmlTableCell();
            tr.Controls.Add(td);
            td.Attributes["class"] = "f-infofill";
            td.InnerText = msg;
            ScriptManager.RegisterStartupScript(cld, GetType(), ClientID + "_err", "initCalendar('" + cld.ClientID + "','clderr');", true);
        }
        /// <summary>
        /// Composes the table class; for example, an addable Month view bound to template 7 with a
        /// value field gives "cldBody addable extendable cld7 withdata".
        /// </summary>
        private void SetClass(bool addable, CalendarView view, Attrs context)
        {
            string cssClass = "cldBody";
            if (addable) cssClass += " addable";
            if (view == CalendarView.Year || view == CalendarView.Month) cssClass += " extendable";
            if (context.BindField != null) cssClass = cssClass + " cld" + context.BindField.TempletId;
            if (context.ValueField != null) cssClass = cssClass + " withdata";
            if (ShowData) cssClass += " showdata";
            body.Attributes["class"] = cssClass;
        }
        /// <summary>
        /// Shows twelve years in a 3×4 grid.
        /// </summary>
        private void GenerateYearView(Attrs context)
        {
            string baseUrl = context.BaseUrl;
            // Add links appear only on the view that matches the field's granularity, so a date
            // field offers no add link on year cells.
            bool addable = context.DefaultView == CalendarView.Year && !string.IsNullOrEmpty(baseUrl);
            SetClass(addable, CalendarView.Year, context);
            body.Controls.Clear();
            int now = DateTime.Now.Year;
            // The window starts 8 years before Base: for a Base year of 2020 it covers 2012 to
            // 2023, with the title 2012~2023年.
            int year = Base.Year, sy = year - 8;
            DateTime dt1 = new DateTime(sy, 1, 1);
            DateTime dt2 = new DateTime(sy + 12, 1, 1);
            // The range ends one second before the next window starts, so the query covers the
            // whole of the last year.
            DateTime dt3 = dt2.AddSeconds(-1);
            string title = (sy) + "~" + (year + 3) + "年";
            if (!string.IsNullOrEmpty(Subtitle)) title += " · " + Subtitle;
            cldTitle.InnerHtml = title;

            ReportData sd = RenderData(CalendarView.Year, dt1, dt3, context);

            for (int tri = 0; tri < 3; tri++)
            {
                HtmlTableRow tr = new HtmlTableRow();
                tr.Attributes["class"] = "cldtr";
                for (int tdi = 0; tdi < 4; tdi++)
                {
                    HtmlTableCell td = new HtmlTableCell();
                    // Cells run left to right, row by row; for example, row 1, column 2 holds
                    // sy+6.
                    int cy = sy + tri * 4 + tdi;
                    td.InnerHtml = "<b>" + cy + "</b>";
                    if (cy == now) td.Attributes["class"] = "now";
                    DateTime dt = new DateTime(cy, 1, 1);
                    // The text attribute holds year-level text for client use, while the add link
                    // uses the field's own granularity.
                    td.Attributes["text"] = Time.getTimeText(dt, DateTimeType.Year);
                    if (addable)
                        td.Controls.Add(new LiteralControl("<a href='" + baseUrl + Server.UrlEncode(Time.getTimeText(dt, context.DateTimeType))
                            + "' class='f-add' title='添加'></a>"));
                    // Report groups are matched to cells by year only.
                    MakeValue(td, "yyyy", sd, dt, context);
                    tr.Cells.Add(td);
                }
                body.Rows.Add(tr);
            }
        }
        /// <summary>
        /// Shows the twelve months of Base's year in a 3×4 grid, with the same one-second-short
        /// range end as the Year view.
        /// </summary>
        private void GenerateMonthView(Attrs context)
        {
            string baseUrl = context.BaseUrl;
            bool addable = context.DefaultView == CalendarView.Month && !string.IsNullOrEmpty(baseUrl);
            SetClass(addable, CalendarView.Month, context);

            string title = Base.Year + "年";
            if (!string.IsNullOrEmpty(Subtitle)) title += " · " + Subtitle;
            cldTitle.InnerHtml = title;
            body.Controls.Clear();
            DateTime now = DateTime.Now;

            DateTime dt1 = new DateTime(Base.Year, 1, 1);
            DateTime dt2 = new DateTime(Base.Year + 1, 1, 1);
            DateTime dt3 = dt2.AddSeconds(-1);
            ReportData sd = RenderData(CalendarView.Month, dt1, dt3, context);
            for (int tri = 0; tri < 3; tri++)
            {
                HtmlTableRow tr = new HtmlTableRow();
                tr.Attributes["class"] = "cldtr";
                for (int tdi = 0; tdi < 4; tdi++)
                {
                    HtmlTableCell td = new HtmlTableCell();
                    // The month number comes from the position; for example, row 2, column 3 gives
                    // 11.
                    int cm = tri * 4 + tdi + 1;
                    td.InnerHtml = "<b>" + cm + "</b>";
                    // The current month is highlighted only when Base falls in the current year.
                    if (cm == now.Month)
                        if (Base.Year == now.Year) td.Attributes["class"] = "now";
                    DateTime d = new DateTime(Base.Year, cm, 1);
                    td.Attributes["text"] = Time.getTimeText(d, DateTimeType.MM);
                    if (addable)
                    {
                        string ut = Time.getTimeText(d, context.DateTimeType);
                        td.Controls.Add(new LiteralControl("<a href='" + baseUrl + Server.UrlEncode(ut) + "' class='f-add' title='添加'></a>"));
                    }
                    // Report groups are matched by year and month.
                    MakeValue(td, "yyyyMM", sd, d, context);
                    tr.Cells.Add(td);
                }
                body.Rows.Add(tr);
            }
        }
        /// <summary>
        /// Builds a Monday-first month grid, padded with the end of the previous month and the
        /// start of the next to fill whole weeks.
        /// </summary>
        private void GenerateDayView(Attrs context)
        {
            string baseUrl = context.BaseUrl;
            bool addable = context.DefaultView == CalendarView.Day && !string.IsNullOrEmpty(baseUrl);
            SetClass(addable, CalendarView.Day, context);
            body.Controls.Clear();

            int year = Base.Year, month = Base.Month;
            string title = year + "年 " + month + "月";
            if (!string.IsNullOrEmpty(Subtitle)) title += " · " + Subtitle;
            cldTitle.InnerHtml = title;

            HtmlTableRow tr = new HtmlTableRow();
            // Weekday header from Monday to Sunday.
            string[] wArr = new string[] { "一", "二", "三", "四", "五", "六", "日" };
            foreach (string w in wArr)
            {
                HtmlTableCell td = new HtmlTableCell();
                td.InnerText = w;
                tr.Cells.Add(td);
            }
            tr.Attributes["class"] = "trweek";
            body.Rows.Add(tr);

            DateTime current = new DateTime(year, month, 1);
            // Monday-based offset of the first day: Sunday (0) gives 6, Monday (1) gives 0 and
            // Wednesday (3) gives 2.
            int sWD = ((int)current.DayOfWeek + 6) % 7;
            int days = DateTime.DaysInMonth(year, month);

            DateTime lastMonth = current.AddMonths(-1);
            DateTime now = DateTime.Now;
            int days0 = DateTime.DaysInMonth(lastMonth.Year, lastMonth.Month);
            // Cell numbers start at 1-sWD; numbers below 1 are previous-month days and numbers
            // above days are next-month days, and dt is the date of the first cell.
            int di = 1 - sWD;
            DateTime dt = (di < 1) ? lastMonth.AddDays(days0 + di - 1) : current.AddDays(di - 1);
            // Counts cells in whole weeks to find where the grid ends: for a 31-day month starting
            // on Wednesday, di is -1 and tdc runs -1, 6, 13, 20, 27, 34, which gives 5 rows.
            int tdc = di;
            while (tdc <= days)
            {
                for (int tdi = 0; tdi < 7; tdi++)
                    tdc++;
            }
            DateTime nextMonth = current.AddMonths(1);
            // tdc is one past the last cell: with tdc 34 and 31 days, dt2 is the 3rd of the next
            // month, so dt3 ends on the 2nd, the last day shown.
            DateTime dt2 = nextMonth.AddDays(tdc - days - 1);
            DateTime dt3 = dt2.AddSeconds(-1);
            ReportData sd = RenderData(CalendarView.Day, dt, dt3, context);
            // Fills the rows with the same di sequence as the counting loop, so the queried range
            // and the drawn cells match.
            while (di <= days)
            {
                HtmlTableRow tri = new HtmlTableRow();
                tri.Attributes["class"] = "cldtr";
                body.Rows.Add(tri);
                for (int tdi = 0; tdi < 7; tdi++)
                {
                    HtmlTableCell td = new HtmlTableCell();
                    DateTime d;
                    if (di < 1)
                    {
                        // lastMonth is the 1st of the previous month; with 30 days there and di
                        // -1, this gives the 29th, and the label days0+di also reads 29.
                        d = lastMonth.AddDays(days0 + di - 1);
                        td.InnerHtml = "<b>" + (days0 + di) + "</b>";
                        td.Attributes.Add("class", "outer");
                    }
                    else if (di > days)
                    {
                        d = current.AddMonths(1).AddDays(di - days - 1);
                        td.InnerHtml = "<b>" + (di - days) + "</b>";
                        td.Attributes.Add("class", "outer");
                    }
                    else
                    {
                        d = current.AddDays(di - 1);
                        td.InnerHtml = "<b>" + di + "</b>";
                        // Today is highlighted only in the month that actually contains it.
                        if (di == now.Day && year == now.Year && month == now.Month)
                            td.Attributes["class"] = "now";
                    }
                    td.Attributes["text"] = Time.getTimeText(d, DateTimeType.Date);
                    if (addable)
                    {
                        string ut = Time.getTimeText(d, context.DateTimeType);
                        td.Controls.Add(new LiteralControl("<a href='" + baseUrl + Server.UrlEncode(ut) + "' class='f-add f0' title='添加'></a>"));
                    }
                    // Report groups are matched by full date.
                    MakeValue(td, "yyyyMMdd", sd, d, context);
                    tri.Cells.Add(td);
                    di++;
                }
            }
        }
        /// <summary>
        /// Adds a footer to every cell; then, if a report group's start value formats to the same
        /// baseFormat text as this cell's date, the footer gets its count and tip, and otherwise it
        /// stays empty.
        /// </summary>
        private void MakeValue(HtmlTableCell cell, string baseFormat, ReportData data, DateTime dtValue, Attrs context)
        {
            HtmlGenericControl footer = new HtmlGenericControl("footer");
            cell.Controls.Add(footer);
            if (data.ReportItems.Count == 0) return;
            string key = dtValue.ToString(baseFormat);
            ReportItem ri = data.ReportItems.Find(x => ((DateTime)((GroupInfo)x.GroupValue).StartValue).ToString(baseFormat) == key);
            if (ri != null)
            {
                // The item's last value is read as the record count; nothing is shown for a count
                // of 0 or less.
                int value = Convert.ToInt32(ri.Values.LastOrDefault());
                if (value > 0)
                {
                    cell.Attributes["count"] = value.ToString();
                    HtmlGenericControl cbox = new HtmlGenericControl("i");
                    // The badge caps at 999+, while the count attribute keeps the exact number.
                    cbox.InnerText = value > 999 ? "999+" : value.ToString();
                    footer.Controls.Add(cbox);
                    string tipContent = "";
                    // In stats mode the first value is the aggregate, formatted with the forced
                    // number format; the last argument is true when currency symbol plus unit is
                    // one character long.
                    if (context.InStatsMode && ri.Values.Count > 1)
                    {
                        NumberFormat vNf = context.ValueNumberFormat;
                        tipContent = Comm.getDoubleTxt(ri.Values.FirstOrDefault(), vNf, (vNf.CurrencySymbol + vNf.Unit).Length == 1);
                        footer.Controls.Add(new HtmlGenericControl("div") { InnerHtml = Util.NoneAs(tipContent, "…") });
                    }
                    else if (data.DetailTable != null && ri.Details is KeyValuePair<int, int>)
                    {
                        // Otherwise Details holds the first and last detail-row indexes of this
                        // group, both inclusive, and up to ten distinct non-empty values are
                        // listed.
                        KeyValuePair<int, int> range = (KeyValuePair<int, int>)ri.Details;
                        HashSet<string> set = new HashSet<string>();
                        for (int i = range.Key; i <= range.Value; i++)
                        {
                            string one = getValueString(context.ValueField, data.DetailTable.Rows[i][0]);
                            if (!string.IsNullOrEmpty(one) && set.Add(one))
                            {
                                tipContent += one + ", ";
                                // After the tenth distinct value the loop stops, adding an
                                // ellipsis unless this row was the group's last.
                                if (set.Count > 9)
                                {
                                    if (i >= range.Value) break;
                                    tipContent = Util.TrimEnd(tipContent, ", ") + " …";
                                    break;
                                }
                            }
                        }
                        // Drops the trailing separator; an empty tip is shown as an ellipsis.
                        tipContent = Util.TrimEnd(tipContent, ", ");
                        footer.Controls.Add(new HtmlGenericControl("div") { InnerHtml = Util.NoneAs(tipContent, "…") });
                    }
                }
            }
        }
        /// <summary>
        /// Turns one stored value into an HTML fragment by the field's data type: plain text is
        /// HTML-encoded, while photos, signatures and rich text come back as markup; a null field
        /// or empty value gives an empty string.
        /// </summary>
        private string getValueString(Field f, object value)
        {
            if (f == null || Util.IsNullOrEmpty(value)) return "";
            switch (f.DataType)
            {
                case DataType.Text:
                case DataType.SingleList:
                case DataType.HyperLink:
                case DataType.Formula:
                    // Rich text has its tags stripped by Util.ClearHtmlTags; other text is
                    // encoded.
                    return f.IsRichText ? Util.ClearHtmlTags(value as string, true) : HttpUtility.HtmlEncode(Util.AsText(value));
                case DataType.Numeric:
                case DataType.AutoNumber:
                    // Numeric fields are treated as decimals; AutoNumber fields carry their DbType
                    // in Argument.
                    System.Data.DbType valueDbType = f.DataType == DataType.Numeric ? System.Data.DbType.Decimal : (System.Data.DbType)f.Argument;
                    if (valueDbType == System.Data.DbType.Decimal)
                    {
                        // A value that Convert.ToDecimal or the formatter rejects falls back to
                        // encoded text.
                        try { return Comm.getDoubleTxt(Convert.ToDecimal(value), Fields.getNumFormat(f), true); }
                        catch { return HttpUtility.HtmlEncode(Util.AsText(value)); }
                    }
                    else if (valueDbType == System.Data.DbType.DateTime)
                    {
                        if (value is DateTime) return Time.getTimeText((DateTime)value, f.DateTimeType);
                        string dtStr = Util.AsText(value), dtResult;
                        DateTime dt;
                        // Strings that do not parse as dates are shown encoded, unchanged.
                        if (DateTime.TryParse(dtStr, out dt))
                            dtResult = Time.getTimeText(dt, f.DateTimeType);
                        else dtResult = HttpUtility.HtmlEncode(dtStr);
                        return dtResult;
                    }
                    else if (valueDbType == System.Data.DbType.Boolean)
                    {
                        bool b;
                        // Boolean text that cannot be parsed counts as false.
                        if (value is bool) b = (bool)value;
                        else if (!Util.TryParseBool(value.ToString(), out b)) b = false;
                        if (!b) return "否";
                        return "是";
                    }
                    else
                        return HttpUtility.HtmlEncode(Util.AsText(value));
                case DataType.DateTime:
                    return Time.getTimeText((DateTime)value, f.DateTimeType);
                case DataType.MultipleList:
                    // Only the last '|' segment is used, with outer '#' characters trimmed and
                    // inner ones shown as '、'; for example, "a|#x#y#" gives "x、y".
                    string[] vs = ((string)value).Split('|');
                    return HttpUtility.HtmlEncode(vs.LastOrDefault().Trim('#').Replace('#', '、'));
                case DataType.YesNo:
                    if (!(bool)value)
                        return "否";
                    else
                        return "是";
                case DataType.Query:
                    // Query fields are rendered as the field they resolve to.
                    return getValueString(Fields.getRealField(f), value);
                case DataType.SpecialText:
                    string[] itms = ((string)value).Split('|');
                    return HttpUtility.HtmlEncode(itms.LastOrDefault());
                case DataType.Variable:
                    return value is DateTime ? Time.getTimeText((DateTime)value, DateTimeType.Time) : HttpUtility.HtmlEncode((string)value);
                case DataType.Photo:
                    string imgStr = (string)value;
                    // Only the first item that splits into exactly two '#' parts is shown, as a
                    // thumbnail of its second part.
                    foreach (string item in Util.SplitToList(imgStr, '|'))
                    {
                        string[] items = item.Split('#');
                        if (items.Length == 2)
                            return "<span class='imgBlock'><img src='thumb.ashx?src=" + HttpUtility.HtmlAttributeEncode(items[1]) + "' /></span>";
                    }
                    return "";
                case DataType.File:
                    string rs = "";
                    string attStr = (string)value;
                    foreach (string item in Util.SplitToList(attStr, '|'))
                    {
                        // Lists each attachment's name, the part before the first '#', joined by
                        // '、'.
                        string name = item.Split('#')[0];
                        if (!string.IsNullOrEmpty(name))
                            rs += HttpUtility.HtmlEncode(name) + "、";
                    }
                    return rs.TrimEnd('、');
                case DataType.Attribute:
                    switch ((BaseAttribute)f.Argument)
                    {
                        case BaseAttribute.LastModified:
                            return Time.getTimeText((DateTime)value, f.DateTimeType);
                        case BaseAttribute.SecLevel:
                            // The security level is shown as the SecLevels name plus a suffix.
                            return ((SecLevels)Convert.ToByte(value)) + "级";
                        case BaseAttribute.ID:
                            return HttpUtility.HtmlEncode("#" + value);
                        default: return HttpUtility.HtmlEncode((string)value);
                    }
                case DataType.Signature:
                    var sgn = new Signature(value as string);
                    return sgn.ToPhoto();
                // Unknown data types throw, and RenderCalendar turns that into the grid's error
                // cell.
                default: throw new Exception(nameof(DataType) + "枚举值超出有效范围！");
            }
        }
        /// <summary>
        /// Queries the template for records whose bind field lies between dtStart and dtEnd,
        /// grouped by day, month or year in ascending order with counts; MakeValue then finds each
        /// group by its start value.
        /// </summary>
        private ReportData RenderData(CalendarView view, DateTime dtStart, DateTime dtEnd, Attrs context)
        {
            Field bField = context.BindField;
            string bArg = bField.FieldName;
            TimeSpanUnit span;
            switch (view)
            {
                case CalendarView.Day: span = TimeSpanUnit.Day; break;
                case CalendarView.Month: span = TimeSpanUnit.Month; break;
                default: span = TimeSpanUnit.Year; break;
            }
            // With no bound filter, a new filter for the template is used; otherwise the date
            // condition is added to the result of Util.FullClone rather than to context.Filter
            // itself.
            Filter filter = context.Filter == null ? new Filter(bField.TempletId) : Util.FullClone(context.Filter);
            // CondIndex is the count before the add, which is the new condition's position in
            // Filters.
            FilterCondition fc = new FilterCondition
            {
                FieldName = bArg,
                DataType = DataType.DateTime,
                CondIndex = (byte)filter.Filters.Count,
                Operator = CondOperator.介于,
                Value1 = dtStart.ToString(Time.Default),
                Value2 = dtEnd.ToString(Time.Default)
            };
            filter.Filters.Add(fc);
            filter.LogicOperators.Add(LogicOperator.Not);
            Report tb = new Report
            {
                TempletID = bField.TempletId,
                ShowCount = true,
                ShowDetail = false
            };
            tb.Groups.Add(new ReportGroup
            {
                AutoTimeSpan = span,
                GroupBy = bArg,
                GroupMode = GroupMode.Specified,
                OrderBy = bArg,
                SortDirection = SortDirection.Ascending
            });
            // With a value field, stats mode requests the aggregate per group; otherwise the
            // report returns detail rows sorted by date, which MakeValue reads through each item's
            // row range.
            if (context.ValueField != null)
            {
                tb.ViewFields.Add(context.ValueField.FieldName);
                if (context.InStatsMode && Compute != null)
                {
                    tb.ComputeFunction = (ComputeFunction)Compute;
                    tb.ShowDetail = false;
                }
                else
                {
                    tb.ShowDetail = true;
                    tb.DetailSortField = bArg;
                    tb.DetailSortDirection = SortDirection.Ascending;
                }
            }
            return Analysis.BuildReport(tb, new getData_setting(GettingDataWay.Filter, filter));
        }
        /// <summary>
        /// Runs after the event handlers, so these attributes reflect the view and settings as they
        /// stand at the end of the request.
        /// </summary>
        protected void Page_PreRender(object sender, EventArgs e)
        {
            // On the calendar's table: Mono's UpdatePanel has no Attributes.
            body.Attributes["style"] = "width:" + new Unit(Width).ToString();
            body.Attributes["theme"] = Theme;
            body.Attributes["view"] = View.ToString();
            // An empty grid means nothing was rendered during this request, so client script
            // receives init instead of cldok or clderr.
            if (body.Rows.Count == 0)
                ScriptManager.RegisterStartupScript(cld, GetType(), ClientID + "_init", "initCalendar('" + cld.ClientID + "','init');", true);
        }
    }
}
