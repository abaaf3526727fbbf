<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.infoEdit" EnableViewStateMac="true" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="infoEdit">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script type="text/javascript" src="ckeditor/ckeditor.js"></script>
    <script src="js/infoEdit.js" type="text/ecmascript"></script>
</head>
<body onbeforeunload="confirmExit();">
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <table cellspacing="4" id="main"><tr>
        <td class="desc">标题：</td><td><asp:TextBox ID="tbTitle" runat="server" MaxLength="255" Width="99.3%"></asp:TextBox></td>
    </tr><tbody id="trCat" runat="server"><tr>
        <td class="desc">栏目：</td><td><asp:DropDownList ID="ddlTypes" runat="server"></asp:DropDownList></td>
    </tr></tbody><tr>
        <td class="desc">内容：</td>
        <td>
            <asp:TextBox ID="ckContent" runat="server" TextMode="MultiLine"></asp:TextBox>
        </td>
    </tr><tr id="trAttach" runat="server">
        <td class="desc">附件：</td>
        <td id="files" runat="server">
            <div id="uploader" runat="server" class="filer"></div>
        </td>
    </tr><tr id="ovTitle" runat="server">
        <td class="desc">摘要：</td>
        <td>
            <asp:TextBox ID="tbOverview" runat="server" TextMode="MultiLine" Rows="5" Width="99.3%"></asp:TextBox>
            <div class="gray">说明：摘要内容不能超过300个字符，可尝试<a href="#" onclick="return makeSummary();">自动生成摘要</a>。</div>
        </td>
    </tr><tr id="trTag" runat="server">
        <td class="desc">标签：</td>
        <td id="tdTags" runat="server"><asp:TextBox ID="tbTags" runat="server" Width="320px" MaxLength="255"></asp:TextBox>&nbsp;<a href="#" id="selectTags" onclick="return showTagsPop();">选择标签</a>
            <div class="gray">说明：标签是一种开放式分类。可添加最多5个标签，用逗号分隔。</div>
        </td>
    </tr><tr><td class="desc">保密级别：</td><td><asp:DropDownList ID="ddlSeclevel" runat="server"></asp:DropDownList></td></tr><tr>
        <td class="desc">选项：</td>
        <td><asp:CheckBox ID="cbComment" runat="server" Checked="true" Text="允许评论" />&nbsp;<asp:CheckBox ID="cbTop" runat="server" Text="置顶" />&nbsp;<asp:CheckBox ID="cbWx" runat="server" Text="同时发送到微信" /></td>
    </tr></table>    
    <div class="footBtnArea">
        <asp:Button ID="btnSubmit" runat="server" CssClass="btn" Text="发布" OnClientClick="return PreSubmit();" OnClick="SaveInfo" />
    </div>
    
    <asp:Image ID="loading" runat="server" ImageUrl="images/loading.gif" />
    <ajaxToolkit:AlwaysVisibleControlExtender ID="avce" runat="server" TargetControlID="loading" HorizontalSide="Center" VerticalSide="Middle" />
    </form>
</body>
</html>
