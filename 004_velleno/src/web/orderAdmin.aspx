<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.OrderAdmin" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="OrderAdmin">
<head runat="server"><title>订单管理</title>
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script src="js/OrderAdmin.js" type="text/ecmascript"></script>
    <script src="js/datepicker/WdatePicker.js" type="text/javascript" defer="defer"></script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:HiddenField ID="curOrderID" runat="server" />
        <asp:ScriptManager ID="s1" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <div class="pageTitle" id="pageTitle" runat="server">订单管理</div>
        <div>
            <div>
                <table>
                    <tr>
                        <td>
                            <asp:CheckBox ID="cbOrderID" runat="server" Text="订单号：" /><asp:TextBox ID="tbOrderID" runat="server" Width="185px" /><br />
                            <asp:CheckBox ID="cbSubmiter" runat="server" Text="下单人：" /><asp:TextBox ID="tbSubmiter" runat="server" Width="185px" /><br />
                            <asp:CheckBox ID="cbOthers" runat="server" Text="订单其它信息包含关键字：" /><asp:TextBox ID="tbKey" runat="server" Width="90px" />
                        </td>
                        <td>
                            <asp:CheckBox ID="cbSubmitTime" runat="server" Text="下单时间：" /><asp:TextBox ID="tbTime1" runat="server" />～<asp:TextBox ID="tbTime2" runat="server" /><br />
                            <asp:CheckBox ID="cbTotalPrice" runat="server" Text="订单金额：" /><asp:TextBox ID="tbTotalPrice1" runat="server" />～<asp:TextBox ID="tbTotalPrice2" runat="server" /><br />
                            <asp:CheckBox ID="cbStatus" runat="server" Text="订单状态：" /><asp:DropDownList ID="ddlStatus" runat="server" />
                        </td>
                        <td align="right">
                            <asp:ImageButton ID="ibSearch" runat="server" ToolTip="搜索订单" ImageUrl="images/dosearch.gif" OnClick="DoSearch" />
                        </td>
                    </tr>
                </table>
            </div>
        </div>
        
        <asp:UpdatePanel ID="mainup" runat="server" RenderMode="Inline" ChildrenAsTriggers="true" UpdateMode="Conditional">
            <ContentTemplate>
        <div id="OrderList" runat="server">
        <div style="margin:12px auto 3px">
        <asp:GridView ID="GvOrders" runat="server" ShowHeader="true" DataKeyNames="ID" AutoGenerateColumns="false"
            GridLines="None" CellSpacing="1" CellPadding="0" BorderWidth="0px" AllowPaging="false" PageSize="15"
            AllowSorting="true" CssClass="normal"
            OnRowDataBound="GvRowBound" OnRowDeleting="GvRowDeleting" OnDataBound="GvDataBound" OnSorting="GvSorting">
            <RowStyle HorizontalAlign="Center" />
            <Columns>
                <asp:TemplateField HeaderText="订单号" HeaderStyle-Width="128px" ItemStyle-HorizontalAlign="Left">
                    <ItemTemplate><a href="#" onclick="return ShowDetail('<%# Eval("ID") %>');"><%# Eval("ID") %></a></ItemTemplate>
                </asp:TemplateField>
                <asp:BoundField HeaderText="订单金额" DataField="TotalPrice" DataFormatString="{0:F2}" HtmlEncode="false" SortExpression="TotalPrice" HeaderStyle-Width="80px" />
                <asp:BoundField HeaderText="下单人" DataField="Submiter" HeaderStyle-Width="72px" HeaderStyle-Wrap="false" />
                <asp:TemplateField HeaderText="送货地址" ItemStyle-HorizontalAlign="Left">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(velleno.Utility.Util.TrimStr((string)velleno.Utility.Util.ToNotNull(Eval("Address"), ""), 15)) %></ItemTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="下单时间" SortExpression="SubmitTime" ItemStyle-HorizontalAlign="Center" HeaderStyle-Width="68px">
                    <ItemTemplate><span title="<%# ((DateTime)Eval("SubmitTime")).ToString() %>"><%# ((DateTime)Eval("SubmitTime")).ToString("yyyy-MM-dd") %></span></ItemTemplate>
                </asp:TemplateField>
                <asp:BoundField HeaderText="状态" HeaderStyle-Width="64px" />
                <asp:TemplateField HeaderText="操作记录" HeaderStyle-Width="52px">
                    <ItemTemplate><a href="#" onclick="return ShowLogs('<%# Eval("ID") %>');">查看</a></ItemTemplate>
                </asp:TemplateField>
                <asp:CommandField ButtonType="Link" ShowDeleteButton="true" HeaderText="删除" DeleteText="删除" HeaderStyle-Width="32px" />
                <asp:TemplateField HeaderText="操作" HeaderStyle-Width="52px" Visible="false">
                    <ItemTemplate>
                    <asp:LinkButton ID="lbCanel" runat="server" OnClick="CanelOrder">取消订单</asp:LinkButton>
                </ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        </div>
        <div class="box" id="divPager" runat="server">
        <table id="pager" runat="server" cellpadding="0" cellspacing="0">
            <tr>
            <td class="pagertd">
                <asp:LinkButton ID="lbFirst" runat="server" CommandArgument="First" CommandName="Page" Text="<<首页" OnClick="jumpToPage" />&nbsp;
                <asp:LinkButton ID="lbPrev" runat="server" CommandArgument="Prev" CommandName="Page" Text="<上一页" OnClick="jumpToPage" />&nbsp;
                <asp:LinkButton ID="lbNext" runat="server" CommandArgument="Next" CommandName="Page" Text="下一页>" OnClick="jumpToPage" />&nbsp;
                <asp:LinkButton ID="lbLast" runat="server" CommandArgument="Last" CommandName="Page" Text="尾页>>" OnClick="jumpToPage" />
            </td>
            <td align="center">
                <span id="count" runat="server" class="gray"></span>
            </td>
            <td align="right" valign="middle">
                <asp:DropDownList ID="ddlPager" runat="server" AutoPostBack="true" OnSelectedIndexChanged="jumpToPage" />
            </td>
            </tr>
        </table>
        </div>
        </div>
        <div class="footBtnArea" id="promNoOrders" runat="server"><asp:Label ID="lblProm" runat="server" Text="暂无订单！" Font-Bold="true" ForeColor="Red" /></div>
        </ContentTemplate>
            <Triggers>
                <asp:AsyncPostBackTrigger ControlID="ibSearch" EventName="Click" />
            </Triggers>
        </asp:UpdatePanel>
        
    <input type="button" id="btnInitDetail" runat="server" value="" class="hide" onserverclick="ShowDetail" />
    <uc:pop ID="popDetail" runat="server" Width="600" OnOkClick="SaveOrder">
        <ContentTemplate>
        <table class="normal" cellspacing="1">
        <asp:Repeater ID="rptOrderItems" runat="server" OnItemDataBound="rptOrderItems_ItemBound">
            <HeaderTemplate><tr><th style="width:28px">序号</th><th style="width:160px">商品</th><th style="width:60px">单价(<%= (string)ViewState["OrderUnit"] %>)</th><th style="width:40px">数量</th><th style="width:60px">金额(<%= (string)ViewState["OrderUnit"] %>)</th><th>备注</th></tr></HeaderTemplate>
            <ItemTemplate>
        <tr id="ItemTr" runat="server"><td align="center"></td><td></td><td align="center"></td><td align="center"></td><td align="center"></td><td></td></tr>
        </ItemTemplate>
        </asp:Repeater>
        </table>
        <div id="phPriceCompute" runat="server" class="detail"></div>
        <div class="dashed"></div>
        <div class="detail">
            付款方式：<asp:Label ID="lblPayWay" runat="server" /><br />
            需要发票：<asp:Label ID="lblNeedInvoice" runat="server" /><br />
            <div id="InvoiceTitle" runat="server">发票抬头：<asp:Label ID="lblInvoiceTitle" runat="server" /></div>
            送货方式：<asp:Label ID="lblSendWay" runat="server" /><br />
            送货地址：<asp:Label ID="lblAddress" runat="server" /><br />
            　联系人：<asp:Label ID="lblContact" runat="server" /><br />
            联系电话：<asp:Label ID="lblPhone" runat="server" /><br />
            联系邮箱：<asp:Label ID="lblEmail" runat="server" /><br />
            　下单人：<asp:Label ID="lblSubmiter" runat="server" /><br />
            <div id="divCustomComment" runat="server">客户备注：<asp:Label ID="customComment" runat="server" /></div>
            <div class="dashed"></div>
        </div>
        <div class="detail">
            管理员备注：<asp:Label ID="adminMsg" runat="server" /><br />
            <asp:TextBox ID="tbAdminComment" runat="server" TextMode="MultiLine" Rows="4" Width="99%" />
            订单状态：<asp:DropDownList ID="ddlCurOrderStatus" runat="server" /><br />
        </div>
    </ContentTemplate>
    </uc:pop>
    
    <input type="button" id="btnShowLogs" runat="server" value="" class="hide" onserverclick="ShowLogs" />        
    <uc:pop ID="popLogs" runat="server" ShowOkButton="false" CanelButtonText="确定">
        <ContentTemplate>
        <div id="logsContent" runat="server" class="logsContent"></div>
    </ContentTemplate>
    </uc:pop>
    
    </form>
</body>
</html>
