<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.flow" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="flow">
<head runat="server">
    <title>流程</title>
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="js/flow.js"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:HiddenField ID="nodeObjs" runat="server" />
    <div id="designer">
        <div id="start" runat="server" class="node start"><div class="text">开始</div><div class="nexts"></div></div>
        <asp:PlaceHolder ID="phNodes" runat="server" />
        <div id="end" runat="server" class="node end"><div class="text">结束</div></div>
    </div>
    <div id="options">
        <asp:CheckBox ID="needPlanTime" runat="server" Text="发起时需要指定计划完成时间" /><br />
        <asp:CheckBox ID="cbAutoSubject" runat="server" Text="自动生成流程主题：" />
        <asp:TextBox ID="tbSt" runat="server" Width="360px" />
    </div>
    <asp:UpdatePanel ID="btns" runat="server" UpdateMode="Conditional">
        <ContentTemplate>
            <div class="footBtnArea">
                <asp:Button ID="btnSave" runat="server" CssClass="btn" Text="保 存" OnClientClick="return beforeSave();" OnClick="Save" />
            </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
