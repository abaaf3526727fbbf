// Stand-in for CKFinder.Connector.Connector, the page behind the file browser's connector URL. The file browser is an
// outside product that is not rebuilt here: every command is answered in the connector's XML form with its
// "connector disabled" error (number 500), which the browser's client shows as a message instead of a file list.
using System;
using System.Web;
using System.Web.UI;

namespace CKFinder.Connector
{
    public class Connector : Page
    {
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            Response.ContentType = "text/xml";
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
        }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.Write("<?xml version=\"1.0\" encoding=\"utf-8\"?><Connector><Error number=\"500\" text=\"");
            writer.WriteEncodedText("The file browser is not available on this server.");
            writer.Write("\" /></Connector>");
        }
    }
}
