/*
 * A reusable box control that places page-supplied inner content into one table cell and styles
 * the surrounding table from string attributes. When the template is set, its content is put into
 * the Content cell during Page_Init. On the first request only, ApplyAttributes turns the sizes
 * into CSS widths and heights and then either shows the decoration text or hides its element.
 */
namespace velleno.web
{
    using System;
    using System.Web;
    using System.Web.Security;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using System.Web.UI.HtmlControls;
    public class fieldset : System.Web.UI.UserControl
    {
        #region member variables

        /// <summary>
        /// The table parts that ApplyAttributes styles and ContentTemplate fills.
        /// </summary>
        protected HtmlTableCell lpad;
        protected HtmlGenericControl dot;
        protected HtmlTableCell head;
        protected HtmlTableCell Content;
        protected HtmlTable fieldtab;

        private String width;
        private String height;
        private String tabIndent;
        private String headWidth;
        private String decorationChar;
        private String headText;
        private ITemplate contentTemplate = null;

        #endregion

        #region properties

        /// <summary>
        /// Typed access to the request's profile and application objects, done by casting the
        /// matching Context values.
        /// </summary>
        protected global::ProfileCommon Profile
        {
            get
            {
                return (global::ProfileCommon)this.Context.Profile;
            }
        }
        protected ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax)this.Context.ApplicationInstance;
            }
        }

        public string Width
        {
            get { return width; }
            set { width = value; }
        }
        public string Height
        {
            get { return height; }
            set { height = value; }
        }
        public string TabIndent
        {
            get { return tabIndent; }
            set { tabIndent = value; }
        }
        public string HeadWidth
        {
            get { return headWidth; }
            set { headWidth = value; }
        }
        public string DecorationChar
        {
            get { return decorationChar; }
            set { decorationChar = value; }
        }
        public string HeadText
        {
            get { return headText; }
            set { headText = value; }
        }
                
        /// <summary>
        /// Set from an inner element in markup and instantiated once; FieldContainer is the
        /// container type declared for it.
        /// </summary>
        [PersistenceMode(PersistenceMode.InnerProperty),
         TemplateInstance(TemplateInstance.Single),
         TemplateContainer(typeof(FieldContainer))]
        public ITemplate ContentTemplate
        {
            get
            {
                return contentTemplate;
            }
            set
            {
                contentTemplate = value;
            }
        }    
        #endregion
    
        #region event handlers

        void Page_Init()
        {
            // With no template set, the Content cell stays as it is.
            if (this.ContentTemplate != null)
                this.ContentTemplate.InstantiateIn(this.Content);
        }

        protected void Page_Load(Object sender, EventArgs e)
        {
            // Styles are added only on the first request and are not added again on postbacks.
            if (!IsPostBack)
            {
                ApplyAttributes();              
            }
        }

        #endregion
        
        #region private methods   

        private void ApplyAttributes()
        {
            // A width ending in "%" is kept as given; any other value gets "px" appended, so "300"
            // becomes "300px".
            if (!string.IsNullOrEmpty(this.Width))
                fieldtab.Style.Add("width", Width + (this.Width.EndsWith("%") ? "" : "px"));

            // Height and HeadWidth keep values that already end in "px" or "%", so "200" becomes
            // "200px" while "50%" stays "50%".
            if (!string.IsNullOrEmpty(this.Height))
                Content.Style.Add("height", Height + (this.Height.EndsWith("px") || this.Height.EndsWith("%") ? "" : "px"));

            if (!string.IsNullOrEmpty(TabIndent))
                lpad.Style.Add("width", TabIndent + (this.TabIndent.EndsWith("%") ? "" : "px"));

            if (!string.IsNullOrEmpty(HeadWidth))
                head.Style.Add("width", HeadWidth + (this.HeadWidth.EndsWith("px") || this.HeadWidth.EndsWith("%") ? "" : "px"));

            // With no decoration text set, the element is hidden instead of left empty.
            if (!string.IsNullOrEmpty(DecorationChar))
                dot.InnerHtml = DecorationChar;
            else
                dot.Visible = false;
        }
        #endregion

        /// <summary>
        /// INamingContainer gives its child controls their own ID scope, and the internal
        /// constructor limits creation to this assembly.
        /// </summary>
        public class FieldContainer:Control, INamingContainer
        {
            internal FieldContainer()
            {
            }
        }
    }
}
