using System;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using velleno.Model;
using System.Web.Services;
using System.Web.Security;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace velleno.web
{
public class View : MyPage, System.Web.SessionState.IRequiresSessionState {
    new protected void Page_Load(object sender, EventArgs e)
	{

        int tid;
        if (int.TryParse(Request["tid"], out tid))
        {
            Templet t = Templets.getTempletById(tid);

            if(t==null)
            {
                ToShowMsg("指定的模板不存在，可能已被删除！", PromptType.Alert);
            }
            if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable)
            {
                ToShowMsg("不允许直接浏览《"+t.Name+"》的流程表单数据！", PromptType.Alert);
            }

            getData_setting s = ui.getReader(Request);

            string var_updated = Request["updated"];
            if (!string.IsNullOrEmpty(var_updated)
              && Enum.IsDefined(typeof(LastTimeSpan), var_updated))
            {
                LastTimeSpan lts = (LastTimeSpan)Enum.Parse(typeof(LastTimeSpan), var_updated);
                Filter jd = ui.MakeFilter(lts,t);
                s.Filters = new List<Filter>();
                s.Filters.Add(jd);
                s.Description = jd.Name;
            }

            Users.OperaLog("浏览" + s.Description);

            ui.toShowData(s);
            return;
        }

        // 快捷方式：第二优先级
        if (Request["shortcut"] != null)
        {
            Shortcut? sc = getShortcut(Request["shortcut"]);
            if (sc.HasValue)
            {
                ui.toShowData(sc.Value.Reader);
            }
            else
            {
                ToShowMsg("无效的快捷方式！", PromptType.Alert);
            }

            return;
        }

        // 链接：第三优先级
        if (Request["fid"]!=null)
        {
            int fid;
            if (!int.TryParse(Request["fid"], out fid))
            {
                ToShowMsg("参数错误!", PromptType.Error);
            }
            Field sourceField = Fields.getFieldById(fid);
            if (sourceField == null)
            {
                ToShowMsg("链接的源字段可能已被删除！", PromptType.Alert);
            }
            else
            {
                InnerLink? il = sourceField.InnerLink;

                if (!il.HasValue)
                {
                    ToShowMsg("参数所指定的字段没有设置有效的链接!", PromptType.Error);
                }

                InnerLink ol = il.Value;
                switch (ol.Target)
                {
                    case InnerLinkTarget.QueryResults:
                        Templet td = Templets.getTemplet(ol.TempletTable);

                        if (td == null)
                        {
                            ToShowMsg("链接的目标已不存在!", PromptType.Alert);
                        }
                        // 没有设置链接条件的
                        if (ol.DynConditions == null || ol.DynConditions.Count <= 0)
                        {
                            // 如果指定了查询条件，则应用它
                            if (string.IsNullOrEmpty(ol.Filter))
                            {
                                Response.Redirect("view.aspx?tid=" + td.ID.ToString());
                            }
                            else
                            {
                                Response.Redirect("advSearch.aspx?tid=" + td.ID.ToString()
                                    + "&mode=applyFilter&filterName=" + Server.UrlEncode(ol.Filter));
                            }
                            return;
                        }

                        InnerLink neo = Util.FullClone<InnerLink>(ol);

                        string val = Request["value"];
                        bool condSet = false;
                        if (val != null
                            && neo.DynConditions.Count == 1)
                        {
                            if (string.IsNullOrEmpty(neo.DynConditions[0].TargetField) ||
                                neo.DynConditions[0].TargetField == sourceField.FieldName)
                            {
                                neo.DynConditions[0].CondValue = val;
                                condSet = true;
                            }
                        }

                        if (!condSet)
                        {
                            int rid;
                            if (!int.TryParse(Request["rid"], out rid))
                            {
                                ToShowMsg("参数错误!", PromptType.Error);
                            }
                            ObjItem r_oi = Data.getObjItem(sourceField.TempletId, rid, true);
                            if (r_oi != null)
                            {
                                // 先设置动态条件的值
                                foreach (DynCondition dc in neo.DynConditions)
                                {
                                    if (string.IsNullOrEmpty(dc.CondValue))
                                    {
                                        if(string.IsNullOrEmpty(dc.TargetField) || dc.TargetField == sourceField.FieldName)
                                        {
                                            dc.CondValue = Util.ObjectToString(Data.getFieldValue(r_oi,sourceField));
                                        }
                                        else
                                        {
                                            Field tf = Fields.getField(r_oi.TempletId, dc.TargetField);
                                            if (tf == null)
                                            {
                                                ToShowMsg("链接条件已失效，请检查字段的链接设置！", PromptType.Error);
                                            }
                                            dc.CondValue = Util.ObjectToString(Data.getFieldValue(r_oi, tf));
                                        }
                                    }
                                }
                            }
                        }

                        getData_setting settting = new getData_setting(GettingDataWay.InnerLink,neo);
                        settting.SortSetting = td.ViewSetting.DefaultSort;
                        settting.Description = "链接的《" + td.Name + "》";

                        List<ObjIndex> ois = Data.GetObjIndexes(settting, false);

                        switch (ois.Count)
                        {
                            case 0:
                                ToShowMsg("没有符合条件的项目！", PromptType.Info);
                                break;
                            case 1:
                                // 如果使用了链接唯一规则，且只有一个链接条件，直接跳转到详细应用视图
                                if (neo.UseOneDynCondition && neo.DynConditions[0].Operator == CondOperator.等于)
                                {
                                    Field f = Fields.getField(td.ID, neo.DynConditions[0].SourceField);
                                    if (f != null && !f.AllowRepeat)
                                    {
                                        Response.Redirect("detail.aspx?tid=" + ois[0].TempletID + "&rid=" + ois[0].RecordID);
                                    }
                                }
                                Data.CacheObjIndexes(ois, settting);
                                ui.ToViewPage(td.ViewSetting.DefaultView);
                                break;
                            default:
                                Data.CacheObjIndexes(ois, settting);
                                // 统一转到列表视图
                                ui.ToViewPage(td.ViewSetting.DefaultView);
                                break;
                        }
                        break;
                    case InnerLinkTarget.Directory:
                        Response.Redirect("dir.aspx?id=" + ol.TargetDirID);
                        break;
                    case InnerLinkTarget.Url:
                        int recId;
                        if (!int.TryParse(Request["rid"], out recId))
                        {
                            ToShowMsg("参数错误!", PromptType.Error);
                        }
                        string arg;
                        if (!string.IsNullOrEmpty(ol.ArgField))
                        {
                            arg = ol.ArgField;
                        }
                        else
                        {
                            arg = sourceField.FieldName;
                        }
    
                        object objUrl = Data.getValue(sourceField.TempletId, arg, recId);
                        string sUrl = Util.ObjectToString(objUrl);
                        
                        string surl = ol.BaseUrl;
                        if (string.IsNullOrEmpty(surl))
                        {
                            if (ui.IsOutLink(sUrl))
                            {
                                surl = ui.MakeAbsOutLink(sUrl);
                            }
                            else
                            {
                                surl = sUrl;
                            }

                            Response.Redirect(surl);
                        }
                        else
                        {
                            if (ui.IsOutLink(surl))
                            {
                                surl = ui.MakeAbsOutLink(surl);
                            }

                            Response.Redirect(surl + Server.UrlEncode(sUrl));
                        }
                        break;

                    default:
                        throw new Exception("意外InnerLinkTarget枚举值：" + ol.Target.ToString());
                }
            }
            return;
        }

        // 消息提醒：第四优先级
        int rmid;
        if (int.TryParse(Request["remind"], out rmid))
        {
            Reminder rm = Reminds.getRemind(rmid);
            if (rm == null || rm.Condition == null)
            {
                ToShowMsg("相关的提醒已被删除，无法获取查询条件！", PromptType.Info);
                return;
            }

            Filter q = rm.Condition;
            Templet t = Templets.getTempletById(rm.TempletID);

            getData_setting s = new getData_setting(GettingDataWay.Filter,q);
            s.SortSetting = t.ViewSetting.DefaultSort;
            s.Description = rm.Name;

            // 处理提示接收对象是负责人的情况（把负责人追加到设置中，单独记录也提示）
            // 但是这种做法有局限性，就是该查询结果可能会包含多个负责人的情况
            if (rm.Receiver.ExecutorMode == ExecutorMode.Specifal
                && rm.Receiver.Fields != null)
            {
                // 将指定的字段设置设为查询条件，而且是“或”逻辑
                Filter fd = new Filter();
                fd.TempletID = t.ID;
                fd.Name = rm.Name;

                foreach(string fn in rm.Receiver.Fields)
                {
                    Field f = Fields.getField(t.ID, fn);
                    if (f == null)
                    {
                        continue;
                    }

                    bool isUserField = Fields.IsUserField(f);
                    FilterCondition fc = new FilterCondition();
                    fc.FieldName = fn;
                    fc.Operator = CondOperator.ContainKeywords;

                    if (isUserField)
                    {
                        fc.Value1 = ui.UserContext.UserInfo.UserName;
                    }
                    else if (Fields.IsUnitField(f))
                    {
                        fc.Value1 = Users.getUnitName(ui.UserContext.UserInfo.UnitID);
                    }
                    else if (f.DataType == DataType.Text
                        && ((SpecialText)f.Argument == SpecialText.EMail))
                    {
                        fc.Operator = CondOperator.等于;
                        MembershipUser u = Membership.GetUser();
                        fc.Value1 = u != null ? u.Email : null;
                    }

                    if (!string.IsNullOrEmpty(fc.Value1))
                    {
                        fc.DataType = DataType.File;
                        fc.CondIndex = Convert.ToByte(fd.Filters.Count + 1);
                        fd.Filters.Add(fc);
                        fd.LogicOperators.Add(LogicOperator.Or);
                        if (isUserField && !string.IsNullOrEmpty(ui.UserContext.UserInfo.RealName)
                            && !Enum.IsDefined(typeof(BaseAttribute), fn))
                        {
                            fc = new FilterCondition();
                            fc.FieldName = fn;
                            fc.Operator = CondOperator.ContainKeywords;
                            fc.Value1 = ui.UserContext.UserInfo.RealName;
                            fc.DataType = DataType.File;
                            fc.CondIndex = Convert.ToByte(fd.Filters.Count + 1);
                            fd.Filters.Add(fc);
                            fd.LogicOperators.Add(LogicOperator.Or);
                        }
                    }
                }

                if (fd.Filters.Count > 0)
                {
                    s.Filters = new List<Filter>();
                    s.Filters.Add(fd);
                }
            }

            List<ObjIndex> r = null;
            try
            {
                r = Data.GetObjIndexes(s, false);
            }
            catch (Exception ex)
            {
                ToShowMsg("错误：" + ex.Message, PromptType.Error);
            }
            

            if (r.Count == 0)
            {
                string sInfo = "没有符合条件的记录！";
                if (!Request.IsAuthenticated)
                {
                    string sForward = Util.TrimStart(Request.RawUrl, Request.ApplicationPath).TrimStart('/');
                    sInfo += "　<a href='login.aspx?ReturnUrl="
                        + Server.UrlEncode(sForward) + "' class='u'>登录查看</a>";
                }
                ToShowMsg(sInfo, PromptType.Info);
            }
            else if (r.Count == 1)
            {
                // 记录缓存的ObjIndex
                #if !K2
                Data.CacheObjIndexes(r, s);
                #endif
                Response.Redirect("detail.aspx?tid=" + r[0].TempletID + "&rid=" + r[0].RecordID);
            }
            else
            {
                // 记录缓存的ObjIndex
                #if !K2
                Data.CacheObjIndexes(r, s);
                #endif
                ui.ToViewPage(t.ViewSetting.DefaultView);
            }
            return;
        }

        // 演示模式查看已录数据：第五优先级
        if (Request["view"] == "last")
        {
            int? lastTid = null;
            getData_setting reader = Data.GetLastReader(lastTid);
            ui.toShowData(reader);
            return;
        }

        // 如果带有短格式的参数，直接识别后转到搜索结果页
        if(!string.IsNullOrEmpty(Request["q"]))
        {
            string sCommand = Request["q"];
            Templet m_td = null;
            SearchSetting setting = new SearchSetting();

            // 让模板属性设置为必然条件
            if (Regexes.regQt.IsMatch(sCommand))
            {
                int index = sCommand.IndexOfAny(":：".ToCharArray());
                tid = int.Parse(sCommand.Substring(1, index - 1));
                m_td = Templets.getTempletById(tid);
                string val = sCommand.Substring(index + 1);
                setting.KeyWord = val;
                // 模板理应使用模式匹配
                setting.CondOperator = CondOperator.ContainKeywords;
                setting.RestrictField = false;
            }
            else if (Regexes.regQf.IsMatch(sCommand))
            {
                GroupCollection gc = Regexes.regQf.Match(sCommand).Groups;
                Group gOp = gc["mode"];
                string mode = gOp.Value;
                int ii = sCommand.IndexOf(".");

                tid = int.Parse(sCommand.Substring(1, ii - 1));
                m_td = Templets.getTempletById(tid);
                int fid = int.Parse(sCommand.Substring(ii + 1, gOp.Index - ii - 1));
                Field m_fd = Fields.getFieldById(fid);
                if(m_fd==null)
                {
                    ToShowMsg("指定的字段不存在！", PromptType.Info);
                }

                string val = sCommand.Substring(gOp.Index + mode.Length);

                setting.KeyWord = val;
                if (mode == "=" || mode == "＝")
                {
                    setting.CondOperator = CondOperator.等于;
                }
                else if (mode == ":" || mode == "：")
                {
                    setting.CondOperator = CondOperator.ContainKeywords;
                }
                else if (mode == "-")
                {
                    setting.CondOperator = CondOperator.介于;
                }
                else if (System.Text.RegularExpressions.Regex.IsMatch(mode, "^[!！][=＝]$"))
                {
                    setting.CondOperator = CondOperator.不等于;
                }
                else if (System.Text.RegularExpressions.Regex.IsMatch(mode, "^[!！][:：]$"))
                {
                    setting.CondOperator = CondOperator.DoesNotContain;
                }
                else if (mode == ">")
                {
                    setting.CondOperator = CondOperator.大于;
                }
                else if (System.Text.RegularExpressions.Regex.IsMatch(mode, @"^\>[=＝]$"))
                {
                    setting.CondOperator = CondOperator.大于等于;
                }
                else if (mode == "<")
                {
                    setting.CondOperator = CondOperator.小于;
                }
                else if (System.Text.RegularExpressions.Regex.IsMatch(mode, @"^\<[=＝]$"))
                {
                    setting.CondOperator = CondOperator.小于等于;
                }
                else if (System.Text.RegularExpressions.Regex.IsMatch(mode, @"^max\d+$",
                    System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                {
                    setting.CondOperator = CondOperator.BeforeMonth;
                    setting.KeyWord = mode.Substring(3);
                }
                else if (System.Text.RegularExpressions.Regex.IsMatch(mode, @"^min\d+$",
                    System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                {
                    setting.CondOperator = CondOperator.WithinMonth;
                    setting.KeyWord = mode.Substring(3);
                }
                else
                {
                    ToShowMsg("不可识别的查询命令！", PromptType.Error);
                }
                setting.RestrictField = true;
                setting.FieldName = m_fd.FieldName;
            }
            else
            {
                 ToShowMsg("无效的查询命令！",PromptType.Error);
            }

            if (m_td == null)
            {
                ToShowMsg("指定的模板不存在！", PromptType.Info);
            }

            setting.TempletId = m_td.ID;
            setting.RestrictTemplet = true;
            setting.RestrictLastModified = false;
            getData_setting s = new getData_setting(GettingDataWay.Searching,setting);
            s.SortSetting = Templets.getDefaultSort(setting.TempletId);
            s.Description = "《" + m_td.Name + "》- 搜索结果";

            List<ObjIndex> r;
            try
            {
                r = Data.GetObjIndexes(s, false);
            }
            catch (Exception ex)
            {
                ToShowMsg("查询出错："+ex.Message, PromptType.Info);
                throw new Exception("查询出错："+ex.Message);
            }

            if (r.Count > 0)
            {
                Users.OperaLog("搜索“" + m_td.Name + "”");
            }
            if (r.Count == 0)
            {
                string sInfo = "没有符合条件的记录！";
                if (!Request.IsAuthenticated)
                {
                    string sForward = Util.TrimStart(Request.RawUrl, Request.ApplicationPath).TrimStart('/');
                    sInfo += "　<a href='login.aspx?ReturnUrl="
                            + Server.UrlEncode(sForward) + "' class='u'>登录查看</a>";
                }
                ToShowMsg(sInfo,PromptType.Info);
            }
            else if (r.Count == 1)
            {
                // 记录缓存的ObjIndex
                #if !K2
                Data.CacheObjIndexes(r, s);
                #endif
                Response.Redirect("detail.aspx?tid=" + r[0].TempletID + "&rid=" + r[0].RecordID);
            }
            else
            {
                //记录缓存的ObjIndex
                #if !K2
                Data.CacheObjIndexes(r, s);
                #endif
                ui.ToViewPage(m_td.ViewSetting.DefaultView);
            }
            
            return;
        }
        
        // 如果以上参数都不对，转向没有参数的select.aspx条件查询页面
        Response.Redirect("select.aspx?action=View");
	}

    private Shortcut? getShortcut(string scid)
    {
        if (Profile.MyShortcuts != null)
        foreach (Shortcut sc in Profile.MyShortcuts)
        {
            if (sc.ID == scid)
            {
                return sc;
            }
        }

        Shortcut sc2;
        if (ui.Sidebars.Shortcuts.TryGetValue(scid, out sc2))
        {
            return sc2;
        }

        if (ui.Homes.Shortcuts.TryGetValue(scid, out sc2))
        {
            return sc2;
        }

        return null;
    }

    protected void Page_Error(Object source, EventArgs e)
    {
        Exception ex = Server.GetLastError();
        ToShowMsg(ex.Message, PromptType.Error);
    }
}


public class mobile : MobilePage, System.Web.SessionState.IRequiresSessionState {
    protected ScriptManager sm;
    protected header nav;
    protected HtmlGenericControl b_msg;
    protected HtmlGenericControl b_mail;
    protected HtmlGenericControl b_wx;
    protected HtmlGenericControl b_sms;
    protected HtmlGenericControl b_info;
    protected HtmlGenericControl b_flow;
    protected HtmlGenericControl b_flows;
    protected HtmlGenericControl b_infos;
    protected HtmlGenericControl b_msgs;
    protected HtmlGenericControl b_data;
    protected HtmlGenericControl b_design;
    protected HtmlGenericControl b_add;
    protected HtmlGenericControl b_search;
    protected HtmlGenericControl b_view;
    protected HtmlGenericControl b_dir;
    protected HtmlAnchor chgpwd;
    protected HtmlAnchor scs;
    protected HtmlAnchor favs;
    protected HtmlAnchor sysadmin;
    protected HtmlAnchor useradmin;
    protected HtmlGenericControl footer;
    protected TextBox tbOldPwd;
    protected TextBox tbNewPwd;
    protected TextBox tbVerify;
    protected mpop pwd;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        if (!IsPostBack)
        {
            string sHome = Request["home"];
            if (!string.IsNullOrEmpty(sHome)
                && Enum.IsDefined(typeof(MobileHome), sHome))
            {
                if (sHome == MobileHome.Pc.ToString())
                {
                    Response.Redirect("m_page.aspx?src=home.aspx%3finset%3d1");
                }
            }
            else if (Profile.CommProfile.MobileHome == MobileHome.Pc)
            {
                Response.Redirect("m_page.aspx?src=home.aspx%3finset%3d1");
            }

            UserContext u = ui.UserContext;
            RolePower rp = u.RolePower;
            bool isAuthed = Request.IsAuthenticated;
            bool visible = true;

            if(!isAuthed)
            {
              ui.SetVisibility(false, pwd,chgpwd);
            }

            favs.Visible = Sys.EnFavorites && Profile.Favorites != null && Profile.Favorites.Count>0;
            scs.Visible= Profile.MyShortcuts != null && Profile.MyShortcuts.Count > 0;
            b_msg.Visible = Sys.EnableMessage && rp.MsgPower.AllowSend;
            b_mail.Visible = rp.MailPower.AllowSend;
            b_wx.Visible = Sys.Weixin.Enabled && rp.WeixinPower.AllowSend;
            b_sms.Visible = Sys.SmsSetting.Enabled && rp.SmsPower.AllowSend;
            b_info.Visible = rp.InfoPower.AllowPublish;
            b_flow.Visible = Sys.WorkFlow.Enabled && u.StartableFlows.Count > 0;
            b_flows.Visible = isAuthed && Sys.WorkFlow.Enabled;
            b_infos.Visible = rp.SysAdmin||rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
            b_msgs.Visible = Sys.EnableMessage && isAuthed;
            b_design.Visible = u.TempletAdmin;
            ui.SetVisibility(u.DataAdmin, b_data, b_add);
            ui.SetVisibility(visible, b_search, b_view);
            OperatePower op = Power.getDirPower(0);
            b_dir.Visible = op > 0;
            sysadmin.Visible = rp.SysAdmin;
            useradmin.Visible = !rp.SysAdmin && rp.UserAdmin;
        }
    }

    protected void ChangePwd(object sender, EventArgs e)
    {
        if (Sys.IsDemo)
        {
            throw new Exception("当前系统为演示版，不允许修改密码！");
        }
        if (Roles.IsUserInRole(ui.PublicAccountRoleName))
        {
            throw new Exception("您当前登录的是公共帐户，不允许修改密码！");
        }
        string oldPwd = tbOldPwd.Text;
        string newPwd = tbNewPwd.Text;
        string verify = tbVerify.Text;

        if (newPwd != verify)
        {
            throw new Exception("两次输入的新密码不一致！");
        }
        
        int minLength = Membership.MinRequiredPasswordLength;
        if (newPwd.Length < minLength || newPwd.Length > 128)
        {
            string sMag = "新密码要求至少" + minLength + "位";

            int minSpecLength = Membership.MinRequiredNonAlphanumericCharacters;

            if (minSpecLength > 0)
            {
                sMag += "," + "并至少包含" + minSpecLength + "个既非字母也非数字的字符。";
            }
            else
            {
                sMag += "。";
            }

            throw new Exception(sMag);
        }

        MembershipUser u = Membership.GetUser();
        if (u == null)
        {
            throw new Exception("登录已失效，请重新登录后再修改密码。");
        }
        if (u.ChangePassword(oldPwd, newPwd))
        {
            tbOldPwd.Text = "";
            tbNewPwd.Text = "";
            tbVerify.Text = "";
            pwd.RegisterScript("alert('密码修改成功！');");
            pwd.Update();
            pwd.Hide();
        }
        else
        {
            string sMag = "原密码不正确，或新密码无效。新密码要求至少" + minLength + "位";

            int minSpecLength = Membership.MinRequiredNonAlphanumericCharacters;

            if (minSpecLength > 0)
            {
                sMag += "," + "并至少包含" + minSpecLength + "个既非字母也非数字的字符。" ;
            }
            else
            {
                sMag += "。";
            }

            throw new Exception(sMag);
        }
    }
}

} //end of namespace velleno.web
