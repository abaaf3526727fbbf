/*
 * Drives a record editor page that is configured by an encrypted nav query parameter. On the
 * first, non-postback load it decrypts nav and adds one PageBuilding editor per comma-separated
 * table under phHelpers, as pb0, pb1 and so on. It also saves the joined table list in
 * Session["table"], loads the record, and sets the allowChange and auditMode flags that MakeEditor
 * later copies into each editor. MakeEditor rebuilds the editors from that session list and the
 * hidden fields in0, in1 and in2, filling them from paged data or, when no row exists, seeding
 * link fields through AddLink. Save, New and FinishSave handle saving, reopening a fresh record,
 * and the final save or approval. The remaining handlers drive the ff dialog used to pick a
 * template, filter fields and copy a similar record, and MakeExcelTemplet writes per-table Excel
 * import sheets.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using WorkFlow;

namespace velleno.web
{
    /// <summary>
    /// 编辑页面，一个普通的文档编辑器
    /// </summary>
    public partial class edit : System.Web.UI.Page
    {
        #region 事件处理

        protected void Page_Load( object sender , EventArgs e )
        {
            // If the request has no referrer but carries a URLReferer cookie, that request-side
            // cookie is overwritten with the absolute URL; in every other case the response sets
            // URLReferer to this page's raw URL.
            if ( Request.UrlReferrer == null && Request.Cookies[ "URLReferer" ] != null )
                Request.Cookies[ "URLReferer" ].Value = Request.Url.AbsoluteUri;
            else
                Response.Cookies[ "URLReferer" ].Value = Request.RawUrl;
            // 获取初始值
            if ( !IsPostBack )
            {
                // nav is decrypted into an object read with getValue; the keys used below are
                // AllowNew, ResManaged, Table and Layout.
                var nav = Cryptography.Decrypt( Request.Params[ "nav" ] );
                // 获取是否允许新建
                Session[ "allowNew" ] = nav.getValue( "AllowNew" );

                // 检查导航参数是否完整
                if ( nav.getValue("ResManaged") != "true" && !checkNavigate( nav ) )
                {
                    // Reached when ResManaged is anything but "true" and checkNavigate rejects
                    // nav; the response is ended after the message.
                    Response.Write( "访问本页参数不足。" );
                    Response.End();
                    return;
                }

                // 获取数据表数组
                var tables = nav.getValue( "Table" ).Split( ',' );

                // 添加动态生成的通用域编辑控件
                for ( int i = 0 ; i < tables.Length ; i++ )
                    ( FindControl( "phHelpers" ) as PlaceHolder ).Controls.Add( new UserControls.PageBuilding() { ID = "pb" + i, XTable=tables[i] } );
                // 记录控制的表名
                Session[ "table" ] = String.Join( ",", tables );

                // 获取标题
                ( pageTitle as HtmlContainerControl ).InnerText = dao.getScalar( "select Name from Layout where Code = @p0",
                    nav.getValue( "Layout" ) ) as string;
                // 检查权限
                string navCond = EditDAO.GetLimitation( nav );
                // An empty limitation skips loading altogether; "1" is the only value that sets
                // allowChange to true below.
                if ( navCond != String.Empty )
                {
                    // 筛选加载数据
                    DataSet ds = EditDAO.GetData( nav );
                    superData = ds;
                    // No visible row means the filter excluded the record; unlike the parameter
                    // check above, the response is not ended, so the page lifecycle continues
                    // after this return.
                    if ( ds.Tables[ 0 ].Rows.Count == 0 ) // 数据不可访问
                    {
                        // 加载失败，不进行任何操作
                        Response.Write( "没有足够的权限访问本页。" );
                        return;
                    }
                    allowChange = navCond == "1";
                    // Audit mode requires the first row of theData to have 状态 equal to "已提交" and
                    // WorkFlow._Default.Actable() to return true.
                    auditMode = theData.Tables[ 0 ].Rows[ 0 ][ "状态" ].ToString() == "已提交" && WorkFlow._Default.Actable();
                    if ( auditMode )
                    {
                        // Disables the first three action choices and selects Browse; Save reads
                        // item 2 to choose between returning and calling New.
                        rblAction.Items[ 0 ].Enabled = false;
                        rblAction.Items[ 1 ].Enabled = false;
                        rblAction.Items[ 2 ].Enabled = false;
                        rblAction.SelectedValue = "Browse";
                    }
                }
                // 获取可选模版列表
                ddlTempletsBind();
                // 绑定条件选择
                ddlFieldsBind(ddlFields1.SelectedValue);
                // All three field lists start on the same column as the first one.
                ddlFields2.SelectedValue = ddlFields1.SelectedValue;
                ddlFields3.SelectedValue = ddlFields1.SelectedValue;
                // The second and third condition rows start hidden; AddCond reveals one when its
                // ImageButton's CommandArgument names it.
                cond2.Visible = false;
                cond3.Visible = false;
                // 2013-12-8: 添加一些预定义过滤条件
                Filtering.AddCondition( "相关文档(p20)", "检索依据", "=", "p20" );
                Filtering.AddCondition( "相关制度(p21)", "检索依据", "=", "p21" );
                Filtering.AddCondition( "相关记录(p26)", "检索依据", "=", "p26" );
                // Unlike the three presets above, this one passes an empty operator and matches
                // 创建人 against the signed-in user's name.
                Filtering.AddCondition( "添加人是本人", "创建人", string.Empty, Page.User.Identity.Name );
                // 为选择模版添加一个Show的事件
                (ff.FindControl("aCancel") as HtmlAnchor).Attributes["onclick"] += @"$('#ff').show();";
            }
        }

        protected void MakeEditor( object sender , EventArgs e )
        {
            // 根据目标表编辑结构重新构建编辑器
            var table = ( Session[ "table" ] as string ) != null ? ( Session[ "table" ] as string ).Split( ',' ) : null;
            // Session["table"] is written only by Page_Load and AddLink; if it is absent, table is
            // null and table.Length throws, so this relies on the first load having run. For nav
            // Table "A,B" it visits pb0 (XTable A) and pb1 (XTable B).
            for ( int i = 0 ; i < table.Length ; i++ )
            {
                var ctrl = phHelpers.FindControl( "pb" + i ) as UserControls.PageBuilding;
                ctrl.AllowChange = allowChange;
                ctrl.AuditMode = auditMode;
                // Links are cached per editor under its UniqueID plus "Links": the first pass
                // stores the editor's own table, and later passes put the cached one back.
                if ( ( Session[ ctrl.UniqueID + "Links" ] as DataTable ) != null )
                    ctrl.Links = Session[ ctrl.UniqueID + "Links" ] as DataTable;
                else
                    Session[ ctrl.UniqueID + "Links" ] = ctrl.Links;
                // in0 carries the editor mode (FillSimilar sets it to "2"); a blank or non-numeric
                // value makes int.Parse throw, as with in1 and in2 below.
                ctrl.Mode = int.Parse( in0.Value );
                // 无论是新建还是编辑，都需要填充固化数据
                ctrl.FillFixedData( GetFixedData( ctrl.XTable ) );
                // 有可能在加载的时候出错而引发一次额外的加载
                var ds = theData.getPagedData( int.Parse( in2.Value ) , int.Parse( in1.Value ) );
                // The same paged query, with in2 as the first argument and in1 as the second, runs
                // on every pass; an empty result falls back to AddLink only when a linkfld
                // parameter is present.
                if ( ds.Tables[ 0 ].Rows.Count > 0 )
                    ctrl.FillData( ds.Tables[ 0 ] );
                else if ( Request.Params[ "linkfld" ] != null )
                    AddLink();
            }
        }

        // 保存/另存
        protected void Save( object sender , EventArgs e )
        {
            // sender must be a Button. The button with ID save saves in place; any other sender
            // uses the third action choice to decide between going back to the referrer and
            // calling New.
            if (( sender as Button ).ID == "save" )
                toSave();
            else if ( rblAction.Items[ 2 ].Selected ) // 返回
                Response.Redirect( Request.UrlReferrer.ToString() );
            else
                New( sender , e ); // 保存并新建
        }

        // 新建记录
        protected void New( object sender , EventArgs e )
        {
            // Request.Params has already decoded nav, so it is URL-encoded again; the redirect is
            // a first load that builds a fresh editor with the same navigation.
            Response.Redirect( "edit.aspx?nav=" + 
                HttpUtility.UrlEncode( Request.Params[ "nav" ] ) );
        }

        // 最终操作确认
        protected void FinishSave( object sender , EventArgs e )
        {
            // Proceeds only when lasting is not "saved" and Session["trustLeave"] is "true"; the
            // end of the method clears lasting again.
            if ( lasting.Value == "saved" || Session[ "trustLeave" ] != "true" )
                return;
            else if ( auditMode )
            {   // 审批操作
                var get = getData("Default", "审批操作", "基本信息");
                // getData may return a DataSet, whose first table is used, or an object array
                // whose first element is the DataTable; either way only the first row is edited.
                var data = get is DataSet ? ((DataSet)get).Tables[0] : (DataTable)((Object[])get)[0];
                var row = data.Rows[0];
                // The remark comes from the TextBox inside ftb whose ID is the Cate value from
                // getNames().
                row[ "审批备注" ] = ( ftb.FindControl( this.getNames().getValue( "Cate" ) ) as TextBox ).Text;
                // If neither Approvable nor Rejectable holds, 审批操作 keeps its loaded value and is
                // saved unchanged along with the remark.
                if ( WorkFlow._Default.Approvable() )
                    row[ "审批操作" ] = "审批同意";
                else if ( WorkFlow._Default.Rejectable() )
                    row[ "审批操作" ] = "审批驳回";
                // The whole edited row is passed back to setData as a dictionary.
                setData(data.ToDictionary());
            }
            else if ( allowChange )
                toSave(true);
            Session[ "trustLeave" ] = "true"; // 避免离开后弹出确认框
            lasting.Value = string.Empty; // 防止意外提前执行此代码
        }

        /// <summary>
        /// 设置文档关联
        /// </summary>
        protected void AddLink()
        {
            // 如果目标表中有linkfld字段，则设置相关信息
            var linkfld = Request.Params[ "linkfld" ];
            // rid is the id of the record being linked to; the two tree branches below replace it
            // with a parent id before the lookup.
            var rid = Request.Params[ "linkrid" ];
            // A column named after linkfld takes precedence, and the table-specific rules apply
            // only otherwise. Session["table"] holds the comma-joined list, so those rules match
            // only when nav named that one table; 基本信息_批量发放 sets nothing.
            if ( theData.Tables[0].Columns.Contains( linkfld ) )
                setData(new Dictionary<string, string>() { { linkfld, rid } });
            else if ( Session[ "table" ] as string == "基本信息_附件" )
                setData(new Dictionary<string, string>() { { "信息编号", rid } });
            else if ( Session[ "table" ] as string == "基本信息_效果跟踪" )
                setData(new Dictionary<string, string>() { { "不合格报告编号", rid } });
            else if (Session["table"] as string == "基本信息_批量发放") ;
            else if ( Session[ "table" ] as string == "基本信息_表单传递" )
            {
                setData( new Dictionary<string, string>() { { "记录编号", rid } } );
                // Resets in1, the second argument that MakeEditor passes to getPagedData, to 0.
                in1.Value = "0";
            }
            else
            {
                #region 引入树2013-4-3
                // For the project tree, the parent is the pid parameter or, when it is absent,
                // WkfDefinition.projId.
                if (Session["table"] as string == "基本信息_项目树")
                {
                    //判断如果添加的是项目树的子，父节点不变
                    if (Request.Params["pid"] == null)
                        rid = WkfDefinition.projId;
                    else
                        rid = Request.Params["pid"];
                    //查找上一级的pid
                    long ridNum;
                    // A non-numeric rid leaves ridNum at 0, so the lookup then runs for rid 0.
                    long.TryParse(rid, out ridNum);
                    // The first cell of the first row is read next, so a rid with no matching row
                    // throws there.
                    DataSet LstPid = dao.getDataSet(string.Format("select  pid from 基本信息_项目树 where rid = {0}", ridNum));
                    //设置新建后的pid为父节点的pid
                    string Pid = ((DataSet)LstPid).Tables[0].Rows[0][0].ToString();
                    // An explicit linkfld parameter overrides rid only after the lookup, so the
                    // parent pid and the link value can come from different ids.
                    if (Request.Params[linkfld] != null)
                        rid = Request.Params[linkfld];
                    setData( new Dictionary<string, string>() { { linkfld, rid }, { "父层docid", Pid } } );
                    in1.Value = "0";
                    // Writes back the value Session["table"] already holds; the return skips the
                    // bulkImport branch below.
                    Session["table"] = "基本信息_项目树";
                    return;
                }
                #endregion
                #region 引入树
                if (Session["table"] as string == "基本信息_文件树")
                {
                    // The file tree follows the project-tree steps, but takes its parent from
                    // Editpid or WkfDefinition.docId and reads 基本信息_文件树.
                    if (Request.Params["Editpid"] == null)
                        rid = WkfDefinition.docId;
                    else
                        rid = Request.Params["Editpid"];
                    //查找上一级的pid
                    long ridNum;
                    long.TryParse(rid, out ridNum);
                    DataSet LstPid = dao.getDataSet(string.Format("select  pid from 基本信息_文件树 where rid = {0}", ridNum));
                    string Pid = ((DataSet)LstPid).Tables[0].Rows[0][0].ToString();
                    if (Request.Params[linkfld] != null)
                        rid = Request.Params[linkfld];
                    setData(new Dictionary<string, string>() { { linkfld, rid }, { "父层docid", Pid } });
                    in1.Value = "0";
                    Session["table"] = "基本信息_文件树";
                    return;
                }
                #endregion
                else
                {
                    // Every other table goes to bulkImport with the session table value, the field
                    // name and rid.
                    bulkImport( Session[ "table" ] as string , linkfld , rid );
                }
            }
        }
        // 弹出批量导入输入域
        protected void MakeExcelTemplet( object sender , EventArgs e )
        {
            try
            {
                var names =getNames();
                var extnames = getExtNames();
                var curDir = Server.MapPath(".") + @"\uploadedDocs";
                curDir += @"\" + getTable().Replace( '/' , '\\' );
                curDir = curDir.Replace( @"\\" , @"\" );
                var fn = Server.MapPath( "." ) + "\\uploadedDocs\\simpleSheetTemplet.xls";
                // simpleSheetTemplet.xls is created only when absent: first an empty file, then
                // Excel automation saves a new workbook over it in xlWorkbookNormal format; Quit
                // in finally closes Excel even if saving fails.
                if ( !File.Exists( fn ) )
                {
                    var fs = File.Create( fn );
                    fs.Close();
                    Microsoft.Office.Interop.Excel.Application excel =
                        new Microsoft.Office.Interop.Excel.Application();
                    try
                    {
                        excel.DisplayAlerts = false;
                        excel.Application.Workbooks.Add( true );
                        excel.Visible = false;
                        excel.Workbooks[ 1 ].SaveAs( fn , Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookNormal );
                        excel.Workbooks.Close();
                    }
                    finally
                    {
                        excel.Application.Quit();
                    }
                }
                // Each table reopens simpleSheetTemplet.xls and saves the result under its own
                // name in curDir.
                for ( var i = 0 ; i < getTables().Length ; ++i )
                {
                    var texcel = new WorkFlow.Excel( fn );
                    var theDao = new velleno.DAL.SqlServerDataLayer(System.Configuration.ConfigurationManager.ConnectionStrings["DBConnStr"].ConnectionString);
                    // Quotes in the table name are doubled inside N'...', so O'Neil becomes
                    // sp_help N'O''Neil'. The row count of the first result table sets how many
                    // names[i] entries are written at index 0 and where the extra headers start.
                    var data = theDao.getDataSet( "sp_help N'" + getTables()[ i ].Replace( "'" , "''" ) + "'" ).Tables[ 0 ];
                    for ( var j = 0 ; j < data.Rows.Count ; ++j )
                        texcel.setData( getTables()[ i ] , 0 , j , names[ i ][ j ].ToString() );
                    
                    // 下拉组合值参照区域
                    var cnames = getCNames();
                    var ppopups = getPopups();
                    for ( var j = 0 ; j < cnames.Length ; ++j )
                    {
                        // Enum cells hold ';'-separated choices at index 2; these are written at
                        // index 3 from last to first, passing false to setData.
                        if ( cnames[ j ].ToLower() == "enum" )
                        {
                            var t = texcel.getData( getTables()[ i ] , 2 , j ).ToString().Split( ';' );
                            for ( var k = 0 ; k < t.Length ; ++k )
                                texcel.setData( getTables()[ i ] , 3 , j , t[ t.Length - k - 1 ] , false );
                        }
                        else if ( cnames[ j ].ToLower() == "popup" )
                        {
                            // For popup cells, the value at index 2 is a key into getPopups(); the
                            // third column of every row of that entry's first table is written at
                            // index 3.
                            var data0 = ppopups[ texcel.getData( getTables()[ i ] , 2 , j ).ToString() ];
                            for ( var k = 0 ; k < ( data0.Tables[ 0 ] as DataTable ).Rows.Count ; ++k )
                                texcel.setData( getTables()[ i ] , 3 , j , ( data0.Tables[ 0 ] as DataTable ).Rows[ k ][ 2 ].ToString() , false );
                        }
                    }

                    // 扩展头信息
                    texcel.setData( getTables()[ i ] , 0 , data.Rows.Count + 0 , "创建于" );
                    texcel.setData( getTables()[ i ] , 0 , data.Rows.Count + 1 , "创建人" );
                    texcel.setData( getTables()[ i ] , 0 , data.Rows.Count + 2 , "最后修改于" );
                    texcel.setData( getTables()[ i ] , 0 , data.Rows.Count + 3 , "最后修改者" );
                    texcel.setData( getTables()[ i ] , 0 , data.Rows.Count + 4 , "状态" );
                    texcel.setData( getTables()[ i ] , 0 , data.Rows.Count + 5 , "文档编号" );
                    // Blanks are written at index 1 for positions count through count+6, and
                    // extension names start after them: with 10 rows the headers use 10–15, the
                    // blanks 10–16, and extension names 17 onward.
                    for ( var k = 0 ; k < 7 ; k++ )
                        texcel.setData( getTables()[ i ] , 1 , data.Rows.Count + k , "" );
                    for ( var j = 0 ; j < extnames[ i ].Length ; ++j )
                    {
                        texcel.setData( getTables()[ i ] , 0 , data.Rows.Count + j + 7 , extnames[ i ][ j ].ToString() );
                        texcel.setData( getTables()[ i ] , 1 , data.Rows.Count + j + 7 , "" );
                    }
                    if ( !Directory.Exists( curDir ) )
                        Directory.CreateDirectory( curDir );
                    texcel.Save( @curDir + @"\" + getTables()[ i ] + ".xls" );
                    texcel = null;
                }
            }
            catch ( Exception e2 )
            {
                // Any failure, whether from Excel, SQL or file access, is reported as the bare
                // message and ends the response.
                Response.Write( e2.Message );
                Response.End();
            }
        }

        // 选择模版
        protected void ddlTempletsChanged( object sender , EventArgs e )
        {
            // Index 0 is treated as no choice.
            if ( ddlTemplets.SelectedIndex == 0 )
                return;
            // An item value of "True" selects the Default navigate list and anything else selects
            // Standard; the list is looked up by the item's text and the current table.
            var ds = theData.getSimpleData( "", designing.getOneNavigateListTable( ( ddlTemplets.SelectedItem.Value == "True" ? "Default" : "Standard" ) ,
                ddlTemplets.SelectedItem.Text, getTable() ) );
            ff.Hide();
            // ff is hidden and then re-initialised with the loaded DataSet; the later handlers
            // cast ff.Tag back to a DataSet.
            ff.InitDialog( ds );
            // 绑定可选模版设置界面
            srcFields.Items.Clear();
            // Each source field shows its column name and carries "table(column)" as its value,
            // e.g. column 名称 of table T gives T(名称).
            foreach ( DataColumn col in ds.Tables[ 0 ].Columns )
                srcFields.Items.Add( new ListItem( col.ColumnName , col.Table.TableName + "(" + col.ColumnName + ")" ) );
        }

        // 添加条件
        protected void AddCond( object sender , ImageClickEventArgs e )
        {
            ( ff.FindControl( ((ImageButton) sender).CommandArgument ) as HtmlGenericControl ).Visible = true;
            // After the condition block is shown, ff is re-initialised with its DataSet and the
            // three field lists, the same call that ddlFieldsChanged and GenerateValuesList make.
            ff.InitDialog( (DataSet) ff.Tag , new List<FilteringCondition>()
            {
                new FilteringCondition( ff.FindControl("ddlFields1") as DropDownList ),
                new FilteringCondition( ff.FindControl("ddlFields2") as DropDownList ),
                new FilteringCondition( ff.FindControl("ddlFields3") as DropDownList )
            } );
        }

        // 根据选择的列，设置条件控件
        protected void ddlFieldsChanged( object sender , EventArgs e )
        {
            ff.InitDialog( (DataSet) ff.Tag , new List<FilteringCondition>()
            {
                new FilteringCondition( ff.FindControl("ddlFields1") as DropDownList ),
                new FilteringCondition( ff.FindControl("ddlFields2") as DropDownList ),
                new FilteringCondition( ff.FindControl("ddlFields3") as DropDownList )
            } );
        }

        /// <summary>
        /// 生成选择列表
        /// </summary>
        protected void GenerateValuesList( object sender , EventArgs e )
        {
            ff.InitDialog( (DataSet) ff.Tag , new List<FilteringCondition>()
            {
                new FilteringCondition( ff.FindControl("ddlFields1") as DropDownList ),
                new FilteringCondition( ff.FindControl("ddlFields2") as DropDownList ),
                new FilteringCondition( ff.FindControl("ddlFields3") as DropDownList )
            } );
        }

        /// <summary>
        /// 按条件加载可选择的数据
        /// </summary>
        protected void ToSelectingData( object sender , EventArgs e )
        {
            // Acts only after OK was pressed in ff.
            if ( ff.OkClicked )
            {
                // Each parameter is written as "name value". table comes from getTables() at the
                // template list's position, so that list must line up with getTables(); when
                // nothing is selected (index -1) it comes from the request. The rest are copied
                // from the request and are empty when absent.
                var navigation = Cryptography.Encrypt( createParams(new string[] { 
                    "table " + ( ddlTemplets.SelectedIndex >= 0 ? getTables()[ ddlTemplets.SelectedIndex ] : Request.Params[ "table" ] ) , 
                    "current " + Request.Params[ "current" ] ,
                    "order " + Request.Params[ "order" ] ,
                    "layout " + Request.Params[ "layout" ] ,
                    "fields " + Request.Params[ "fields" ] ,
                    "distinct " + Request.Params[ "distinct" ] , 
                    "cond " + Request.Params[ "cond" ] ,
                    "value " + Request.Params[ "value" ] ,
                    "title " + Request.Params[ "title" ]
                } ) );
                // The encrypted string is passed to the parent window's LoadedFromSubPage as a
                // query string that starts with '?'.
                Response.Write( "<script language='javascript'>parent.LoadedFromSubPage('?" + navigation + "');<" + "/script>" );
            }
        }

        /// <summary>
        /// 填充类似记录
        /// </summary>
        protected void FillSimilar( object sender , EventArgs e )
        {
            ff.InitDialog( (DataSet) ff.Tag , new List<FilteringCondition>
            {
                new FilteringCondition( ff.FindControl("ddlFields1") as DropDownList ),
                new FilteringCondition( ff.FindControl("ddlFields2") as DropDownList ),
                new FilteringCondition( ff.FindControl("ddlFields3") as DropDownList )
            } );
            var action = in0.Value;
            // Mode 2 is written to in0 for MakeEditor's next rebuild; the previous value is copied
            // to action.
            in0.Value = "2";
            // 根据选定的固化字段设置新的模式值
            var cared = new string[] { "创建人" , "创建于" , "上级单位" , 
                "编制单位" , "编制人" , "审核人" , "批准人" , "批准时间" , 
                "最后修改者" , "最后修改于" , "关键词" , "摘要" , "文档编号" , 
                "检索依据" , "版号" , "版次" , "状态" , "保存目录"  , "保密级别", 
                "生效" };
            // used lines up with cared by index, 20 entries each: for example 版号 gets "A", 版次
            // "01", 状态 "草稿" and 保存目录 the aDir link title. Session["unit"] must be an object array
            // with at least three items.
            var used = new string[] { "0" , "0" , ( Session[ "unit" ] as object[] )[ 2 ].ToString() ,
                Page.User.Identity.Name , Page.User.Identity.Name , Session[ "check" ] as string , Session[ "set" ] as string , "" , 
                "0" , "0" , "" , "" , "[auto]" ,
                "[auto]" , "A" , "01" , "草稿" , (aDir as HtmlAnchor).Title , ((ListItem)ddlSecLevel.SelectedItem).Value ,
                "False" };
            // FillData receives ff's controls and both arrays. A DLookUp result triggers a second,
            // identical call; a DataChange result is flushed into the first editor, pb0, only.
            var rdf = new Table(getTable()).FillData(ff.Controls , true , used , cared );
            if ( rdf.GetType() == typeof( DLookUp ) )
            {
                rdf = new Table( getTable() ).FillData( ff.Controls , true , used , cared );
                // A non-null second result sends the first row of its DataSet as JSON to
                // parent.ajl.fillData; a null one makes the parent post back the selected template
                // through ff's aCancel and close the popup.
                if ( rdf != null )
                    Response.Write( "<script language='javascript'>parent.ajl.fillData(eval(\"" + ((DataSet)((DLookUp)rdf).rdf).Tables[0].ToJson() + "\")[0]);<" + "/script>" );
                else
                    Response.Write( "<script language='javascript'>parent.ajl.postBack('" + ddlTemplets.SelectedValue + "', '" +
                        ff.FindControl( "aCancel" ).UniqueID + "');parent.hidePop();<" + "/script>" );
            }
            else
            {
                ((DataChange)rdf).flush( phHelpers.FindControl( "pb0" ) as UserControls.PageBuilding );
                // Resets in1 to 0, as AddLink does for the transfer and tree tables.
                in1.Value = "0";
            }
        }

        #endregion

        #region 功能函数
        /// <summary>
        /// 绑定编辑的表到下拉列表
        /// </summary>
        void ddlTempletsBind()
        {
            ddlTemplets.DataSource = designing.getOneNavigateListData( "Default" );
            ddlTemplets.DataTextField = "Name";
            ddlTemplets.DataValueField = "Default";
            ddlTemplets.DataBind();
            // The first bound row is removed, so the list starts at the second row of the navigate
            // list data.
            ddlTemplets.Items.RemoveAt( 0 );
        }

        /// <summary>
        /// 填充某个下来列表的列信息
        /// </summary>
        /// <param name="table">数据表名</param>
        void ddlFieldsBind( string table )
        {
            ddlFields1.Items.Clear();
            ddlFields2.Items.Clear();
            ddlFields3.Items.Clear();
            // A null table runs plain sp_help; otherwise the name is quoted as N'...' with quotes
            // doubled. The first column of every row of the first result table becomes an item in
            // all three lists.
            foreach ( DataRow r in new DataAccess().getDataSet( "sp_help" + ( table == null ? "" : " N'" + table.Replace( "'" , "''" ) + "'" ) ).Tables[ 0 ].Rows )
            {
                ddlFields1.Items.Add( new ListItem( r[ 0 ].ToString() , r[ 0 ].ToString() ) );
                ddlFields2.Items.Add( new ListItem( r[ 0 ].ToString() , r[ 0 ].ToString() ) );
                ddlFields3.Items.Add( new ListItem( r[ 0 ].ToString() , r[ 0 ].ToString() ) );
            }
        }

        /// <summary>
        /// 取得基本的限定条件
        /// </summary>
        /// <returns>SQL条件</returns>
        string getBasicCondition()
        {
            var cond = "";
            if ( Request.Params[ "cond" ] != null )
            {
                var conds = Request.Params[ "cond" ].Split( ' ' );
                for ( var i = 0 ; i < conds.Length ; ++i )
                {
                    if ( cond.Length > 0 )
                        cond += " and ";
                    // Pieces of the space-separated cond parameter are joined with " and ", and
                    // "|" closes the bracketed field name: "a|=1 b|>2" gives "[a]=1 and [b]>2";
                    // with no parameter the result is an empty string.
                    cond += "[" + conds[ i ].Replace( "|" , "]" );
                }
            }
            return cond;
        }

        #endregion
    }
}
