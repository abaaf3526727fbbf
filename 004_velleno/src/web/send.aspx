<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.send" EnableEventValidation="false" ValidateRequest="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="send">
<head runat="server">
    <title>发送通知</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="ckeditor/ckeditor.js" type="text/javascript"></script>
    <script src="js/send.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:UpdatePanel ID="up" runat="server" UpdateMode="Conditional">
    <ContentTemplate>
    <div id="mutiUser" runat="server" class="hide">
        <div class="zone">接收人</div>
        <input type="radio" id="rbAssigned" runat="server" name="mode" checked="true" /><label for="rbAssigned">分别发送给每个接收人</label>
        <input type="radio" id="rbAll" runat="server" name="mode" /><label for="rbAll">发送给同时满足以下条件的用户</label>
        <ul>
            <li><input type="checkbox" id="cbUser" runat="server" /><label for="cbUser">用户：</label><asp:TextBox ID="tbUsers" runat="server" Width="300px" /></li>
            <li><input type="checkbox" id="cbRole" runat="server" /><label for="cbRole">角色：</label><asp:TextBox ID="tbRoles" runat="server" Width="300px" /></li>
            <li><input type="checkbox" id="cbUnit" runat="server" /><label for="cbUnit">机构：</label><asp:TextBox ID="tbUnits" runat="server" Width="300px" />
                <input type="checkbox" id="cbRector" runat="server" /><label for="cbRector">负责人</label>
                <input type="checkbox" id="cbDirectly" runat="server" /><label for="cbDirectly">直属成员</label>
                <input type="checkbox" id="cbIndirect" runat="server" /><label for="cbIndirect">下级机构成员</label></li>
            <li><input type="checkbox" id="cbRel" runat="server" /><label for="cbRel">我的同事：</label>
                <input type="checkbox" id="cbLateral" runat="server" /><label for="cbLateral">同级</label>
                <input type="checkbox" id="cbSuperior" runat="server" /><label for="cbSuperior">直接上级</label>
                <input type="checkbox" id="cbDirectUnderling" runat="server" /><label for="cbDirectUnderling">直接下级</label>
                <input type="checkbox" id="cbUnderling" runat="server" /><label for="cbUnderling">所有下级</label>
                <span id="spanLevels" runat="server"><input type="checkbox" id="cbLevel" runat="server" /><label for="cbLevel">层级：</label><asp:DropDownList ID="ddlLevels" runat="server" />
                <input type="checkbox" id="cbLevelRector" runat="server" /><label for="cbLevelRector">负责人</label>
                <input type="checkbox" id="cbLevelDirectly" runat="server" /><label for="cbLevelDirectly">直属成员</label></span></li>
        </ul>
    </div>
    <div id="exclude" runat="server">
        排除：<input type="checkbox" id="cbStarter" runat="server" /><label for="cbStarter">我自己</label>
        <input type="checkbox" id="cbFixed" runat="server" /><label for="cbFixed">指定用户：</label><asp:TextBox ID="tbNoUsers" runat="server" Width="200px" />
    </div>
    <table class="msgbox" cellspacing="0">
        <tr><td class="htd">接收人：</td><td><asp:TextBox ID="tbUser" runat="server" Width="90%" chars="1" /></td>
            <td><a href="#" onclick="return showMuti();">更多</a></td></tr>
        <tr><td>主题：</td><td colspan="2"><asp:TextBox ID="tbSubject" runat="server" Width="96%" /></td></tr>
    </table>
    <asp:TextBox ID="ckContent" runat="server" TextMode="MultiLine" Rows="12" Width="98%" />
    <div id="ways" runat="server" class="ways">发送方式：
        <asp:CheckBox ID="cbMsg" runat="server" Text="消息" Checked="true" />
        <asp:CheckBox ID="cbMail" runat="server" Text="邮件" />
        <asp:CheckBox ID="cbSms" runat="server" Text="短信" />
        <asp:CheckBox ID="cbWeixin" runat="server" Text="微信" />
        <asp:CheckBox ID="cbFeishu" runat="server" Text="飞书" />
    </div>
    <div class="btnArea"><asp:Button ID="btnSend" runat="server" Text="发送" CssClass="btn" OnClick="Send" /></div>
    </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
