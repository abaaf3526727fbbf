<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.m_infoEdit" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register Src="~/UserControls/FileUploader.ascx" TagName="FileUploader" TagPrefix="uc1" %>

<!DOCTYPE html>
<html id="m_infoEdit">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1.0, user-scalable=no" />
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/jquery-ui.js" type="text/javascript"></script>
    <script src="js/m_infoEdit.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <ul class="form">
        <li>标题：<asp:TextBox ID="tbTitle" runat="server" MaxLength="255" /></li>
        <li>栏目：<asp:DropDownList ID="ddlTypes" runat="server" /></li>
        <li>内容：<asp:TextBox ID="ckContent" runat="server" TextMode="MultiLine" Rows="10" /></li>
        <li>附件：<uc1:FileUploader ID="uploader" runat="server" /></li>
        <li>标签：<asp:TextBox ID="tbTags" runat="server" MaxLength="255" /></li>
        <li>保密级别：<asp:DropDownList ID="ddlSeclevel" runat="server" /></li>
        <li><asp:CheckBox ID="cbComment" runat="server" Checked="true" Text="允许评论" /> <asp:CheckBox ID="cbTop" runat="server" Text="置顶" /> <asp:CheckBox ID="cbWx" runat="server" Text="同时发送到微信" /></li>
    </ul>
    <div class="btnArea"><asp:Button ID="btnSubmit" runat="server" CssClass="btn" Text="发布" OnClick="SaveInfo" /></div>
    </form>
</body>
</html>
