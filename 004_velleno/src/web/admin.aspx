<%@ Page Language="c#" AutoEventWireup="True" Inherits="velleno.web.admin" EnableViewStateMac="true" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="atk" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" id="Admin">
<head runat="server">
    <title>系统设置</title>
    <meta http-equiv="Content-Type" content="text/html; charset=gb2312" />
    <meta http-equiv="X-UA-Compatible" content="IE=EmulateIE7" />
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="ckeditor/ckeditor.js"></script>
    <script type="text/javascript" src="js/admin.js"></script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager runat="server" ID="s1">
        <Scripts>
            <asp:ScriptReference  Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
        </asp:ScriptManager>
        <atk:TabContainer ID="tabs" runat="server">
            <atk:TabPanel ID="tab1" runat="server" HeaderText="常规选项">
                <ContentTemplate>
                    <div class="zone">☉ 系统</div>
                    <ul>
                        <li title="本公司或单位的全称或简称">单位简称：<asp:TextBox ID="orgName" runat="server" MaxLength="255" Width="200px" /></li>
                        <li title="本软件系统的自定义名称">系统名称：<asp:TextBox runat="server" ID="sysName" MaxLength="255" Width="200px" /></li>
                        <li title="从互联网访问本系统的地址，如 https://www.example.com/ ；微信、飞书等外部平台的回调和链接以它开头">系统互联网访问地址：<asp:TextBox runat="server" ID="tbInternetUrl" MaxLength="255" Width="300px" /></li>
                        <li>数据中心自定义名称：<asp:TextBox runat="server" ID="dataCenter" Width="140px" /></li>
                        <li>根目录的自定义名称：<asp:TextBox runat="server" ID="rootDir" Width="140px" /></li>
                        <li>事务中心自定义名称：<asp:TextBox runat="server" ID="transCenter" Width="140px" /></li>
                        <li><asp:CheckBox ID="cbLog" runat="server" Text="记录用户的操作日志" /></li>
                    </ul>
                    
                    <div class="zone">☉ 用户 & 登录</div>
                    <ul>
                        <li title="设置是否允许未登录的用户访问"><asp:CheckBox ID="cbEnAnons" runat="server" Text="允许匿名用户访问" /></li>
                        <li><asp:CheckBox ID="cbRepeatlogin" runat="server" Text="允许同一账号同时在多处登录" /></li>
                        <li><asp:CheckBox ID="cbVcode" Text="登录时要求输入验证码" runat="server" /></li>
                        <li title="设置用户登录时是从用户列表中选择用户名登录还是直接输入用户名登录">用户登录方式：<asp:RadioButtonList ID="rblLoginMode" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                    <asp:ListItem Value="SelectName" Text="选择用户名登录"></asp:ListItem>
                    <asp:ListItem Value="InputName" Text="输入用户名登录"></asp:ListItem>
                </asp:RadioButtonList></li>
                        <li title="设置新注册的用户或管理员直接添加的用户所属的默认角色">新用户默认角色：<asp:DropDownList ID="ddlRoles" runat="server"/></li>
                    </ul>
                    
                    <div class="zone">☉ 信息中心</div>
                    <ul>
                        <li>信息中心自定义名称：<asp:TextBox runat="server" ID="infoCenter" Width="140px" /></li>
                        <li>信息中心的栏目（以逗号分隔）：<asp:TextBox runat="server" ID="tbTypes" Width="300px" /></li>
                        <li>信息类型：<asp:DropDownList ID="ddlInfoType" runat="server">
                <asp:ListItem Value="信息" Text="信息"></asp:ListItem>
                    <asp:ListItem Value="通知/公告" Text="通知/公告"></asp:ListItem>
                    <asp:ListItem Value="文档" Text="文档"></asp:ListItem>
                    <asp:ListItem Value="新闻" Text="新闻"></asp:ListItem>
                    <asp:ListItem Value="工作日志" Text="工作日志"></asp:ListItem>
                    <asp:ListItem Value="帖子" Text="帖子"></asp:ListItem>
                </asp:DropDownList></li>
                        <li><asp:CheckBox ID="cbAdminCommentOwn" runat="server" Text="允许编辑或删除自己发表的评论" /></li>
                        <li><asp:CheckBox ID="cbAuthorDelComment" Text="允许信息发布者删除评论" runat="server" /></li>
                    </ul>

                    <div class="zone">☉ 杂项</div>
                    <ul>
                        <li title="设置是否对所有用户禁用气泡式弹出帮助"><asp:CheckBox ID="cbDisPophelp" runat="server" Text="禁止自动弹出气泡式帮助" /></li>
                        <li title="限制数据录入时上传的图片的尺寸，对宽度或高度超过该限制的图片自动按比例缩小"><asp:CheckBox ID="cbPhotoLimit" runat="server" Text="限制上传的图片宽或高不超过：" /><asp:TextBox ID="tbPhotoLimit" runat="server" Width="80px" />像素</li>
                        <li title="设置允许上传哪些类型的文件（以逗号分隔的文件扩展名列表，不分大小写）。留空表示允许所有类型。">允许上传的文件类型：<br /><asp:TextBox runat="server" ID="tbAllowExts" Width="80%" TextMode="MultiLine" Rows="3" Height="52px" /></li>
                        <li title="为启用了编辑器的字段选择编辑器的工作模式">文本编辑器模式：<asp:RadioButtonList ID="editorMode" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
            <asp:ListItem Value="Compact" Text="精简"></asp:ListItem>
            <asp:ListItem Value="Normal" Text="常规"></asp:ListItem>
            <asp:ListItem Value="Advanced" Text="高级"></asp:ListItem>
        </asp:RadioButtonList>
                        </li>
                        <li><asp:CheckBox ID="cbViewable" runat="server" Text="允许在编辑器中浏览服务器上的文件" /></li>
                        <li>系统简介（登录页显示）：<br /><asp:TextBox runat="server" ID="tbHelp" Width="80%" TextMode="MultiLine" Rows="3" /></li>
                    </ul>

                    <div class="zone">☉ 工作流</div>
                    <ul>
                        <li><asp:CheckBox ID="cbWf" runat="server" Text="启用工作流" AutoPostBack="true" OnCheckedChanged="cbWfChanged" /></li>
                    </ul>
                    <asp:UpdatePanel ID="forWorkflow" runat="server" UpdateMode="Conditional" RenderMode="Block">
                    <ContentTemplate>
                    <ul>
                        <li>可查看其事务的同事：<asp:CheckBoxList ID="cblViewTask" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                            <asp:ListItem Value="2" Text="同级" />
                            <asp:ListItem Value="8" Text="直接下级" />
                            <asp:ListItem Value="16" Text="所有下级" />
                        </asp:CheckBoxList></li>
                        <li><asp:CheckBox ID="cbAsDirectly" runat="server" Text="下级机构的负责人视为直接下级" /></li>
                        <li><a id="aWorkday" runat="server" href="#" onserverclick="ShowAdjust">工作日设置</a></li>
                    </ul>
                    </ContentTemplate>
                    </asp:UpdatePanel>
                    
                    <div class="zone" title="设置常用的链接，这些链接将会显示在系统主界面的右上方。">☉ 常用链接</div>
                            <asp:UpdatePanel ID="upLinks" runat="server" ChildrenAsTriggers="true" UpdateMode="Conditional" RenderMode="Inline">
                            <ContentTemplate>
                            <table class="normal" cellspacing="1" id="linksTable">
                            <tr class="header">
                                <td align="center">链接文字</td>
                                <td align="center">URL地址</td>
                                <td align="center">操作</td>
                            </tr>
                    <asp:Repeater runat="server" ID="rptLinks" onitemcommand="rptLinks_cmd" onitemdatabound="rptLinks_Bound">
                            <ItemTemplate>
                            <tr>
                                <td><%#Eval("Key")%></td>
                                <td align="left" id="linkUrl" runat="server"></td>
                                <td align="center"><asp:LinkButton ID="lbDel" runat="server" CommandName="del">删除</asp:LinkButton></td>
                            </tr>
                            </ItemTemplate>
                    </asp:Repeater>
                            <tr id="linksFooter" runat="server">
                            <td><asp:TextBox runat="server" ID="tbText" Width="97%" MaxLength="100" ToolTip="输入链接文字" /></td>
                            <td><asp:TextBox runat="server" ID="tbUrl" Width="97%" ToolTip="输入链接地址" /></td>
                            <td align="center"><asp:LinkButton ID="lbAddLink" runat="server" OnClick="AddLink">添加</asp:LinkButton></td>
                            </tr>
                            </table>
                         </ContentTemplate>
                            </asp:UpdatePanel>
               </ContentTemplate>
            </atk:TabPanel>
            
            <atk:TabPanel ID="tab4" runat="server" HeaderText="功能选项">
                <ContentTemplate>
                    <ul id="funs" style="margin-top:1em">
                        <li title="勾选后，将可以控制用户的目录操作权限（创建、删除等）"><asp:CheckBox ID="cbEnDirPower" runat="server" Text="启用目录权限控制" /></li>
                        <li title="勾选以启用电子商务功能，从而允许用户选购商品并提交订单">
                        <asp:CheckBox ID="eShop" runat="server" Text="启用电子商务功能" />
                            <asp:HyperLink ID="toEShopSetting" runat="server" NavigateUrl="~/eShopSetting.aspx">电子商务选项设置</asp:HyperLink>
                        </li>
                        <li><asp:CheckBox ID="cbMsg" runat="server" Text="启用系统内部消息功能" /></li>
                        <li><asp:CheckBox ID="cbWeixin" runat="server" Text="启用微信功能" />
                            <asp:HyperLink ID="hlWeixin" runat="server" Text="微信设置" NavigateUrl="wxadmin.aspx" /></li>
                        <li><asp:CheckBox ID="sms" runat="server" Text="启用短信收发功能" />
                            <asp:HyperLink ID="hlsms" runat="server" Text="短信收发功能设置" NavigateUrl="smsadmin.aspx" />
                        </li>
                        <li title="勾选以启用新用户注册功能"><asp:CheckBox ID="UserReg" runat="server" Text="启用用户注册功能" /></li>
                        <li title="设置当用户忘记密码时，系统是否自动将其重置为新的随机密码并通知用户。&#13;在通知邮件的内容模板中，以$UserName$代表用户名，$PassWord$代表新生成的用户密码">
                        <asp:CheckBox ID="cbEnPwdRecovery" runat="server" Text="启用找回密码功能" />
                          <span id="prMailTemplet">
                              <a href="javascript:void(0);" onclick="$('#prTemplet').toggle('fast');">找回密码邮件模板</a><br />
                              <div id="prTemplet" style="display:none"><asp:TextBox ID="ckPrMailTemplet" runat="server" TextMode="MultiLine" CssClass="ckeditor" /></div>
                          </span>
                        </li>
                        <li><asp:CheckBox ID="cbFavorites" runat="server" Text="启用收藏功能" /></li>
                    </ul>
                </ContentTemplate>
            </atk:TabPanel>

            <atk:TabPanel ID="tab2" runat="server" HeaderText="用户信息">
               <ContentTemplate>
                    <asp:UpdatePanel ID="userinfos" runat="server" ChildrenAsTriggers="true" UpdateMode="Conditional" RenderMode="Inline">
                <ContentTemplate>
                    <table cellspacing="1" class="normal" style="margin-top:1em">
                        <tr>
                            <td><span class="bold">密码问题：</span><asp:CheckBox ID="cbPasswordQuestion" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbPasswordQuestion_r" runat="server" Text="必填" />)</td>
                            <td><span class="bold">地址：</span><asp:CheckBox ID="cbAddress" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbAddress_r" runat="server" Text="必填" />)</td>
                            <td><span class="bold">性别：</span><asp:CheckBox ID="cbSex" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbSex_r" runat="server" Text="必填" />)</td>
                        </tr>
                        <tr>
                            <td><span class="bold">密码答案：</span><asp:CheckBox ID="cbPasswordAnswer" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbPasswordAnswer_r" runat="server" Text="必填" />)</td>
                            <td><span class="bold">邮编：</span><asp:CheckBox ID="cbZip" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbZip_r" runat="server" Text="必填" />)</td>
                            <td><span class="bold">邮箱：</span><asp:CheckBox ID="cbEmail" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbEmail_r" runat="server" Text="必填" />)</td>
                        </tr>
                         <tr>
                            <td><span class="bold">电话号码：</span><asp:CheckBox ID="cbPhone" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbPhone_r" runat="server" Text="必填" />)</td>
                            <td><span class="bold">真实姓名：</span><asp:CheckBox ID="cbRealName" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbRealName_r" runat="server" Text="必填" />)</td>
                            <td><span class="bold">微信账号：</span><asp:CheckBox ID="cbWxAccount" runat="server" AutoPostBack="true" oncheckedchanged="cbChanged" Text="启用该项目" /> (<asp:CheckBox ID="cbWxAccount_r" runat="server" Text="必填" />)</td>
                        </tr>
                        <tr><td colspan="3"><asp:CheckBox ID="cbEnChange" runat="server" Text="允许用户自己修改真实姓名" /></td></tr>
                   </table>
               </ContentTemplate>
            </asp:UpdatePanel>
                </ContentTemplate>
            </atk:TabPanel>
            
            <atk:TabPanel ID="tab3" runat="server" HeaderText="邮件发送设置">
                <ContentTemplate>
                <asp:UpdatePanel ID="mail" runat="server" ChildrenAsTriggers="true" UpdateMode="Conditional" RenderMode="Inline">
                <ContentTemplate>
                    <ul style="margin-top:1em">
                        <li>发件邮箱地址：<asp:TextBox ID="tbFromEamil" runat="server" Width="160px" /></li>
                        <li>发送者的名称：<asp:TextBox ID="tbDisplayName" runat="server" Width="160px" /></li>
                        <li>SMTP&nbsp;服务器：<asp:TextBox ID="tbSmtpHost" runat="server" Width="160px" /></li>
                        <li>SMTP&nbsp;端口号：<asp:TextBox ID="tbSmtpPort" Width="45px" runat="server" /></li>
                        <li><asp:CheckBox ID="cbSSL" runat="server" Text="使用SSL安全连接" /></li>
                        <li><asp:CheckBox ID="cbNeedAuth" runat="server" oncheckedchanged="cbNeedAuth_changed" AutoPostBack="true" Text="SMTP服务器需要身份验证" Checked="true" /><span id="authInfo" runat="server">　帐号：<asp:TextBox ID="tbUserName" runat="server" Width="100px" /> 密码：<asp:TextBox ID="tbPassWord" TextMode="Password" runat="server" Width="100px" /></span>
                            <asp:Button ID="smtpTest" runat="server" Text="测试" OnClick="SmtpTest" CssClass="btn" />
                        </li>
                    </ul>
                </ContentTemplate>
                </asp:UpdatePanel>
                </ContentTemplate>
            </atk:TabPanel>

            <atk:TabPanel ID="tabapi" runat="server" HeaderText="API接口">
                <ContentTemplate>
                    <ul style="margin-top:1em">
                        <li><asp:CheckBox ID="cbApi" runat="server" Text="启用API接口" /></li>
                        <li title="签发访问令牌所用的密钥，留空则随机生成">令牌密钥：<asp:TextBox ID="tbApiSecret" runat="server" Width="200px" /></li>
                        <li title="客户端计算请求签名所用的密钥">签名密钥：<asp:TextBox ID="tbApiKey" runat="server" Width="200px" /></li>
                        <li title="允许跨域调用API的域名（以逗号分隔，*表示所有域名）">允许的域名：<asp:TextBox ID="tbApiDomains" runat="server" Width="300px" /></li>
                        <li title="允许调用API的角色（以逗号分隔）">允许的角色：<asp:TextBox ID="tbApiRoles" runat="server" Width="300px" /></li>
                    </ul>
                </ContentTemplate>
            </atk:TabPanel>

            <atk:TabPanel ID="tabai" runat="server" HeaderText="AI">
                <ContentTemplate>
                    <ul style="margin-top:1em">
                        <li><asp:CheckBox ID="cbAi" runat="server" Text="启用AI功能" /></li>
                        <li>应用名称：<asp:TextBox ID="tbAiName" runat="server" Width="200px" /></li>
                        <li>接口类型：<asp:DropDownList ID="ddlAiType" runat="server" /></li>
                        <li>接口地址：<asp:TextBox ID="tbAiEndpoint" runat="server" Width="300px" /></li>
                        <li>API&nbsp;Key：<asp:TextBox ID="tbAiKey" runat="server" Width="300px" /></li>
                        <li>模型名称：<asp:TextBox ID="tbAiModel" runat="server" Width="200px" /></li>
                    </ul>
                </ContentTemplate>
            </atk:TabPanel>
        </atk:TabContainer>
        <asp:UpdatePanel ID="up4" runat="server" ChildrenAsTriggers="true" UpdateMode="Conditional" RenderMode="Inline">
        <ContentTemplate>
            <div class="footBtnArea"><asp:Button ID="btnSave" runat="server" Width="66px" Text="保存设置" 
                    onclick="saveOption" OnClientClick="UpdateEditorElement()" CssClass="btn" /></div>
        </ContentTemplate>
        </asp:UpdatePanel>
        <uc1:pop ID="days" runat="server" Title="工作日设置" Width="560" OnOkClick="SaveWorkDay">
        <ContentTemplate>
            周六、周日：<asp:DropDownList ID="ddlWeekendAs" runat="server"><asp:ListItem Value="false" Text="非工作日" /><asp:ListItem Value="true" Text="工作日" /></asp:DropDownList>
            <table class="normal" cellspacing="1">
                <tr class="header"><td>主题</td><td>日期</td><td>类型</td><td>操作</td></tr>
                <asp:PlaceHolder ID="phItems" runat="server" />
                <tr>
                    <td><asp:TextBox ID="tbSubject" runat="server" Width="100px" /></td>
                    <td><asp:TextBox ID="tbStart" runat="server" Width="80px" />～<asp:TextBox ID="tbEnd" runat="server" Width="80px" /></td>
                    <td><asp:DropDownList ID="ddlDayType" runat="server"><asp:ListItem Value="false" Text="非工作日" /><asp:ListItem Value="true" Text="工作日" /></asp:DropDownList></td>
                    <td><asp:LinkButton ID="lbAdd" runat="server" OnClick="AddAdjust">添加</asp:LinkButton></td>
                </tr>
            </table>
            <asp:Button ID="btnDelAdjust" runat="server" CssClass="hide" OnClick="DelAdjust" />
        </ContentTemplate>
        </uc1:pop>
        <asp:Image runat="server" ID="loading" ImageUrl="images/loading.gif" />
        <atk:AlwaysVisibleControlExtender runat="server" ID="avce" TargetControlID="loading"
            HorizontalSide="Center" VerticalSide="Middle" />
    </form>
</body>
</html>
