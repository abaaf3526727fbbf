<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.index" EnableViewStateMac="true" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Frameset//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-frameset.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title><%= velleno.Sys.FullName %></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
</head>
<frameset id="tb" runat="server" rows="60,*" frameborder="no" border="0" framespacing="0">
    <frame src="topbar.aspx" id="topFrame" runat="server" name="topFrame" scrolling="no" noresize="noresize" />
    <frameset id="lr" runat="server" cols="200,*" frameborder="no" border="0" framespacing="0">
        <frame src="sidebar.aspx" id="leftFrame" name="leftFrame" scrolling="auto" />
        <frame src="home.aspx" id="mainFrame" runat="server" name="mainFrame" />
    </frameset>
</frameset>
</html>
