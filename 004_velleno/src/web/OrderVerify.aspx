<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.OrderVerify" EnableViewStateMac="true" EnableEventValidation="false" Trace="false" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="OrderVerify">
<head runat="server">
<title>订单确认</title>
<script type="text/javascript">
function setButtonVisible(visible)
{
    var btnSubmit = document.getElementById("btnSubmit");
    btnSubmit.disabled = !visible;
}
// the chosen pay way's note (the div <radio id>_ment) shows, the others' hide
function showPayMent(rb)
{
    var ments = document.getElementById("divPayWays").querySelectorAll("div.PayMent");
    for (var i = 0; i < ments.length; i++) ments[i].style.display = ments[i].id == rb.id + "_ment" ? "block" : "none";
}
</script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="s1" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" 
                    Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <div class="pageTitle">订单确认</div>
        <div class="ruleMent" id="RuleMent" runat="server"></div>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate> 
                <div id="divSendWays" runat="server">
                    <table class="TitleBlock" cellspacing="0"><tr><td class="title">送货方式</td><td class="verb" title="关闭">&nbsp;</td></tr></table>
                    <div class="detail">
                        <asp:RadioButtonList ID="rblSendWays" runat="server" 
                            RepeatDirection="Horizontal" RepeatLayout="Flow" AutoPostBack="True" 
                            onselectedindexchanged="rblSendWays_Changed">
                        </asp:RadioButtonList>
                    </div>
                </div>
                
                <table class="TitleBlock" cellspacing="0"><tr><td class="title">送货地址</td><td class="verb" title="关闭">&nbsp;</td></tr></table>
                <div class="detail">
                    <div>送货地址：<asp:TextBox ID="tbAddress" runat="server" Width="300px"></asp:TextBox></div>
                    <div>邮政编码：<asp:TextBox ID="tbZip" runat="server" Width="135px"></asp:TextBox></div>
                    <div>　联系人：<asp:TextBox ID="tbContactName" runat="server" Width="135px"></asp:TextBox></div>
                    <div>联系电话：<asp:TextBox ID="tbPhone" runat="server" Width="135px"></asp:TextBox></div>
                    <div>联系邮箱：<asp:TextBox ID="tbEmail" runat="server" Width="135px"></asp:TextBox></div>
                </div>

                <table id="paywayBlock" runat="server" class="TitleBlock" cellspacing="0">
                    <tr>
                        <td class="title">付款方式</td>
                        <td class="verb" title="关闭">&nbsp;</td>
                    </tr>
                </table>
                <div id="divPayWays" runat="server" class="detail">
                </div>

                <table class="TitleBlock" cellspacing="0"><tr><td class="title">发票信息</td><td class="verb" title="关闭">&nbsp;</td></tr></table>
                <div class="detail">
                    <asp:CheckBox ID="cbNeedInvoice" runat="server" OnLoad="cbNeedInvoice_Changed" 
                        OnCheckedChanged="cbNeedInvoice_Changed" AutoPostBack="True" 
                        Text="需要发票" />
                    <span id="InvoiceDiv" runat="server"> - 发票抬头：<asp:TextBox ID="tbInvoiceTitle" runat="server" Width="300px"></asp:TextBox></span>
                </div>
                
                <table class="TitleBlock" cellspacing="0"><tr><td class="title">订单金额</td><td class="verb" title="关闭"><asp:HyperLink ID="HyperLink1" runat="server" 
					NavigateUrl="~/cart.aspx">修改订单</asp:HyperLink></td></tr></table>
                <div class="detail">
                    商品总金额：<asp:Label ID="lblAmount" runat="server" ForeColor="Red"></asp:Label>
                    <div id="ruleApply" runat="server"></div>
                </div>
                
                <table class="TitleBlock" cellspacing="0"><tr><td class="title">订单备注</td><td class="verb" title="关闭">&nbsp;</td></tr></table>
                <div class="detail">
                    <asp:TextBox ID="tbMent" runat="server" Rows="4" Width="100%" 
                        TextMode="MultiLine"></asp:TextBox>
                </div>
                
                <div class="footBtnArea">
                    <div id="submiting" class="gray hide">正在提交，请稍候…</div>
                    <asp:Button ID="btnSubmit" runat="server" CssClass="btn" Width="120px" UseSubmitBehavior="false" 
                        OnClientClick="setButtonVisible(false);" onclick="OrderSubmit" Text="确认无误，提交订单" />
                </div>
                <br />
            </ContentTemplate> 
        </asp:UpdatePanel>
    </form>
</body>
</html>
