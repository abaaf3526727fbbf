<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.userbind" EnableEventValidation="false" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="userbind">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1, maximum-scale=1" />
    <title>绑定账户</title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" />
    <div class="box">
        <input type="text" id="tbName" runat="server" placeholder="用户名/手机号/邮箱" /><br />
        <input type="password" id="tbPwd" runat="server" placeholder="密码" /><br />
        <div id="agreement" runat="server"><asp:CheckBox ID="cbArgee" runat="server" Text="我已阅读并同意" /><a href="agreement.htm" target="_blank">用户协议</a></div>
        <input type="button" id="btnBind" runat="server" class="btn" value="绑 定" onserverclick="Bind" />
        <div id="pmt1" runat="server" class="note">尚无账户时，输入新的用户名和密码即注册并绑定。</div>
        <div id="pmt2" runat="server" class="note">尚无账户时，同意用户协议后输入新的用户名和密码即注册并绑定。</div>
    </div>
    </form>
</body>
</html>
