<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.users" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="users">
<head runat="server">
    <title>用户管理</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/users.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:HiddenField ID="curUserName" runat="server" /><asp:HiddenField ID="curUnit" Value="0" runat="server" />
    <asp:ScriptManager ID="s1" EnablePageMethods="True" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div class="menu" id="menu_obj">
        <a accesskey="D" href="#" onclick="return del();">删除 　　　Alt+D</a>
        <a accesskey="X" href="#" onclick="return cut('User');">剪切 　　　Alt+X</a>
        <div></div>
        <a id="showAttributes" accesskey="R" href="#" onserverclick="ShowAttributes" runat="server">属性 　　　Alt+R</a>
    </div>
    <div class="menu" id="menu_unit">
        <a accesskey="O" href="#" onclick="ShowUnit();" id="openUnit">打开 　　　Alt+O</a>
        <a accesskey="X" href="#" onclick="cut('Unit');">剪切 　　　Alt+X</a>
        <a id="delUnit" accesskey="D" href="#" onclick="return delUnit();" onserverclick="DelUnit" runat="server">删除 　　　Alt+D</a>
    </div>
    <div class="menu" id="menu_body">
        <a accesskey="N" href="#" onclick="return createUser();">添加用户　 Alt+N</a>
        <a accesskey="U" href="#" onclick="return createUnit();">添加机构　 Alt+U</a>
        <a id="paste" accesskey="V" href="#" onserverclick="Paste" runat="server">粘贴 　　　Alt+V</a>
        <div></div>
        <a id="aRole" runat="server" accesskey="R" href="roles.aspx">角色管理 　Alt+R</a>
    </div>

    <uc1:pop ID="attr" Width="420" ShowOkButton="False" ShowCanelButton="False" runat="server">
    <ContentTemplate>
        <span id="rolesArea" runat="server">
        所属的角色：
        <div class="sepline2"></div>
        <div class="fixedBox">
        <asp:CheckBoxList ID="roles" CellSpacing="1" RepeatLayout="Flow" RepeatDirection="Horizontal" runat="server" />
        </div>
        </span><br />
        <asp:HyperLink ID="rolesAdmin" Visible="False" NavigateUrl="roles.aspx" Target="_self" Text="系统中尚未定义角色！点此新建角色 &gt;&gt;" runat="server" />
        <div class="sepline2"></div>
        <div id="divRelaName" runat="server">真实姓名：<asp:TextBox ID="tbRealName" runat="server" />
            <asp:DropDownList ID="ddlNameType" runat="server"><asp:ListItem Value="RealName" Text="显示真实姓名" /><asp:ListItem Value="UserName" Text="显示用户名" /></asp:DropDownList></div>
        所属机构：<asp:HyperLink ID="hlUnit" runat="server" /><br />
        是否负责人：<asp:CheckBox ID="cbRector" Text="是" runat="server" /><br />
        <span id="managed" runat="server">分管的机构：<asp:CheckBoxList ID="cblUnits" RepeatLayout="Flow" RepeatDirection="Horizontal" runat="server" /></span>
        兼任机构：<asp:TextBox ID="tbAnnex" runat="server" Width="200px" />
        <div class="sepline"></div>
        <ul class="userInfo">
            <li id="liAttr1" runat="server"><span id="attr1" runat="server"></span>：<asp:TextBox ID="tbAttr1" runat="server" /></li>
            <li id="liAttr2" runat="server"><span id="attr2" runat="server"></span>：<asp:TextBox ID="tbAttr2" runat="server" /></li>
            <li id="liAttr3" runat="server"><span id="attr3" runat="server"></span>：<asp:TextBox ID="tbAttr3" runat="server" /></li>
            <li id="liSex" runat="server">性别：<asp:RadioButtonList ID="rblSex" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem Value="男" Text="男" /><asp:ListItem Value="女" Text="女" /></asp:RadioButtonList></li>
            <li id="liMail" runat="server">邮箱：<asp:TextBox ID="tbMail" runat="server" /></li>
            <li id="liPhone" runat="server">电话：<asp:TextBox ID="tbPhone" runat="server" /></li>
            <li id="liWx" runat="server">微信：<asp:Label ID="lblWxBind" runat="server" /></li>
            <li id="liFeishu" runat="server">飞书：<asp:Label ID="lblFsBind" runat="server" /></li>
            <li id="liAddr" runat="server">地址：<asp:TextBox ID="tbAddr" runat="server" /></li>
            <li id="liZip" runat="server">邮编：<asp:TextBox ID="tbZip" runat="server" /></li>
            <li id="liLastLogin" runat="server"></li>
        </ul>
        <div class="footBtnArea">
            <asp:Button ID="btnUnlock" Text="解除锁定" Width="66px" ToolTip="该用户现已被锁定。点此解除锁定，允许登录。" CssClass="btn" OnClick="UnlockUser" runat="server" />
            <asp:Button ID="btnResetPwd" Text="重置密码" OnClientClick="return confirm('确定要将该用户的密码重置为初始密码吗？');" Width="66px" ToolTip="将该用户的密码重置为当前默认初始密码" CssClass="btn" OnClick="ResetPass" runat="server" />
            <input type="button" id="btnHandover" runat="server" class="btn" value="工作交接" onclick="return ShowPop('ho_popup');" />
            <asp:Button ID="btnSave" Text="确定" CssClass="btn" OnClick="saveAttributes" runat="server" />
            <input type="button" onclick="HideDialog();" value="取消" class="btn" />
        </div>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="popSearch" Title="搜索用户" OkButtonText="搜索" OnOkClientClick="return searchUser();" runat="server">
    <ContentTemplate>
        请输入要搜索的用户名（支持模糊搜索）：
        <div class="center" style="margin-top:2em">
            用户名：<input type="text" id="keyword" onkeydown="return chkEnterForSearch();" style="width:120px" />
        </div>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="ho" Title="工作交接" OnOkClick="Handover" runat="server">
    <ContentTemplate>
        将该用户的待办事务移交给：<input type="text" id="hoTo" runat="server" />
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="au" Title="查找用户" Width="560" OnOkClick="FindUsers" OkButtonText="查找" runat="server">
    <ContentTemplate>
        <asp:RadioButtonList ID="rblMode" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
            <asp:ListItem Value="EachOne" Text="满足任一条件" Selected="True" /><asp:ListItem Value="AllMembers" Text="同时满足所有条件" />
        </asp:RadioButtonList>
        <ul>
            <li><input type="checkbox" id="cbUser" runat="server" /><label for="cbUser">用户：</label><asp:TextBox ID="tbUsers" runat="server" Width="300px" /></li>
            <li><input type="checkbox" id="cbRole" runat="server" /><label for="cbRole">角色：</label><asp:TextBox ID="tbRoles" runat="server" Width="300px" /></li>
            <li><input type="checkbox" id="cbUnit" runat="server" /><label for="cbUnit">机构：</label><asp:TextBox ID="tbUnits" runat="server" Width="300px" />
                <input type="checkbox" id="cb_Rector" runat="server" /><label for="cb_Rector">负责人</label>
                <input type="checkbox" id="cbDirectly" runat="server" /><label for="cbDirectly">直属成员</label>
                <input type="checkbox" id="cbIndirect" runat="server" /><label for="cbIndirect">下级机构成员</label></li>
            <li><input type="checkbox" id="cbRel" runat="server" /><label for="cbRel">用户</label><asp:TextBox ID="tbBase" runat="server" Width="120px" />的同事：
                <input type="checkbox" id="cbLateral" runat="server" /><label for="cbLateral">同级</label>
                <input type="checkbox" id="cbSuperior" runat="server" /><label for="cbSuperior">直接上级</label>
                <input type="checkbox" id="cbDirectUnderling" runat="server" /><label for="cbDirectUnderling">直接下级</label>
                <input type="checkbox" id="cbUnderling" runat="server" /><label for="cbUnderling">所有下级</label>
                <span id="spanLevels" runat="server"><input type="checkbox" id="cbLevel" runat="server" /><label for="cbLevel">层级：</label><asp:DropDownList ID="ddlLevels" runat="server" />
                <input type="checkbox" id="cbLevelRector" runat="server" /><label for="cbLevelRector">负责人</label>
                <input type="checkbox" id="cbLevelDirectly" runat="server" /><label for="cbLevelDirectly">直属成员</label>
                <input type="checkbox" id="cbLevelIndirect" runat="server" /><label for="cbLevelIndirect">下级机构成员</label></span></li>
        </ul>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="lev" Title="机构层级" OnOkClick="SaveLevels" runat="server">
    <ContentTemplate>
        各级机构的名称（由上至下，以顿号分隔）：<br />
        <asp:TextBox ID="tbLevels" runat="server" Width="96%" />
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="io" Title="导入/导出用户" ShowOkButton="false" runat="server">
    <ContentTemplate>
        <input type="button" id="uploadXls" runat="server" class="btn" value="从Excel导入" onserverclick="ShowUnit" />
        <asp:Button ID="excel" runat="server" Text="下载Excel模板" CssClass="btn" OnClick="MakeExcelTemplet" />
        <asp:Button ID="btnToExcel" runat="server" Text="导出到Excel" CssClass="btn" OnClick="ToExcel" />
    </ContentTemplate>
    </uc1:pop>

    <table cellpadding="0" cellspacing="0" id="main"><tr><td id="tdUnits" valign="top">
        <asp:UpdatePanel ID="divUnits" UpdateMode="Conditional" RenderMode="Block" runat="server">
        <ContentTemplate>
            <asp:TreeView ID="tv" NodeWrap="False" LineImagesFolder="images/tree" SelectedNodeStyle-BackColor="#BBBBBB" ExpandDepth="1" NodeStyle-HorizontalPadding="3px" ShowLines="True" CssClass="tree" OnSelectedNodeChanged="ShowUnit" runat="server">
            <Nodes>
                <asp:TreeNode Text="公司" Value="0" />
                <asp:TreeNode Text="功能" Value="-1" SelectAction="Expand">
                    <asp:TreeNode Text="搜索用户" ImageUrl="images/data_find.gif" NavigateUrl="javascript:ShowSearch();" />
                    <asp:TreeNode Text="查找用户" NavigateUrl="javascript:ShowPop('au_popup');" />
                    <asp:TreeNode Text="设置默认用户信息" ImageUrl="images/exe.gif" NavigateUrl="reg.aspx?mode=init" />
                    <asp:TreeNode Text="操作日志" NavigateUrl="javascript:toOpera('DownloadLogs');" />
                    <asp:TreeNode Text="角色管理" ImageUrl="images/users.gif" NavigateUrl="roles.aspx" />
                    <asp:TreeNode Text="导入/导出" NavigateUrl="javascript:ShowPop('io_popup');" />
                </asp:TreeNode>
            </Nodes>
            </asp:TreeView>
        </ContentTemplate>
        </asp:UpdatePanel>
    </td><td id="tdObjs" valign="top">
        <asp:UpdatePanel ID="upObjs" UpdateMode="Conditional" RenderMode="Block" OnPreRender="AttObjEvent" runat="server">
        <ContentTemplate>
            <div id="divLocation" runat="server"></div>
            <div id="objsDiv" title="请点击右键进行操作" runat="server"></div>
        </ContentTemplate>
        </asp:UpdatePanel>
    </td></tr>
    </table>

    <div class="hide">
        <asp:Button ID="refreshTree" CssClass="hide" OnClick="ReloadTree" runat="server" />
        <asp:Button ID="operaTrigger" CssClass="hide" OnClick="DoOpera" runat="server" />
        <asp:UpdatePanel ID="upInfo" UpdateMode="Conditional" runat="server">
        <ContentTemplate>
            <ul id="AttributeInfo">
                <li>用户总数：<asp:Literal ID="usersCount" runat="server" /></li>
                <li id="inRole" runat="server"></li>
            </ul>
            <input id="updateUsersCount" type="button" onserverclick="RefreshUsersCount" runat="server" />
        </ContentTemplate>
        </asp:UpdatePanel>
    </div>
    </form>
</body>
</html>
