/*
 * Builds a grouped statistics report over the records of one template and lets users save, switch
 * and manage named report settings. The first request resolves the template id (from the query or
 * from the current data set), checks permissions, fills the settings controls, loads a saved
 * report and renders it; postbacks restore the id from ViewState. MakeReportSetting turns the
 * controls into a Report, and ShowReport passes it to Analysis.BuildReport. The result is drawn
 * into an HtmlTable by the recursive RenderReportItem together with MakeDetailRow and
 * MakeTotalRow, which share the per-request list of number formats in Items. ManageReports and the
 * rule handlers edit the template's saved reports and default-layout rules and persist them
 * through Templets.Update. InitReportArea must fill the dropdowns before InitReport selects values
 * in them.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.Utility;
using System.Text;
using System.Web.SessionState;
namespace velleno.web
{
	/// <summary>
	/// Summary description for report.
	/// </summary>
	public partial class report : MyPage , IRequiresSessionState
	{
		/// <summary>
		/// Template id for every lookup on the page; set on the first request and carried across
		/// postbacks in ViewState["tid"].
		/// </summary>
		private int tid;
		/// <summary>
		/// Template, permission set and request settings are reloaded on every request, because
		/// page fields do not survive a postback.
		/// </summary>
		private Templet t;
		private TempletPower tp;
		private getData_setting setting;
		protected void Page_Load(object sender, EventArgs e)
		{
			if(!this.IsPostBack)
			{
				// Without a numeric tid in the query, InSameTemplet decides from the current data:
				// Key false with Value >= 0 means the data spans several templates, and a negative
				// Value means there is no data. Value becomes tid in every case.
				if(!int.TryParse(Request["tid"],out tid))
				{
					KeyValuePair<bool, int> kv = Data.InSameTemplet(null);
					if(!kv.Key)
					{
						if(kv.Value >= 0)
							ToShowMsg("报表视图只能显示基于同一模板的数据！", PromptType.Alert);
						else
							ToShowMsg("当前没有数据！", PromptType.Info);
					}
					tid = kv.Value;
				}

				t = Templets.getTempletById(tid);
				if(t == null)
					ToShowMsg("指定的模板不存在！",PromptType.Alert);
				// Workflow forms whose DataOpera is Disable may not be browsed here.
				if(t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable) //流程表单
					ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！",PromptType.Alert);

				// The Description of these settings becomes the page title at the end of
				// Page_Load.
				setting = ui.getReader(Request);
				this.ViewState["tid"] = tid;
				tp = Power.getTempletPower(tid);
				// The manage panel is shown only to users with full main power; export and print
				// are hidden when export is protected.
				ui.SetVisible(tp.MainPower == OperatePower.All, m);
				ui.SetVisible(!Power.Protected(t, Operate.Export), btnExport, btnPrint);

				#region 生成报表区

				// Filled before the saved report is applied, because InitReport selects values in
				// these lists.
				InitReportArea();/*报表区初始化不受权限控制*/

				Report rs = getReport();
				if(rs != null)
				{
					try
					{
						// For users without full power, the saved report is trimmed to readable
						// fields and then re-validated. Any failed check throws, and the catch
						// below shows the "settings invalid" prompt instead of a partial report.
						if(tp.MainPower != OperatePower.All)
						{
							rs.Groups.RemoveAll(g=>(!Power.FieldReadable(Fields.getField(tid, g.GroupBy))));

							// Items are collected first and removed afterwards, because removing
							// from the StringCollection inside its own foreach would invalidate
							// the enumerator.
							StringCollection removeItems = new StringCollection();
							foreach(string item in rs.ViewFields)
							{
								if(!Power.FieldReadable(Fields.getField(tid, item)))
									removeItems.Add(item);
							}

							foreach(string item in removeItems)
							{
								rs.ViewFields.Remove(item);
							}

							// At least one view field must remain that is not a grouping field.
							// For example, groups [Dept] with view fields [Dept] leaves hasDiff
							// false and throws.
							bool hasDiff = false;
							foreach(string item in rs.ViewFields)
							{
								if(rs.Groups.FindIndex(g => g.GroupBy == item) == -1)
								{
									hasDiff = true;
									break;
								}
							}
							if(!hasDiff)
								throw new Exception();

							// removeItems is reused to hold the grouping fields. Every sort field
							// must be a grouping field or a remaining view field: group OrderBy
							// values other than "Count", plus the detail sort field when details
							// are shown. This mirrors the check in MakeReportSetting.
							removeItems = new StringCollection();
							StringCollection sortFields = new StringCollection();
							foreach(ReportGroup g in rs.Groups)
							{
								removeItems.Add(g.GroupBy);
								if(g.OrderBy != "Count")
									sortFields.Add(g.OrderBy);
							}
							if(rs.ShowDetail)
								sortFields.Add(rs.DetailSortField);
							foreach(string item in sortFields)
							{
								if(removeItems.Contains(item) || rs.ViewFields.Contains(item))
									continue;
								throw new Exception();
							}
						}
						
						// Errors from either call land in the catch; ShowReport handles
						// BuildReport failures itself.
						InitReport(rs);
						ShowReport(rs);
					}
					catch
					{
						// Hides title, table and footer so that only the prompt remains.
						EmptyPrompt.Visible = true;
						ui.SetVisible(false, reportTitle, dataArea,footer);
						EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> 可能由于权限原因，或模板被修改，报表设置已失效，请重新设置！";
					}
				}
				else
				{
					EmptyPrompt.Visible = true;
					EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> 请点击“报表设置”按钮生成报表！";
				}
				#endregion

				#region 报表管理
				// Full-power users get the manage button only when a report is on screen. Other
				// users only get a switch menu, and only when more than one saved report exists.
				if(tp.MainPower == OperatePower.All)
				{
					btnManage.Visible = !EmptyPrompt.Visible;
					UpdateLayoutMenu();
				}
				else
				{
					bool hasReports = t.ViewSetting.ReportSetting.Reports != null && t.ViewSetting.ReportSetting.Reports.Count > 1;
					ui.SetVisible(hasReports, btnManage, reportList);
					if(hasReports)
					{
						UpdateLayoutMenu();
						btnManage.Value = "切换报表";
					}
				}

				BindReportsTable();
				#endregion
			}
			else
			{
				// Postback path: the id comes back from ViewState, and Fresh is cleared on the
				// settings before any report is rebuilt.
				tid = (int)this.ViewState["tid"];
				t = Templets.getTempletById(tid);
				tp = Power.getTempletPower(tid);

				setting = ui.getReader(Request);
				setting.Fresh = false;
			}
			this.Page.Title = setting.Description;
			// Publishes tid to client script on every request, including asynchronous ones,
			// through the dataArea panel.
			ScriptManager.RegisterStartupScript(dataArea, this.GetType(),"pageVars","var tid = " + tid + ";",true);
		}

		/// <summary>
		/// 根据报表设置来设置各控件的值
		/// </summary>
		/// <param name="rs"></param>
		private void InitReport(Report rs)
		{
			#region 各级分组
			// Parallel control arrays indexed by group level 0–4. groups holds only the containers
			// for levels 2–5, hence the i - 1 offset.
			DropDownList[] ddlGroups = new DropDownList[] { ddlG1, ddlG2, ddlG3, ddlG4, ddlG5 };
			DropDownList[] ddlModes = new DropDownList[] { ddlP1, ddlP2, ddlP3, ddlP4, ddlP5 };
			DropDownList[] ddlSpans = new DropDownList[] { ddlSpan1, ddlSpan2, ddlSpan3, ddlSpan4, ddlSpan5 };
			DropDownList[] ddlSorts = new DropDownList[] { ddlSort1, ddlSort2, ddlSort3, ddlSort4, ddlSort5 };
			DropDownList[] sDsorts = new DropDownList[] { sort1, sort2, sort3, sort4, sort5 };
			TextBox[] ddlSeps = new TextBox[] { tbSep1, tbSep2, tbSep3, tbSep4, tbSep5 };
			HtmlGenericControl[] groups = new HtmlGenericControl[] { group2, group3, group4, group5 };
			// Only levels that have a group are set; the rest keep the defaults from
			// InitReportArea.
			for(int i = 0; i < 5; i++)
			{
				if(rs.Groups.Count > i)
				{
					ReportGroup rg = rs.Groups[i];
					// Removing the class attribute of a level's container makes the class-based
					// styling of unused levels no longer apply to it.
					if(i > 0)
						groups[i - 1].Attributes.Remove("class");
					ddlGroups[i].SelectedValue = rg.GroupBy;
					ddlModes[i].SelectedValue = rg.GroupMode.ToString();
					// An empty value selects the "auto" span item.
					ddlSpans[i].SelectedValue = rg.AutoTimeSpan == null ? "" : rg.AutoTimeSpan.Value.ToString();
					// Manual split values are written back as comma-separated text, with dates in
					// the field's DateTimeType format. For example, values 10 and 20 become
					// "10,20" after TrimEnd.
					if(rg.GroupMode == GroupMode.Specified && rg.SplitValues != null && rg.SplitValues.Count > 0)
					{
						Field f = Fields.getField(rs.TempletID, rg.GroupBy);
						DbType dt = Fields.getDbtype(f);
						ddlModes[i].SelectedValue = "Specified";
						string sep = "";
						if(dt == DbType.DateTime)
						{
							string format = Time.getFormat(f.DateTimeType,  true);
							foreach(object sv in rg.SplitValues)
								sep += ((DateTime)sv).ToString(format) + ",";
						}
						else
						{
							foreach(object sv in rg.SplitValues)
								sep += sv.ToString() + ",";
						}
						ddlSeps[i].Text = sep.TrimEnd(',');
					}
					// A group sorted by its own value shows the "[组]" item, whose value ""
					// MakeReportSetting maps back to GroupBy.
					if(rg.OrderBy == rg.GroupBy)
						ddlSorts[i].SelectedValue = "";
					else
						ddlSorts[i].SelectedValue = rg.OrderBy;
					sDsorts[i].SelectedValue = rg.SortDirection != SortDirection.Ascending ? "DESC" : "ASC";
				}
			}
			// All five levels are used, so the add link is hidden.
			if(rs.Groups.Count > 4)
				this.aAdd.Attributes["class"] = "hide";
			#endregion

			ddlCompute.SelectedValue = rs.ComputeFunction.ToString();
			
			// Each checkbox is checked exactly when its value is in ViewFields.
			IEnumerator ie = this.cblFields.Items.GetEnumerator();
			while(ie.MoveNext())
			{
				ListItem item = (ListItem)ie.Current;
				item.Selected = rs.ViewFields.Contains(item.Value);
			}

			cbTitle.Checked = rs.ShowTitle;
			cbDetail.Checked = rs.ShowDetail;
			cbCount.Checked = rs.ShowCount;
			cbPrinter.Checked = rs.ShowPrinter;
			cbTime.Checked = rs.ShowPrintTime;
			// An empty Title means the automatic title.
			this.rbAuto.Checked = string.IsNullOrEmpty(rs.Title);
			this.rbCustom.Checked = !string.IsNullOrEmpty(rs.Title);
			if(this.rbCustom.Checked)
				tbTitle.Text = rs.Title;
			sortDetail.SelectedValue = rs.DetailSortDirection == SortDirection.Ascending ? "ASC" : "DESC";

			// The client callback receives the detail sort field JS-encoded. Only postbacks call
			// Update explicitly.
			this.p.OnClientUpdated = "InitSettingCtl('" + HttpUtility.JavaScriptStringEncode(rs.DetailSortField) + "');";
			if(this.IsPostBack)
				this.p.Update();
		}
		/// <summary>
		/// 根据传入的报表设置显示报表数据
		/// </summary>
		/// <param name="rs"></param>
		private void ShowReport(Report rs)
		{
			ReportData rd;
			try
			{
				// A BuildReport failure is shown as a browser alert and the method returns early,
				// leaving the table as it was.
				rd = Analysis.BuildReport(rs, this.setting);
			}
			catch(Exception ex)
			{
				ScriptManager.RegisterStartupScript(dataArea, this.GetType(), "ErrorPrompt", "alert('" + HttpUtility.JavaScriptStringEncode(ex.Message) + "');", true);
				this.dataArea.Update();
				return;
			}
			// The no-data message is shown only on the first load.
			if(!IsPostBack && (rd.ReportItems == null || rd.ReportItems.Count == 0))
				ToShowMsg("当前没有数据！", PromptType.Info);

			// Column buckets: group fields in level order, then text fields, then single-list
			// fields, then numeric fields. Numeric columns therefore end up rightmost, next to the
			// count column, in the same order as formats.
			List<Field> forGroup = new List<Field> (rs.Groups.Count),
				fields = new List<Field>(rs.ViewFields.Count),
				fieldsNum = new List<Field>(),
				fieldsNormal = new List<Field>();
			List<NumberFormat> formats = new List<NumberFormat>();

			foreach(ReportGroup g in rs.Groups)
			{
				Field f = Fields.getField(tid, g.GroupBy);
				if(f != null)
					forGroup.Add(f);
			}

			foreach(string item in rs.ViewFields)
			{
				// View fields that are also grouping fields are already shown as group columns.
				if(rs.Groups.Exists(g => g.GroupBy == item))
					continue;
				Field f = Fields.getField(tid, item);
				if(f == null)
					continue;
				DbType dbt = Fields.getDbtype(f);
                // Decimal fields in score format, or whose name Util.Is matches against SecLevel
                // or ID, are handled as strings, so they get no totals.
                if (dbt == DbType.Decimal && (Fields.getNumFormat(f).SpecialFormat == NumSpecialFormat.Score || Util.Is(f.FieldName, "SecLevel", "ID")))
                    dbt = DbType.String;
                // Single-list fields whose Argument is Builder or LastMender are handled as
                // strings too.
                if (f.DataType == DataType.SingleList)
                {
                    BaseAttribute att = (BaseAttribute)f.Argument;
                    if (att == BaseAttribute.Builder || att == BaseAttribute.LastMender)
                        dbt = DbType.String;
                }
				// Without details only numeric columns are kept, since summary rows carry values
				// only for them.
				if(!(rs.ShowDetail || dbt == DbType.Decimal))
					continue;

				// formats grows in step with fieldsNum, and a default format is appended for the
				// count column. MakeTotalRow indexes formats by value position.
				if(dbt == DbType.Decimal)
				{
					formats.Add(Fields.getNumFormat(f));
					fieldsNum.Add(f);
				}
				else if(f.DataType == DataType.SingleList)
					fieldsNormal.Add(f);
				else
					fields.Add(f);
			}
			if(rs.ShowCount)
				formats.Add(new NumberFormat());
			// Items is request-scoped storage, read back by MakeTotalRow while the rows are
			// rendered.
			Items["formats"] = formats;

			fields.AddRange(fieldsNormal);
			fields.AddRange(fieldsNum);

			HtmlTable tb = new HtmlTable();
			tb.Attributes["class"] = "normal";
			dataArea.ContentTemplateContainer.Controls.Clear();
			dataArea.ContentTemplateContainer.Controls.Add(tb);

			int tdWidth = 0;

			HtmlTableRow tr = new HtmlTableRow();
			tr.ID = "header";
			tr.Attributes["class"] = "disselect";
			// The default table layout supplies fallback column widths.
			SerializableDictionary<int, ColPosition> dictLayout = t.ViewSetting.TableSetting.GetDefaultLayout().Fields;
			for(int i = 0; i < forGroup.Count; i++)
			{
				HtmlTableCell th = new HtmlTableCell("th");
				th.InnerText = forGroup[i].Name;
				th.Attributes["f"] = forGroup[i].FieldName;
				// The group is passed so that range-grouped numeric or date columns get a wider
				// default width.
				int width = getColWidth(forGroup[i], rs.Groups[i], rs.FieldLayouts, dictLayout);
				tdWidth += width;
				th.Width = width.ToString();
				tr.Cells.Add(th);
			}
			foreach(Field f in fields)
			{
				HtmlTableCell th = new HtmlTableCell("th");
				th.InnerText = f.Name;
				th.Attributes["f"] = f.FieldName;
				int width = getColWidth(f, null, rs.FieldLayouts, dictLayout);
				tdWidth += width;
				th.Width = width.ToString();
				tr.Cells.Add(th);
			}
			if(rs.ShowCount)
			{
				HtmlTableCell th = new HtmlTableCell("th");
				th.InnerText = "计数";
				th.Attributes["f"] = "Count";
				// The count column defaults to 36 px unless the saved layout has a "Count" entry.
				int width = 36;
				if(rs.FieldLayouts != null)
				{
					int pos = rs.FieldLayouts.FindIndex(fl => fl.FieldName == "Count");
					if(pos > -1)
						width = rs.FieldLayouts[pos].ColumnWidth;
				}
				tdWidth += width;
				th.Width = width.ToString();
				tr.Cells.Add(th);
			}

			tb.Rows.Add(tr);
			tb.ID = "rt";
			// colCnt counts all header cells and is used to lay out the footer.
			int colCnt = tr.Cells.Count;
			// Statistics are shown unless disabled, and only when a numeric column or the count
			// column exists to total.
			bool isShowStat = !rs.DontStatistics && (fieldsNum.Count > 0 || rs.ShowCount);
			bool showCountCol = rs.ShowDetail;
			// statSpan is the number of non-numeric detail columns, which the total-row label
			// spans. For example, 2 text + 1 single-list + 2 numeric gives 5 - 2 = 3.
			int statSpan = fields.Count - fieldsNum.Count;
			string totalText = getTotalText(rs.ComputeFunction);
			// When the count is the only statistic, the label switches to "共计：".
			if(fieldsNum.Count == 0 && rs.ShowCount)
				totalText = "共计：";
			DataTable dtDetail = rd.DetailTable;
			// Each top-level item starts a new row; RenderReportItem fills it and appends any
			// further rows.
			foreach(ReportItem ri in rd.ReportItems)
			{
				tr = new HtmlTableRow();
				tb.Rows.Add(tr);
				RenderReportItem(tb, tr, ri,  forGroup, 0, fields, dtDetail, 
					totalText, statSpan, rs.ShowDetail, rs.ShowCount, isShowStat);
			}

			// The grand total appears only with more than one top-level item, so it does not
			// repeat a single subtotal. Its label spans all group columns plus the non-numeric
			// columns. Level 0 is used only for a single group without details.
			if(isShowStat && rd.ReportItems.Count > 1 && rd.TotalValues != null)
			{
				tr = new HtmlTableRow();
				tb.Rows.Add(tr);
				MakeTotalRow(tr, forGroup.Count + statSpan, rd.TotalValues, forGroup.Count == 1 && !rs.ShowDetail ? 0 : 1, totalText, showCountCol);
			}
			
			this.reportTitle.Visible = rs.ShowTitle;
			if(rs.ShowTitle)
			{
				if(string.IsNullOrEmpty(rs.Title))
					this.reportTitle.InnerText = Templets.getAttribute(tid, "Name") + "分组统计报表";
				else
					this.reportTitle.InnerText = rs.Title;
				// The title is as wide as the sum of the column widths, or 1.4× the measured text
				// width if that is larger.
				reportTitle.Style["width"] = System.Math.Max(tdWidth, (int)(Util.getStringWidth(reportTitle.InnerText) * 1.4)) + "px";
			}

			string footerHtml = "";
			if(rs.ShowPrinter)
			{
				footerHtml += "打印：" + Users.getDisplayName(ui.My.UserInfo) + "&nbsp;&nbsp;";
			}
			if(rs.ShowPrintTime)
			{
				// With fewer than 3 columns the time goes on its own line with a label. With a
				// printer name and 3 or more columns it follows the name without a label. Without
				// a printer the label is always written.
				if(rs.ShowPrinter && colCnt < 3)
					footerHtml += "<br />";
				if(!rs.ShowPrinter || colCnt < 3)
					footerHtml += "时间：";
				footerHtml += DateTime.Now.ToString("g");
			}
			this.footer.InnerHtml = footerHtml;
			ui.SetVisible(true, reportTitle, dataArea, footer);
			
			// Only the first load records which saved report is shown; later postbacks keep that
			// name for the Save command.
			if(!IsPostBack)
				ViewState["curReportName"] = rs.Name;
			up.Update();

			// After a postback rebuild, full-power users see the manage button again even if it
			// was hidden by an earlier prompt.
			if(this.IsPostBack && this.tp.MainPower == OperatePower.All)
			{
				this.btnManage.Visible = true;
				this.upBtns.Update();
			}
		}
		
		/// <summary>
		/// 初始化报表设置区
		/// </summary>
		private void InitReportArea()
		{
			// getFields(true) forces a reload. Groupable types are file, single list, non-editor
			// text of length 1–50, yes/no, numeric, date, variable and query. A column may be any
			// non-text field, or text of length 1–255.
			List<Field> forGroup = new List<Field>(), colFields = new List<Field>();
			getFields(true).ForEach(f => 
		    {
				DataType dt = Fields.getDataType(f);
				if (dt == DataType.File || dt == DataType.SingleList ||
					(dt == DataType.Text && !f.EnEditor && f.ContentLen > 0 && f.ContentLen <= 50) ||
					dt == DataType.YesNo || dt == DataType.Numeric || dt == DataType.DateTime ||
					dt == DataType.Numeric || dt == DataType.Variable || dt == DataType.Query)
					forGroup.Add(f);
				if(dt != DataType.Text || (f.ContentLen > 0 && f.ContentLen <= 255))
					colFields.Add(f);
			});

			//有附件字段，则必须置顶
			Field af = forGroup.Find(f => f.DataType == DataType.File);
			if(af != null)
			{
				forGroup.Remove(af);
				forGroup.Insert(0, af);
			}
			//如果分组字段或数字字段恰好没有，则会导致“报表设置”控件里的下拉列表为空
			if(forGroup.Count == 0 || colFields.Count == 0)
				ToShowMsg("当前的数据不适合以报表形式展现，请切换到表格视图进行查看！",PromptType.Info);

			#region groupSet
			DropDownList[] ddlGroups = new DropDownList[] { ddlG1, ddlG2, ddlG3, ddlG4, ddlG5 };
			// Every level gets the same field list. The "type" attribute marks numeric and date
			// options for the client SetGroup script.
			foreach(DropDownList group in ddlGroups)
			{
				group.Items.Clear();
				foreach(Field f in forGroup)
				{
					ListItem li = new ListItem(f.Name, f.FieldName);
					DbType dt = Fields.getDbtype(f);
					if(dt == DbType.Decimal)
						li.Attributes["type"] = DataType.Numeric.ToString();
					else if(dt == DbType.DateTime)
						li.Attributes["type"] = DataType.DateTime.ToString();
					group.Items.Add(li);
				}
				// Levels 2–5 start on a blank "not selected" item, and MakeReportSetting stops at
				// the first blank level.
				if(group != ddlG1)
				{
					group.Items.Insert(0, new ListItem("-未选择-",""));
					group.SelectedIndex = 0;
				}
				string[] strs = Array.ConvertAll(ui.BaseAttributes, ui.AttrName);
				for(int i = 0; i < strs.Length; i++)
				{
					string name = strs[i];
					BaseAttribute ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), name);
					ListItem li = new ListItem(Fields.getBaseAttrName(ba),name);
					// Among base attributes only LastModified is marked as a date.
					if(ba == BaseAttribute.LastModified)
						li.Attributes["type"] = DataType.DateTime.ToString();
					group.Items.Add(li);
				}
				Util.LimitDdlWidth(group, 85);
				group.Attributes["onchange"] = "SetGroup(this);";
			}

			// Option values equal GroupMode names, which MakeReportSetting parses with Enum.Parse.
			DropDownList[] mode = new DropDownList[] { ddlP1, ddlP2, ddlP3, ddlP4, ddlP5 };
			foreach(DropDownList m in mode)
			{
				m.Items.Clear();
				m.Items.Add(new ListItem("按所有值分组","All"));
				m.Items.Add(new ListItem("自动分组","Auto"));
				m.Items.Add(new ListItem("手动分组","Specified"));
				m.Attributes["onchange"] = "toggleSpes(this);";
			}

			DropDownList[] span = new DropDownList[] { ddlSpan1, ddlSpan2, ddlSpan3, ddlSpan4, ddlSpan5 };
			foreach(DropDownList s in span)
			{
				s.Items.Clear();
				s.Items.Add(new ListItem("按月",TimeSpanUnit.Month.ToString()));
				s.Items.Add(new ListItem("按日",TimeSpanUnit.Day.ToString()));
				s.Items.Add(new ListItem("按年",TimeSpanUnit.Year.ToString()));
				// "" means automatic; MakeReportSetting sets AutoTimeSpan only for values that are
				// defined TimeSpanUnit names.
				s.Items.Add(new ListItem("自动",""));
			}

			DropDownList[] ascs = new DropDownList[] { sort1, sort2, sort3, sort4, sort5 };
			foreach(DropDownList a in ascs)
			{
				a.Items.Clear();
				a.Items.Add(new ListItem("升序","ASC"));
				a.Items.Add(new ListItem("降序","DESC"));
			}

			ui.BindComputeFuncsList(ddlCompute);
			// count is replaced by a blank "none" item, whose empty value MakeReportSetting reads
			// as DontStatistics.
			ListItem li1 = ddlCompute.Items.FindByValue(ComputeFunction.count.ToString());
			ddlCompute.Items.Remove(li1);
			ddlCompute.Items.Add(new ListItem("无",""));
			
			Fields.SortTableFields(colFields, t.ViewSetting.TableSetting.GetDefaultLayout().Fields);

			this.cblFields.Items.Clear();
			foreach(Field f in colFields)
			{
				li1 = new ListItem(f.Name,f.FieldName);
				// Numeric fields are preselected as view fields.
				li1.Selected = Fields.getDbtype(f) == DbType.Decimal;
				li1.Attributes["v"] = f.FieldName;
				this.cblFields.Items.Add(li1);
			}
			ui.AppendAttrItems(this.cblFields,false);
			cblFields.Attributes["onclick"] = "setSortItems();";

			//只保留数字类型的字段
			colFields.RemoveAll(f => Fields.getDbtype(f) != DbType.Decimal);

			DropDownList[] sordDs = new DropDownList[] { ddlSort1, ddlSort2, ddlSort3, ddlSort4, ddlSort5 };
			foreach(DropDownList sordD in sordDs)
			{
				sordD.Items.Clear();
				sordD.DataSource = colFields;
				sordD.DataTextField = "Name";
				sordD.DataValueField = "FieldName";
				sordD.DataBind();

				// "" (first) sorts by the group value itself; "Count" (last) sorts by record
				// count.
				li1 = new ListItem("[组]","");
				sordD.Items.Insert(0, li1);

				li1 = new ListItem("[计数]","Count");
				sordD.Items.Add(li1);

				Util.LimitDdlWidth(sordD, 85);
			}
			#endregion

			this.cbTitle.Attributes["onclick"] = "SetTitleDiv();";
			this.tbTitle.Attributes["onfocus"] = "$('#" + this.rbCustom.ClientID + "').prop('checked',true);";
			this.cbDetail.Attributes["onclick"] = "setDetailSort();";
		}
		
		protected void MakeReport(object sender, EventArgs e)
		{
			// Validation failures in MakeReportSetting throw before anything is rendered.
			Report rs = this.MakeReportSetting();

			ShowReport(rs);
		}

		/// <summary>
		/// 递归呈现报表的行－单元格并返回呈现的行数
		/// </summary>
		/// <param name="table">呈现行的HtmlTable</param>
		/// <param name="trParent">呈现子级行的父级行</param>
		/// <param name="ri">当前级呈现的报表数据项</param>
		/// <param name="groupFields">各级分组字段</param>
		/// <param name="curGroupIndex">当前级分组字段所在的索引</param>
		/// <param name="detailFields">明细字段</param>
		/// <param name="dtDetail">明细数据表</param>
		/// <param name="totalText">统计字样，如：“合计：”</param>
		/// <param name="intSpan">统计行合并列数</param>
		/// <param name="showCountCol">统计行是否显示背景</param>
		/// <param name="showCount">明细行是否显示计数列</param>
		/// <param name="hasStatCol">是否显示统计列</param>
		/// <returns></returns>
		private int RenderReportItem(HtmlTable table, HtmlTableRow trParent, ReportItem ri, List<Field> groupFields, 
			int curGroupIndex, List<Field> detailFields,  DataTable dtDetail, 
			string totalText, int intSpan, bool showCountCol, bool showCount, bool hasStatCol)
		{
			// Adds this level's group cell to trParent and returns how many rows the item
			// occupies, which becomes that cell's RowSpan. Details is either a list of child
			// items, an inclusive index range into dtDetail, or anything else for a totals-only
			// item.
			int rowcnt = 0;
			HtmlTableCell tdGrp = new HtmlTableCell();
			SetGroupText(tdGrp, groupFields[curGroupIndex], ri.GroupValue);
			trParent.Cells.Add(tdGrp);

			if(ri.Details is List<ReportItem>)
			{
				List<ReportItem> details = (List<ReportItem>)ri.Details;
				for(int i = 0; i < details.Count; i++)
				{
					HtmlTableRow tr;
					// The first child shares the parent's row, so group cells of several levels
					// sit on one line.
					if(i == 0)
						tr = trParent;
					else
					{
						tr = new HtmlTableRow();
						table.Rows.Add(tr);
					}
					rowcnt += RenderReportItem(table, tr, details[i], groupFields, curGroupIndex + 1,
						detailFields, dtDetail,  totalText, intSpan, showCountCol, showCount, hasStatCol);
				}
				//添加中间合计行
				if(hasStatCol && details.Count > 1)
				{
					table.Rows.Add(MakeTotalRow(new HtmlTableRow(), intSpan + (groupFields.Count - 1 - curGroupIndex), 
						ri.Values, curGroupIndex + 1, totalText, showCountCol));
					rowcnt += 1;
				}
				// With no children, the totals go into the parent row itself.
				if(details.Count == 0)
				{
					table.Rows.Add(MakeTotalRow(trParent, intSpan + (groupFields.Count - 1 - curGroupIndex), 
						ri.Values, curGroupIndex + 1, totalText, showCountCol));
					rowcnt += 1;
				}
			}
			else if(ri.Details is KeyValuePair<int, int>)
			{
				KeyValuePair<int, int> innerI = (KeyValuePair<int, int>)ri.Details;
				// The range is inclusive. For example, Key 4 and Value 6 render rows 4, 5 and 6
				// for a rowcnt of 3, plus 1 when a subtotal follows.
				for(int j = innerI.Key; j <= innerI.Value; j++)
				{
					HtmlTableRow tr;
					if(j == innerI.Key)
						tr = trParent;
					else
					{
						tr = new HtmlTableRow();
						table.Rows.Add(tr);
					}
					MakeDetailRow(tr, detailFields, dtDetail.Rows[j], showCount);
				}
				rowcnt = innerI.Value - innerI.Key + 1;
				// A single detail row (Key == Value) gets no subtotal, since it would repeat that
				// row.
				if(innerI.Value - innerI.Key > 0)
				{
					if(hasStatCol && ri.Values.Count > 0)
					{
						table.Rows.Add(MakeTotalRow(new HtmlTableRow(), intSpan, ri.Values,
							curGroupIndex + 1, totalText, showCountCol));
						rowcnt += 1;
					}
				}
				else if(innerI.Value < innerI.Key)
				{
					table.Rows.Add(MakeTotalRow(trParent , intSpan, ri.Values, curGroupIndex + 1 , totalText, showCountCol));
					rowcnt += 1;
				}
			}
			else
			{
				// Totals-only item: the values sit in the parent row at level 0 with the base
				// span.
				MakeTotalRow(trParent, intSpan, ri.Values, 0,  totalText, showCountCol);
				rowcnt = 1;
			}

			if(rowcnt > 1)
				tdGrp.RowSpan = rowcnt;
			return rowcnt;
		}
		/// <summary>
		/// 得到统计集合处理表达式文本
		/// </summary>
		/// <param name="computeFunction">统计方式枚举</param>
		/// <returns>表达式文本</returns>
		private string getTotalText(ComputeFunction computeFunction)
		{
			// Maps the compute function to the label of total rows; any other value throws.
			switch (computeFunction)
			{
				case ComputeFunction.sum:
					return "合计：";
				case ComputeFunction.avg:
					return "平均：";
				case ComputeFunction.max:
					return "最大：";
				case ComputeFunction.min:
					return "最小：";
				case ComputeFunction.var:
					return "方差：";
				case ComputeFunction.stdev:
					return "标准偏差：";
				case ComputeFunction.count:
					return "计数：";
				default:
					throw new Exception("意外的ComputeFunction枚举值！");
			}
		}
		/// <summary>
		/// 设置分组文本
		/// </summary>
		/// <param name="td">td元素</param>
		/// <param name="f">字段</param>
		/// <param name="value">值</param>
		private void SetGroupText(HtmlTableCell td, Field f, object value)
		{
			// Null or DBNull values leave the cell empty.
			if(Util.IsDbNullOrNull(value))
				return;
			DbType fieldType = Fields.getDbtype(f);
			switch(fieldType)
			{
				case DbType.DateTime:
					// Range groups of dates are rendered by Analysis.getTimeGroupText; single
					// dates use the field's DateTimeType.
					if(value is GroupInfo)
					{
						GroupInfo gp = (GroupInfo)value;
						if(Util.IsDbNullOrNull(gp.StartValue) || Util.IsDbNullOrNull(gp.EndValue))
							return;
						td.InnerText = Analysis.getTimeGroupText((DateTime)gp.StartValue,(DateTime)gp.EndValue,gp.Location,null);
					}
					else if(value is DateTime)
						td.InnerText = Time.getTimeText((DateTime)value, f.DateTimeType);
					break;
				case DbType.Decimal:
					if(value is GroupInfo)
					{
						GroupInfo gp = (GroupInfo)value;
						string start = Util.ObjectToString(gp.StartValue);
						string end = Util.ObjectToString(gp.EndValue);
						// A numeric range shows "start～end", or a single number when both ends are
						// equal.
						td.InnerText = start == end ? start : (start + "～" + end);
					}
					else if(!Util.IsDbNullOrNull(value))
					{
						if(f.DataType == DataType.SingleList)
							td.InnerHtml = "<img src='images/sec" + Convert.ToByte(value) + ".gif' />";
						else
							td.InnerText = Util.ObjectToString(value);
					}
					break;
				case DbType.String:
					if(f.DataType == DataType.SingleList)
						td.InnerText = ((string)value).Trim('|').Replace('|','、');
					else
						td.InnerText = (string)value;
					break;
				case DbType.Boolean:
					// Non-bool values are parsed from text, and anything unparsable counts as
					// false.
					bool bvalue = value is bool ? (bool)value : (Util.TryParseBool(value.ToString(), out bvalue) ? bvalue : false);
					td.InnerHtml = "<img src=\"" + (bvalue ? "images/true.gif" : "images/false.gif") + "\" />";
					break;
			}
		}
		
		/// <summary>
		/// 生成明细行
		/// </summary>
		/// <param name="trDetail">添加单元格的行</param>
		/// <param name="detailFields">明细字段</param>
		/// <param name="rowDetail">明细数据行</param>
		/// <param name="showCountCol">是否添加值为1的“计数”单元格</param>
		private void MakeDetailRow(HtmlTableRow trDetail,List<Field> detailFields, DataRow rowDetail, bool showCountCol)
		{
			foreach(Field f in detailFields)
			{
				HtmlTableCell td1 = new HtmlTableCell();
				// Unreadable fields are masked. Rendering reads the row's "ID" column as an int.
				if(Power.FieldReadable(f))
                     td1.InnerHtml = ui.makeValueHtml(f, (int)rowDetail["ID"], rowDetail[f.FieldName], PhotoDisplay.Link);
				else
					td1.InnerHtml = "<div class='hideValue'>******</div>";
                Field realF = Fields.getRealField(f);
				// Signature, numeric, multiple-list and long, editor or unlimited text cells get
				// class "left".
				if(realF.DataType == DataType.Signature || realF.DataType == DataType.Numeric || (realF.DataType == DataType.Text &&
					(realF.EnEditor || realF.ContentLen <= 0 || realF.ContentLen > 20) || realF.DataType == DataType.MultipleList))
					td1.Attributes.Add("class", "left");
				trDetail.Cells.Add(td1);
			}
			
			// Each detail row counts as 1, so the count column lines up with the totals.
			if(showCountCol)
			{
				HtmlTableCell td1 = new HtmlTableCell();
				td1.InnerText = "1";
				trDetail.Cells.Add(td1);
			}
		}
		/// <summary>
		/// 生成合计行
		/// </summary>
		/// <param name="trTotal">添加合计单元格的行</param>
		/// <param name="colSpan">合计单元格的合并列数</param>
		/// <param name="values">值集合</param>
		/// <param name="level">所在的级</param>
		/// <param name="totalText">合计文本标签</param>
		/// <returns>行</returns>
		private HtmlTableRow MakeTotalRow(HtmlTableRow trTotal, int colSpan, List<decimal> values, int level, string totalText, bool showTotalBg)
		{
			// colSpan 0 omits the label cell. Otherwise, for example, level 1 with a background
			// gives the label class "t1 b1" and values "v1 b1".
			if(colSpan > 0)
			{
				HtmlTableCell tdTotal = new HtmlTableCell();
				if(colSpan > 1)
					tdTotal.ColSpan = colSpan;
				tdTotal.Attributes["class"] = "t" + level + (showTotalBg ? " b" + level : "");
				tdTotal.InnerText = totalText;
				trTotal.Cells.Add(tdTotal);
			}

			string tdValueClass="";
			// Level 0 values get no class.
			if(level > 0)
			{
				tdValueClass += "v" + level;
				if(showTotalBg)
					tdValueClass += " b" + level;
			}
			List<NumberFormat> formats = (List<NumberFormat>)Items["formats"];
			for(int v=0;v<values.Count;v++)
			{
				HtmlTableCell td = new HtmlTableCell();
				if(tdValueClass != "")
					td.Attributes["class"] = tdValueClass;
				// formats[v] must exist for every value; ShowReport built formats in the order
				// numeric fields then count.
				td.InnerText = Comm.getDoubleTxt(values[v], formats[v], true);
				trTotal.Cells.Add(td);
			}
			return trTotal;
		}
		
		#region 报表设置及查询
		/// <summary>
		/// 根据报表设置区的设置项生成后台可用的报表设置
		/// </summary>
		/// <returns>报表设置</returns>
		private Report MakeReportSetting()
		{
			Report rs = new Report();
			rs.TempletID = tid;
			StringCollection sorts = new StringCollection(), ge = new StringCollection();;

			DropDownList[] ddlGroup = new DropDownList[] {ddlG1,ddlG2,ddlG3,ddlG4,ddlG5};
			DropDownList[] ddlMode = new DropDownList[] {ddlP1,ddlP2,ddlP3,ddlP4,ddlP5};
			DropDownList[] ddlSpan = new DropDownList[] {ddlSpan1,ddlSpan2,ddlSpan3,ddlSpan4,ddlSpan5};
			DropDownList[] ddlSort = new DropDownList[] {ddlSort1,ddlSort2,ddlSort3,ddlSort4,ddlSort5};
			DropDownList[] sordD = new DropDownList[] {sort1,sort2,sort3,sort4,sort5};
			TextBox[] ddlSep = new TextBox[] {tbSep1,tbSep2,tbSep3,tbSep4,tbSep5};
			#region Groups
			// Levels are read in order until the first hidden or blank one. ge collects grouping
			// and view fields; sorts collects the sort fields to check against ge.
			for(int i = 0; i < ddlGroup.Length; i++)
			{
				if(!ddlGroup[i].Visible || ddlGroup[i].SelectedValue == "")
					break;
				string groupby = ddlGroup[i].SelectedValue;
				// The same field on two levels is rejected.
				if(rs.Groups.FindIndex(g => g.GroupBy == groupby) > -1)
					throw new Exception("不同的分组不允许使用相同的字段！");
				ReportGroup rg = new ReportGroup();
				rg.GroupBy = groupby;
				Field f = Fields.getField(tid, rg.GroupBy);
				if(f == null)
					throw new Exception("所选的分组字段已不存在！");
				DbType dbt = Fields.getDbtype(f);
				rg.GroupMode = (GroupMode)Enum.Parse(typeof(GroupMode), ddlMode[i].SelectedValue);
				// A time span applies only to automatic grouping of date fields.
				if(dbt == DbType.DateTime && rg.GroupMode == GroupMode.Auto)
				{
					string timeSpan = ddlSpan[i].SelectedValue;
					if(Enum.IsDefined(typeof(TimeSpanUnit), timeSpan))
						rg.AutoTimeSpan = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), timeSpan);
				}
				// Manual split values apply only to numeric and date fields; for other types the
				// text is ignored.
				if(dbt == DbType.Decimal || dbt == DbType.DateTime)
				{
					if(rg.GroupMode == GroupMode.Specified)
					{
						string strValue = ddlSep[i].Text.Trim();
						if(string.IsNullOrEmpty(strValue))
							throw new Exception("您选择了手动分组，必须输入分组间隔值！");
						rg.SplitValues = MakeSplitVilues(dbt, strValue);
					}
				}

				ge.Add(rg.GroupBy);
				// Blank means sort by the group itself (OrderBy = GroupBy); neither that nor
				// "Count" needs checking.
				rg.OrderBy = ddlSort[i].SelectedValue;
				if(string.IsNullOrEmpty(rg.OrderBy))
					rg.OrderBy = rg.GroupBy;
				else if(rg.OrderBy != "Count")
					sorts.Add(rg.OrderBy);
				rg.SortDirection = sordD[i].SelectedValue == "DESC" ? SortDirection.Descending : SortDirection.Ascending;
				rs.Groups.Add(rg);
			}
			#endregion

			// A blank function means no statistics, with sum stored as a placeholder.
			rs.DontStatistics = string.IsNullOrEmpty(ddlCompute.SelectedValue);
			if(rs.DontStatistics)
				rs.ComputeFunction = ComputeFunction.sum;
			else
				rs.ComputeFunction = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), ddlCompute.SelectedValue);

			// Besides the grouping fields, at least one other field must be viewed.
			bool viewFieldOuter = false;//选中的查阅字段是否包括分组以外的字段
			IEnumerator ie = cblFields.Items.GetEnumerator();
			while(ie.MoveNext())
			{
				ListItem item = (ListItem)ie.Current;
				if(item.Selected)
				{
					rs.ViewFields.Add(item.Value);
					ge.Add(item.Value);
					if(!viewFieldOuter && rs.Groups.FindIndex(g => g.GroupBy == item.Value) == -1)
						viewFieldOuter = true;
				}
			}
			if(!viewFieldOuter)
				throw new Exception("要查看的字段中，必须至少选择一个除分组字段外的字段！");
			rs.ShowDetail = cbDetail.Checked;
			// Without statistics the report must show detail records, or it would be empty.
			if(rs.DontStatistics && !rs.ShowDetail)
				throw new Exception("统计方法选择“无”的情况下，必须勾选“明细记录”选项！");
			if(rs.ShowDetail)
			{
				// The detail sort field comes from the hidden client field detail_sort.
				rs.DetailSortField = this.detail_sort.Value;
				rs.DetailSortDirection = sortDetail.SelectedValue == "DESC" ? SortDirection.Descending : SortDirection.Ascending;
				sorts.Add(rs.DetailSortField);
			}
			foreach(string item in sorts)
			{
				if(ge.Contains(item))
					continue;
				throw new Exception("分组或明细记录的排序字段之一不包含在要查看的字段或分组字段之内，这是无效的！");
			}
			rs.ShowCount = this.cbCount.Checked;
			rs.ShowTitle = cbTitle.Checked;
			// A custom title must not be blank.
			if(rs.ShowTitle && this.rbCustom.Checked)
			{
				rs.Title = tbTitle.Text.Trim();
				if(string.IsNullOrEmpty(rs.Title))
					throw new Exception("请输入报表标题！");
			}
			rs.ShowPrinter = cbPrinter.Checked;
			rs.ShowPrintTime = cbTime.Checked;
			return rs;
		}
		/// <summary>
		/// 根据传入的分组数据生成手动分组值
		/// </summary>
		/// <param name="dbType">字段DbType枚举</param>
		/// <param name="strValues">分组值</param>
		/// <returns>包含手动分组值的数组</returns>
		private List<object> MakeSplitVilues(DbType dbType, string strValues)
		{
			// Splits on ',', '，' and '|' and drops empty entries and duplicates, then sorts
			// ascending. For example, "30,10，10|20" gives 10, 20, 30. Parsing uses the current
			// culture, and any invalid entry throws.
			string[] strs = strValues.Split(new char[]{',','，','|'}, StringSplitOptions.RemoveEmptyEntries);
			List<object> sv = new List<object>(strs.Length);
			if(dbType == DbType.DateTime)
			{
				foreach(string str in strs)
				{
					DateTime temp;
					if(!DateTime.TryParse(str, out temp))
						throw new Exception("输入了无效的区间分隔值！");
					if(!sv.Contains(temp))
						sv.Add(temp);
				}
				sv.Sort();
			}
			else if(dbType == DbType.Decimal)
			{
				foreach(string str in strs)
				{
					decimal temp;
					if(!decimal.TryParse(str, out temp))
						throw new Exception("输入了无效的区间分隔值！");
					if(!sv.Contains(temp))
						sv.Add(temp);
				}
				sv.Sort();
			}
			else
				sv = null;
			return sv;
		}
		#endregion

		#region Facility
		/// <summary>
		/// 保存报表布局
		/// </summary>
		/// <param name="name">报表布局的名称</param>
		protected void SaveSetting(string name, bool isSaveas)
		{
			// Save replaces the report of the same name. Save-as keeps existing reports, so a
			// clash gets a numeric suffix: with "A" and "A1" taken, "A" becomes "A2".
			if(!isSaveas)
			{
				Report old = t.ViewSetting.ReportSetting.FindReport(name);
				if(old != null)
					t.ViewSetting.ReportSetting.Reports.Remove(old);
			}

			string newName = name;
			int i = 1;
			while(t.ViewSetting.ReportSetting.FindReport(newName) != null)
			{
				newName = name + i.ToString();
				i++;
			}

			// layout holds "name,width" entries joined by '|'; each entry needs both parts, and
			// int.Parse throws on a bad width.
			string strFieldLayout = layout.Value;	//字段名,列宽
			string[] strs = strFieldLayout.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
			List<FieldLayout> stsLayout = new List<FieldLayout>(strs.Length);
			foreach(string str in strs)
			{
				string[] sts = str.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
				stsLayout.Add(new FieldLayout(sts[0], int.Parse(sts[1])));
			}
			Report rs = this.MakeReportSetting();
			rs.Name = newName;
			rs.FieldLayouts = stsLayout;
			t.ViewSetting.ReportSetting.Reports.Add(rs);
			string prompt = "保存成功！";
			if(isSaveas)
			{
				// The first report ever saved becomes the default.
				if(t.ViewSetting.ReportSetting.Reports.Count == 1)
					t.ViewSetting.ReportSetting.DefaultReport = newName;
				UpdateLayoutMenu();
				BindReportsTable();
				prompt = "当前报表设置已保存为“" + newName + "”！";
			}
			// Changes live on the template object until Templets.Update persists them.
			Templets.Update(t);
			ScriptManager.RegisterStartupScript(upBtns, this.GetType(), "SavePrompt", "ShowMsgPop('" + HttpUtility.JavaScriptStringEncode(prompt) + "');", true);
			upBtns.Update();
		}
		/// <summary>
		/// 更新布局选择菜单
		/// </summary>
		private void UpdateLayoutMenu()
		{
			// Rebuilds this page's URL from the query, dropping report and timestamp and then
			// appending report=. The first '&' becomes '?': "tid=5&report=X" yields
			// "report.aspx?tid=5&report=".
			string strCur = "report.aspx";
			string[] strs = { "report", "timestamp" };
			NameValueCollection nvc = Request.QueryString;
			foreach(string str in nvc.Keys)
			{
				if(!Util.ArrayContains(strs, str, StringComparer.OrdinalIgnoreCase))
				{
					strCur = strCur + "&" + HttpUtility.UrlEncode(str) + "=" + HttpUtility.UrlEncode(nvc[str]);
				}
			}
			strCur = strCur + "&report=";

			strCur = new System.Text.RegularExpressions.Regex("\\&").Replace(strCur, "?", 1);
			StringBuilder sb = new StringBuilder();
			string curReportName = this.ViewState["curReportName"] as string;
			// Save appears only when a named report is current; save-as and manage appear for
			// every full-power user.
			if(tp.MainPower == OperatePower.All)
			{
				if(!string.IsNullOrEmpty(curReportName))
				{
					sb.Append("<a accesskey=\"S\" href=\"#\" onclick=\"return toSave();\" title=\"保存当前报表设置\">保存\u3000\u3000\u3000\u3000Alt+S</a>");
				}
				sb.Append("<a accesskey=\"A\" href=\"#\" class=\"saveas\" onclick=\"return toSaveAs();\" title=\"将当前报表设置命名保存\">保存为…\u3000\u3000Alt+A</a><div></div>");
				sb.Append("<a accesskey=\"M\" href=\"#\" class=\"manage\" onclick=\"return toManage();\">报表管理\u3000\u3000Alt+M</a>");
			}

			if(t.ViewSetting.ReportSetting.Reports != null && t.ViewSetting.ReportSetting.Reports.Count > 0)
			{
				if(tp.MainPower == OperatePower.All)
					sb.AppendLine("<div></div>");
				foreach(Report r in t.ViewSetting.ReportSetting.Reports)
				{
					sb.Append("<a href=\"" + strCur + HttpUtility.UrlEncode(r.Name) + "\"");
					// The current report is marked disabled only on the first load.
					if(r.Name == curReportName && !IsPostBack)
						sb.Append(" class=\"curItem\" disabled=\"disabled\"");
					sb.Append(">" + Util.ToHtml(r.Name) + "</a>");
				}
			}
			ui.UpdatePanelContent(this.reportList,sb.ToString());
		}
		/// <summary>
		/// 从请求参数或默认报表布局获取报表布局
		/// </summary>
		/// <returns>返回布局名称</returns>
		private Report getReport()
		{
			// An explicit report name wins. Otherwise the default-layout rules or DefaultReport
			// decide, and a null result makes Page_Load show the setup prompt.
			string name = Request["report"];
			if(string.IsNullOrEmpty(name))
			{
				name = ui.GetDefaultLayout(t.ViewSetting.ReportSetting.DefaultLayoutRules, t.ViewSetting.ReportSetting.DefaultReport);
			}
			return t.ViewSetting.ReportSetting.FindReport(name);
		}
		/// <summary>
		/// 绑定报表管理表格
		/// </summary>
		private void BindReportsTable()
		{
			List<Report> reports = t.ViewSetting.ReportSetting.Reports;
			phReports.Controls.Clear();
			bool showAll = reports != null && reports.Count > 0;
			allReports.Visible = showAll;
			if(showAll)
			{
				string defaultIndex = t.ViewSetting.ReportSetting.DefaultReport;
				StringBuilder sb = new StringBuilder();
				foreach (Report item in reports)
				{
					// Control ids come from the builder length, which grows with each row, so they
					// are unique. reportid holds the name in Base64, which ManageReports decodes.
					string tempCtl = "c" + sb.Length;
					sb.Append("<tr reportid='" + Util.EncodeBase64(item.Name) + "'><td class='left'>" + Util.ToHtml(item.Name) + "</td><td><input id='" + tempCtl + "' type='radio'" +
						(defaultIndex == item.Name ? "checked='checked'" : "") +
						" name='reports' onclick='setDefault();' /><label for='" + tempCtl + "'>默认</label></td><td><a href='###' onclick='rename();'>更名</a></td><td><img src='images/del.gif' onclick='delReport();' title='删除' /></td></tr>");
				}
				this.phReports.Controls.Add(new LiteralControl(sb.ToString()));
				BindDefaultRules();
				// ddlAll feeds the rule editor's layout choice.
				ddlAll.DataSource = reports;
				ddlAll.DataTextField = "Name";
				ddlAll.DataValueField = "Name";
				ddlAll.DataBind();
			}
			else
			{
				// With no saved reports, the rule dialog is hidden.
				this.rule.Hide();
			}
			if(this.IsPostBack)
				this.m.Update();
		}

		private void BindDefaultRules()
		{
			List<DefaultLayoutRule> rules = t.ViewSetting.ReportSetting.DefaultLayoutRules;
			StringBuilder sb = new StringBuilder();
			if(rules != null && rules.Count > 0)
			{
				foreach(DefaultLayoutRule item in rules)
				{
					string itemHtml = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + item.ID + "\");'>";
					// Only rules with roles are listed, with the role text cut to 13 characters.
					if(item.Roles != null && item.Roles.Length > 0)
					{
						itemHtml += Util.ToHtml(Util.TrimStr(Util.ListToString(item.Roles, "、", false, false), 13)) + "：";
						itemHtml += Util.ToHtml(item.DefaultLayout);
						sb.Append(itemHtml +
							"</a> <a href='#' onclick='return delRule(\"" + item.ID + "\");' title='删除' class='del'>×</a></li>");
					}
				}
			}
			olRules.InnerHtml = sb.ToString();
		}
		#endregion

		#region GetData
		/// <summary>
		/// 获取字段集合,当需要排序时加载缓存、搜索关键词不同等时重新加载
		/// </summary>
		/// <returns>字段集合</returns>
		private List<Field> getFields(bool refresh)
		{
			// Fields are cached in Session. They are reloaded on a first load, on request, when
			// the cache is empty, or when it holds another template's fields.
			List<Field> fields = (List<Field>)this.Session["FieldsCache"];
			if(!IsPostBack || refresh || fields == null || fields.Count == 0
				|| fields[0].TempletId != tid) //会话中可能是上一个关联模板的数据
			{
				fields = Fields.getFields(tid, true, true);
				this.Session["FieldsCache"] = fields;
			}
			return fields;
		}
		private int getColWidth(Field f, ReportGroup group, List<FieldLayout> layouts, SerializableDictionary<int,ColPosition> dictLayout)
		{
			// A saved column width wins. Otherwise range-grouped numeric or date columns double:
			// 80 becomes 164.
			if(layouts != null)
			{
				int pos = layouts.FindIndex(fl => fl.FieldName == f.FieldName);
				if(pos > -1)
					return layouts[pos].ColumnWidth;
			}

			DbType dt = Fields.getDbtype(f);
			bool numScore = group != null && (dt == DbType.Decimal || dt == DbType.DateTime) && group.GroupMode != GroupMode.All;

			int width = Fields.getFieldWidth(f, false, dictLayout);
			if(!numScore)
				return width;
			return width * 2 + 4;
		}

		private int getAttrColWidth(BaseAttribute ba, ReportGroup group, List<FieldLayout> layouts)
		{
			if(layouts != null)
			{
				// Same rule for base attributes, matched by name ignoring case.
				int pos = layouts.FindIndex(fl => string.Equals(fl.FieldName, ui.AttrName(ba), StringComparison.OrdinalIgnoreCase));
				if(pos > -1)
					return layouts[pos].ColumnWidth;
			}

			bool numScore = group != null && group.GroupMode != GroupMode.All;
			if(numScore)
			{
				DbType dt = Fields.getAttrDbType(ba);
				numScore = (dt == DbType.Decimal || dt == DbType.DateTime);
			}

			int width = Fields.getAttrFieldWidth(ba);
			if(!numScore)
				return width;
			return width * 2 + 4;
		}
		#endregion

		#region 管理布局动作
		protected void InitTable(object sender, EventArgs e)
		{
			ScriptManager.RegisterStartupScript(dataArea, this.GetType(), "InitTable", "InitTable();", true);
		}
		/// <summary>
		/// 管理布局
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		protected void ManageReports(object sender, EventArgs e)
		{
			string pm;
			string argValue;
			ReportSetting rs;
			Report orgPublicReport;

			// The argument has the form "command_value". Only the text between the first and
			// second '_' becomes argValue, and a leading '_' is not treated as a separator.
			string argument = Request.Form[postEventArgumentID];
			if(argument.IndexOf('_') > 0)
			{
				string[] strs = argument.Split(new char[] { '_' });
				pm = strs[0];
				argValue = strs[1];
			}
			else
			{
				pm = argument;
				argValue = "";
			}
			switch (pm)
			{
				case "manage":
					if(t.ViewSetting.ReportSetting.Reports == null || t.ViewSetting.ReportSetting.Reports.Count == 0)
						throw new Exception("当前没有任何报表！");
					UpdateLayoutMenu();
					BindReportsTable();
					this.m.Show();
					break;
				case "editRule":
					ShowRule(t.ViewSetting.ReportSetting.DefaultLayoutRules, argValue);
					break;
				case "delRule":
					DelRule(argValue);
					break;
				case "default":
					argValue = Util.DecodeBase64(argValue);
					t.ViewSetting.ReportSetting.DefaultReport = argValue;
					Templets.Update(t);
					BindReportsTable();
					this.m.RegisterScript("ShowMsgPop('已将“" + HttpUtility.JavaScriptStringEncode(argValue) + "”设为默认报表！');");
					break;
				case "delete":
					// On delete, the default falls to the first remaining report or "", rules
					// pointing at the deleted report are removed, and the dialog closes when
					// nothing is left.
					argValue = Util.DecodeBase64(argValue);
					rs = t.ViewSetting.ReportSetting;
					orgPublicReport = rs.FindReport(argValue);
					if(orgPublicReport != null)
					{
						rs.Reports.Remove(orgPublicReport);
						if(rs.DefaultReport == argValue)
						{
							if(rs.Reports.Count > 0)
								rs.DefaultReport = rs.Reports[0].Name;
							else
								rs.DefaultReport = "";
						}
						if(rs.DefaultLayoutRules != null)
							rs.DefaultLayoutRules.RemoveAll(item => item.DefaultLayout == argValue);
						Templets.Update(t);
						UpdateLayoutMenu();
						BindReportsTable();
						if(rs.Reports.Count == 0)
							this.m.Hide();
						this.m.RegisterScript("ShowMsgPop('已删除报表“" + HttpUtility.JavaScriptStringEncode(argValue) + "”！');");
					}
					break;
				case "save":
					// Save needs the name recorded on the first load.
					string name = this.ViewState["curReportName"] as string;
					if(string.IsNullOrEmpty(name))
						throw new Exception("意外错误：找不到当前报表名称！");
					SaveSetting(name, false);
					break;
				case "saveas":
					if(string.IsNullOrEmpty(argValue))
						throw new Exception("请输入名称！");
					SaveSetting(argValue, true);
					break;
				// Rename: pm is the new name and argValue the old one, both Base64. The default
				// and any rules that point at the old name follow the rename.
				default:
					argValue = Util.DecodeBase64(argValue);
					string orgName = Util.DecodeBase64(pm);
					rs = t.ViewSetting.ReportSetting;
					Report existedReport = rs.FindReport(orgName);
					if(existedReport != null)
						throw new Exception("该名称已被使用！");
					Report orgReport = rs.FindReport(argValue);
					if(orgReport != null)
					{
						orgReport.Name = orgName;
						if(rs.DefaultReport == argValue)
							rs.DefaultReport = orgName;
						if(rs.DefaultLayoutRules != null)
						{
							foreach(DefaultLayoutRule rule in rs.DefaultLayoutRules)
							{
								if(rule.DefaultLayout == argValue)
									rule.DefaultLayout = orgName;
							}
						}
						Templets.Update(t);
						UpdateLayoutMenu();
						BindReportsTable();
					}
					break;
			}
		}
		#endregion

		#region 自动布局规则
		protected void SaveRule(object sender, EventArgs e)
		{
			// A null RuleID means a new rule; otherwise the existing rule is edited in place.
			string ruleid = this.ViewState["RuleID"] as string;
			if(t.ViewSetting.ReportSetting.DefaultLayoutRules == null)
				t.ViewSetting.ReportSetting.DefaultLayoutRules = new List<DefaultLayoutRule>();

			DefaultLayoutRule temp;
			if(string.IsNullOrEmpty(ruleid))
				temp = new DefaultLayoutRule();
			else
			{
				temp = t.ViewSetting.ReportSetting.DefaultLayoutRules.Find(item => item.ID == ruleid);
				if(temp == null)
					throw new Exception("找不到正在编辑的规则！");
			}
			string rolesStr = this.tbRoles.Text.Trim();
			// Roles may be separated by ; ； , ， or 、, and at least one is required.
			string[] roleArray = rolesStr.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
			if(roleArray.Length == 0)
				throw new Exception("请指定一个或多个角色！");
			temp.Roles = roleArray;
			string defaultLayout = ddlAll.SelectedValue;
			temp.DefaultLayout = defaultLayout;

			// Only a new rule is appended; an edited rule is already in the list.
			if(string.IsNullOrEmpty(ruleid))
				t.ViewSetting.ReportSetting.DefaultLayoutRules.Add(temp);

			Templets.Update(t);
			BindReportsTable();
			this.rule.Hide();
		}
		protected void ToAddRule(object sender, EventArgs e)
		{
			// Clears RuleID so that SaveRule creates a new rule.
			this.ViewState["RuleID"] = null;
			this.tbRoles.Text = "";
			BindReportsTable();
			this.rule.Show();
		}
		private void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
		{
			// Records which rule is being edited for SaveRule, then fills the dialog.
			this.ViewState["RuleID"] = ruleid;
			DefaultLayoutRule fs = null;
			if(rules != null && rules.Count > 0)
				fs = rules.Find(item => item.ID == ruleid);
			if(fs == null)
				throw new Exception("找不到指定的规则！");

			Util.TrySetListValue(this.ddlAll, fs.DefaultLayout);
			if(fs.Roles != null && fs.Roles.Length > 0)
				tbRoles.Text = Util.ListToString(fs.Roles, "、", false, false);
			else
				tbRoles.Text = "";

			rule.Show();
		}
		private void DelRule(string ruleid)
		{
			if(t.ViewSetting.ReportSetting.DefaultLayoutRules != null)
			{
				// Removes every rule with that id, then persists and rebinds.
				t.ViewSetting.ReportSetting.DefaultLayoutRules.RemoveAll(item => item.ID == ruleid);
				Templets.Update(t);
			}

			BindReportsTable();
		}
		#endregion
	}
}
