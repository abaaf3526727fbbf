<%@ Control Language="C#" AutoEventWireup="true" Inherits="velleno.pop" %>
<div id="popup" runat="server" class="pop" style="display:none;">
    <asp:UpdatePanel ID="upPop" runat="server" UpdateMode="Conditional" RenderMode="Inline" OnPreRender="UpdatePanel_PreRender">
    <ContentTemplate>
    <div class="head">
        <div id="title" runat="server"></div><div id="close" runat="server" class="close" title="关闭">×</div>
        <asp:UpdateProgress ID="upgPop" runat="server" AssociatedUpdatePanelID="upPop">
            <ProgressTemplate><img src="~/images/poploading.gif" runat="server" alt="" /></ProgressTemplate>
        </asp:UpdateProgress>
    </div>
    <div id="Body" runat="server" class="body"></div>
    </ContentTemplate>
    </asp:UpdatePanel>
    <div id="btnArea" runat="server" class="btnArea">
        <asp:Button ID="btnOK" runat="server" CssClass="btn" Text="确定" OnClick="Ok_Click" />
        <input type="button" id="btnCanel" runat="server" EnableViewState="false" class="btn" value="取消" />
        <input type="button" id="btnHelp" runat="server" EnableViewState="false" class="btn" value="帮助" />
    </div>
</div>
