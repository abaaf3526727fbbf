<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.player" EnableViewState="false" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="player">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <title></title>
    <script src="js/comm.js?v=<%= ver %>" type="text/javascript"></script>
    <script src="js/player.js?v=<%= ver %>" type="text/javascript"></script>
</head>
<body id="thebody" runat="server">
    <div id="stage"></div>
</body>
</html>
