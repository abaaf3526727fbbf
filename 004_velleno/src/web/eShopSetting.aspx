<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.eShopSetting" ResponseEncoding="UTF-8" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/PageBuilding.ascx" TagName="pageBuilding" TagPrefix="storm" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="eShopSetting">
<head runat="server">
    <title>电子商务选项设置</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script type="text/javascript">
        // empties the new payment way's name and its description (a CKEditor when loaded) after it is added
        function ClearInput(tbId, ckId) {
            $f(tbId).value = '';
            if (window.CKEDITOR && CKEDITOR.instances[ckId]) CKEDITOR.instances[ckId].setData('');
            else $f(ckId).value = '';
        }
        // the note of PageBuilding.ascx (PageBuilding.htm) stays over the page until the page is loaded
        function setPageBuilding() {
            var hide = function () { $f('Building').style.display = 'none'; };
            if (document.readyState == 'complete') hide(); else window.addEventListener('load', hide);
        }
        // a new rule's condition: the operator and value boxes for amounts and times, the roles or send ways for those
        function BasisChanged(ddl, condId, tb1Id, tb2Id, rolesId, sendWaysId) {
            var b = ddl.value, num = b == '订单金额' || b == '下单时间' || b == '消费总额';
            $f(condId).style.display = $f(tb1Id).style.display = num ? 'inline' : 'none';
            $f('input2').style.display = num && $f(condId).value == '介于' ? 'inline' : 'none';
            $f(rolesId).style.display = b == '用户角色' ? 'inline' : 'none';
            $f(sendWaysId).style.display = b == '送货方式' ? 'inline' : 'none';
        }
        // the mail notices: the address, subject and letter of each show when it is to be sent
        function cbAdminChanged() { $('#spanEmail, #adminNotifyTemplet').toggle($f(cbAdmin).checked); }
        function cbCustomerChanged() { $('#customerNotityTemplet').toggle($f(cbCustomer).checked); }
        window.addEventListener('load', function () { cbAdminChanged(); cbCustomerChanged(); });
    </script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" >
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" Path="~/js/MsAjax.js" 
                ScriptMode="Auto" />
        </Scripts></asp:ScriptManager>
    <asp:ValidationSummary ID="ValSum" runat="server" ShowMessageBox="true" ShowSummary="false" ValidationGroup="newRule" />
    <storm:pageBuilding runat="server" />
    
    <ajaxToolkit:TabContainer ID="mainTabs" runat="server">
        <ajaxToolkit:TabPanel ID="tab3" runat="server" HeaderText="送货方式管理">
            <ContentTemplate>
            <asp:UpdatePanel ID="up3" runat="server" RenderMode="Inline" ChildrenAsTriggers="true" UpdateMode="Conditional">
            <ContentTemplate>
            <table class="normal autoWidth" cellspacing="1">
            <asp:Repeater ID="rptSendWays" runat="server" onitemcommand="rptSendWays_cmd" 
                    onitemdatabound="rptSendWays_Bound">
            <ItemTemplate>
            <tr><td style="width:120px"><%#(string)Container.DataItem%></td><td style="width:45px;text-align:center"><asp:LinkButton ID="lbDel" runat="server" CommandName="del">删除</asp:LinkButton></td></tr>
            </ItemTemplate>
            <FooterTemplate>
            <tr><td style="width:120px">
                <asp:TextBox ID="tbSendWay" runat="server" Width="96%" MaxLength="255" 
                    ToolTip="输入要添加的送货方式"></asp:TextBox></td><td style="width:45px;text-align:center">
                    <asp:LinkButton ID="lbAddSendWay" runat="server" onclick="addSendWay">添加</asp:LinkButton></td></tr>
            </FooterTemplate>            
            </asp:Repeater>
            </table>
            </ContentTemplate>
            </asp:UpdatePanel>
            </ContentTemplate>
        </ajaxToolkit:TabPanel>
        
        <ajaxToolkit:TabPanel ID="tab4" runat="server" HeaderText="付款方式管理">
            <ContentTemplate>
            <asp:UpdatePanel ID="up4" runat="server" RenderMode="Inline" 
                    ChildrenAsTriggers="true" UpdateMode="Conditional">
            <ContentTemplate>
                <asp:GridView ID="GvPayWay" runat="server" GridLines="None" 
                    ShowFooter="False" AutoGenerateColumns="False" CellSpacing="1" CellPadding="0" 
                    BorderWidth="0px" CssClass="normal" 
                        onrowdeleting="GvPaywayRowDeleting">
                <RowStyle HorizontalAlign="Center" />
                <Columns>
                    <asp:BoundField HeaderText="付款方式" DataField="Key" 
                        HeaderStyle-Width="120px"/>
                    <asp:TemplateField HeaderText="付款方式说明">
                    <ItemTemplate><%#Eval("Value")%></ItemTemplate>
                    <ItemStyle HorizontalAlign="Left" /> 
                    </asp:TemplateField>
                    <asp:TemplateField HeaderText="管理">
                    <ItemTemplate>
                                <asp:LinkButton ID="lbDelPayway" runat="server" CausesValidation="False" 
                            CommandName="Delete" Text="删除" />
                            </ItemTemplate>
                    <ItemStyle HorizontalAlign="Center" />
                    <FooterStyle HorizontalAlign="Center" VerticalAlign="Bottom" />
                    <HeaderStyle Width="84px" Wrap="False" />
                    </asp:TemplateField>
                </Columns>
                </asp:GridView>
            </ContentTemplate>
            <Triggers>
                <asp:AsyncPostBackTrigger ControlID="addPayway" EventName="Click" />
            </Triggers>
            </asp:UpdatePanel>
           <table cellpadding="0" cellspacing="1" class="normal" style="margin-top:-1px">
            <tr><td style="width:120px;vertical-align:bottom">
                <asp:TextBox ID="tbPayway" runat="server" Height="16px" MaxLength="255" 
                     Width="95%" ToolTip="输入新的付款方式"></asp:TextBox>
            </td><td>
                <asp:TextBox ID="ckPayMent" runat="server" CssClass="ck" 
                    TextMode="MultiLine"></asp:TextBox>
            </td><td style="width:84px;vertical-align:bottom;text-align:center">
                <asp:LinkButton ID="addPayway" runat="server" 
                    OnClientClick="UpdateEditorElement();" onclick="AddPayway" >添加付款方式</asp:LinkButton>
            </td></tr>
           </table>
            </ContentTemplate>
        </ajaxToolkit:TabPanel>
        
        <ajaxToolkit:TabPanel ID="tab2" runat="server" HeaderText="订单计费规则管理">
            <ContentTemplate>
            <asp:UpdatePanel ID="pricerule" runat="server" RenderMode="Inline" ChildrenAsTriggers="true" UpdateMode="Conditional">
            <ContentTemplate>
            <asp:GridView ID="GvRules" runat="server" ClientIDMode="AutoID" 
                    GridLines="None" DataKeyNames="RuleName" ShowFooter="True" 
                    AutoGenerateColumns="False" CellSpacing="1" CellPadding="0" 
                    BorderWidth="0px" CssClass="normal" 
                    onrowdeleting="GvRowDeleting" onrowdatabound="GvRowBound">
            <RowStyle HorizontalAlign="Center" />
                <Columns>
                    <asp:TemplateField HeaderText="规则名称" HeaderStyle-Width="120px">
                        <ItemTemplate><%#Eval("RuleName")%></ItemTemplate>  
                        <FooterTemplate>
                            <asp:TextBox ID="tbRuleName" runat="server" Height="16px" 
                                ValidationGroup="newRule" Width="95%" MaxLength="255" 
                                ToolTip="输入新规则的名称"></asp:TextBox>
                            <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" 
                                ControlToValidate="tbRuleName" Display="None" SetFocusOnError="True" 
                                ValidationGroup="newRule" ErrorMessage="请输入规则名称！"></asp:RequiredFieldValidator>
                        </FooterTemplate>                          
                    </asp:TemplateField>                
                    <asp:TemplateField HeaderText="应用条件">
                    <FooterTemplate>
                            <asp:DropDownList ID="ddlBasis" runat="server">
                                <asp:ListItem Value="无">无</asp:ListItem>
                                <asp:ListItem Value="订单金额">订单金额</asp:ListItem>
                                <asp:ListItem Value="下单时间">下单时间</asp:ListItem>
                                <asp:ListItem Value="消费总额">消费总额</asp:ListItem>
                                <asp:ListItem Value="送货方式">送货方式</asp:ListItem>
                                <asp:ListItem Value="用户角色">用户角色</asp:ListItem>
                                <asp:ListItem Value="不需发票">不需发票</asp:ListItem>
                                <asp:ListItem Value="需要发票">需要发票</asp:ListItem>
                            </asp:DropDownList>
                            <asp:DropDownList ID="ddlSendWays" runat="server">
                            </asp:DropDownList>
                            <asp:DropDownList ID="ddlRoles" runat="server">
                            </asp:DropDownList>
                            <asp:DropDownList ID="ddlCondOperator" runat="server"></asp:DropDownList>
                            <asp:TextBox ID="tbValue1" runat="server" Width="100px" Height="16px" 
                                        MaxLength="50"></asp:TextBox>
                            <span id="input2" style="display:none">～<asp:TextBox ID="tbValue2" runat="server" Width="100px" Height="16px" 
                                        MaxLength="50"></asp:TextBox></span>
                        </FooterTemplate>
                        <ItemStyle HorizontalAlign="Left" />  
                    </asp:TemplateField>
                    
                    <asp:TemplateField HeaderText="操作" HeaderStyle-Width="128px">
                        <FooterTemplate>
                            <asp:DropDownList ID="ddlOperaChar" runat="server">
                                <asp:ListItem Value="＋" Selected="True">＋</asp:ListItem>
                                <asp:ListItem Value="－">－</asp:ListItem>
                                <asp:ListItem Value="×">×</asp:ListItem>
                                <asp:ListItem Value="÷">÷</asp:ListItem>
                            </asp:DropDownList>
                            <asp:TextBox ID="tbOperaNum" runat="server" Height="16px" Width="80px"></asp:TextBox>
                            <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" 
                                ControlToValidate="tbOperaNum" Display="None" SetFocusOnError="True" 
                                ValidationGroup="newRule" ErrorMessage="请输入操作数！"></asp:RequiredFieldValidator>
                            <ajaxToolkit:FilteredTextBoxExtender ID="exOperaNum" runat="server" 
                                FilterType="Custom" TargetControlID="tbOperaNum" 
                                ValidChars="0123456789-.%">
                            </ajaxToolkit:FilteredTextBoxExtender>
                        </FooterTemplate>
                        <ItemStyle HorizontalAlign="Left" />  
                    </asp:TemplateField>
                    
                    <asp:TemplateField HeaderText="管理">
                        <ItemTemplate>
                            <asp:LinkButton ID="LinkButton1" runat="server" 
                                CommandName="Delete" Text="删除" CausesValidation="false"/>
                        </ItemTemplate>
                        <FooterTemplate>
                            <asp:LinkButton ID="addRule" runat="server" onclick="AddRule" 
                                ValidationGroup="newRule">添加规则</asp:LinkButton>
                        </FooterTemplate>
                        <ItemStyle HorizontalAlign="Center" />
                        <FooterStyle HorizontalAlign="Center" />
                        <HeaderStyle Width="55px" Wrap="False" />
                    </asp:TemplateField>        
                </Columns>
            </asp:GridView>
            </ContentTemplate>
            </asp:UpdatePanel>
            </ContentTemplate>
        </ajaxToolkit:TabPanel>
        
        <ajaxToolkit:TabPanel ID="tab1" runat="server" HeaderText="订单计费规则说明">
            <ContentTemplate>
            <asp:TextBox ID="ckRuleMent" runat="server" Width="98%" 
                    TextMode="MultiLine" CssClass="ck"></asp:TextBox>
            </ContentTemplate>
        </ajaxToolkit:TabPanel>
        
        <ajaxToolkit:TabPanel ID="tab5" runat="server" HeaderText="邮件通知设置">
            <ContentTemplate>
                <asp:CheckBox ID="cbNotifyAdministrator" runat="server" Text="给管理人员发送订单通知" /><span id="spanEmail">到邮箱：<asp:TextBox ID="tbAdminEmail" runat="server" 
                        Width="160px"></asp:TextBox></span><br />
                <div id="adminNotifyTemplet" class="box templetArea bold">
                    邮件主题：<asp:TextBox ID="tbAdminNotifySubject" runat="server" Width="350px"></asp:TextBox>
                    <asp:TextBox ID="ckAdminTemplet" runat="server" CssClass="ck" 
                        TextMode="MultiLine"></asp:TextBox>
                </div>
                <asp:CheckBox ID="cbNotifyCustomer" runat="server" Text="给客户发送订单通知邮件" />
                <div id="customerNotityTemplet" class="box templetArea bold">
                    邮件主题：<asp:TextBox ID="tbCustomerNotifySubject" runat="server" 
                        Width="350px"></asp:TextBox>
                    <asp:TextBox ID="ckCustomerTemplet" runat="server" CssClass="ck" 
                        TextMode="MultiLine"></asp:TextBox>
                    支持邮件模板变量：%SiteName%、%OrderID%、%CustomerName%、%OrderTime%、%OrderTotal%、%UserMail%、%PayWay%、%Remark%、%Invoice%、%OrderLink%、%RuleDescr%、%SendWayInfo%、%PayWayInfo%
                    <div class="hintInfo">
	                    <div>变量说明：</div>
	                    <div>1、%SiteName% : 网站名称</div>
	                    <div>2、%OrderID% : 订单号</div>
	                    <div>3、%CustomerName% : 客户姓名</div>
	                    <div>4、%OrderTime% : 下单时间</div>
	                    <div>5、%OrderTotal% : 订单总额（最终支付）</div>
	                    <div>6、%UserMail% : 客户邮箱</div>
	                    <div>7、%PayWay% : 支付方式</div>
	                    <div>8、%Remark% : 订单备注</div>
	                    <div>9、%Invoice% : 发票</div>
	                    <div>10、%OrderLink% : 订单详情链接</div>
	                    <div>11、%RuleDescr% : 订单计费规则查看链接</div>
	                    <div>12、%SendWayInfo% : 送货方式详情</div>
	                    <div>13、%PayWayInfo% : 付款方式详情</div>
                    </div>
                </div>
            </ContentTemplate>
        </ajaxToolkit:TabPanel>
    </ajaxToolkit:TabContainer>
 
    <div id="upgs" runat="server"></div>
    
    <asp:UpdatePanel ID="footup" runat="server" ChildrenAsTriggers="true" UpdateMode="Conditional">
        <ContentTemplate>
        <div class="footBtnArea">
            <asp:Button ID="btnSave" runat="server" Text="保存" OnClientClick="UpdateEditorElement()" 
                onclick="saveOption" CssClass="btn"/>
            <input type="button" onclick="history.go(-1);" value="返回" class="btn" />
        </div>
    </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
