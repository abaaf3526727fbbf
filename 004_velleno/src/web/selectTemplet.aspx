<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.selectTemplet" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" id="selectTemplet">
<head runat="server">
    <title>选择模板</title>
</head>
<body>
    <form id="form1" runat="server">
        <div class="pageTitle">选择模板</div>
        <asp:RadioButtonList ID="rblTemplets" runat="server" EnableTheming="false" RepeatColumns="4" RepeatDirection="Horizontal" RepeatLayout="Table" CssClass="box"></asp:RadioButtonList>
        <div class="footBtnArea">
            <asp:Button ID="btnOK" runat="server" Text="确定" CssClass="btn" OnClick="toEditPage" />
            <input type="button" onclick="history.go(-1);" value="返回" class="btn" />
        </div>
    </form>
</body>
</html>
