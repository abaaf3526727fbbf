/*
 * Wraps an inner dialog control, dg, as a popup. Tag, title, width and content are passed through
 * to dg. The client script hooks and display flags are kept in ViewState, with fallbacks of an
 * empty string, false, or true for HideOnOkClientClick. Page_Init first instantiates
 * ContentTemplate into dg and then writes every property value into ViewState. Page_Load reads
 * those same keys back into the properties, so its casts depend on what Page_Init wrote. The host
 * page drives the dialog through InitDialog, which clears OkClicked and calls
 * initDlg.PerformClick, and it listens to InitDlgClicked, OkClick and CancelClick, which the
 * button handlers forward unchanged.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace velleno.web.UserControls
{
    /// <summary>
    /// 弹出窗控件
    /// </summary>
    public partial class pop : System.Web.UI.UserControl
    {
        #region 属性

        /// <summary>
        /// 控件的标识
        /// </summary>
        public object Tag
        {
            set
            {
                // The value lives only on dg; it survives between Init and Load through the
                // ViewState key "Tag" copied by Page_Init and Page_Load.
                dg.Tag = value;
            }
            get
            {
                return dg.Tag;
            }
        }

        /// <summary>
        /// 窗口的标题
        /// </summary>
        public string Title
        {
            set
            {
                // Requires dg to contain a Literal with ID titleText; if FindControl finds none,
                // or finds another control type, the as-cast gives null and the next line throws.
                Literal l = dg.FindControl( "titleText" ) as Literal;
                l.Text = value;
            }
            get
            {
                Literal l = dg.FindControl( "titleText" ) as Literal;
                return l.Text;
            }
        }

        /// <summary>
        /// 窗口的宽度
        /// </summary>
        public int Width
        {
            set
            {
                dg.Width = value;
            }
            get
            {
                return dg.Width;
            }
        }

        /// <summary>
        /// 窗口的内容
        /// </summary>
        public ControlCollection ManagedControls
        {
            get
            {
                // Returns dg's own collection, so controls added here become children of dg, the
                // same container that ContentTemplate is instantiated into.
                return dg.Controls;
            }
        }

        /// <summary>
        /// 窗口的内容模版
        /// </summary>
        [PersistenceMode( PersistenceMode.InnerProperty )]
        [TemplateInstance( TemplateInstance.Single )]
        public ITemplate ContentTemplate { get; set; }

        /// <summary>
        /// “确认”按钮单击时的客户端事件 没有事件用null
        /// </summary>
        public string OnOkClientClick
        {
            // A missing or null entry reads as string.Empty rather than null.
            get { return null != ViewState[ "OnOkClientClick" ] ? ViewState[ "OnOkClientClick" ].ToString() : string.Empty; }
            set { ViewState[ "OnOkClientClick" ] = value; }
        }

        /// <summary>
        /// “取消”按钮单击时的客户端事件 没有事件用null
        /// </summary>
        public string OnCancelClientClick
        {
            get { return null != ViewState[ "OnCancelClientClick" ] ? ViewState[ "OnCancelClientClick" ].ToString() : string.Empty; }
            set { ViewState[ "OnCancelClientClick" ] = value; }
        }

        /// <summary>
        /// 控件的靠哪个元素中心定位,默认为页面中心
        /// </summary>
        public string ClientOriented
        {
            get { return null != ViewState[ "ClientOriented" ] ? ViewState[ "ClientOriented" ].ToString() : String.Empty; }
            set { ViewState[ "ClientOriented" ] = value; }
        }

        /// <summary>
        /// 取消对话框的模式化
        /// </summary>
        public bool HideModal
        {
            set { ViewState[ "HideModal" ] = value; }
            // An unset entry reads as false.
            get { return ViewState[ "HideModal" ] == null ? false : (bool) ViewState["HideModal"]; }
        }

        /// <summary>
        /// 客户端点击后网页显示更新
        /// </summary>
        public string OnClientUpdated
        {
            get { return null != ViewState["OnClientUpdated"] ? ViewState["OnClientUpdated"].ToString() : String.Empty; }
            set { ViewState["OnClientUpdated"] = value; }
        }

        /// <summary>
        /// 确认后是否隐藏本窗口，默认为是
        /// </summary>
        public bool HideOnOkClientClick
        {
            // Unlike the other flags, an unset entry reads as true.
            get { return null != ViewState["HideOnOkClientClick"] ? (bool) ViewState["HideOnOkClientClick"] : true; }
            set { ViewState["HideOnOkClientClick"] = value; }
        }

        #endregion

        /// <summary>
        /// 会话开始时，状态初始化
        /// </summary>
        protected void Page_Init( object sender , EventArgs e )
        {
            // The template is instantiated before the snapshot below, so any controls it adds to
            // dg already exist when Title and the other getters run.
            if ( ContentTemplate != null )
                ContentTemplate.InstantiateIn( dg );
            // Each current value is stored under a key of the same name; for the ViewState-backed
            // properties this rewrites the held value, with its default filled in if it was unset
            // (an unset HideOnOkClientClick is stored as true).
            ViewState[ "Tag" ] = this.Tag;
            ViewState[ "Title" ] = this.Title;
            ViewState[ "Width" ] = this.Width;
            ViewState[ "OnOkClientClick" ] = this.OnOkClientClick;
            ViewState[ "OnCancelClientClick" ] = this.OnCancelClientClick;
            ViewState[ "ClientOriented" ] = this.ClientOriented;
            ViewState[ "HideModal" ] = this.HideModal;
            ViewState[ "OnClientUpdated" ] = this.OnClientUpdated;
            ViewState[ "HideOnOkClientClick" ] = this.HideOnOkClientClick;
        }

        /// <summary>
        /// 会话开始后，匹配各属性值
        /// </summary>
        protected void Page_Load( object sender , EventArgs e )
        {
            this.Tag = ViewState[ "Tag" ];
            // The as-cast turns a missing title into null, which is then assigned to the Literal.
            this.Title = ViewState[ "Title" ] as string;
            // An unboxing cast that relies on an int stored under Width; a missing entry would
            // throw here.
            this.Width = (int) ViewState[ "Width" ];
            this.OnOkClientClick = ViewState[ "OnOkClientClick" ] as string;
            this.OnCancelClientClick = ViewState[ "OnCancelClientClick" ] as string;
            this.ClientOriented = ViewState[ "ClientOriented" ] as string;
            // An unboxing cast that relies on Page_Init having stored a bool under HideModal.
            this.HideModal = (bool) ( ViewState[ "HideModal" ] );
            this.OnClientUpdated = ViewState[ "OnClientUpdated" ] as string;
            // Falls back to true when the entry is missing or is not a bool; otherwise the stored
            // bool is unboxed.
            this.HideOnOkClientClick = (bool) ( ViewState[ "HideOnOkClientClick" ] as bool? == null ? 
                true : ViewState[ "HideOnOkClientClick" ] );
        }

        /// <summary>
        /// “初始化对话框”事件
        /// </summary>
        public event EventHandler InitDlgClicked;
        protected void initDlg_Click( object sender , EventArgs e )
        {
            // With no subscriber the click is ignored.
            if ( InitDlgClicked != null )
                InitDlgClicked( sender , e );
        }

        /// <summary>
        /// “确认”事件
        /// </summary>
        public event EventHandler OkClick;
        /// <summary>
        /// 按了“确认”按钮
        /// </summary>
        protected void aOk_Click( object sender , EventArgs e )
        {
            // Set before OkClick is raised, so subscribers already read true; both InitDialog
            // overloads reset it to false.
            OkClicked = true;
            if ( OkClick != null )
                OkClick( sender , e );
        }

        /// <summary>
        /// “取消”事件
        /// </summary>
        public event EventHandler CancelClick;
        /// <summary>
        /// 按了“取消”按钮
        /// </summary>
        protected void aCancel_Click( object sender , EventArgs e )
        {
            if ( CancelClick != null )
                CancelClick( sender , e );
        }

        /// <summary>
        /// 弹出窗用来初始化的方法
        /// </summary>
        public void InitDialog( object obj )
        {
            // Clears the OK flag and stores obj on dg, so Tag returns obj afterwards, then calls
            // initDlg.PerformClick().
            OkClicked = false;
            dg.Tag = obj;
            initDlg.PerformClick();
        }

        /// <summary>
        /// 弹出窗用来初始化的方法
        /// </summary>
        public void InitDialog()
        {
            // Same as the overload above, but dg.Tag keeps its current value.
            OkClicked = false;
            initDlg.PerformClick();
        }

        /// <summary>
        /// 取消弹出窗
        /// </summary>
        public void Hide()
        {
            // Only hides dg; no event is raised and OkClicked is left as it is.
            dg.Visible = false;
        }
    }
}
