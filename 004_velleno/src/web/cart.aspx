<%@ Page language="c#" Inherits="velleno.cart" AutoEventWireup="true" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="cart">
<head runat="server">
    <title>我的购物车</title>
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script src="js/cart.js" type="text/ecmascript"></script>
</head>
<body>
    <form id="form1" runat="server">
	<asp:ScriptManager ID="ScriptManager1" runat="server">
	    <Scripts>
	        <asp:ScriptReference Path="~/js/MsAjax.js" Name="MicrosoftAjax.js" ScriptMode="Auto"></asp:ScriptReference>
	    </Scripts>
	</asp:ScriptManager>
	
    <div id="ov" class="overview"></div>
	<asp:UpdatePanel ID="upCart" runat="server" UpdateMode="Conditional" OnPreRender="AddClientProcess">
          <ContentTemplate>
	        <asp:GridView ID="gvCart" runat="server" 
                GridLines="None" AutoGenerateColumns="False" 
	            CellSpacing="1" CellPadding="0" BorderWidth="0px" 
                AllowPaging="True" PageSize="10" CssClass="normal" 
                RowStyle-HorizontalAlign="Center" FooterStyle-HorizontalAlign="Center" 
                OnDataBound="GvDataBound" OnPageIndexChanging="GvPageChanging" 
                OnRowEditing="GvRowEditing" OnRowCancelingEdit="CancelEdit" 
                OnRowDeleting="GvRowDeleting" OnRowUpdating="GvRowUpdating" 
                OnRowDataBound="GvRowBound">
		        <FooterStyle HorizontalAlign="Center"></FooterStyle>
		        <RowStyle HorizontalAlign="Center"></RowStyle>
		        <Columns>
		            <asp:TemplateField HeaderText="商品" ItemStyle-CssClass="ov">
		                <HeaderStyle Width="120px" />
		            </asp:TemplateField>
		            <asp:TemplateField HeaderText="缩略图" ItemStyle-CssClass="ov">
		                <HeaderStyle Width="102px" />
		            </asp:TemplateField>
		            <asp:TemplateField HeaderText="单价" HeaderStyle-Width="76px">
		            </asp:TemplateField>
		            <asp:TemplateField HeaderText="数量" HeaderStyle-Width="45px">
		            </asp:TemplateField>
		            <asp:BoundField HeaderText="金额" HeaderStyle-Width="76px">
		            </asp:BoundField>
		            <asp:TemplateField HeaderText="概要信息" HeaderStyle-CssClass="hide" 
                        ItemStyle-CssClass="hide">
		                <ItemStyle HorizontalAlign="Left" />
		            </asp:TemplateField>
		            <asp:TemplateField HeaderText="备 注">
		                <ItemStyle HorizontalAlign="Left" />
		            </asp:TemplateField>
		            <asp:CommandField ShowEditButton="True" ShowDeleteButton="True" 
                        EditText="修改" HeaderText="操作">
		                <HeaderStyle Width="60px" />
		            </asp:CommandField>
		        </Columns>
		        <PagerTemplate>
		            <div style="float:left;line-height:21px">
		                <asp:LinkButton ID="lbFirst" runat="server" CommandArgument="First" 
                            CommandName="Page">&lt;&lt;首页</asp:LinkButton>&nbsp;
		                <asp:LinkButton ID="lbPrev" runat="server" CommandArgument="Prev" 
                            CommandName="Page">&lt;上一页</asp:LinkButton>&nbsp;
		                <asp:LinkButton ID="lbNext" runat="server" CommandArgument="Next" 
                            CommandName="Page">下一页&gt;</asp:LinkButton>&nbsp;
		                <asp:LinkButton ID="lbLast" runat="server" CommandArgument="Last" 
                            CommandName="Page">尾页&gt;&gt;</asp:LinkButton>
		            </div>
		        </PagerTemplate>
 		  </asp:GridView>
				
		<div id="total" runat="server"></div>
		
		<div class="footBtnArea">
		    <asp:Button ID="preSubmit" runat="server" Text="提交订单" Width="66" CssClass="btn" OnClick="PreSubmit" />
		    <asp:Button ID="clearCart" runat="server" Text="清空购物车" CssClass="btn" Width="78px" OnClientClick="return confirm('确定要清除购物车中所有项目吗？');" OnClick="ClearCart" />
		</div>
         </ContentTemplate>
          <Triggers>
            <asp:PostBackTrigger ControlID="clearCart" />
          </Triggers>
    </asp:UpdatePanel>
    </form>
</body>
</html>
