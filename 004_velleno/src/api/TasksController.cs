/*
 * Web API endpoint for workflow tasks. GET returns one task, or a filtered, sorted and paged list
 * for the current user. PUT/PATCH submits a task after checking required fields, required
 * sub-records, the acting identity, and the executors and deadlines of the next steps. DELETE
 * sends a task back. Every action first runs Helper.CheckPower and checks that workflow is
 * enabled; most failures then return HTTP 200 with the error code in the body. MakeDict parses the
 * "id:value|id:value" strings the PUT body uses for executors and time limits.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Web;
using System.Web.Http;
using System.Net.Http;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.Utility;
using System.Net;

namespace velleno.api
{
	//待办任务
    [CompressionAttribute]
    [PreventReplay]
    [MyCorsPolicy]
    public class TasksController : ApiController
    {
		/// <summary>
		/// With id above zero, returns that single task in detail form. Otherwise it builds a
		/// TaskFinder from the query parameters and returns one page of summaries with paging
		/// links.
		/// </summary>
		public HttpResponseMessage Get(int id = 0, int page = 0, int pagesize = 0, string type = null, string sort = null, string sortdirection = null,
            string state = null, string overdue = null, string key = null,
            string timetype = null, string fromtime = null, string totime = null,
            string usertype = null, string users = null)
		{
			HttpResponseMessage res = Helper.CheckPower(this); if (res != null) return res;
            if (!Sys.WorkFlow.Enabled) return Helper.getResponse(this,ErrCode.系统禁止该操作, "系统未启用工作流功能！", HttpStatusCode.OK);

			if (id > 0)
			{
				TaskInstance task = wf.getTaskInstance(id);
				if (task == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
                // A single task is visible only if the user may submit on its template and form.
                if (!Power.FlowOperable(task.TempletID, task.FormID, ui.My.UserInfo, FlowOperate.Submit)) return Helper.getResponse(this, ErrCode.没有权限);
				return Helper.getResponse(this, new TaskInfo(task, true), null, HttpStatusCode.OK);
			}

			TransType tp = TransType.Pending;
			// A missing or unrecognised type falls back to the Pending list.
			if (!string.IsNullOrEmpty(type) && !Enum.TryParse(type, out tp)) tp = TransType.Pending;

			CommProfile profile = HttpContext.Current.Profile.GetPropertyValue("CommProfile") as CommProfile;
			// Without a saved profile, the default view is Pending with 15 rows per page.
			TransView tv = profile == null ? new TransView(TransType.Pending, 15) : profile.TransView;

			// An explicit page size passes through fixPagesize; zero or a negative value uses the
			// view's saved size.
			if (pagesize > 0) pagesize = Helper.fixPagesize(pagesize); else pagesize = tv.PageSize;
			TransSortField sortfield;
			TransSort trsort;
			if (!string.IsNullOrEmpty(sort) && Enum.TryParse(sort, out sortfield))
			{
				// Any sortdirection other than "Ascending" (case-insensitive), including null,
				// sorts descending.
				SortDirection sd = "Ascending".Equals(sortdirection, StringComparison.OrdinalIgnoreCase) ? SortDirection.Ascending : SortDirection.Descending;
				trsort = new TransSort(sortfield, sd);
			}
			else 
			{
				// Without a valid sort field, uses the view's saved sort for that list type; other
				// types sort by send time, newest first.
				switch (tp)
				{
					case TransType.Flow: trsort = tv.FlowSort; break;
					case TransType.Pending: trsort = tv.PendingSort; break;
					case TransType.Finished: trsort = tv.FinishedSort; break;
					default: trsort = new TransSort(TransSortField.SendTime, SortDirection.Descending); break; 
				}
			}

			TaskFinder ts = new TaskFinder();
            NodeState ns;
			// The state filter is honoured only for the Finished list.
			if (tp == TransType.Finished && Enum.TryParse(state, out ns)) ts.State = ns;
			bool b;
			if (Util.TryParseBool(overdue, out b)) ts.IsExceed = b;
			ts.SubjectKey = key;
            WorkFlowTime time;
            if (Enum.TryParse(timetype, out time)) ts.TimeCondition = time;
            DateTime t;
            // fromtime and totime are ignored unless timetype parsed; an unparseable bound is
            // dropped on its own.
            if (ts.TimeCondition.HasValue)
            {
                if (DateTime.TryParse(fromtime, out t)) ts.StartTime = t;
                if (DateTime.TryParse(totime, out t)) ts.EndTime = t;
            }
            WorkFlowUser user;
            // The users value is applied only together with a valid usertype.
            if (Enum.TryParse(usertype, out user))
            {
                ts.UserCondition = user;
                ts.Users = users;
            }

            string myname = ui.My.UserInfo.UserName;
            int recordcount, pagecount;
            List<TaskInstance> tasks;
			try
			{
				tasks = wf.getTasks(ui.My.UserInfo, ui.My.RolePower.SysAdmin, myname, ts, tp, pagesize, page, trsort, out recordcount, out pagecount);
                string baseurl = Helper.baseUrl + "api/tasks";
                HttpRequest request = HttpContext.Current.Request;
                // Copies the raw query values into the base URL so that page links keep the same
                // filters; page is left out of this list.
                foreach (string key2 in new string[] { "pagesize", "type", "sort", "sortdirection", "state", "overdue", "key", "timetype", "fromtime", "totime", "usertype", "users" })
                    baseurl = Util.AddUrlParam(baseurl, key2, request[key2]);
                Paging paging = new Paging(pagecount, page, pagesize, baseurl);
                return Helper.getResponse(this, tasks.ConvertAll<TaskInfo>(item => new TaskInfo(item, false)), paging, HttpStatusCode.OK);
			}
			catch (Exception ex)
			{
                // Query failures come back as 操作失败 with the exception message, still with status
                // 200.
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
			}
		}

		[HttpPut, HttpPatch]
		public HttpResponseMessage Put(int id, [FromBody] TaskProcess process)
		{
            HttpResponseMessage res = Helper.CheckPower(this); if (res != null) return res;
            if (!Sys.WorkFlow.Enabled) return Helper.getResponse(this, ErrCode.系统禁止该操作, "系统未启用工作流功能！", HttpStatusCode.OK);

			FlowNode task;
			// Also returns, through the out parameter, the flow node this task id belongs to.
			FlowInstance fi = wf.getFlowInstance(id, out task);
			if (fi == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
			if (!wf.TaskProcessable(id, fi.State, ui.My.UserInfo)) return Helper.getResponse(this, ErrCode.没有权限);

			ObjItem oi = Data.getObjItem(fi.TempletID, fi.FormID, true);
			Templet tpl = Templets.getTempletById(fi.TempletID);
			if (tpl == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
			UserInfo me = ui.My.UserInfo;

			// Without an explicit action, CC tasks default to Any and other tasks to Pass. A CC
			// task may never Reject.
			ProcessAction pa = process.action.HasValue ? process.action.Value : task.TaskType == TaskType.CC ? ProcessAction.Any : ProcessAction.Pass;
			if (task.TaskType == TaskType.CC && pa == ProcessAction.Reject) return Helper.getResponse(this, ErrCode.调用方法或参数错误, null, HttpStatusCode.OK);

			//检查必填数据项和子表记录
			if (task.Power.EditableFields != Range.None)
			{
				// A field fails when it does not allow null, its value is empty, and it is
				// editable at this step (all fields, or its id is listed). The first such field
				// ends the request.
				foreach (KeyValuePair<Field, object> pair in oi.Data)
					if (!pair.Key.AllowNull && Util.IsNullOrEmpty(pair.Value) && (task.Power.EditableFields == Range.All || task.Power.EditableFieldIds.Contains(pair.Key.ID)))
						return Helper.getResponse(this, ErrCode.系统禁止该操作, "必填字段“" + pair.Key.Name + "”尚未填写！", HttpStatusCode.OK);
			}

			// For each writable sub-template, FindIndex takes the first relation to it that is
			// Required and not SynAdd. If that sub-template exists and the form has zero records
			// in it, submission is refused.
			if (task.Power.WritableSubTemplet != null && tpl.Relations != null)
			{
				int j;
				foreach (string sub in task.Power.WritableSubTemplet)
					if ((j = tpl.Relations.FindIndex(rel => rel.Required && !rel.SynAdd && rel.TempletTable == sub)) >= 0)
					{
						Templet sub_t = Templets.getTemplet(sub);
						if (sub_t != null && Data.CountSubRecords(tpl, sub, tpl.Relations[j], fi.FormID) == 0)
							return Helper.getResponse(this, ErrCode.系统禁止该操作, "请先添加《" + sub_t.Name + "》记录！", HttpStatusCode.OK);
					}
			}

			Identity self;
			List<Identity> ids = me.Identities;
			// With no identity given, the first of the user's identities acts. Otherwise an
			// identity whose ToString matches case-insensitively must exist.
			if (string.IsNullOrWhiteSpace(process.identity))
				self = ids[0];
			else
			{
				int i = ids.FindIndex(iden => iden.ToString().Equals(process.identity, StringComparison.OrdinalIgnoreCase));
                if (i < 0) return Helper.getResponse(this, ErrCode.操作失败, "指定的用户身份无效！", HttpStatusCode.OK);
				self = ids[i];
			}

			//检查后续步骤处理人和时间要求
			List<FlowNode> tos = null;
			Dictionary<string, Executor> exers = new Dictionary<string, Executor>();
			Dictionary<string, DateTime> dues = new Dictionary<string, DateTime>();
			// Next steps are resolved only when TaskPassable returns true. Otherwise tos stays
			// null and exers and dues stay empty when passed to ProcessTask.
			if (wf.TaskPassable(id, task, fi, me.UserName, pa != ProcessAction.Reject))
			{
				// With manual choice and several successors, nextsteps is split on ASCII or
				// full-width commas, and unknown or repeated node ids are skipped. An empty result
				// is accepted only when rejecting an approval vetoes the flow.
				if (task.ChoiceNextManually && task.Nexts != null && task.Nexts.Count > 1)
				{
					tos = new List<FlowNode>();
					foreach (string nxt in Util.SplitToList(process.nextsteps, ",，".ToCharArray(), false))
					{
						FlowNode fn = fi.FlowDefine.FindNode(nxt);
						if (fn != null && !tos.Contains(fn)) tos.Add(fn);
					}
					bool vetoing = task.TaskType == TaskType.Approve && task.RejectToVeto && pa == ProcessAction.Reject;
					if (tos.Count == 0 && !vetoing) return Helper.getResponse(this, ErrCode.操作失败, "必须指定下一步！", HttpStatusCode.OK);
				}
				else
					tos = wf.getNextSteps(fi, task, oi, id, self, pa);

				Dictionary<string, string> undefinedNexter = new Dictionary<string, string>();
				Dictionary<string, string> undefinedDue = new Dictionary<string, string>();

				// Executors chosen by the previous step or by fields need a value in nextexers,
				// which becomes an Assigned executor: "n2:u1,u2" gives step n2 the users u1 and
				// u2. Absolute time limits need a parseable date in timelimits.
				foreach (FlowNode to in tos)
				{
					string value;
					//检查处理人
					if (to.Executor.ExecutorMode == ExecutorMode.AssignByPrev || to.Executor.ExecutorMode == ExecutorMode.AssignByFields)
						if (MakeDict(process.nextexers).TryGetValue(to.ID, out value) && !string.IsNullOrEmpty(value))
						{
							Executor exer = new Executor();
							exer.ExecutorMode = ExecutorMode.Assigned;
							StringCollection users = new StringCollection();
							foreach (string user in Util.SplitToList(value, ",，".ToCharArray(), false))
								users.Add(user);
							exer.Users = users;
							exers.Add(to.ID, exer);
						}
						else
							undefinedNexter[to.ID] = to.Name;

					//检查时限
					if (to.TimeLimit.TimeLimitMode == TimeLimitMode.AbsoluteTime)
						if (MakeDict(process.timelimits).TryGetValue(to.ID, out value) && !string.IsNullOrEmpty(value))
						{
							DateTime result;
							if (!DateTime.TryParse(value, out result))
								return Helper.getResponse(this, ErrCode.操作失败, "指定的处理时限“" + value + "”不能识别为一个有效的日期时间值！", HttpStatusCode.OK);
							dues.Add(to.ID, result);
						}
						else
							undefinedDue[to.ID] = to.Name;
				}
				// Any missing executor or deadline stops the request before processing and returns
				// code 106. Each non-empty map lists step id to step name so the client can ask
				// for them; an empty map is sent as null.
				if (undefinedNexter.Count > 0 || undefinedDue.Count > 0)
					return Request.CreateResponse(HttpStatusCode.OK, new
					{
						code = 106,
						message = "请指定后续步骤的处理者和/或处理时限！",
						data = new
						{
							nextexers = undefinedNexter.Count > 0 ? undefinedNexter : null,
							timelimits = undefinedDue.Count > 0 ? undefinedDue : null
						}
					});
			}

			try
			{
				ProcessResult result = wf.ProcessTask(id, task, oi, tos, exers, dues, self, pa, process.comment, DateTime.Now, false);
				// Messages are chosen in this order: flow finished, steps transferred, chosen
				// steps none of which is Normal (unless the message mentions 否决), then the generic
				// success. The "\\n" puts a literal backslash and n into the text.
				if (result.FlowFinished) return Helper.getResponse(this, ErrCode.操作成功, "操作成功！流程已结束。", HttpStatusCode.OK);
				if (result.TransferedNexts != null && result.TransferedNexts.Count > 0) return Helper.getResponse(this, ErrCode.操作成功, "操作成功！已提交：" + Util.ListToString(result.TransferedNexts, "、", false) + "\\n" + result.Message, HttpStatusCode.OK);
				if (!result.Message.Contains("否决") && tos != null && tos.Count > 0 && !tos.Exists(n => n.Type == NodeType.Normal))
					return Helper.getResponse(this, ErrCode.操作成功, "操作成功！因任务状态变化或没有找到有效的处理者，未提交给指定的步骤。\\n" + result.Message, HttpStatusCode.OK);
				return Helper.getResponse(this, ErrCode.操作成功, "操作成功！" + result.Message, HttpStatusCode.OK);
			}
			catch (Exception ex)
			{
				return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
			}
		}

		/// <summary>
		/// Splits on '|' and then at the first ':' of each part; parts with no colon or a leading
		/// colon are skipped, and a later key overwrites an earlier one. For example,
		/// "a:1|b|:c|a:2" yields only a → "2".
		/// </summary>
		private Dictionary<string, string> MakeDict(string input)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();
			if (string.IsNullOrEmpty(input)) return result;
			string[] parts = input.Split('|');
			foreach (string s in parts)
			{
				int i = s.IndexOf(":");
				if (i > 0)
				{
					string key = s.Substring(0, i), value = s.Substring(i + 1);
					result[key] = value;
				}
			}
			return result;
		}

		[HttpDelete]
		public HttpResponseMessage BackTask(int id, [FromBody] BackInfo backing)
		{
            HttpResponseMessage res = Helper.CheckPower(this); if (res != null) return res;
            if (!Sys.WorkFlow.Enabled) return Helper.getResponse(this, ErrCode.系统禁止该操作, "系统未启用工作流功能！", HttpStatusCode.OK);
			FlowNode task;
			FlowInstance fi = wf.getFlowInstance(id, out task);
			if (fi == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
			// Only running flows can be sent back, and the caller must be able to process the
			// task. Non-admins also need the node's AllowBack; the mode defaults to TimeBack.
			if (fi.State != FlowState.Running) return Helper.getResponse(this, ErrCode.操作失败, "只有运行中的流程允许退回任务！", HttpStatusCode.OK);
            if (!wf.TaskProcessable(id, fi.State, ui.My.UserInfo)) return Helper.getResponse(this, ErrCode.没有权限);
            if (!ui.My.RolePower.SysAdmin && !task.Power.AllowBack) return Helper.getResponse(this, ErrCode.没有权限);
			try
			{
				wf.BackFlow(fi, backing.backtarget, task.ID, backing.mode ?? BackMode.TimeBack, backing.comment, ui.My.UserInfo);
			}
			catch (Exception ex)
			{
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
			}
            return Helper.getResponse(this, HttpStatusCode.OK);
		}

        /// <summary>
        /// Matched to OPTIONS requests by Web API's name-based verb convention and returns a null
        /// body.
        /// </summary>
        public string Options()
        {
            return null;
        }
    }
}
