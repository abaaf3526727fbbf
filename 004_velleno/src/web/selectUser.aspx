<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.selectUser" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="selectUser">
<head runat="server">
    <title>选择用户</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/selectUser.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:TreeView ID="tv" runat="server" NodeWrap="False" ShowLines="True" CssClass="tree" ExpandDepth="1">
        <Nodes><asp:TreeNode Text="公司" Value="0" SelectAction="Select" /></Nodes>
    </asp:TreeView>
    <div class="footBtnArea">
        <input type="button" class="btn" value="确定" onclick="selectOk();" />
        <input type="button" class="btn" value="取消" onclick="window.close();" />
    </div>
    </form>
</body>
</html>
