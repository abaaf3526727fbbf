<%@ Control Language="C#" CodeFile="pop.ascx.cs" Inherits="velleno.web.UserControls.pop" %>
<div id="<%= this.ClientHandlerID %>_popup" class="_upopup">
    <table class="popfram">
        <tr>
            <td class="poptitle">
                <b id="<%=this.ClientHandlerID %>_title"><asp:Literal ID="txtTitle" runat="server" /></b>
            </td>
        </tr>
        <tr>
            <td class="popcontents">
            
                <asp:PlaceHolder ID="ph" runat="server"></asp:PlaceHolder>
            
            </td>
        </tr>
        <tr>
            <td class="popbuts">
                <input type="button" class="btn" value="确定" id="submit" runat="server" />
                <input type="button" value="取消" onclick="HidePopFrame('<%= this.ClientHandlerID %>');<%= this.OnClientCanel %>" class="btn" />
                <img src="images/what.gif" alt="查看解释" onclick="What('<%= this.HelpSubject %>')" class="what" />
            </td>
        </tr>
    </table>
</div>
