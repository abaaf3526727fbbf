<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.selectDir" EnableViewStateMac="true" EnableEventValidation="false" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="selectDir">
<head runat="server">
<title>选择目录</title>
<script defer="defer" type="text/javascript">
	function s(id)
	{
		window.returnValue = id;
	}
	function SelectOK()
	{
		window.dialogArguments.ChildValue = window.returnValue;
	}
</script>
</head>
<body>
    <form id="form1" runat="server">
        <div id="ment" runat="server" class="ment"></div>
        <div class="box" title="提示：可双击选定目录。">        
            <asp:TreeView ID="dirTree" runat="server" 
                CssClass="tree" ExpandDepth="2" Font-Size="9pt" 
                LineImagesFolder="images/tree" NodeStyle-HorizontalPadding="2px" 
                ShowLines="True">
                <Nodes>
                    <asp:TreeNode Selected="true" Text="根目录" Value="0" NavigateUrl="javascript:s(0)"></asp:TreeNode>
                </Nodes>
                <SelectedNodeStyle CssClass="selected" />
            </asp:TreeView>
        </div>
        <div class="footBtnArea"><input type="button" value="确定" class="btn" onclick="SelectOK()" /></div>
    </form>
</body>
</html>
