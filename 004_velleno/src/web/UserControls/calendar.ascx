<%@ Control Language="C#" AutoEventWireup="true" Inherits="velleno.calendar" %>
<asp:UpdatePanel ID="cld" runat="server" UpdateMode="Conditional">
<ContentTemplate>
    <div class="cld">
        <div class="cldHead">
            <a href="#" title="上一页" onclick="return cldTurn(this,'Prev');">&lt;</a>
            <span id="cldTitle" runat="server" class="cldTitle"></span>
            <a href="#" title="下一页" onclick="return cldTurn(this,'Next');">&gt;</a>
            <a href="#" onclick="return cldTurn(this,'Today');">今天</a>
            <a href="#" onclick="return cldTurn(this,'Day');">日</a>
            <a href="#" onclick="return cldTurn(this,'Month');">月</a>
            <a href="#" onclick="return cldTurn(this,'Year');">年</a>
        </div>
        <table id="body" runat="server" class="cldBody"></table>
        <asp:Button ID="btnTurn" runat="server" CssClass="hide" style="display:none" OnClick="DoOpera" />
    </div>
</ContentTemplate>
</asp:UpdatePanel>
