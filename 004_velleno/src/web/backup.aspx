<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.Backup" EnableViewStateMac="false" EnableEventValidation="false" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajax" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" id="Backup">
<head runat="server">
    <title>系统维护</title>
    <script type="text/javascript" src="js/comm.js"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" AsyncPostBackTimeout="1200" EnablePageMethods="true" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    
    <ajax:TabContainer ID="tabs" runat="server">
        <ajax:TabPanel ID="tab1" runat="server" HeaderText="系统清理">
            <ContentTemplate>
             <div>
                 <span>
                    <ul>
                        <li>　　　<asp:CheckBox ID="cbCleanFiles" runat="server" Checked="true" Text="清理垃圾文件" /></li>
                        <li>　　　<asp:CheckBox ID="cbDelThumbs" runat="server" Text="清空系统缩略图缓存" /></li>
                        <li>　　　<asp:CheckBox ID="cbDelInactiveAnonys" runat="server" Checked="true" Text="清除最近30天内未访问本系统的匿名用户数据" /></li>
                        <li>　　　<asp:CheckBox ID="cbLog" runat="server" Text="清除用户操作日志" /></li>
                    </ul>
                    <br />
                    <asp:UpdatePanel ID="upClean" runat="server" UpdateMode="Conditional" RenderMode="Inline">
                        <ContentTemplate>
                        <asp:Button ID="btnExe" runat="server" OnClientClick="return doClean();" CssClass="btn" Width="66px" Text="开始清理" OnClick="ExeClean" />
                        <span id="liInit" runat="server"><span id="init" runat="server">
                            <input type="button" id="initDemo" runat="server" class="btn" value="初始化为演示版" onserverclick="initAs" />
                            <input type="button" id="initNew" runat="server" class="btn" value="初始化为全新系统" onserverclick="initAs" />
                        </span></span>
                    </ContentTemplate>
                    </asp:UpdatePanel>
                 </span>
             </div>
        </ContentTemplate>
        </ajax:TabPanel>
        <ajax:TabPanel ID="tab2" runat="server" HeaderText="系统备份和还原">
            <ContentTemplate>
            <div class="footBtnArea">
                <div class="hide" id="loading2"><img src="images/loading.gif" class="promptIcon" alt="" />正在处理，请稍候……</div>
                <asp:UpdatePanel ID="upBackup" runat="server" UpdateMode="Conditional" RenderMode="Inline">
                    <ContentTemplate>
                    <asp:Button ID="btnBackup" runat="server" ToolTip="点击生成并下载系统备份文件" OnClientClick="setUpg(true,'loading2',backupArea);" CssClass="btn" Text="备份" OnClick="BackupAll" />
                </ContentTemplate>
                </asp:UpdatePanel>
            </div>
        </ContentTemplate>
        </ajax:TabPanel>
        <ajax:TabPanel ID="tab3" runat="server" HeaderText="其它操作">
            <ContentTemplate>
            <div class="footBtnArea">
                <div id="loading3" class="hide"><img class="promptIcon" src="images/loading.gif" alt="" />正在重新启动系统，请稍候…</div>
                <div id="btns3">
                <asp:Button ID="btnCloseSys" runat="server" Text="关闭系统" CssClass="btn" Width="66px" ToolTip="停止系统的运行。&#13;注意：关闭后只能通过移除系统根目录下的app_offline.htm文件来恢复系统的运行。" OnClientClick="return confirm('关闭系统后只能通过移除系统根目录下的app_offline.htm文件才能恢复系统的运行！\n确定要关闭系统吗？');" OnClick="CloseSystem" />
                <asp:Button ID="btnRestartApp" runat="server" CssClass="btn" Width="90px" OnClientClick="setUpg(true,'loading3','btns3');" Text="重新启动系统" OnClick="RestartApp" />
                <asp:Button ID="btnSwitchDatabase" runat="server" OnClientClick="return confirm('切换数据库意味着将当前系统切换到以另一套数据库为基础的完全独立的系统，这会导致当前所有用户及设置等完全失效！\n确定要切换数据库吗？');" CssClass="btn" Width="78px" Text="切换数据库" OnClick="SwitchDatabase" />
                <asp:Button ID="btnDbZip" runat="server" OnClientClick="return confirm('确定要压缩数据库吗？');" CssClass="btn" Width="78px" Text="压缩数据库" OnClick="ZipDatabase" />
                <asp:Button ID="btnDb" runat="server" CssClass="btn" Text="下载调试数据" OnClientClick="setUpg(true,'loading3','btns3');" OnClick="BackupDB" />
                <asp:Button ID="viewErrLog" runat="server" CssClass="btn" Text="查看错误日志" OnClientClick="window.open('ErrorLog.txt');return false;" />
                </div>
            </div>
        </ContentTemplate>
        </ajax:TabPanel>
    </ajax:TabContainer>
    
    </form>
	<script type="text/javascript" src="js/Backup.js"></script>
</body>
</html>
