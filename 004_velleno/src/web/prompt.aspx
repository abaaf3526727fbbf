<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.Prompt" EnableViewStateMac="true" EnableEventValidation="false" %>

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
        <div id="box" runat="server">
            <div class="head"><i id="icon" runat="server"></i><span id="pmtTitle" runat="server"></span></div>
            <div id="content" runat="server" class="content"></div>
            <div id="btnArea" runat="server" class="btnArea" style="text-align:center;margin-top:2em">
                <input type="button" class="btn" value="返回" onclick="history.go(-1);" />
            </div>
        </div>
    </form>
</body>
</html>
