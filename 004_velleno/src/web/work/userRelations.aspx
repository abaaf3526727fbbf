<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.work.userRelations" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="userRelations">
<head runat="server">
    <title>查询用户关系</title>
    <script src="../js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:UpdatePanel ID="up" runat="server" UpdateMode="Conditional">
    <ContentTemplate>
    <div class="zone">查找同时满足以下条件的用户</div>
    <ul>
        <li><input type="checkbox" id="cbUser" runat="server" /><label for="cbUser">用户：</label><asp:TextBox ID="tbUsers" runat="server" Width="300px" /></li>
        <li><input type="checkbox" id="cbRole" runat="server" /><label for="cbRole">角色：</label><asp:TextBox ID="tbRoles" runat="server" Width="300px" /></li>
        <li><input type="checkbox" id="cbUnit" runat="server" /><label for="cbUnit">机构：</label><asp:TextBox ID="tbUnits" runat="server" Width="300px" />
            <input type="checkbox" id="cbRector" runat="server" /><label for="cbRector">负责人</label>
            <input type="checkbox" id="cbDirectly" runat="server" /><label for="cbDirectly">直属成员</label>
            <input type="checkbox" id="cbIndirect" runat="server" /><label for="cbIndirect">下级机构成员</label></li>
        <li><input type="checkbox" id="cbRel" runat="server" /><label for="cbRel">用户</label><asp:TextBox ID="tbBase" runat="server" Width="120px" />的同事：
            <input type="checkbox" id="cbLateral" runat="server" /><label for="cbLateral">同级</label>
            <input type="checkbox" id="cbSuperior" runat="server" /><label for="cbSuperior">直接上级</label>
            <input type="checkbox" id="cbDirectUnderling" runat="server" /><label for="cbDirectUnderling">直接下级</label>
            <input type="checkbox" id="cbUnderling" runat="server" /><label for="cbUnderling">所有下级</label>
            <span id="spanLevels" runat="server"><input type="checkbox" id="cbLevel" runat="server" /><label for="cbLevel">层级：</label><asp:DropDownList ID="ddlLevels" runat="server" />
            <input type="checkbox" id="cbLevelRector" runat="server" /><label for="cbLevelRector">负责人</label>
            <input type="checkbox" id="cbLevelDirectly" runat="server" /><label for="cbLevelDirectly">直属成员</label>
            <input type="checkbox" id="cbLevelIndirect" runat="server" /><label for="cbLevelIndirect">下级机构成员</label></span></li>
    </ul>
    <div class="btnArea"><asp:Button ID="btnQuery" runat="server" Text="查询" CssClass="btn" OnClick="Query" /></div>
    <div id="divResult" runat="server" class="result" visible="false"></div>
    </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
