<%@ Control Language="C#" ClassName="FileUploader" CodeFile="FileUploader.ascx.cs" Inherits="velleno.web.UserControls.FileUploader" %>

<input ID="FILE_PATHS" name="FILE_PATHS" runat="server" type="text" ReadOnly="true" style="vertical-align:top;width:90%" />
<div ID="waiting" runat="server" style="display:none;color:red;padding:18px 0 0 18px">
    <asp:Image ID="imgWaiting" runat="server" 
        ImageUrl="~/js/ajaxUploader/ajax-loader.gif" />
    正在获取
</div>
<asp:FileUpload ID="fuAttach" runat="server" /> 
<asp:Button ID="btnUpload" runat="server" Text="上传" 
    onclick="btnUpload_Click" /> 
<asp:HyperLink ID="aRmSel" runat="server" NavigateUrl="#" 
    onclick="return RmSel();">清除选中项</asp:HyperLink> 
<asp:HyperLink ID="aQfc" runat="server" NavigateUrl="#" 
    onclick="return ShowFileManager();">文件管理器</asp:HyperLink>
<asp:Panel ID="scrollDiv" runat="server" CssClass="height">
    <asp:GridView ID="gv" runat="server" EmptyDataText="还没有上传任何文件" CellPadding="0" 
        CellSpacing="1" AutoGenerateColumns="False" GridLines="None" 
        ShowHeader="False" onrowcommand="gv_RowCommand">
    </asp:GridView>
</asp:Panel>
<div ID="controlForLoad" runat="server" tarTemplet="0" objItemId="0" fieldId="0" class="hide"></div>
