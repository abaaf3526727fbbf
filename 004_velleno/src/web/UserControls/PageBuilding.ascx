<%@ Control Language="C#" AutoEventWireup="false" %>
<iframe class="PageBuilding" id="Building" src="PageBuilding.htm" frameborder="0" onload="setPageBuilding()"></iframe>
