/*
 * Builds a detail layout page on its first request. It reads a getdefine script from the request
 * and pulls the connection, table ids, keyword, table name and page name out of its call text into
 * page fields. Those fields drive every later step, so InitPage must run first: templates are
 * filtered by the connection, the field dropdowns are filled from the table ids and name, and the
 * query XML is merged by the keyword. The merged XML and two other values are written into hidden
 * textareas in divHtml.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Text.RegularExpressions;
using System.Xml;
using velleno.Model;
using velleno.BLL;
using velleno.Common;

namespace velleno.web {
    public partial class detailLayout : BasePage {
        /// <summary>
        /// Holds the keyword only after InitPage has checked it; stays empty otherwise, and
        /// AppendQueryNodes uses it to pick the QueryInfo node.
        /// </summary>
        string _tableKeyword = "";
        /// <summary>
        /// Built from the current request and server when the page object is created, before
        /// Page_Load runs.
        /// </summary>
        FilterManager fm = new FilterManager(HttpContext.Current.Request, HttpContext.Current.Server);
        public FilterManager Fm {
            get { return fm; }
            set { fm = value; }
        }
        protected void Page_Load(object sender, EventArgs e) {
            // The setup runs only on the first request; postbacks skip it.
            if (!IsPostBack) {
                InitInterface();
            }
        }

        protected void InitInterface() {
            sm.RegisterPostBackControl(upQuery);//可选模板
            // The postback goes ahead only if the client function addQuery returns true.
            lbAddQuery.OnClientClick = "javascript:return addQuery()";
            // InitPage must come first, because the three calls after it read the conn, tableId,
            // tableName and _tableKeyword values it sets.
            InitPage();
            BindTempletsForHtml();
            InitVarAndField();
            InitQueryList();
        }

        #region 初始化页面内容

        /// <summary>
        /// All start empty, and each one stays empty if getdefine names no matching call.
        /// </summary>
        string pageId = "", conn = "", tableId = "", tableKeyword = "", tableName = "", pageName = "";
        /// <summary>
        /// 初始化页面内容
        /// </summary>
        protected void InitPage() {
            //从getdefine函数里提取相关配置信息
            string script = Utils.GetRequest("getdefine", null, "获取页面定义信息时包含非法字符");
            if (!string.IsNullOrEmpty(script)) {
                // Matches three call shapes: func('a', 'b'); then func('a'); then func(a). For
                // example, "setTableId('12,15');" matches the second shape, giving name setTableId
                // and value 12,15.
                MatchCollection mc = Regex.Matches(script, @"(?<func>\w+?)\('(?<var>.+?)', '(?<value>.+?)'\);|(?<func1>\w+?)\('(?<var1>.+?)'\);|(?<func2>\w+?)\((?<var2>[^'].+?)\);");
                foreach (Match m in mc) {
                    // Uses whichever function-name group matched, and the same happens for the
                    // value. For the two-argument shape only the first argument is kept, so
                    // setConn('x', 'y') yields x.
                    string name = m.Groups["func"].Value == ""
                                                     ? (m.Groups["func1"].Value == ""
                                                            ? m.Groups["func2"].Value
                                                            : m.Groups["func1"].Value)
                                                     : m.Groups["func"].Value;
                    string value = m.Groups["var"].Value == ""
                                                     ? (m.Groups["var1"].Value == ""
                                                            ? m.Groups["var2"].Value
                                                            : m.Groups["var1"].Value)
                                                     : m.Groups["var"].Value;
                    // Calls with an unknown name are ignored, and a repeated call overwrites the
                    // earlier value.
                    switch (name) {
                        case "setConn":
                            conn = value;
                            break;
                        case "setTableId":
                            tableId = value;
                            break;
                        case "setTableKeyword":
                            tableKeyword = value;
                            break;
                        case "setTableName":
                            tableName = value;
                            break;
                        case "setPageName":
                            pageName = value;
                            break;
                        default:

                            break;
                    }
                }
            }
            fm.InitStaticVariables();
            if (fm.SetConnString(conn)) //对非缺省数据库的设置
            {
                fm.SetConnString(DbTools.connectionString);
            }
            pageTitle.InnerText = pageName;
            // The id list may hold only letters, digits, underscores, commas, hyphens and
            // whitespace, and it must not be empty. For example, "12,15" becomes the items
            // ["12","15"]; anything else clears tableId and leaves CurrentTableHtmlItems as it
            // was.
            if (!Regex.IsMatch(tableId, "^[a-zA-Z0-9_\\,\\-\\s]+$")) {
                tableId = "";
            } else {
                Fm.CurrentTableHtmlItems = tableId.Split(',');
            }
            // Accepts only lowercase letters or an empty string. A value with capitals or digits
            // is cleared, so _tableKeyword stays empty.
            if (!Regex.IsMatch(tableKeyword, "^[a-z]*$")) //过滤掉非法字符
            {
                tableKeyword = "";
            } else {
                _tableKeyword = tableKeyword;
            }
         }

        #endregion

        #region 可用变量和字段

        /// <summary>
        /// 初始化可用变量和字段
        /// </summary>
        protected void InitVarAndField() {
            // Variable items use fixed codes, while field items below use "F" plus an id, which
            // keeps the two kinds apart in the same list.
            ddlVars.Items.Add(new ListItem("[V:当前用户]", "CURUSER"));
            ddlVars.Items.Add(new ListItem("[V:当前用户Email]", "EMAIL"));
            //业务表的第一字段是业务表专有code编码。
            if (Fm.CurrentTableHtmlItems != null) {
                // For each configured item, finds its table and adds every Html row of category
                // "field" to both dropdowns. ddlHtml gets the raw id and ddlVars gets the "F"
                // form.
                foreach (string id in Fm.CurrentTableHtmlItems) {
                    Html h = new Html().GetRow(id);
                    Table t = new Table().GetRow(h.TableId);
                    List<Html> htmls = new Html().FillData(t.Id).FindAll(x => x.Category == "field");
                    foreach (Html h2 in htmls) {
                        ddlHtml.Items.Add(new ListItem("[F:" + h2.Name + "]", h2.Id));
                        ddlVars.Items.Add(new ListItem("[F:" + h2.Name + "]", "F" + h2.Id));
                    }
                }
            }
            btnDel.OnClientClick = "javascript:return delCur()";
            // Builds one "and" group of three conditions: Deleted = 0, Divided = 1 and Tested = 0.
            TableFilter tblF = new TableFilter();
            TableFilter tblF2 = new TableFilter();
            TableFilter tblF3 = new TableFilter();
            TableFilter tblF4 = new TableFilter();
            tblF2.Name = "Deleted";
            tblF2.ColumnName = "Deleted";
            tblF2.Operator = "=";
            tblF2.Value = "0";
            tblF2.Logic = "and";
            tblF3.Name = "Divided";
            tblF3.ColumnName = "Divided";
            tblF3.Operator = "=";
            tblF3.Value = "1";
            tblF3.Logic = "and";
            tblF4.Name = "Tested";
            tblF4.ColumnName = "Tested";
            tblF4.Operator = "=";
            tblF4.Value = "0";
            tblF4.Logic = "and";
            tblF.Items = new List<TableFilter>();
            tblF.Items.Add(tblF2);
            tblF.Items.Add(tblF3);
            tblF.Items.Add(tblF4);
            tblF.Logic = "and";
            List<Vw_Index> rows2 = new Vw_Index().FillData(tableId, tableName, tblF, 0, 2, fm).GetDataRows();
            for (int i = 0; i < rows2.Count; i++) {
                Vw_Index r = rows2[i];
                if (r.PropertyNames != null) {
                    for (int k = 0; k < r.PropertyNames.Length; k++) {
                        // Column 4 of HtmlMeta decides whether a column is offered. Columns with
                        // an empty entry there are skipped for ddlHtml and ddlVars.
                        string html_list_json = r.HtmlMeta[k, 4];
                        if (string.IsNullOrEmpty(html_list_json)) continue;
                        ddlHtml.Items.Add(new ListItem("[F:" + r.PropertyNames[k] + "]", r.ColumnNames[k]));
                        ddlVars.Items.Add(new ListItem("[F:" + r.PropertyNames[k] + "]", "F" + r.ColumnNames[k]));
                    }
                }
            }
            // Drops the third condition (Tested = 0), so the second query filters only on Deleted
            // and Divided.
            tblF.Items.RemoveAt(2);
            List<Vw_Index> rows3 = new Vw_Index().FillData(tableId, tableName, tblF, 0, 2, fm) .GetDataRows();
            // rows2 now holds the first query's rows followed by the second query's rows, and the
            // loop below walks both.
            rows2.AddRange(rows3);
            for (int i = 0; i < rows2.Count; i++) {
                Vw_Index row2 = rows2[i];
                if (row2.PropertyNames!=null) {
                    for (int k = 0; k < row2.PropertyNames.Length; k++) {
                        if (row2.HtmlMeta == null) continue;
                        string html_title = Utils.EscapeHtml(row2.HtmlMeta[k, 0]);
                        // The label is the escaped HtmlMeta column 0 passed to Utils.SubString
                        // with 30 and "...". The sort value joins column and property, so column
                        // c1 with property Name gives "Fc1|Name".
                        ddlVarName.Items.Add(new ListItem(Utils.SubString(html_title, 30, "..."), "F" + row2.ColumnNames[k]));
                        ddlResultSortFields.Items.Add(new ListItem(Utils.SubString(html_title, 30, "..."),
                                                                "F" + row2.ColumnNames[k] + "|" + row2.PropertyNames[k]));
                    }
                }
            }
        }

        #endregion

        #region 初始化查询定义

        /// <summary>
        /// Holds either common.xml or the user's saved LayoutSettings once InitQueryList has run.
        /// </summary>
        XmlDocument xmlDoc = new XmlDocument();
        XmlElement root;
        XmlNodeList children;
        XmlDocument userXmlDoc = new XmlDocument();
        XmlElement userRoot;
        bool isUserSetting = false;
        /// <summary>
        /// 初始化查询定义
        /// </summary>
        protected void InitQueryList() {
            // An empty LayoutSettings value falls back to common.xml. Otherwise the decoded user
            // XML is merged with the QueryInfo nodes from layout.xml.
            string info = fm.GetCurrentUser("LayoutSettings");
            if (string.IsNullOrEmpty(info)) {
                XmlLoader xl = new XmlLoader();
                xmlDoc = xl.LoadFile(Fm.WebRoot + "xml/common.xml");
            } else {
                isUserSetting = true;
                xmlDoc.LoadXml(decode(info));
                XmlLoader xl = new XmlLoader();
                userXmlDoc = xl.LoadFile(Fm.WebRoot + "xml/layout.xml");
                AppendQueryNodes(xmlDoc);
            }
            root = xmlDoc.DocumentElement;
            children = root.ChildNodes;
            // The whole document's InnerXml is put into the textarea as it stands, and the page
            // carries it from there.
            divHtml.Controls.Add(new LiteralControl("<textarea id=\"xmlDoc\" style=\"display:none\">" + xmlDoc.InnerXml + "</textarea>"));
            divHtml.Controls.Add(new LiteralControl("<textarea id=\"varLib\" style=\"display:none\">xmlDoc.getElementById('Templets')</textarea>"));
            divHtml.Controls.Add(new LiteralControl("<textarea id=\"from\" style=\"display:none\">" + Fm.From + "</textarea>"));
        }

        /// <summary>
        /// Runs only for user settings, on the xmlDoc loaded from the decoded LayoutSettings.
        /// </summary>
        private void AppendQueryNodes(XmlDocument xmlDoc) {
            if (userXmlDoc == null) return;
            //替换common模板
            XmlNode _templets = xmlDoc.GetElementsByTagName("Templets")[0];
            XmlNode templets = _templets.CloneNode(true);
            if (templets != null) {
                foreach (XmlNode node in templets) {
                    if (node.Name != "Keyword") {
                        xmlDoc.DocumentElement.ReplaceChild(templets, _templets);
                        break;
                    }
                }
            } else {
                xmlDoc.DocumentElement.RemoveChild(_templets);
            }
            //载入queryInfo模板
            userRoot = userXmlDoc.DocumentElement;
            // _tableKeyword holds only lowercase letters or is empty, because InitPage filters it
            // before it is placed in this XPath.
            XmlNode queryInfo = userRoot.SelectSingleNode("//QueryInfo[@Keyword=\"" + _tableKeyword + "\"]");
            if (queryInfo != null) {
                XmlNode nullNode = userXmlDoc.CreateNode(XmlNodeType.Element, "Node", null);
                XmlNode firstNode = xmlDoc.DocumentElement.FirstChild;
                foreach (XmlNode node in queryInfo.ChildNodes) {
                    // Each child is inserted directly after the root's first child, so children A,
                    // B, C end up in the order first, C, B, A.
                    xmlDoc.DocumentElement.InsertAfter(xmlDoc.ImportNode(node, true), firstNode);
                }
                // An empty QueryInfo still adds one empty Node element. It is created in
                // userXmlDoc, so it must be imported before insertion.
                if (queryInfo.ChildNodes.Count == 0) {
                    xmlDoc.DocumentElement.InsertAfter(xmlDoc.ImportNode(nullNode, true), firstNode);
                }
            }
        }

        #endregion

        #region 排版曾用的模板选择

        /// <summary>
        ///排版曾用的模板选择
        /// </summary>
        protected void BindTempletsForHtml() {
            DropDownList ddl = ddlTemplets;
            List<Templet> templets2 = fm.LoadTempletsByCurUser(true, "detail");
            List<Templet> templets5 = fm.LoadTempletsByCurUser(true, "analysis");
            // Union merges the detail and analysis templates and drops the ones TempletComparer
            // treats as equal.
            List<Templet> templets3 = templets2.Union(templets5, new TempletComparer()).ToList();
            // Keeps only templates whose Conn matches the connection from getdefine, so this
            // depends on InitPage having run.
            List<Templet> templets = templets3.FindAll(x => x.Conn == conn);
            this.BindTempletsToDDL(ddl, templets);
        }

        #endregion
    }
}
