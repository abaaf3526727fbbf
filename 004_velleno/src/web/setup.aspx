<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.setup" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>配置数据库</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/setup.js" type="text/javascript"></script>
</head>
<body style="margin:3em 8%;font-size:9pt;font-family:Arial;">
    <form id="form1" runat="server">
        <asp:ScriptManager ID="s1" runat="server" AsyncPostBackTimeout="300" OnAsyncPostBackError="AsyncError">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <div>
        <div>
            <div>
            <div>
            <div>
            <asp:RadioButton ID="rbAccess" runat="server" GroupName="dbs" Checked="true" Text="Access" /><span class="description">(系统内置的默认数据库)</span><br />
            <asp:RadioButton ID="rbSqlServer" runat="server" GroupName="dbs" Text="SQL Server" />
                <table>
                    <tr>
                        <td></td>
                        <td>
                            <asp:UpdatePanel ID="upServers" runat="server" RenderMode="Inline" UpdateMode="Conditional">
                                <ContentTemplate>
                            <asp:TextBox ID="tbServer" runat="server" Width="200px"></asp:TextBox>
                                <asp:DropDownList ID="ddlServers" runat="server" Visible="false"></asp:DropDownList>
                                <asp:LinkButton ID="lbFind" runat="server" OnClick="BindServers">查找可用的服务器</asp:LinkButton>
                            </ContentTemplate>
                            </asp:UpdatePanel>
                        </td>
                    </tr>
                    <tr><td></td><td class="description"><span id="sqlTool" runat="server">没有SQL Server？<a id="sqlLink" runat="server" target="_blank">下载 SQL Server Express</a></span></td></tr>
                    <tr><td align="right">身份验证：</td><td><asp:DropDownList ID="ddlAuthmodes" runat="server" Width="206px">
                        <asp:ListItem Value="windows" Selected="True" Text="Windows 身份验证"></asp:ListItem>
                        <asp:ListItem Value="sqlserver" Text="SQL Server 身份验证"></asp:ListItem>
                    </asp:DropDownList> <span id="authTxt" runat="server" class="description"></span></td></tr>
                    <tr id="trName" style="display:none"><td align="right">用户名：</td><td><asp:TextBox ID="tbUserName" runat="server" Width="200px"></asp:TextBox></td></tr>
                    <tr id="trPass" style="display:none"><td align="right">密　码：</td><td><asp:TextBox ID="tbPassword" runat="server" TextMode="Password" Width="200px"></asp:TextBox></td></tr>
                </table>
            </div>
            </div>
        </div>
        <div id="msg" runat="server" style="color:Red;" visible="false"></div>
            <asp:UpdatePanel ID="up" runat="server" RenderMode="Inline" UpdateMode="Conditional">
                <ContentTemplate>
                <asp:Button ID="btnOk" runat="server" Text="确 定" OnClick="btnOk_Clicked" />
                <asp:Button ID="btnBack" runat="server" OnClientClick="location='backup.aspx';" Text="返 回" Visible="false" />
            </ContentTemplate>
            </asp:UpdatePanel>
        </div>
        
        </div>
        <div style="display:none;text-align:center;margin:4em" id="loading2"><img src="images/loading.gif" style="vertical-align:middle;margin-right:0.5em" />正在载入页面，请稍候…</div>
    </form>
</body>
</html>
