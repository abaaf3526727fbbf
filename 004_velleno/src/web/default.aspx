<%@ Page Language="C#" AutoEventWireup="true" CodeFile="default.aspx.cs" Inherits="velleno.web.index" EnableViewStateMac="true" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Frameset//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-frameset.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
</head>
    <frame src="home.aspx" id="mainFrame" runat="server" name="mainFrame" />
</html>
