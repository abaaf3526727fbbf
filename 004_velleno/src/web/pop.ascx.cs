using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Web.UI.Adapters;
using velleno.Model;

namespace velleno.web
{
    public partial class pop : System.Web.UI.UserControl
    {
        private ITemplate contentTemplate;

        /// <summary>
        /// InnerProperty plus Single instance let markup nest ContentTemplate and expose its
        /// controls as page fields.
        /// </summary>
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TemplateInstance(TemplateInstance.Single)]
        public ITemplate ContentTemplate
        {
            get { return contentTemplate; }
            set { contentTemplate = value; }
        }

        public bool ShowOkButton
        {
            set { this.btnClose.Visible = value; }
        }

        public string CanelButtonText
        {
            set { this.btnCanel.Text = value; }
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);

            // The template must be instantiated in OnInit, after base.OnInit, so controls such as
            // lIden exist before view state loads and before the page sets them; a null template
            // leaves phContent empty.
            if (contentTemplate != null)
                contentTemplate.InstantiateIn(this.phContent);
        }
    }
}
