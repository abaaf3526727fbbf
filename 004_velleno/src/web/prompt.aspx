<%@ Page Language="C#" AutoEventWireup="true" CodeFile="prompt.aspx.cs" Inherits="velleno.web.Prompt" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" id="Prompt">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="sm" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <uc:pop ID="box" runat="server" ShowCloseButton="false" InitVisible="true" ShowCanelButton="false" Width="380" OkButtonText="返回" OnOkClientClick="history.go(-1);" IconType="Default">
            <ContentTemplate>
			    <table cellspacing="0" style="table-layout:fixed"><tr><td valign="top" style="width:70px;padding-top:1em"><asp:Image ID="imgIcon" runat="server" /></td>
			        <td>
                    <div id="content" runat="server"></div>
                    <div id="backPrompt" runat="server" style="text-align:center;margin-top:2em">三秒后自动返回…</div>
                    </td></tr>
			    </table>
            </ContentTemplate>
        </uc:pop>
    </form>
</body>
</html>
