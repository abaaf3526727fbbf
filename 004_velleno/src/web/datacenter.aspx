<%@ Page Language="C#" Inherits="velleno.datacenter"%>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Frameset//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-frameset.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
</head>
<frameset cols="245,*" frameborder="0" framespacing="0" id="lr" runat="server">
    <frame src="sidebar.aspx" scrolling="auto" id="leftFrame" noresize="noresize" name="leftFrame" runat="server" />
    <frame src="dir.aspx?id=0" scrolling="auto" id="mainFrame" name="mainFrame" runat="server" />
</frameset>
</html>
