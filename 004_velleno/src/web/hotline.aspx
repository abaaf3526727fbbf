<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.hotline" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="hotline">
<head runat="server">
    <title>来电弹屏设置</title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" />
    <div class="pageTitle">来电弹屏设置</div>
    <div id="lic" runat="server" class="box">
        本功能需要授权后使用。授权码：<asp:TextBox ID="tbCode" runat="server" Width="300px" />
        <asp:Button ID="btnReg" runat="server" Text="授权" CssClass="btn" OnClick="btnReg_Click" />
        <a id="buyLic" runat="server" href="http://vendor.example/" target="_blank">购买授权</a>
    </div>
    <asp:UpdatePanel ID="setting" runat="server" UpdateMode="Conditional">
    <ContentTemplate>
    <div id="options" runat="server" class="detail">
        <div>客户信息表：<asp:DropDownList ID="ddlCustomer" runat="server" AutoPostBack="true" OnSelectedIndexChanged="BindField" />
            电话号码字段：<asp:DropDownList ID="telCustomer" runat="server" /></div>
        <div>来电历史记录表：<asp:DropDownList ID="ddlHistory" runat="server" AutoPostBack="true" OnSelectedIndexChanged="BindField" />
            电话号码字段：<asp:DropDownList ID="telHistory" runat="server" />
            录音字段：<asp:DropDownList ID="ddlRecord" runat="server" /></div>
        <div>接听来电的角色：<asp:DropDownList ID="ddlRoles" runat="server" /></div>
    </div>
    <div class="footBtnArea"><asp:Button ID="btnSave" runat="server" Text="保存" CssClass="btn" OnClick="Save" /></div>
    </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
