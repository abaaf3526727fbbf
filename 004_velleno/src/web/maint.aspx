<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.maint" EnableViewStateMac="false" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="maint">
<head runat="server">
    <title>系统维护</title>
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="js/maint.js"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" AsyncPostBackTimeout="1200" EnablePageMethods="true" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>

    <fieldset>
        <legend>系统清理</legend>
        <ul>
            <li><asp:CheckBox ID="cbCleanFiles" runat="server" Checked="true" Text="清理垃圾文件" /></li>
            <li id="liRepeatFiles" runat="server"><asp:CheckBox ID="cbRepeatFiles" runat="server" Text="清理重复的上传文件" /></li>
            <li><asp:CheckBox ID="cbDelThumbs" runat="server" Text="清空系统缩略图缓存" /></li>
            <li><asp:CheckBox ID="cbDelInactiveAnonys" runat="server" Checked="true" Text="清除最近30天内未访问本系统的匿名用户数据" /></li>
            <li><asp:CheckBox ID="cbLog" runat="server" Text="清除用户操作日志" /></li>
        </ul>
        <asp:Button ID="btnExe" runat="server" CssClass="btn" Text="开始清理" OnClick="ExeClean" />
    </fieldset>

    <fieldset>
        <legend>系统备份和还原</legend>
        <div class="hide" id="loading2"><img src="images/loading.gif" class="promptIcon" alt="" />正在处理，请稍候……</div>
        <asp:UpdatePanel ID="upBackup" runat="server" UpdateMode="Conditional" RenderMode="Inline">
            <ContentTemplate>
            <asp:Button ID="btnBackup" runat="server" ToolTip="点击生成并下载系统备份文件" OnClientClick="setUpg(true,'loading2','upBackup');" CssClass="btn" Text="备份" OnClick="BackupAll" />
            <input type="button" id="btnRestoreDb" runat="server" class="btn" value="还原数据库" onserverclick="OnlyRestoreDB" />
            </ContentTemplate>
        </asp:UpdatePanel>
        <p>
            <asp:CheckBox ID="cbAutoBackup" runat="server" Text="自动备份" />
            <asp:LinkButton ID="lbShowBaks" runat="server" OnClick="ShowBaks">查看备份文件</asp:LinkButton>
            运行帐户：<asp:Label ID="account" runat="server" />
        </p>
    </fieldset>

    <fieldset>
        <legend>其它操作</legend>
        <div id="loading3" class="hide"><img class="promptIcon" src="images/loading.gif" alt="" />正在处理，请稍候…</div>
        <div id="btns3">
            <asp:Button ID="btnCloseSys" runat="server" Text="关闭系统" CssClass="btn" OnClientClick="return confirm('关闭系统后只能通过移除系统根目录下的app_offline.htm文件才能恢复系统的运行！\n确定要关闭系统吗？');" OnClick="CloseSystem" />
            <asp:Button ID="btnRestartApp" runat="server" CssClass="btn" Text="重新启动系统" OnClick="RestartApp" />
            <asp:Button ID="btnSwitchDatabase" runat="server" OnClientClick="return confirm('切换数据库意味着将当前系统切换到以另一套数据库为基础的完全独立的系统，这会导致当前所有用户及设置等完全失效！\n确定要切换数据库吗？');" CssClass="btn" Text="切换数据库" OnClick="SwitchDatabase" />
            <asp:Button ID="btnDbZip" runat="server" OnClientClick="return confirm('确定要压缩数据库吗？');" CssClass="btn" Text="压缩数据库" OnClick="ZipDatabase" />
            <asp:Button ID="btnDb" runat="server" CssClass="btn" Text="下载调试数据" OnClientClick="setUpg(true,'loading3','btns3');" OnClick="BackupDB" />
            <asp:Button ID="viewSysLog" runat="server" CssClass="btn" Text="查看日志" />
            <asp:Button ID="btnJs" runat="server" CssClass="btn" Text="外挂脚本" OnClick="ShowPluginJs" />
            <asp:Button ID="btnCss" runat="server" CssClass="btn" Text="外挂样式" OnClick="ShowPluginCss" />
            <asp:Button ID="btnApi" runat="server" CssClass="btn" Text="API示例" OnClick="ShowApiDemo" />
            <input type="button" id="btnResource" runat="server" class="btn" value="资源" onclick="window.open('https://valberex.example/download/');" />
        </div>
    </fieldset>

    <uc1:pop ID="ab" runat="server" Title="自动备份" OnOkClick="SaveAutoBackup">
        <ContentTemplate>
            <table>
                <tr><td>存储位置：</td><td><asp:TextBox ID="tbTarget" runat="server" Width="300px" /></td></tr>
                <tr><td>开始时间：</td><td><asp:TextBox ID="tbStart" runat="server" /></td></tr>
                <tr><td>备份周期：</td><td>每 <asp:TextBox ID="tbFqcy" runat="server" Width="40px" /><asp:DropDownList ID="ddlTimeUnit" runat="server" /></td></tr>
                <tr><td></td><td><asp:CheckBox ID="cbDbOnly" runat="server" Text="仅备份数据库" /></td></tr>
                <tr><td></td><td><asp:CheckBox ID="cbKeep" runat="server" Text="仅保留最近的" /><asp:DropDownList ID="ddlKeep" runat="server">
                    <asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>5</asp:ListItem>
                    <asp:ListItem>7</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>15</asp:ListItem><asp:ListItem>30</asp:ListItem>
                </asp:DropDownList>个备份</td></tr>
            </table>
        </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="baks" runat="server" Title="备份文件" ShowOkButton="false">
        <ContentTemplate>
            <div id="msg" runat="server" visible="false"></div>
            <div id="container" runat="server">
                <table class="normal" cellspacing="1">
                    <tr><td id="fileCount" runat="server">文件</td><td>大小</td><td>时间</td><td>操作</td></tr>
                    <asp:Repeater ID="rptBaks" runat="server" OnItemCommand="BakItemCommand">
                        <ItemTemplate>
                            <tr>
                                <td><%# Eval("Name") %></td>
                                <td><%# velleno.Utility.Util.FormatSize((long)Eval("Length")) %></td>
                                <td><%# Eval("LastWriteTime") %></td>
                                <td>
                                    <asp:LinkButton ID="lbDown" runat="server" CommandName="download" CommandArgument='<%# Eval("FullName") %>' Text="下载" />
                                    <asp:LinkButton ID="lbRestore" runat="server" CommandName="restore" CommandArgument='<%# Eval("FullName") %>' Text="还原" />
                                    <asp:LinkButton ID="lbDel" runat="server" CommandName="del" CommandArgument='<%# Eval("FullName") %>' Text="删除" OnClientClick="return confirm('确定要删除该备份文件吗？');" />
                                </td>
                            </tr>
                        </ItemTemplate>
                    </asp:Repeater>
                </table>
            </div>
        </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="js" runat="server" Title="外挂脚本" OnOkClick="SaveJs">
        <ContentTemplate><asp:TextBox ID="tbJs" runat="server" TextMode="MultiLine" Rows="20" Width="100%" /></ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="css" runat="server" Title="外挂样式" OnOkClick="SaveCss">
        <ContentTemplate><asp:TextBox ID="tbCss" runat="server" TextMode="MultiLine" Rows="20" Width="100%" /></ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="apidemo" runat="server" Title="API示例" OnOkClick="SaveApiDemo">
        <ContentTemplate><asp:TextBox ID="tbApiDemo" runat="server" TextMode="MultiLine" Rows="20" Width="100%" /></ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
