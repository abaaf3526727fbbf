<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.regPage" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="reg" runat="server">
<head runat="server"><title></title><meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/ecmascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:ValidationSummary ID="ValSum" runat="server" ShowMessageBox="true" ShowSummary="false" />
      <div id="titler" runat="server" class="titler" visible="false"><%= velleno.Sys.FullName %> - 用户注册</div>
      <div id="pageTitle" runat="server" class="pageTitle"><%= Title %></div>
      <div id="agreement" runat="server" visible="false"><a href="agreement.htm" target="_blank">用户协议</a></div>
      <table cellspacing="1" class="normal" id="regTable"><tbody id="tbody" runat="server">
        <tr id="tr_UserName" runat="server">
          <td style="width:50%"><dl><dt>用户名：</dt><dd>注册用户名长度限制为1－50字。</dd></dl></td>
          <td valign="bottom">
            <asp:UpdatePanel ID="up1" runat="server" RenderMode="Inline">
              <ContentTemplate>
                <asp:TextBox ID="userName" runat="server" AutoPostBack="true" MaxLength="50" Width="150px" OnTextChanged="chkName"></asp:TextBox>
            </ContentTemplate>
            </asp:UpdatePanel>
          <span class="required">*</span>
          <asp:RequiredFieldValidator ID="RequiredVal_userName" runat="server" SetFocusOnError="true" ControlToValidate="userName" Display="None" ErrorMessage="请输入用户名！"></asp:RequiredFieldValidator></td>
        </tr>
        <tr id="tr_realName" runat="server">
          <td style="width:50%"><dl><dt>真实姓名：</dt></dl></td>
          <td valign="bottom">
                <asp:TextBox ID="realName" runat="server" MaxLength="50" Width="150px"></asp:TextBox><span id="required_realName" runat="server" class="required">*</span>
              <asp:RequiredFieldValidator ID="RequiredVal_realName" runat="server" ControlToValidate="realName" ErrorMessage="请输入真实姓名！" Display="None"></asp:RequiredFieldValidator>
            <asp:RegularExpressionValidator ID="RegularVal_realName" runat="server" SetFocusOnError="true" ValidationExpression=".{2,50}" ControlToValidate="realName" Display="None" ErrorMessage="姓名长度必须介于2到50之间！"></asp:RegularExpressionValidator>
        </td>
        </tr>
         <tr id="tr_Sex" runat="server">
          <td><dl><dt>性别：</dt><dd>请选择您的性别。</dd></dl></td>
          <td valign="bottom"><asp:RadioButtonList ID="sex" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
              <asp:ListItem Text="男　" Value="true" Selected="True"></asp:ListItem>
              <asp:ListItem Text="女" Value="false"></asp:ListItem>
          </asp:RadioButtonList></td>
        </tr>
        <tr id="tr_PassWord" runat="server">
          <td><dl><dt>登录密码：</dt><dd id="PwdComment" runat="server">请输入密码，区分大小写。</dd></dl></td>
          <td valign="bottom"><asp:TextBox ID="passWord" runat="server" Width="150px" TextMode="Password" MaxLength="128"></asp:TextBox><span class="required">*</span>
            <asp:RequiredFieldValidator ID="RequiredVal_passWord" runat="server" ControlToValidate="passWord" ErrorMessage="请输入密码！" Display="None"></asp:RequiredFieldValidator>
          <asp:RegularExpressionValidator ID="RegularVal_passWord" runat="server" SetFocusOnError="true" ValidationExpression="^\S{3,128}$" ControlToValidate="passWord" Display="None" ErrorMessage="输入的密码不符合要求！"></asp:RegularExpressionValidator></td>
        </tr>
        <tr id="tr_rePassWord" runat="server">
          <td>
                  <dl>
                      <dt>确认密码：</dt><dd>请再输入一次密码，以确认输入是正确的。</dd></dl>
              </td>
          <td valign="bottom">
                  <asp:TextBox ID="rePassWord" runat="server" Width="150px" TextMode="Password" MaxLength="128"></asp:TextBox><span class="required">*</span>
                <asp:RequiredFieldValidator ID="RequiredVal_rePassWord" runat="server" ControlToValidate="rePassWord" ErrorMessage="请输入确认密码！" Display="None"></asp:RequiredFieldValidator>
                  <asp:CompareValidator ID="CompareVal_rePassWord" runat="server" ControlToCompare="passWord" ControlToValidate="rePassWord" Display="None" ErrorMessage="两次密码输入不一致！"></asp:CompareValidator></td>
        </tr>
        <tr id="tr_Phone" runat="server">
          <td><dl><dt>电话号码：</dt></dl></td>
          <td valign="bottom"><asp:TextBox ID="phone" runat="server" Width="150px"></asp:TextBox><span id="required_phone" runat="server" class="required">*</span>
              <asp:RequiredFieldValidator ID="RequiredVal_phone" runat="server" ControlToValidate="phone" ErrorMessage="请输入电话号码！" Display="None"></asp:RequiredFieldValidator>
            <asp:RegularExpressionValidator ID="RegularVal_phone" runat="server" SetFocusOnError="true" ValidationExpression=".{7,}" ControlToValidate="phone" Display="None" ErrorMessage="请输入有效的电话号码！"></asp:RegularExpressionValidator>
          </td>
        </tr>
        <tr id="tr_smscode" runat="server">
          <td><dl><dt>短信验证码：</dt><dd>发送到上面手机号的验证码。</dd></dl></td>
          <td valign="bottom"><asp:TextBox ID="smscode" runat="server" Width="150px"></asp:TextBox><span id="required_smscode" runat="server" class="required">*</span>
              <a href="#" id="aSms" onclick="getText('ajax.aspx?action=sendSmsVcode&amp;tel=' + enc($f('phone').value), function (t) { ShowMsgPop(t || '验证码发送失败！', '短信验证码'); }); return false;">获取验证码</a>
              <asp:RequiredFieldValidator ID="RequiredVal_smscode" runat="server" ControlToValidate="smscode" Display="None" ErrorMessage="请输入短信验证码！"></asp:RequiredFieldValidator>
          </td>
        </tr>
        <tr id="tr_Address" runat="server">
          <td><dl><dt>地址：</dt><dd>请输入详细的联系地址，以便必要时提供递送服务。</dd></dl></td>
          <td valign="bottom"><asp:TextBox ID="address" runat="server" Width="280px"></asp:TextBox><span id="required_address" runat="server" class="required">*</span>
              <asp:RequiredFieldValidator ID="RequiredVal_address" runat="server" ControlToValidate="address" Display="None" ErrorMessage="请输入地址！"></asp:RequiredFieldValidator>
              <asp:RegularExpressionValidator ID="RegularVal_address" runat="server" ControlToValidate="address" Display="None" ErrorMessage="请输入有效的联系地址！" SetFocusOnError="true" ValidationExpression=".{2,}"></asp:RegularExpressionValidator>
          </td>
        </tr>
        <tr id="tr_Zip" runat="server">
          <td><dl><dt>邮编：</dt><dd>请输入与联系地址对应的邮政编码。</dd></dl></td>
          <td valign="bottom"><asp:TextBox ID="zip" runat="server" Width="150px"></asp:TextBox><span id="required_zip" runat="server" class="required">*</span>
              <asp:RequiredFieldValidator ID="RequiredVal_zip" runat="server" ControlToValidate="zip" Display="None" ErrorMessage="请输入邮编！"></asp:RequiredFieldValidator>
              <asp:RegularExpressionValidator ID="RegularVal_zip" runat="server" ControlToValidate="zip" Display="None" ErrorMessage="请输入有效的邮政编码！" SetFocusOnError="true" ValidationExpression="\d{6}"></asp:RegularExpressionValidator>
          </td>
        </tr>
        
        <tr id="tr_Question" runat="server">
          <td><dl><dt>密码问题：</dt><dd>取回密码的提示问题。</dd></dl></td>
          <td valign="bottom"><asp:TextBox ID="question" runat="server" Width="150px"></asp:TextBox><span id="required_question" runat="server" class="required">*</span>
              <asp:RequiredFieldValidator ID="RequiredVal_question" runat="server" ControlToValidate="question" Display="None" ErrorMessage="请输入密码问题！"></asp:RequiredFieldValidator>
              <asp:RegularExpressionValidator ID="RegularVal_question" runat="server" ControlToValidate="question" Display="None" ErrorMessage="密码问题字数太少！" SetFocusOnError="true" ValidationExpression="\S.*"></asp:RegularExpressionValidator>
          </td>
        </tr>
        <tr id="tr_Answer" runat="server">
          <td><dl><dt>问题答案：</dt><dd>取回密码的问题答案。</dd></dl></td>
          <td valign="bottom"><asp:TextBox ID="answer" runat="server" Width="150px"></asp:TextBox><span id="required_answer" runat="server" class="required">*</span>
              <asp:RequiredFieldValidator ID="RequiredVal_answer" runat="server" ControlToValidate="answer" Display="None" ErrorMessage="请输入问题答案！"></asp:RequiredFieldValidator>
              <asp:RegularExpressionValidator ID="RegularVal_answer" runat="server" ControlToValidate="answer" Display="None" ErrorMessage="问题答案字数太少！" SetFocusOnError="true" ValidationExpression="\S.*"></asp:RegularExpressionValidator>
          </td>
        </tr>

        <tr id="tr_Email" runat="server">
          <td><dl><dt>电子邮箱：</dt><dd>请输入有效的邮箱地址，以便今后联系或忘记密码时发回密码。</dd></dl></td>
          <td valign="bottom"><asp:TextBox ID="email" runat="server" Width="150px"></asp:TextBox><span id="required_email" runat="server" class="required">*</span>
              <asp:RequiredFieldValidator ID="RequiredVal_email" runat="server" ControlToValidate="email" Display="None" ErrorMessage="请输入电子邮箱！"></asp:RequiredFieldValidator>
              <asp:RegularExpressionValidator ID="RegularVal_email" runat="server" ControlToValidate="email" Display="None" ErrorMessage="请输入有效的电子邮箱！" SetFocusOnError="true" ValidationExpression="^\w[\w\.]*@\w[\w\.]*\.[a-zA-Z]{2,4}"></asp:RegularExpressionValidator>
          </td>
        </tr>
        <tr id="tr_Vcode" runat="server">
          <td><dl><dt>验证码：</dt><dd>请输入验证码（右边图片中显示的字符）。</dd></dl></td>
          <td><asp:TextBox ID="vcode" runat="server" Width="150px"></asp:TextBox><span id="required_Vcode" runat="server" class="required">*</span><img src="vcode.aspx" alt="验证码。若看不清楚，请点击以刷新。" style="cursor:pointer;height:19px;vertical-align:top" onclick="this.src='vcode.aspx?time='+new Date().getTime();" /></td>
        </tr>
        <tr id="tr_role" runat="server">
          <td><dl><dt>角色：</dt></dl></td>
          <td><div id="divRoles" runat="server"></div></td>
        </tr>
     </tbody></table>
     <asp:CheckBox ID="AutoLogin" runat="server" Checked="true" Text="注册成功后自动登录系统" />
    <asp:UpdatePanel ID="footup" runat="server" RenderMode="Inline">
      <ContentTemplate>
         <div class="footBtnArea"><asp:Button ID="btnSubmit" runat="server" CssClass="btn" Text="注 册" OnClick="submit" />
           <input id="btnChgpwd" runat="server" class="btn" type="button" value="修改密码" onclick="ShowPop('pwd_popup',true);" />
           <input id="btnBack" runat="server" class="btn" type="button" value="返回" onclick="history.go(-1);" />
           <a id="loginLink" runat="server" href="login.aspx">已有帐号，登录</a></div>
    </ContentTemplate>
    </asp:UpdatePanel>
    <uc1:pop ID="pwd" runat="server" Title="修改密码" ShowCanelButton="false" ShowOkButton="false">
    <ContentTemplate>
        <div class="contArea">
            原 密 码：<asp:TextBox ID="tbOldPwd" runat="server" Width="120px" TextMode="Password"></asp:TextBox><br />
            新 密 码：<asp:TextBox ID="tbNewPwd" runat="server" Width="120px" TextMode="Password"></asp:TextBox><br />
            确认密码：<asp:TextBox ID="tbVerify" runat="server" Width="120px" TextMode="Password"></asp:TextBox>
        </div>
        <div style="text-align:right"><asp:Button ID="btnChange" runat="server" CssClass="btn" Text="修 改" CausesValidation="false" OnClick="ChangePwd" /></div>
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
