<%@ Control Language="C#" AutoEventWireup="true" Inherits="velleno.FileUploader" %>
<asp:UpdatePanel ID="fuPanel" UpdateMode="Conditional" RenderMode="Inline" OnPreRender="AttachSorting" runat="server">
<ContentTemplate>
    <table class="uploader" cellspacing="0">
        <tr>
            <td rowspan="2" valign="top">
                <asp:CheckBoxList ID="cblFiles" CssClass="filesArea cbl" EnableTheming="False" RepeatLayout="Flow" RepeatDirection="Horizontal" CellSpacing="0" CellPadding="0" runat="server" />
            </td>
            <td id="upload" class="upload" runat="server">
                <input id="f" type="file" class="f" contenteditable="false" multiple="multiple" runat="server" />
            </td>
        </tr>
        <tr>
            <td id="tdDel" valign="bottom" runat="server">
                <asp:ImageButton ID="btnDel" CssClass="pointer" ImageUrl="~/images/del.gif" ToolTip="删除选中的文件" CausesValidation="False" OnClick="delFiles" runat="server" />
            </td>
        </tr>
    </table>
    <asp:HiddenField ID="arg" runat="server" />
    <input id="btn" type="button" class="hide" onserverclick="showFiles" runat="server" />
</ContentTemplate>
</asp:UpdatePanel>
