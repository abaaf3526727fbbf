<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.detail" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc2" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="detail">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" /><!-- FF10正常使用，IE8变为IE7模式 -->
    <link href="css/detail.css?v=0.3.0" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="js/detail.js"></script>
</head>
<body id="pageBody" runat="server">
    <form id="form1" runat="server" defaultbutton="" >
        <asp:HiddenField ID="curFieldId" runat="server" Value="" />
        <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="True" >
            <Scripts >
                <asp:ScriptReference Name="MicrosoftAjax.js" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <div id="relative">
            <a id="toPrev" runat="server" visible="false" href="#" title="上一项">上一项</a><a id="toNext" runat="server" visible="false" href="#" title="下一项">下一项</a>
        </div>
        <div id="headinfo" runat="server" class="headinfo"></div>
        <div id="pageTitle" class="pageTitle" runat="server"></div>
        <div id="body">
        <div runat="server" id="layoutTable" enableviewstate="False" class="normal"></div>
        <div id="main" runat="server" enableviewstate="False"></div>
        </div>
        <div id="taskTitle" runat="server" visible="false" class="zoneTitle"></div>
        <div id="taskForm" runat="server" visible="false" class="taskForm">
            <div id="backPrompt" runat="server" visible="false" class="backPrompt"></div>
            <div id="remarks" runat="server" visible="false"></div>
            <div id="divIden" runat="server" visible="false">身份：<asp:RadioButtonList ID="rblIdens" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList></div>
            <div id="nextArea" runat="server" visible="false">下一步：<asp:RadioButtonList ID="rblNext" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList><asp:CheckBoxList ID="cblNext" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:CheckBoxList>
                <span id="spanLevels" runat="server">级别：<asp:DropDownList ID="ddlLevels" runat="server"></asp:DropDownList></span></div>
        </div>
        <table cellspacing="1" runat="server" id="PagerBar" class="PagerBar">
        <tr>
            <td>
        <div id="l">
            <strong>跳转：</strong>
            <a id="btnFirst" runat="server" href="#" class="f-first" title="第一页&#13;快捷键：Home" accesskey="F"></a>
            <a id="btnPrevious" runat="server" href="#" class="f-prev" title="上一页&#13;快捷键：←或PageUp" accesskey="P"></a>
            <asp:Label ID="lblCount" runat="server" CssClass="count"></asp:Label>
            <a id="btnNext" runat="server" href="#" class="f-next" title="下一页&#13;快捷键：→或PageDown" accesskey="N"></a>
            <a id="btnLast" runat="server" href="#" class="f-last" title="最后一页&#13;快捷键：End" accesskey="L"></a>
        </div><div id="r">
            <asp:DropDownList ID="ddlPager" runat="server"></asp:DropDownList>
        </div>
        </td>
        </tr>
        </table>
        <table cellspacing="0" id="footer"><tr>
            <td id="lLinks" runat="server"></td>
            <td id="rLinks">
                <a href="#" id="toCart" runat="server">加入购物车</a>
                <a href="#" id="toFav" runat="server">收藏</a>
            </td>
        </tr></table>
        <asp:UpdatePanel ID="ments" runat="server" UpdateMode="Conditional" RenderMode="Inline" Visible="false">
            <ContentTemplate>
            <asp:HiddenField ID="curPageIndex" runat="server" Value="0" /><asp:HiddenField ID="editId" runat="server" />
            <div id="comments" runat="server" class="comments">
                <div class="zoneTitle">评论<asp:Label ID="mCount" runat="server"></asp:Label><span id="delAll" runat="server" visible="false"><a href="#" onclick="return delComment(0);">删除全部</a></span></div>
                <div id="divMent" runat="server"></div>
                <div id="pager" runat="server" class="pager"></div>
            </div>
            <div id="writeMent" runat="server">
                <span id="write" runat="server">发表评论：</span>
                <asp:TextBox ID="ckMent" runat="server" TextMode="MultiLine" CssClass="ck"></asp:TextBox>
                <asp:Button ID="btnMent" runat="server" CssClass="btn" Text="发表" OnClick="SubmitComment" />
                <asp:Button ID="btnMentPage" runat="server" CssClass="hide" OnClick="toCommentPage" />
                <asp:Button ID="btnDelMent" runat="server" CssClass="hide" OnClick="DelComment" />
            </div>
            </ContentTemplate>
        </asp:UpdatePanel>
        <asp:UpdatePanel ID="btnArea" runat="server" UpdateMode="Conditional" RenderMode="Block">
            <ContentTemplate>
        <div class="footBtnArea">
            <asp:Button ID="btnPass" runat="server" CssClass="btn" Text="通过" Visible="false" OnClick="ProcessTask" />
            <asp:Button ID="btnReject" runat="server" CssClass="btn" Text="否决" Visible="false" OnClick="ProcessTask" />
            <asp:Button ID="btnComplete" runat="server" CssClass="btn" Text="完成" Visible="false" OnClick="ProcessTask" />
            <input type="button" id="backFlow" runat="server" class="btn" value="退回" onclick="showBack();" />
            <input type="button" id="btnTransfer" runat="server" class="btn" value="转办" onclick="showTransfer();" />
            <asp:Button ID="toComm" runat="server" CssClass="btn" Text="沟通" OnClick="Communicate" />
            <asp:Button ID="btnEndComm" runat="server" CssClass="btn" Text="结束沟通" OnClick="Communicate" />
            <input type="button" id="btnPercent" runat="server" class="btn" value="报告进度" onclick="showPercent();" />
            <a id="withdraw" runat="server" visible="false" href="#" class="btn" onserverclick="ShowWithdraw">撤回</a>
            <asp:Button ID="btnAttrs" runat="server" CssClass="btn" Text="流程" OnClick="ExeOpera" />
            <asp:Button ID="toEdit" runat="server" CssClass="btn" Text="编辑" OnClick="ToEdit" ToolTip="进入编辑状态&#13;快捷键：Alt+E" AccessKey="E"  />
            <asp:Button ID="toDel" runat="server" CssClass="btn" Text="删除" OnClientClick="return confirm('确定要删除吗？');" OnClick="ToDel" ToolTip="删除&#13;快捷键：Alt+D" AccessKey="D"  />
            <input type="button" id="delFlow" runat="server" class="btn" value="删除流程" onclick="delFlow();" />
            <input type="button" id="btnLayout" runat="server" class="btn" value="版式" onclick="return showLayouts();" />
            <input type="button" id="btnExport" runat="server" class="btn" value="导出" onclick="toExportDoc();" />
            <input type="button" id="btnPrint" value="打印" onclick="self.print();" runat="server" class="btn" />
            <input type="button" id="btnBack" runat="server" onclick="MarkAndBack();" value="返回" class="btn" />
            <span id="phOprs"><asp:PlaceHolder ID="phOprs" runat="server"></asp:PlaceHolder></span>
            <asp:Button ID="btnOpera" runat="server" CssClass="hide" OnClick="DoOpera" />
            <asp:Button ID="btnShow" runat="server" CssClass="hide" OnClick="ShowTaskInfo" />
            <asp:Button ID="btnTrigger" runat="server" CssClass="hide" />
        </div>
            </ContentTemplate>
        </asp:UpdatePanel>
        <div id="layouts" runat="server" class="menu"></div>
        <uc2:pop ID="p" runat="server" Width="475" OnOkClientClick="updateEditor();"
            OnClientUpdated="$('#p__tb').select().focus();" OnOkClick="Save" 
            HideOnOkClientClick="False">
            <ContentTemplate>
                <asp:TextBox ID="_tb" runat="server" Width="98%" Visible="False"></asp:TextBox>
                <asp:DropDownList ID="_ddl" runat="server" Visible="False"></asp:DropDownList>
                <asp:CheckBox ID="_cb" runat="server" Visible="False" />
                <asp:CheckBoxList ID="_cbl" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow" Visible="False" Width="100%">
                </asp:CheckBoxList>
                <asp:RadioButtonList ID="_rbl" runat="server" RepeatDirection="Horizontal" 
                    RepeatLayout="Flow" Visible="False" Width="100%">
                </asp:RadioButtonList>
                <asp:TextBox ID="_ck" runat="server" CssClass="ck" TextMode="MultiLine" Visible="False"></asp:TextBox>
                <table id="_hl" runat="server" Visible="False" style="table-layout:fixed;width:98%" cellspacing="0">
                    <tr>
                        <td style="width:60px">链接文字：</td>
                        <td><asp:TextBox ID="_tbText" runat="server" Width="99%"></asp:TextBox></td>
                    </tr>
                    <tr>
                        <td>链接地址：</td>
                        <td><asp:TextBox ID="_tbUrl" runat="server" Width="99%"></asp:TextBox></td>
                    </tr>
                </table>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="step" runat="server" Title="下一步" OnOkClick="toProcessTask" Width="450">
            <ContentTemplate>
                <div id="taskdetail" runat="server"></div>
                <ul id="ulOv" runat="server"></ul>
                <div id="translog" runat="server"></div>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="au" runat="server" Title="审核" OnOkClick="ProcessTask" Width="450">
            <ContentTemplate>
                <div id="exersArea" runat="server">处理人：<asp:DropDownList ID="ddlNodes" runat="server"></asp:DropDownList></div>
                <div id="timeArea" runat="server"><ul id="ulTime" runat="server"></ul></div>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="opn" runat="server" Title="意见" Width="450">
            <ContentTemplate>
                <asp:TextBox ID="tbOpn" runat="server" TextMode="MultiLine" Width="98%"></asp:TextBox>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="rmd" runat="server" Title="催办" OnOkClick="DoRemind" Width="400">
            <ContentTemplate>
                <asp:RadioButtonList ID="rblRemind" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal">
                    <asp:ListItem Value="All" Selected="True">全部处理人</asp:ListItem>
                    <asp:ListItem Value="Undone">未处理的人</asp:ListItem>
                </asp:RadioButtonList>
                <asp:TextBox ID="tbRemind" runat="server" TextMode="MultiLine" Width="98%"></asp:TextBox>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="prog" runat="server" Title="报告进度" OnOkClick="ReportPercent" Width="360">
            <ContentTemplate><div class="progress"></div></ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="backto" runat="server" Title="退回" OnOkClick="BackTo" Width="450">
            <ContentTemplate>
                <asp:RadioButtonList ID="rblBack" runat="server"></asp:RadioButtonList>
                <asp:RadioButton ID="rbFullBack" runat="server" GroupName="backmode" Text="退回到该步骤重新处理" Checked="True" />
                <asp:RadioButton ID="rbMinBack" runat="server" GroupName="backmode" Text="仅重做受影响的步骤" /><br />
                意见：<asp:TextBox ID="tbBackMent" runat="server" TextMode="MultiLine" Width="98%"></asp:TextBox>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="wd" runat="server" Title="撤回" OnOkClick="ToWithdraw" Width="400">
            <ContentTemplate>
                通知：<asp:CheckBox ID="wdMsg" runat="server" Text="消息" /><asp:CheckBox ID="wdMail" runat="server" Text="邮件" /><asp:CheckBox ID="wdSms" runat="server" Text="短信" /><asp:CheckBox ID="wdWx" runat="server" Text="微信" /><br />
                <asp:TextBox ID="tbwd" runat="server" TextMode="MultiLine" Width="98%"></asp:TextBox>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="tfer" runat="server" Title="转办" OnOkClick="DoTransfer" Width="400">
            <ContentTemplate>
                转办给：<asp:TextBox ID="tbUser" runat="server" Width="70%"></asp:TextBox>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="talk" runat="server" Title="沟通" OnOkClick="Communicate" Width="450">
            <ContentTemplate>
                <div id="comms" runat="server"><div id="commlist" runat="server"></div></div>
                <asp:TextBox ID="tbTalk" runat="server" TextMode="MultiLine" Width="98%"></asp:TextBox>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="tsm" runat="server" Title="文档模板" OnOkClick="SaveDocTemplates" OnOkClientClick="setDocTemplates();" Width="450">
            <ContentTemplate>
                <div id="todocs" runat="server">
                <asp:UpdatePanel ID="upts" runat="server" UpdateMode="Conditional" RenderMode="Block">
                    <ContentTemplate><div id="divts" runat="server"></div></ContentTemplate>
                </asp:UpdatePanel>
                <div id="docManage" runat="server"><div id="tszone" runat="server"><div id="tsfiles" runat="server" class="files"></div></div><div class="icon"><input id="tszone_f" type="file" multiple="multiple" accept=".doc,.docx,.xls,.xlsx" title="上传(可多选)" onchange="return toUpload(this);" /></div></div>
                </div>
            </ContentTemplate>
        </uc2:pop>
        <uc2:pop ID="bac" runat="server" Title="访问限制" OnOkClick="SaveBac" Width="400">
            <ContentTemplate>
                <asp:CheckBox ID="cbBacField" runat="server" Text="按字段：" /><asp:DropDownList ID="bacDdl" runat="server"></asp:DropDownList><br />
                <asp:CheckBox ID="cbBacPwd" runat="server" Text="密码：" /><asp:TextBox ID="tbBacPwd" runat="server" TextMode="Password"></asp:TextBox><br />
                <asp:CheckBox ID="cbDeadline" runat="server" Text="截止时间：" /><asp:TextBox ID="tbDeadline" runat="server"></asp:TextBox>
            </ContentTemplate>
        </uc2:pop>
    </form>
</body>
</html>
