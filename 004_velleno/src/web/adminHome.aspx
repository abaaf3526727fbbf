<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.adminHome" EnableViewStateMac="false" EnableEventValidation="false" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="adminHome">
<head runat="server">
    <title>系统管理</title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/adminHome.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    
    <ajaxToolkit:TabContainer ID="tabs" runat="server">
        <ajaxToolkit:TabPanel ID="tab0" runat="server" HeaderText="管理工具">
            <ContentTemplate>
        	    <div id="tools">
                <span id="sysAdminTools" runat="server">
                <div class="item">
                    <a href="maint.aspx"><img src="images/maint.png" alt="系统维护" /></a>
                    <a href="maint.aspx">系统维护</a>
                </div>
                <div class="item">
                    <a href="backup.aspx"><img src="images/backup.png" alt="备份和还原" /></a>
                    <a href="backup.aspx">备份和还原</a>
                </div>
                </span>
                <div id="OrderAdmin" runat="server" class="item">
                    <a href="orderAdmin.aspx"><img src="images/orderadmin.png" alt="订单管理" /></a>
                    <a href="orderAdmin.aspx">订单管理</a>
                </div>
                <div id="templetAdmin" runat="server" class="item">
                    <a href="templets.aspx"><img src="images/design.png" alt="模板管理" /></a>
                    <a href="templets.aspx">模板管理</a>
                </div>            
                <div id="dataAdmin" runat="server" class="item">
                    <a href="templets.aspx?mode=DataAdmin"><img id="Img1" runat="server" src="images/data.png" alt="数据管理" /></a>
                    <a id="A1" runat="server" href="templets.aspx?mode=DataAdmin">数据管理</a>
                </div>                      
                <div id="smsadmin" runat="server" class="item">
                    <a href="smsadmin.aspx"><img src="images/sms.png" alt="短信设置" /></a>
                    <a href="smsadmin.aspx">短信设置</a>
                </div>
                <div id="sysguide" runat="server" class="item">
                    <a href="guide.aspx"><img src="images/guide.png" alt="向导" /></a>
                    <a href="guide.aspx">向 导</a>
                </div>
                </div>
            </ContentTemplate>
        </ajaxToolkit:TabPanel>
        <ajaxToolkit:TabPanel ID="tab1" runat="server" HeaderText="关于本系统">
            <ContentTemplate>
            <asp:UpdatePanel ID="about" runat="server" UpdateMode="Conditional" ChildrenAsTriggers="false">
                <ContentTemplate>
                <br />
                <strong>系统信息：</strong>
                <div class="hr"></div>
                <ul style="list-style-type:square;margin-left:41px;">
                    <li>版本：<asp:Literal ID="lVer" runat="server" /></li>
                    <li>系统注册状态：<asp:Literal ID="lLicenseType" runat="server" /></li>
                    <li>系统使用的数据库类型：<asp:Literal ID="lDbType" runat="server" /></li>
                    <li>系统运行帐户：<asp:Literal ID="lAspnetUser" runat="server" /></li>
                    <li>系统最近一次启动时间：<asp:Literal ID="lStartAt" runat="server" /></li>
                    <li>系统数据：<span id="statis"></span></li>
                    <li>系统占用空间：<span id="appSize"></span></li>
                    <li id="liPath" runat="server">系统所在的路径：<asp:Literal ID="lPath" runat="server" /></li>
                    <li id="urls" runat="server">从网络访问的可用地址：<asp:PlaceHolder ID="phUrls" runat="server" /></li>
                </ul>
                <div id="regArea" runat="server" style="margin-top:3em;">
                    <table cellspacing="0"><tr><td><strong id="regTitle" runat="server">软件注册：</strong></td><td align="right"><a id="aReg" runat="server" href="http://support.example/velleno/support.htm#reg" target="_blank">如何注册？</a></td></tr></table>
                    <div class="hr"></div>
                    <div style="padding-left:2em;margin-bottom:2em">
                    机器码：<asp:TextBox ID="tbMachineCode" runat="server" Width="240px" Height="18px" />
                    <input type="button" value="复制" onclick="return copy_clip();" style="display:none;+display:inline" class="btn" /><br />
                    注册码：<asp:TextBox ID="tbRegCode" runat="server" Width="240px" Height="18px" />
                    <asp:Button ID="btnReg" runat="server" CssClass="btn" Text="注册" OnClick="Reg" />
                    </div>
                 </div>
                <br />
                </ContentTemplate>
                <Triggers>
                    <asp:AsyncPostBackTrigger ControlID="btnReg" EventName="Click" />
                </Triggers>
            </asp:UpdatePanel>
            <strong>在线升级：</strong>
            <div class="hr"></div>
            <asp:UpdatePanel ID="upUpgrade" runat="server" UpdateMode="Conditional" OnLoad="AddScript">
                <ContentTemplate>
                <div style="padding-left:2em">
                    <div id="checking" runat="server"><a href="###" onclick="reTry();">检查更新</a></div>
                    <asp:Button ID="btnTrigger" runat="server" CssClass="hide" OnClick="getUpdateInfo" />
                    <span id="spanVers" runat="server" visible="false">可用的版本：<asp:DropDownList ID="ddlVers" runat="server" AutoPostBack="true" OnSelectedIndexChanged="VersionChanged" /></span>
                    <div id="verInfo" runat="server" visible="false">
                        <a id="urlPackage" runat="server" target="_blank"></a><span id="updateTime" runat="server" visible="false"></span>
                        <ul id="changeList" runat="server"></ul>
                        <div id="prompt" runat="server" visible="false"></div>
                    </div>
                    <asp:Button ID="btnUpgrade" runat="server" CssClass="btn" Text="升级" Visible="false" OnClick="toGetPackage" />
                    <a id="lastPackage" runat="server" href="https://valberex.example/download/" target="_blank">下载最新的安装包</a>
                </div>
                </ContentTemplate>
            </asp:UpdatePanel>
            </ContentTemplate>
        </ajaxToolkit:TabPanel>
        <ajaxToolkit:TabPanel ID="tab2" runat="server" HeaderText="意见反馈及错误报告">
            <ContentTemplate>
            <div id="fb" runat="server">
                <p class="indent gray">为了让本系统能更好地为您服务，我们热切期待您提出宝贵的意见和建议，以及使用中遇到的错误。由于各种原因，我们可能不会回复您，但我们一定会认真对待您的反馈，这些信息将作为我们软件升级的重要参考。提交错误报告时，请尽可能描述清楚错误发生时所执行的操作，以及其它必要的上下文信息。也请尽可能留下您的联系方式，以便在需要时我们可以与您取得联系。谢谢支持！</p>
                <asp:TextBox ID="ckFeedBack" runat="server" CssClass="ck" TextMode="MultiLine" />
                <div class="footBtnArea">
                    <asp:UpdatePanel ID="upFeedBack" runat="server" UpdateMode="Conditional">
                        <ContentTemplate><asp:Button ID="btnSubmit" runat="server" OnClientClick="UpdateEditorElement()" CssClass="btn" Text="提交反馈" Width="66px"/></ContentTemplate>
                    </asp:UpdatePanel>
                </div>
            </div>
            </ContentTemplate>
        </ajaxToolkit:TabPanel>
    </ajaxToolkit:TabContainer>
    
    <div class="footBtnArea"><a href="guide.aspx" target="_self">从这里开始…</a></div>
    <asp:Image ID="loading" runat="server" ImageUrl="images/loading.gif" />
    <ajaxToolkit:AlwaysVisibleControlExtender ID="avce" runat="server" TargetControlID="loading" HorizontalSide="Center" VerticalSide="Middle" />
    </form>
</body>
</html>
