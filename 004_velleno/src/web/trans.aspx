<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.trans" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="trans">
<head runat="server">
    <title>我的事务</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/trans.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div class="tabs">
        <a href="#" onclick="return changeTab('flows');"><span id="flowsText" runat="server">我发起的事务</span></a>
        <a href="#" onclick="return changeTab('pending');">待办</a>
        <a href="#" onclick="return changeTab('finished');">已办</a>
        <span class="tools">
            <input type="button" id="addFlow" runat="server" class="btn" value="发起事务" onclick="return toAddFlow();" />
            <input type="button" id="btnFind" runat="server" class="btn" value="查找" onclick="return toFind();" />
            <input type="button" id="btnPlan" runat="server" class="btn" value="工作计划" onclick="return operaTran(0,'InitPlan');" />
            <input type="button" id="viewOther" runat="server" class="btn" value="查看他人事务" onclick="return ShowPop('toView_popup');" />
        </span>
    </div>

    <asp:UpdatePanel ID="_flows" runat="server" UpdateMode="Conditional" OnPreRender="FlowsPreRender">
    <ContentTemplate>
        <div id="myArea" runat="server">
            <table class="list" cellspacing="0">
                <tr class="header"><td class="ico"></td><td>主题</td><td class="hide2">当前步骤</td><td class="hide1">发起时间</td><td class="hide1">计划完成</td><td class="hide1">进度</td><td class="opera">操作</td></tr>
                <asp:PlaceHolder ID="ph_my" runat="server" />
            </table>
        </div>
    </ContentTemplate>
    </asp:UpdatePanel>

    <asp:UpdatePanel ID="_tasks" runat="server" UpdateMode="Conditional" OnPreRender="TasksPreRender">
    <ContentTemplate>
        <div id="taskArea" runat="server">
            <table class="list" cellspacing="0">
                <tr class="header"><td class="ico"></td><td class="hide2">发起人/交办人</td><td>主题</td><td>步骤</td><td class="hide1">接收时间</td><td class="hide1">计划完成</td><td class="opera">进度</td></tr>
                <asp:PlaceHolder ID="ph" runat="server" />
            </table>
        </div>
    </ContentTemplate>
    </asp:UpdatePanel>

    <asp:UpdatePanel ID="upPager" runat="server" UpdateMode="Conditional">
    <ContentTemplate>
        <table id="PagerBar" runat="server" class="pager" cellspacing="0">
            <tr>
                <td><asp:LinkButton ID="btnFirst" runat="server" Text="首页" OnClick="ChangePage" /></td>
                <td><asp:LinkButton ID="btnPrevious" runat="server" Text="上一页" OnClick="ChangePage" /></td>
                <td><asp:Label ID="lblCount" runat="server" /></td>
                <td><asp:LinkButton ID="btnNext" runat="server" Text="下一页" OnClick="ChangePage" /></td>
                <td><asp:LinkButton ID="btnLast" runat="server" Text="末页" OnClick="ChangePage" /></td>
                <td>转到<asp:DropDownList ID="ddlPager" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ChangePage" />页</td>
                <td>每页<asp:DropDownList ID="ddlPagesize" runat="server" AutoPostBack="true" OnSelectedIndexChanged="PageSizeChanged">
                    <asp:ListItem Value="10" /><asp:ListItem Value="15" /><asp:ListItem Value="20" /><asp:ListItem Value="30" /><asp:ListItem Value="50" /><asp:ListItem Value="100" />
                </asp:DropDownList>项</td>
            </tr>
        </table>
    </ContentTemplate>
    </asp:UpdatePanel>

    <asp:Button ID="btnOpera" runat="server" CssClass="hide" OnClick="ExeOpera" />

    <uc1:pop ID="toView" runat="server" Title="查看他人事务" OnOkClick="ViewUserTrans">
    <ContentTemplate>
        <asp:RadioButton ID="rbAll" runat="server" GroupName="who" Text="所有用户" /><br />
        <asp:RadioButton ID="rbOne" runat="server" GroupName="who" Text="指定用户：" Checked="true" /><input type="text" id="tbUser" runat="server" /><br />
        <asp:RadioButtonList ID="rblTypes" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
            <asp:ListItem Value="flows" Text="发起的事务" Selected="True" />
            <asp:ListItem Value="pending" Text="待办" />
            <asp:ListItem Value="finished" Text="已办" />
        </asp:RadioButtonList>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="findFlows" runat="server" Title="查找事务" Width="520" OnOkClick="FindFlows" OkButtonText="查找">
    <ContentTemplate>
        <ul>
            <li id="liType" runat="server"><asp:CheckBox ID="cbType" runat="server" Text="类型：" /><asp:DropDownList ID="ddlType" runat="server" />
                <asp:CheckBox ID="cbCond" runat="server" Text="筛选条件" /></li>
            <li><asp:CheckBox ID="cbState" runat="server" Text="状态：" /><asp:DropDownList ID="ddlState" runat="server">
                <asp:ListItem Value="Running" Text="进行中" /><asp:ListItem Value="Finished" Text="已完成" /><asp:ListItem Value="Paused" Text="暂停" /><asp:ListItem Value="Vetoed" Text="已否决" />
            </asp:DropDownList></li>
            <li><asp:CheckBox ID="cbExceed" runat="server" Text="超期：" /><asp:RadioButtonList ID="rblExceed" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                <asp:ListItem Value="true" Text="已超期" Selected="True" /><asp:ListItem Value="false" Text="未超期" />
            </asp:RadioButtonList></li>
            <li><asp:CheckBox ID="cbSubject" runat="server" Text="主题包含：" /><asp:TextBox ID="tbSubject" runat="server" /></li>
            <li><asp:CheckBox ID="cbTime" runat="server" Text="时间：" /><asp:DropDownList ID="ddlTime" runat="server">
                <asp:ListItem Value="StartTime" Text="发起时间" /><asp:ListItem Value="EndTime" Text="完成时间" />
            </asp:DropDownList><br />
                <asp:RadioButton ID="rbInput" runat="server" GroupName="time" Text="从" Checked="true" /><asp:TextBox ID="tbTime1" runat="server" Width="90px" />到<asp:TextBox ID="tbTime2" runat="server" Width="90px" /><br />
                <asp:RadioButton ID="rbSelect" runat="server" GroupName="time" Text="在" /><asp:DropDownList ID="ddly" runat="server" /><asp:DropDownList ID="ddlm" runat="server" /><asp:DropDownList ID="ddld" runat="server" /></li>
        </ul>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="findTasks" runat="server" Title="查找任务" Width="520" OnOkClick="FindTasks" OkButtonText="查找">
    <ContentTemplate>
        <ul>
            <li id="liType_Tasks" runat="server"><asp:CheckBox ID="cbType_Tasks" runat="server" Text="类型：" /><asp:DropDownList ID="ddlType_Tasks" runat="server" />
                <asp:CheckBox ID="cbCond_Tasks" runat="server" Text="筛选条件" /></li>
            <li><asp:CheckBox ID="cbState_Tasks" runat="server" Text="处理结果：" /><asp:DropDownList ID="ddlState_Tasks" runat="server">
                <asp:ListItem Value="Passed" Text="通过" /><asp:ListItem Value="Rejected" Text="退回" /><asp:ListItem Value="Finished" Text="完成" /><asp:ListItem Value="Aborted" Text="中止" />
            </asp:DropDownList></li>
            <li><asp:CheckBox ID="cbExceed_Tasks" runat="server" Text="超期：" /><asp:RadioButtonList ID="rblExceed_Tasks" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                <asp:ListItem Value="true" Text="已超期" Selected="True" /><asp:ListItem Value="false" Text="未超期" />
            </asp:RadioButtonList></li>
            <li><asp:CheckBox ID="cbSubject_Tasks" runat="server" Text="主题包含：" /><asp:TextBox ID="tbSubject_Tasks" runat="server" /></li>
            <li><asp:CheckBox ID="cbTime_Tasks" runat="server" Text="时间：" /><asp:DropDownList ID="ddlTime_Tasks" runat="server">
                <asp:ListItem Value="StartTime" Text="接收时间" /><asp:ListItem Value="EndTime" Text="完成时间" />
            </asp:DropDownList><br />
                <asp:RadioButton ID="rbInput_Tasks" runat="server" GroupName="time_Tasks" Text="从" Checked="true" /><asp:TextBox ID="tbTime1_Tasks" runat="server" Width="90px" />到<asp:TextBox ID="tbTime2_Tasks" runat="server" Width="90px" /><br />
                <asp:RadioButton ID="rbSelect_Tasks" runat="server" GroupName="time_Tasks" Text="在" /><asp:DropDownList ID="ddly_Tasks" runat="server" /><asp:DropDownList ID="ddlm_Tasks" runat="server" /><asp:DropDownList ID="ddld_Tasks" runat="server" /></li>
            <li><asp:CheckBox ID="cbUsers" runat="server" Text="用户：" /><asp:DropDownList ID="ddlUsers" runat="server">
                <asp:ListItem Value="Creator" Text="发起人" /><asp:ListItem Value="Handover" Text="交办人" />
            </asp:DropDownList><asp:TextBox ID="tbUsers" runat="server" /></li>
        </ul>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="steps" runat="server" Title="办理进度" ShowOkButton="false" Width="520">
    <ContentTemplate>
        <dl id="dlSteps" runat="server" class="steps"></dl>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="step" runat="server" Title="任务" OkButtonText="转办" OnOkClick="ToTransfer" Width="520">
    <ContentTemplate>
        <ul id="ulOv" runat="server" class="ov"></ul>
        <div id="taskdetail" runat="server" class="detail"></div>
        <div id="translog" runat="server" class="translog"></div>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="zb" runat="server" Title="转办" OnOkClick="TaskTransfer">
    <ContentTemplate>
        步骤：<asp:DropDownList ID="ddlNodes" runat="server" /><br />
        将办理人：<asp:TextBox ID="tbSrc" runat="server" /><br />
        转给：<asp:TextBox ID="tbTo" runat="server" />
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="jhs" runat="server" Title="工作计划" ShowOkButton="false" Width="560">
    <ContentTemplate>
        <div id="ps" runat="server"><table class="normal" cellspacing="1">
            <tr class="header"><td id="tdBuilder" runat="server">创建人</td><td>事务</td><td>已执行</td><td>操作</td></tr>
            <asp:PlaceHolder ID="phPlans" runat="server" />
        </table></div>
        按主题添加事务：<asp:TextBox ID="tbFlow" runat="server" /><asp:Button ID="btnAddPlan" runat="server" Text="添加" CssClass="btn" OnClick="AddPlan" />
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="jh" runat="server" Title="计划" OnOkClick="SavePlan">
    <ContentTemplate>
        开始检查时间：<asp:TextBox ID="tbStart" runat="server" /><br />
        周期：每<asp:TextBox ID="tbFqcy" runat="server" Width="40px" /><asp:DropDownList ID="ddlTimeUnit" runat="server" /><br />
        <asp:CheckBox ID="cbMax" runat="server" Text="最多执行" /><asp:TextBox ID="tbTimes" runat="server" Width="40px" />次
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
