<%@ Control Language="C#" AutoEventWireup="true" Inherits="velleno.header" %>
<nav class="navbar" id="header">
    <ul class="nav">
        <li id="liHome" runat="server" class="nav-item navico"><a href="m.aspx" title="首页">首页</a></li>
        <li id="liAdd" runat="server" class="nav-item"><a href="m_select.aspx?action=Add">添加</a></li>
        <li id="liBrowse" runat="server" class="nav-item"><a href="m_select.aspx?action=View">浏览</a></li>
        <li id="liFind" runat="server" class="nav-item"><a href="m_select.aspx?action=Search">搜索</a></li>
        <li id="liTrans" runat="server" class="nav-item"><a href="m_page.aspx?src=trans.aspx"><%= velleno.Sys.TransCenterText %></a></li>
        <li id="liInfo" runat="server" class="nav-item"><a href="m_page.aspx?src=infoList.aspx"><%= velleno.Sys.InfoCenterText %></a></li>
        <li id="liDir" runat="server" class="nav-item"><a href="m_page.aspx?src=dir.aspx"><%= velleno.Sys.RootDirName %></a></li>
        <li id="liViews" runat="server" class="nav-item dropdown"><a href="#" class="dropdown-toggle">更多</a>
            <ul class="dropdown-menu">
                <li id="liData" runat="server"><a href="m_page.aspx?src=templets.aspx%3fmode%3dDataAdmin"><%= velleno.Sys.DataCenterText %></a></li>
                <li id="dirMenu" runat="server"><a href="m_page.aspx?src=dir.aspx%3fid%3d0">打开目录</a></li>
                <li id="liDesign" runat="server"><a href="templets.aspx">设计模板</a></li>
                <li id="liFav" runat="server"><a href="m_page.aspx?src=dataHome.aspx%3fArea%3dfavs">我的收藏</a></li>
                <li id="liSc" runat="server"><a href="m_page.aspx?src=dataHome.aspx%3fArea%3dshortcuts">快捷方式</a></li>
                <li id="liCart" runat="server"><a href="m_page.aspx?src=cart.aspx">购物车</a></li>
                <li id="liOrders" runat="server"><a href="m_page.aspx?src=orderAdmin.aspx%3fowner%3dmy">我的订单</a></li>
                <li id="liOrderAdmin" runat="server"><a href="m_page.aspx?src=orderAdmin.aspx">订单管理</a></li>
                <li id="liAdmin" runat="server"><a href="adminHome.aspx">系统管理</a></li>
                <li id="liUsers" runat="server"><a href="m_page.aspx?src=users.aspx">用户管理</a></li>
            </ul>
        </li>
        <li class="nav-item"><a id="aMsg" runat="server" href="~/m_page.aspx?src=msg.aspx">消息</a></li>
        <li class="nav-item"><asp:LinkButton ID="lbLogout" runat="server" CausesValidation="false" OnClick="logout">退出</asp:LinkButton></li>
    </ul>
</nav>
