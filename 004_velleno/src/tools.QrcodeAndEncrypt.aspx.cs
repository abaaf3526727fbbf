/*
 * Server-side handlers for a tools page: building a QR code image from entered text, encrypting or
 * decrypting text with a password, and URL-encoding or decoding text. Each action reads a text box
 * and writes its result either to a field or as a script that shows HTML, and reports bad input by
 * throwing an exception.
 */
using velleno.Model;
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Text.RegularExpressions;
using System.IO;

namespace velleno
{
    public partial class tools : MyPage
    {
        protected void Page_Load(object sender, System.EventArgs e)
        {
            if (!IsPostBack)
            {
                // Unauthenticated visitors only get a message here; loading still continues.
                if (!Request.IsAuthenticated)
                    this.ToShowMsg(ui.getNoRightMsg(), PromptType.Info);

                ui.SetVisible(ui.My.TempletAdmin, urltool, btnUrlcode);
            }
        }
        protected void BuildQrcode(object sender, System.EventArgs e)
        {
            string content = tbQrcode.Text.Trim();
            if (string.IsNullOrWhiteSpace(content))
                throw new Exception("请输入内容！");

            bool isLocal = false;
            // The pattern takes a leading word.word prefix, e.g. "default.aspx?id=1" yields
            // "default.aspx", which is then checked as a file under the application path.
            Regex reg1 = new Regex(@"^\w+\.\w+\b", RegexOptions.IgnoreCase);
            Match match = reg1.Match(content);
            if (match.Success && File.Exists(Sys.AppPath + match.Value))
            {
                content = Comm.getFullUrl(content, true);
                isLocal = true;
            }

            // The content is URL-encoded so characters such as "&" or spaces cannot break the
            // query string.
            string url1 = "barcode.ashx?type=QrCode&size=large&ratio=3&text=" + Server.UrlEncode(content);

            string html = "<div class=\"padscenter\">" +
            "<img style=\"border:1px #e2e2e2 solid;max-height:120px;width:auto\" src=\"" + url1 + "\" title=\"请点右键，保存图片\" /></div>";

            if (isLocal)
                html += "<div class=\"sepline2\"></div><div class=\"note\">已转换为完整网址。</div>";

            // JavaScriptStringEncode escapes the HTML's quotes so it fits inside the single-quoted
            // script argument.
            qr.RegisterScript("showContent('" + HttpUtility.JavaScriptStringEncode(html) + "', '生成的二维码');");
        }
        protected void Encrypt(object sender, System.EventArgs e)
        {
            string con = tbCon.Text.Trim();
            string pwd = tbPwd.Text.Trim();

            try
            {
                // Both buttons share this handler, and the sender decides the direction.
                if (sender == btnEn) result.Value = Util.Encrypto(con, pwd);
                else result.Value = Util.Decrypto(con, pwd);
            }
            catch
            {
                // Only decryption failures get the password note added.
                throw new Exception("操作失败！" + (sender == btnEn ? "" : "密码不正确。"));
            }
        }
        protected void EnUrl(object sender, System.EventArgs e)
        {
            string con = tbUrl.Text.Trim();

            try
            {
                // The sender picks the direction, as in Encrypt.
                if (sender == btnUrlEn) urlResult.Value = Server.UrlEncode(con);
                else urlResult.Value = Server.UrlDecode(con);
            }
            catch (System.Exception ex)
            {
                // The original exception's message is kept in the new error text.
                throw new Exception("操作失败：" + ex.Message);
            }
        }
    }
}
