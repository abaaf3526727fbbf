using System;
using System.Collections.Specialized;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The work pages' jobs: m_infoEdit.aspx's attachments, sms.aspx's 发送 through the gateway that the setting SmsGateway
    /// names, send.aspx's messages, users.aspx's 添加机构; and through the business layer, as the pages call it: bulletins with comments, downloads,
    /// a flow's transfer.
    /// </summary>
    public class WorkTests
    {
        public WorkTests() { Site.Ready(); }

        static UserInfo Admin { get { Util.SetPrincipal("admin"); return Users.getUserInfo("admin", false); } }

        [Fact]
        public void TheUploadersFilesKeepTheOrderDraggedForEveryRead()
        {
            // m_infoEdit.aspx: three files uploaded into its uploader (as get.aspx records them for the uploader's UploadID, the
            // session's and the uploader's ids), its postback that lists them, then 发布 with the order dragged (the hidden arg),
            // which reads the uploader's files three times.
            Util.SetPrincipal("admin");
            Site.Session = Site.NewSession();
            try
            {
                string page = Site.Run("m_infoEdit.aspx"), title = "附件" + Guid.NewGuid().ToString("N").Substring(0, 6);
                foreach (string f in new[] { "a1", "b2", "c3" }) ui.AddUploadedFile(Site.Session.SessionID + "uploader", "F" + f + ".txt", f);
                page = Site.Run("m_infoEdit.aspx", "__VIEWSTATE", Site.ViewState(page), "__EVENTTARGET", "uploader$btn", "sm", "uploader$fuPanel|uploader$btn");
                Site.Run("m_infoEdit.aspx", "__VIEWSTATE", Site.ViewState(page), "tbTitle", title, "uploader$arg", "2,0,1", "btnSubmit", "发布");
            }
            finally { Site.Session = null; }
            int id = Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select max(ID) from Info"));
            Assert.Equal(new[] { "c3", "a1", "b2" }, Infos.getInfo(id, "admin", new InfoPower { AllowRead = true, ReadLevel = 255 }).Attachments.Values);
        }

        /// <summary>What the platform posts to its SMS gateway (the setting SmsGateway: this machine's port 18092, answered here
        /// with reply) while send runs: the path and the form posted.</summary>
        internal static string Gateway(string reply, System.Action send)
        {
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:18092/");
            // another run of these tests may hold the port for a while
            for (int i = 0; ; i++)
                try { listener.Start(); break; }
                catch (Exception) when (i < 60) { System.Threading.Thread.Sleep(1000); listener = new HttpListener(); listener.Prefixes.Add("http://127.0.0.1:18092/"); }
            try
            {
                string posted = null;
                var served = listener.GetContextAsync().ContinueWith(t =>
                {
                    var c = t.Result;
                    using (var r = new StreamReader(c.Request.InputStream)) posted = c.Request.Url.AbsolutePath + "?" + r.ReadToEnd();
                    byte[] b = Encoding.ASCII.GetBytes(reply);
                    c.Response.OutputStream.Write(b, 0, b.Length);
                    c.Response.Close();
                });
                send();
                Assert.True(served.Wait(30000));
                return posted;
            }
            finally { listener.Close(); }
        }

        [Fact]
        public void AnSmsGoesToTheGatewayAndItsRefusalIsReported()
        {
            // The platform's form post, to the gateway that the test's configuration points at this machine.
            Util.SetPrincipal("admin");
            Sys.SmsSetting = new SmsSetting { SmsPlatform = SmsPlatform.蜘蛛, EnterpriseCode = "corp", UserID = "u1", Password = "pw", Enabled = true };
            // sms.aspx's 发送 with the number and text typed (posted asynchronously): what the page answers
            string answer = null;
            System.Action send = () =>
            {
                string page = Site.Run("sms.aspx");
                answer = Site.Run("sms.aspx", Site.Form(page, "nums", "13800000000", "smsBody", "测试短信", "sm", "up|btnSend", "btnSend", "发送"));
            };
            string posted = Gateway("0,1", send);
            Assert.Contains("短信发送成功！", answer);
            Assert.StartsWith("/hy/?uid=u1", posted);
            Assert.Contains("mobile=13800000000", posted);

            Gateway("-1", send);
            Assert.Contains("权限验证失败！", answer);
        }

        [Fact]
        public void AMessageSentToTwoUsersIsReadByEachAndAnEmptyReceiverIsRefused()
        {
            // send.aspx's 发送 (消息 ticked) with the receivers typed, as admin: to nobody, then to admin and a new user, each of whom
            // finds it in the inbox (msgs.aspx) and opens it (msgDetail.aspx).
            Util.SetPrincipal("admin");
            string user = "msg_" + Guid.NewGuid().ToString("N").Substring(0, 6), subject = "周会" + user;
            Users.CreateUser(user, "", 0, user + "#2026", false, "", "", "", "q", "a", user + "@velleno.test", false, null);
            Func<string, string> send = to =>
            {
                string page = Site.Run("send.aspx");
                return Site.Run("send.aspx", Site.Form(page, "tbUser", to, "tbSubject", subject, "ckContent", "<p>周五开会</p>", "sm", "up|btnSend", "btnSend", "发送"));
            };
            try
            {
                Assert.Contains("未指定有效的接收者", send(""));
                Assert.Contains("消息发送成功！", send("admin," + user));

                foreach (string receiver in new[] { "admin", user })
                {
                    Util.SetPrincipal(receiver);
                    string inbox = Site.Run("msgs.aspx");
                    Assert.Matches("href='msgDetail.aspx\\?id=\\d+'><b>" + subject + "<", inbox);
                    string link = System.Text.RegularExpressions.Regex.Match(inbox, "msgDetail.aspx\\?id=\\d+(?='><b>" + subject + ")").Value, detail = Site.Run(link);
                    Assert.Contains("<p>周五开会</p>", detail);
                    // its 删除 takes it out of the inbox
                    Site.Run(link, Site.Form(detail, "__EVENTTARGET", "btnDel"));
                    Assert.DoesNotContain(subject, Site.Run("msgs.aspx"));
                }
            }
            finally
            {
                RegisterTests.Delete(user);   // the free licence has room for 5 users
            }
        }

        [Fact]
        public void ABulletinIsReadWithItsCommentsNeighboursAndTags()
        {
            // info.aspx: a bulletin with its comment count, its neighbour and its related one (by tag), stuck by 置顶;
            // infoList.aspx's top tags.
            var admin = Admin;
            string tag = "标签" + Guid.NewGuid().ToString("N").Substring(0, 6);
            int first = Infos.saveInfo(new Info { Title = "第一条", Content = "甲", Author = "admin", Tags = tag, AllowComment = true, Audited = true }, false);
            int second = Infos.saveInfo(new Info { Title = "第二条", Content = "乙", Author = "admin", Tags = tag + ",其他", AllowComment = true, Audited = true }, false);
            string url = "info.aspx?id=" + second, page = Site.Run(url);
            Site.Run(url, Site.Form(page, "ckMent", "好", "btnMent", "发表评论"));
            Assert.Contains("评论(1)", page = Site.Run(url));
            Assert.Matches("一篇：</span>[^<]*<a href='info.aspx\\?id=" + first + "'", page);
            Assert.Matches("<li>[^<]*<a href='info.aspx\\?id=" + first + "'", page);
            Assert.Contains("<li>" + tag + "</li>", Site.Run("infoList.aspx?tag=" + Uri.EscapeDataString(tag)));   // as its tag links open it

            Site.Run(url, Site.Form(page, "__EVENTTARGET", "aTop"));
            Assert.Contains("取消置顶", Site.Run(url));
        }

        [Fact]
        public void FilesDownloadFromTheirFoldersOnlyOnAnyHost()
        {
            // download.aspx, from a page of the site, asks Comm.AllowDownload, whose folder rules are written with '\'.
            string attach = Path.Combine(Site.Root, "InfoAttach", Sys.DatabaseType.ToString());
            Directory.CreateDirectory(attach);
            File.WriteAllText(Path.Combine(attach, "a.txt"), "附件");
            Site.Referer = "http://127.0.0.1/info.aspx";
            try
            {
                Assert.EndsWith("附件", Site.Run("download.aspx?dir=InfoAttach&file=a.txt"));
                Assert.Contains("禁止该操作", Site.Run("download.aspx?dir=App_Data&file=velleno.mdb"));
            }
            finally { Site.Referer = null; }
        }

        [Fact]
        public void AUnitIsAddedUnderItsParent()
        {
            // users.aspx's 添加机构 asks the page method addUnit, which answers the new unit's node id; the name is taken after.
            Util.SetPrincipal("admin");
            string name = "研发部" + Guid.NewGuid().ToString("N").Substring(0, 6), first = null, again = null;
            Site.Request("users.aspx/addUnit", () => { first = users.addUnit(name, 0); again = users.addUnit(name, 0); });
            Assert.Matches(@"^D\d+$", first);
            Assert.Equal(name, Users.getUnitName(int.Parse(first.Substring(1))));
            Assert.StartsWith("操作失败：", again);
        }

        [Fact]
        public void AUnitPastedUnderAnotherTakesItsSubUnitsAlongAndNotUnderItsOwnSubUnit()
        {
            // users.aspx: units 甲 (with 乙 under it) and 丙 added (添加机构); 甲's 剪切 (ajaxSession.aspx keeps it), 丙 opened and
            // 粘贴; then 甲 cut again and pasted into its own 乙
            Util.SetPrincipal("admin");
            string tag = Guid.NewGuid().ToString("N").Substring(0, 6), a = null, b = null, c = null;
            Site.Request("users.aspx/addUnit", () => { a = users.addUnit("甲" + tag, 0).Substring(1); c = users.addUnit("丙" + tag, 0).Substring(1); });
            Site.Request("users.aspx/addUnit", () => b = users.addUnit("乙" + tag, int.Parse(a)).Substring(1));
            Func<string, string> paste = target =>
            {
                Site.Run("ajaxSession.aspx?ToCut=Unit_" + a);
                string url = "users.aspx?unitid=" + target;
                return Site.Run(url, Site.Form(Site.Run(url), "__EVENTTARGET", "paste"));
            };
            Site.Session = Site.NewSession();
            try
            {
                paste(c);
                Assert.Equal(int.Parse(c), Users.getParentUnit(int.Parse(a)));
                Assert.Equal(2, Users.getUnitLevel(int.Parse(a)));
                Assert.Equal(3, Users.getUnitLevel(int.Parse(b)));

                // the page's error (the site shows it on prompt.aspx)
                var refused = Assert.Throws<System.Web.HttpUnhandledException>(() => paste(b));
                Assert.Equal("不能将机构移动到其自身或其下级机构中！", refused.InnerException.Message);
                Assert.Equal(int.Parse(c), Users.getParentUnit(int.Parse(a)));
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void AFlowStartsItsTaskIsTransferredAndPassedAndItEnds()
        {
            // trans.aspx and the detail page's flow actions: a form with a flow start -> 审批 (admin) -> end.
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("流程 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            var start = new FlowNode { ID = wf.StartNodeID, Name = "开始", Type = NodeType.Start, Executor = new Executor { Users = new StringCollection { "admin" } } };
            var task = new FlowNode { ID = "n1", Name = "审批", Type = NodeType.Normal, TaskType = TaskType.Transaction, Executor = new Executor { Users = new StringCollection { "admin" } } };
            task.Power.AllowTransfer = true;
            var end = new FlowNode { ID = "end", Name = "结束", Type = NodeType.End, Executor = new Executor() };
            start.Nexts.Add(new Next { NextID = task.ID });
            task.Nexts.Add(new Next { NextID = end.ID });
            var flow = new WorkFlow { TempletID = tid, FlowNodes = new System.Collections.Generic.List<FlowNode> { start, task, end }, LastMender = "admin" };
            wf.Save(flow);

            // 发起 (edit.aspx?mode=flow) saves the flow's draft and opens its record.
            int rid = int.Parse(System.Text.RegularExpressions.Regex.Match(Site.Run("edit.aspx?tid=" + tid + "&mode=flow"), "rid=(\\d+)").Groups[1].Value);
            var instance = wf.getFlowInstance(tid, rid);
            // detail.aspx's buttons: 提交 (the draft's btnComplete), 转办 (its box's 确定), 通过 (a transaction step's btnPass); detail.js hands the button's id as the argument.
            string url = "detail.aspx?tid=" + tid + "&rid=" + rid + "&mode=flow";
            Func<string, string, string[], string> click = (button, panel, set) =>
            {
                string page = Site.Run(url);
                Assert.Contains("name=\"" + button + "\"", page);
                return Site.Run(url, Site.Form(page, new[] { "s1", panel + "|" + button, button, "x", "__EVENTARGUMENT", button }.Concat(set).ToArray()));
            };
            click("btnComplete", "btnArea", new string[0]);

            // The task waits in the user's pending list (trans.aspx); its link opens it.
            var link = System.Text.RegularExpressions.Regex.Match(Site.Run("trans.aspx"), "<a href='(detail.aspx\\?tid=" + tid + "&rid=" + rid + "&mode=flow&task=\\d+)'>[^|]*｜审批</a>");
            Assert.True(link.Success);
            url = link.Groups[1].Value;
            // The API's task (api/TasksController) loads the same task with its state.
            Assert.Equal(NodeState.Received, wf.getTaskInstance(int.Parse(url.Substring(url.LastIndexOf('=') + 1))).State);

            // Transferred from admin to admin (the task stays), then passed: the flow ends.
            click("tfer$btnOK", "tfer$upPop", new[] { "tfer$tbUser", "admin" });
            Assert.Equal(FlowState.Running, wf.getFlowState(instance.ID));
            click("btnPass", "btnArea", new string[0]);
            Assert.Equal(FlowState.Finished, wf.getFlowState(instance.ID));
        }

        [Fact]
        public void AFlowOperationOnAMissingFlowSaysTheFlowIsGone()
        {
            Assert.Equal("操作失败：流程不存在，可能已被删除！", Assert.Throws<Exception>(() => wf.OperaFlow(-1, FlowOperate.Pause, Admin, true)).Message);
            // A span with equal start and end is fully used from that moment on.
            DateTime now = DateTime.Now;
            Assert.Equal(100, wf.getTimeUsed(now, now, now));
        }

        [Fact]
        public void FlowAndTaskSearchesTakeADayTheMonthLacks()
        {
            // trans.aspx's 查找 (查找事务 and 查找任务, offered once a form has a flow) with 在 …年2月30日: the day list offers 31
            // days for every month.
            Util.SetPrincipal("admin");
            var start = new FlowNode { ID = wf.StartNodeID, Name = "开始", Type = NodeType.Start, Executor = new Executor { Users = new StringCollection { "admin" } } };
            start.Nexts.Add(new Next { NextID = "end" });
            wf.Save(new WorkFlow { TempletID = Templets.addTemplet("查找 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0), LastMender = "admin",
                FlowNodes = new System.Collections.Generic.List<FlowNode> { start, new FlowNode { ID = "end", Name = "结束", Type = NodeType.End, Executor = new Executor() } } });
            string page = Site.Run("trans.aspx");
            string flows = Site.Run("trans.aspx", Site.Form(page, "s1", "findFlows$upPop|findFlows$btnOK", "findFlows$btnOK", "查找",
                "findFlows$cbTime", "on", "findFlows$time", "rbSelect", "findFlows$ddlm", "2", "findFlows$ddld", "30"));
            Assert.DoesNotContain("|error|", flows);
            string tasks = Site.Run("trans.aspx?tab=finished", Site.Form(Site.Run("trans.aspx?tab=finished"), "s1", "findTasks$upPop|findTasks$btnOK",
                "findTasks$btnOK", "查找", "findTasks$cbTime_Tasks", "on", "findTasks$time_Tasks", "rbSelect_Tasks", "findTasks$ddlm_Tasks", "2",
                "findTasks$ddld_Tasks", "31"));
            Assert.DoesNotContain("|error|", tasks);
        }

        [Fact]
        public void ABulletinsAttachmentsAllTakenOutInMInfoEditAreGoneFromIt()
        {
            // A bulletin with one attachment, edited in m_infoEdit.aspx: its file ticked and 删除 (the uploader's btnDel), then 发布.
            Util.SetPrincipal("admin");
            string title = "附件" + Guid.NewGuid().ToString("N").Substring(0, 6);
            int id = Infos.saveInfo(new Info { Title = title, Author = "admin", Audited = true, SecLevel = 0,
                Attachments = new System.Collections.Generic.Dictionary<string, string> { { "Fd4.txt", "d4" } } }, false);
            Site.Session = Site.NewSession();
            try
            {
                string url = "m_infoEdit.aspx?id=" + id, page = Site.Run(url);
                page = Site.Run(url, "__VIEWSTATE", Site.ViewState(page), "uploader$cblFiles$0", "Fd4.txt", "uploader$btnDel.x", "5", "uploader$btnDel.y", "5", "sm", "uploader$fuPanel|uploader$btnDel");
                Site.Run(url, "__VIEWSTATE", Site.ViewState(page), "tbTitle", title, "btnSubmit", "发布");
            }
            finally { Site.Session = null; }
            Assert.Null(Infos.getInfo(id, "admin", new InfoPower { AllowRead = true, ReadLevel = 255 }).Attachments);
        }
    }
}
