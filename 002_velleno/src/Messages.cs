/*
 * Stores and queries short internal messages in a Message table through the Enterprise Library
 * Database held in Sys.db. Recipients are kept as pipe-delimited user ID lists, and each ID is
 * matched in SQL as "|id|". Sendee is the fixed recipient list. Reader starts equal to Sendee and
 * loses an ID when that recipient deletes the message. [Read] collects the IDs of recipients who
 * have opened it. The sender hides a message by setting DeletedBySender, and both delete methods
 * then purge rows whose Reader list is empty; getMsgs and getNearMsgs build the same box and
 * finder filters, so a change to one should be mirrored in the other.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
	public static class Messages
	{
		/// <summary>
		/// Inserts one message and returns its new ID, or -1 when the insert affects no row.
		/// toUsers is either an Executor, resolved to users through the workflow, or a collection
		/// of user IDs; any other type throws. An Executor that resolves to no users also throws.
		/// </summary>
		public static int SendMsg(Message msg, object toUsers) {
			Database db = Sys.db;
			DbCommand dbc = db.GetSqlStringCommand("insert into Message (Sender,Sendee,Reader,Subject,Content,Files,SendTime,[Read]) values (@Sender,@Sendee,@Reader,@Subject,@Content,@Files,@SendTime,@Read)");
			string users; //存储接收者的id（包含|）
			db.AddInParameter(dbc, "Sender", DbType.String, msg.Sender);
			
			Executor actor=toUsers as Executor;
			if(actor!=null)
			{
				// The workflow resolution needs a node context, and here the sender's first
				// identity stands in as the flow creator, so the sender must have at least one
				// identity.
				NodeContext node_context=new NodeContext();
				node_context.FlowCreator=Users.getUserInfo(msg.Sender,false).Identities[0];
				Dictionary<string,int> userList=wf.getExerUsers(actor,node_context);
                if (userList.Count == 0) { throw new Exception("指定的接收人中，未找到有效的用户！"); }
                users=Util.IntsToString(userList.Values, "|",true);
			}
			else
			{
				ICollection<int> ids = toUsers as ICollection<int>;
				if (ids == null) { throw new Exception("意外的toUsers参数类型：" + toUsers.GetType().ToString()); }
                users=Util.IntsToString(ids, "|", true);
			}
            // Sendee and Reader start with the same ID list; only Reader shrinks later, when a
            // recipient deletes the message.
            db.AddInParameter(dbc, "Sendee", DbType.String, users);                        
			db.AddInParameter(dbc, "Reader", DbType.String, users);
			
			db.AddInParameter(dbc, "Subject", DbType.String, msg.Subject);
			db.AddInParameter(dbc, "Content", DbType.String, msg.Content);
			
			// Files is stored as "value#key" pairs joined by '|', e.g. {"a.txt": "up/1"} becomes
			// "up/1#a.txt". getMsgs and getMsg split each pair at its last '#', so a key
			// containing '#' would not round-trip.
			string files="";
			if (msg.Files != null && msg.Files.Count > 0)
			{
				foreach(KeyValuePair<string,string> file in msg.Files)
					files=files+file.Value+"#"+file.Key+"|";
				files=files.TrimEnd('|');
			}
			db.AddInParameter(dbc, "Files", DbType.String, files);
						
            // The DateTime parameter is given a string formatted with Time.Default, so that format
            // must be one the provider accepts for a date.
            db.AddInParameter(dbc, "SendTime", DbType.DateTime, msg.SendTime.ToString(Time.Default));
            
			// An empty [Read] means nobody has read it yet; ReadMsg and MarkMsgs start the list
			// with "|id|" only when [Read] is null or empty.
			db.AddInParameter(dbc, "Read", DbType.String, "");
			
			if (db.ExecuteNonQuery(dbc) <= 0) { return -1; }
			Time.SetLastMsgSent();
			// The new ID is found as the highest ID with the same sender and send time, so two
			// sends by one user with an identical SendTime return the same, later ID.
			return (int)db.ExecuteScalar(CommandType.Text,"select max(ID) from Message where Sender = '" + SqlStr(msg.Sender) + "' and SendTime = " + Time.getSqlTime(msg.SendTime));
		}
		
		/// <summary>
		/// Same insert as SendMsg for recipients that are already resolved, with no attachments and
		/// no returned ID; the dictionary values are the user IDs.
		/// </summary>
		internal static void SendRemindMsg(Message msg, Dictionary<string, int> dictUsers)
		{
			string recipients=Util.IntsToString(dictUsers.Values, "|", true);
			Database db=Sys.db;
			DbCommand dbc=db.GetSqlStringCommand("insert into Message (Sender,Sendee,Reader,Subject,Content,SendTime,[Read]) values (@Sender,@Sendee,@Reader,@Subject,@Content,@SendTime,@Read)");
			db.AddInParameter(dbc, "Sender", DbType.String, msg.Sender);
			db.AddInParameter(dbc, "Sendee", DbType.String, recipients);
			db.AddInParameter(dbc, "Reader", DbType.String, recipients);
			db.AddInParameter(dbc, "Subject", DbType.String, msg.Subject);
			db.AddInParameter(dbc, "Content", DbType.String, msg.Content);
			db.AddInParameter(dbc, "SendTime", DbType.DateTime, msg.SendTime.ToString(Time.Default));
			db.AddInParameter(dbc, "Read", DbType.String, "");
			db.ExecuteNonQuery(dbc);
			Time.SetLastMsgSent();
		}

		/// <param name="total">已检索的短消息总数。</param>
		public static List<Message> getMsgs(UserInfo userInfo, MsgFinder finder, MsgType msgType, int pageSize, int pageIndex, MsgsSort sort, out int pageCount, out int total)
		{
			// The user ID wrapped in pipes, e.g. "|12|", so that a LIKE test cannot match 112 or
			// 123.
			string my="|"+userInfo.ID.ToString()+"|";
			StringBuilder condition=new StringBuilder();
			// Sendbox filters by sender name and hides sender-deleted rows. Every other box
			// requires the user still to be in Reader. Read and Unread further test [Read], and
			// Received adds no [Read] test.
			if(msgType==MsgType.Sendbox) {
				condition.Append("Sender = '" + SqlStr(userInfo.UserName) + "' and DeletedBySender = 0");
			} else {
				condition.Append("Reader like '%" + my + "%'");
				if(msgType==MsgType.Read)
					condition.Append(" and [Read] like '%"+my+"%'");
				else if(msgType==MsgType.Unread)
					condition.Append(" and [Read] not like '%"+my+"%'");
			}
			
			if(finder!=null)
			{
				if (!string.IsNullOrEmpty(finder.ContentKey))
					condition.Append(" and Content like '%" + Util.filterForLikeSQL(finder.ContentKey)+ "%'");
	
				if (!string.IsNullOrEmpty(finder.SubjectKey))
					condition.Append(" and Subject like '%" + Util.filterForLikeSQL(finder.SubjectKey)+ "%'");
	
				if (!string.IsNullOrEmpty(finder.FileKey))
					condition.Append(" and Files like '%" + Util.filterForLikeSQL(finder.FileKey) + "%'");
	
				// In the sendbox the finder's Sendee names are turned into IDs and OR-ed, so a
				// message matches if any named recipient is in its Sendee list.
				if (msgType == MsgType.Sendbox) {
					// 搜索收件人
					if (!string.IsNullOrEmpty(finder.Sendee)) {
						string[] users = finder.Sendee.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
						if(users.Length>0) {
							condition.Append(" and (");
							for(int i = 0; i < users.Length; i++) {
								if (i > 0) { condition.Append(" or "); }
                                condition.Append("Sendee like '%|" + Users.getUserID(users[i]) + "|%'");
							}
							condition.Append(")");

						}
					}
				} else 	if (!string.IsNullOrEmpty(finder.Sender)) {
					string[] users = finder.Sender.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
					condition.Append(" and Sender in (" + Users.MakeNamesInSql(users)+ ")");
				}
	
				// Both bounds are inclusive and either may be given alone.
				if (finder.StartSendTime.HasValue) {
					condition.Append(" and SendTime >= " + Time.getSqlTime(finder.StartSendTime.Value));
				}
				if (finder.EndSendTime.HasValue) {
					condition.Append(" and SendTime <= " + Time.getSqlTime(finder.EndSendTime.Value));
				}
			}

			List<Message> items = new List<Message>();
			
			Database db=Sys.db;
			string where=condition.ToString();
			// Counted before paging so that getCurPageSql can compute pageCount and the page's
			// position.
			total = (int)db.ExecuteScalar(CommandType.Text, "select count(*) from Message"+Comm.Nolock+" where " + where);
			
			string orderField;
			switch (sort.SortField)
			{
				case MsgsSortField.Sender:
					orderField="Sender";
					break;
				case MsgsSortField.SendTime:
					orderField="SendTime";
					break;
				case MsgsSortField.Subject:
					orderField="Subject";
					break;
				case MsgsSortField.Files:
					orderField=Sys.IsAccess?"Files":"cast(Files as nvarchar(4000))";	// Files为ntext类型，在SqlServer中不能直接比较。
					break;
				default:
					throw new Exception("意外的MsgsSortField枚举值："+sort.SortField.ToString());
			}
			// Only the Received box reads [Read], to flag each header as new for this user.
			bool containsIsNew=(msgType==MsgType.Received);
			string sql="select ID, Sender, Subject, Files, SendTime"+(containsIsNew?", [Read]":"")+" from Message"+Comm.Nolock+" where " + where;
			// ID is passed as the secondary order column, which keeps paging stable when many rows
			// share the same sort value.
			sql=DbHelper.getCurPageSql(sql,total,pageSize,pageIndex,
				orderField,"ID",sort.SortDirection,out pageCount);

			// Returns only after getCurPageSql has set pageCount, so the out parameter is assigned
			// even on an empty result.
			if (total == 0) { return items; }
			using (IDataReader dr = db.ExecuteReader(CommandType.Text, sql))
			{
				Message msg;
				string files, readers;
				string[] arr;
				while (dr.Read())
				{
					msg=new Message();
					msg.ID=dr.GetInt32(0);
					msg.Sender=dr.GetString(1);
					msg.Subject=dr.GetString(2);
					msg.Content=null;
					
					files=dr[3] as string;
					if(!string.IsNullOrEmpty(files))
					{
						arr=files.Split(new char[]{'|'}, StringSplitOptions.RemoveEmptyEntries);
						msg.Files=new Dictionary<string, string>(arr.Length);
						foreach(string file in arr)
						{
							int pos=file.LastIndexOf("#");
							// pos > 0 skips entries with no '#' or with nothing before it. The
							// name after '#' becomes the key, and the stored value before it
							// becomes the value.
							if(pos>0) { msg.Files[file.Substring(pos+1)]=file.Substring(0,pos); }
						}
					}
					
					msg.SendTime=dr.GetDateTime(4);
					
					if(containsIsNew)
					{
						readers=dr[5] as string;
						// New means this user's "|id|" is not yet in [Read]. A null or empty
						// [Read] counts as new.
						msg.IsNew=string.IsNullOrEmpty(readers) || !readers.Contains(my);
					}
					
					items.Add(msg);
				}
			}
			
			// For Received, the page's rows are re-sorted in memory with unread first, then newest
			// first, which replaces the requested sort within the page. For other boxes, the row
			// order from the paged query is reversed.
			if(containsIsNew)	// 将没阅读过的排到前面。
				items.Sort(delegate(Message x,Message y)
				{
					if(x.IsNew!=y.IsNew) { return y.IsNew.CompareTo(x.IsNew); }
					return y.SendTime.CompareTo(x.SendTime);
				});
			else
				items.Reverse();

			return items;
		}

		/// <summary>
		/// Removes a message from one side for the given user and returns false if nothing was
		/// changed. The sender side only sets the flag. The recipient side drops the user's ID from
		/// Reader, e.g. "|3|7|" minus 3 gives "|7|".
		/// </summary>
		public static bool DelMsg(UserInfo user, int msgid, bool fromSendbox)
		{
			Database db=Sys.db;
			
			int result;
			if(fromSendbox)
			{
				result=db.ExecuteNonQuery(CommandType.Text, "update Message set DeletedBySender = " + Comm.DbTrue + " where ID = " + msgid.ToString()+" and Sender = '"+SqlStr(user.UserName)+"'");
			}
			else
			{
				string uid="|"+user.ID.ToString()+"|";
				// The update also requires the user to be in Sendee, so a message the user never
				// received is not modified and result stays 0.
				DbCommand dbc=db.GetSqlStringCommand("update Message set Reader = @Reader where ID = " + msgid.ToString() + " and Sendee like '%"+uid+"%'");

				// Reader is read and rewritten in .NET here rather than with a SQL replace. A null
				// or empty Reader, as judged by Util.NotNull, returns false before any update.
				string readers=db.ExecuteScalar(CommandType.Text,"select Reader from Message where ID = "+msgid.ToString()) as string;
                if (!Util.NotNull(readers)) { return false; }
				db.AddInParameter(dbc, "Reader", DbType.String, readers.Replace(uid,"|"));
				
				result=db.ExecuteNonQuery(dbc);
			}
			if(result<=0) { return false; }

			// 无论是从收件箱还是发件箱删除时，都需要从数据库中删除掉发件人已删除的记录。
			string query="delete from Message where ID = " + msgid.ToString() + " and" +
				" (DeletedBySender = " + Comm.DbTrue + " or Sender = '" + SqlStr(Sys.Identity.UserName) + "') and" +
				" (Reader is null or " + (Sys.IsAccess ? "Reader in ('', '|', '||')" : "datalength(Reader) < 3") + ")";
			db.ExecuteNonQuery(CommandType.Text, query);
			return true;
		}
		
		/// <summary>
		/// Loads the full message, including Content, only if the user is its sender or is still in
		/// Reader. Otherwise it returns null, as it does for an unknown ID.
		/// </summary>
		public static Message getMsg(UserInfo user, int msgid)
		{
			Database db=Sys.db;
			string query="select ID, Sender, Sendee, Subject, Content, Files, SendTime from Message where ID = " + msgid.ToString() + " and (Sender = '" + SqlStr(user.UserName) + "' or Reader like '%|" + user.ID.ToString() + "|%')";
			
			using (IDataReader dr = db.ExecuteReader(CommandType.Text, query))
			{
				if (dr.Read())
				{
					Message msg=new Message();
					msg.ID = dr.GetInt32(0);
					msg.Sender = dr.GetString(1);
					// SendeeCount counts all original recipients, including any who have since
					// deleted the message.
					msg.SendeeCount = dr.GetString(2).Split(new char[]{'|'},StringSplitOptions.RemoveEmptyEntries).Length;
					msg.Subject = dr.GetString(3);
					msg.Content=dr.GetString(4);
					
					object fileStr=dr[5];
					if(Util.NotNull(fileStr))
					{
						string[] items=(fileStr as string).Split(new char[]{'|'},StringSplitOptions.RemoveEmptyEntries);
						msg.Files = new Dictionary<string, string>(items.Length);
						foreach (string item in items)
						{
							int pos=item.LastIndexOf("#");
							if(pos>0)
							{
								msg.Files[item.Substring(pos+1)] = item.Substring(0,pos);
							}
						}
					}
					msg.SendTime = dr.GetDateTime(6);
					return msg;
				}
			}
			return null;
		}
		
		/// <summary>
		/// Finds the headers just before and after msgid in the list the reader is viewing, using
		/// the same box, finder and sort. Either side is null at the ends of the list.
		/// </summary>
		public static KeyValuePair<MsgIndex,MsgIndex> getNearMsgs(UserInfo userInfo, MsgReader reader,int msgid)
		{
			MsgFinder finder=reader.Finder;
			MsgType msgType=reader.Type;
			StringBuilder condition=new StringBuilder();
			if(msgType==MsgType.Sendbox) {
				condition.Append("Sender = '" + SqlStr(userInfo.UserName) + "' and DeletedBySender = 0");
			} else {
				// Mirrors the filter in getMsgs; keep both in step so that neighbours match what
				// the list shows.
				condition.Append("Reader like '%|" + userInfo.ID.ToString() + "|%'");
				if(msgType==MsgType.Read)
					condition.Append(" and [Read] like '%|"+userInfo.ID.ToString()+"|%'");
				else if(msgType==MsgType.Unread)
					condition.Append(" and [Read] not like '%|"+userInfo.ID.ToString()+"|%'");
			}
			
			if(finder!=null)
			{
				if (!string.IsNullOrEmpty(finder.ContentKey))
					condition.Append(" and Content like '%" + Util.filterForLikeSQL(finder.ContentKey)+ "%'");
	
				if (!string.IsNullOrEmpty(finder.SubjectKey))
					condition.Append(" and Subject like '%" + Util.filterForLikeSQL(finder.SubjectKey)+ "%'");
	
				if (!string.IsNullOrEmpty(finder.FileKey))
					condition.Append(" and Files like '%" + Util.filterForLikeSQL(finder.FileKey) + "%'");
	
				if (msgType == MsgType.Sendbox) {
					// 搜索收件人
					if (!string.IsNullOrEmpty(finder.Sendee)) {
						string[] users = finder.Sendee.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
						if(users.Length>0) {
							condition.Append(" and (");
							for(int i = 0; i < users.Length; i++) {
								if (i > 0) { condition.Append(" or "); }
                                condition.Append("Sendee like '%|" + Users.getUserID(users[i]) + "|%'");
							}
							condition.Append(")");

						}
					}
				} else 	if (!string.IsNullOrEmpty(finder.Sender)) {
					string[] users = finder.Sender.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
					for(int i = 0; i < users.Length; i++) { users[i] = SqlStr(users[i]); }
					// Here sender names are quoted and joined locally rather than through
					// Users.MakeNamesInSql as in getMsgs.
					condition.Append(" and Sender in ('" + Util.ListToString(users, "','", false) + "')");
				}
	
				if (finder.StartSendTime.HasValue) {
					condition.Append(" and SendTime >= " + Time.getSqlTime(finder.StartSendTime.Value));
				}
				if (finder.EndSendTime.HasValue) {
					condition.Append(" and SendTime <= " + Time.getSqlTime(finder.EndSendTime.Value));
				}
			}

			MsgIndex prev = null, next = null;
			
			string orderField;
			switch (reader.Sort.SortField)
			{
				case MsgsSortField.Sender:
					orderField="Sender";
					break;
				case MsgsSortField.SendTime:
					orderField="SendTime";
					break;
				case MsgsSortField.Subject:
					orderField="Subject";
					break;
				case MsgsSortField.Files:
					orderField=Sys.IsAccess?"Files":"cast(Files as nvarchar(4000))";
					break;
				default:
					throw new Exception("意外的MsgsSortField枚举值："+reader.Sort.SortField.ToString());
			}
			// msgid is OR-ed in so that the current message is found even if it no longer matches
			// the filter, e.g. after being read while viewing the Unread box. ID breaks ties in
			// the same direction as the sort field.
			string query="select ID, Subject, Sender, SendTime from Message where (ID = " + msgid.ToString() + ") or (" + condition.ToString() + ") order by ";
			if (reader.Sort.SortDirection == System.Web.UI.WebControls.SortDirection.Ascending) {
				query += orderField + ",ID";
			} else {
				query += orderField + " desc,ID desc";
			}

			using (IDataReader dr = Sys.db.ExecuteReader(CommandType.Text, query))
			{
				// Every row before msgid overwrites prev, so prev ends as the immediate
				// predecessor. For an order of 5, 9, 12 with msgid 9, prev is 5 and next is 12. If
				// msgid never appears, prev is the last row and next is null.
				while (dr.Read())
				{
					int id=dr.GetInt32(0);
					if (id == msgid) {
						if (!dr.Read()) { break; }
			
						next=new MsgIndex(dr.GetInt32(0) , dr.GetString(1), dr.GetString(2), dr.GetDateTime(3));
						break;
					} 
					prev=new MsgIndex(id,dr.GetString(1), dr.GetString(2), dr.GetDateTime(3));
				}
			}
			
			return new KeyValuePair<MsgIndex,MsgIndex>(prev,next);
		}
		
		/// <summary>
		/// Adds the user to [Read] once, and only for a message whose Sendee contains the user.
		/// </summary>
		public static void ReadMsg(UserInfo userInfo, int msgid)
		{
			string my="%|"+userInfo.ID.ToString()+"|%";
			
			Database db=Sys.db;
            // The first statement starts an empty or null list as "|id|". Only if it changes no
            // row does the second append "id|", e.g. "|4|" becomes "|4|9|". The not-like test
            // skips null rows and users already present, so the order matters.
            if (db.ExecuteNonQuery(CommandType.Text, "update Message set [Read] = '|" + userInfo.ID.ToString() + "|' where ID = " + msgid.ToString() + " and Sendee like '" + my + "' and ([Read] is null or [Read] like '')") >= 1) { return; }
            db.ExecuteNonQuery(CommandType.Text, "update Message set [Read] = [Read] + '" + userInfo.ID.ToString() + "|' where ID = " + msgid.ToString() + " and Sendee like '" + my + "' and [Read] not like '" + my + "'");
		}
		
		/// <summary>
		/// 获取指定短消息的全部接收人的姓名和是否已读。
		/// </summary>
		/// <param name="msgid">指定每消息ID。</param>
		/// <returns>键是接收人姓名，值是此接受人是否已读。</returns>
		public static Dictionary<string,bool> getSendee(int msgid)
		{
			Database db=Sys.db;
			
			string sendee=null;
			string reader=null;
			using (IDataReader dr=db.ExecuteReader(CommandType.Text, "select Sendee, [Read] from Message where ID = " + msgid.ToString())) {
				if(dr.Read()) {
					sendee=dr.GetString(0);
					reader=dr[1] as string;
				} else {
					return null;
				}
			}
			
			if(reader==null) { reader=""; }
			
			Dictionary<string,bool> result=new Dictionary<string,bool>();
			
			// 取两端的“|”，并将中间的换为“,”。
			string sqlIds=sendee.Trim(new char[]{'|'}).Replace('|',',');
			if(string.IsNullOrEmpty(sqlIds)) { return result; }

			if(Sys.EnRealName)
			{
				string name;
				using(IDataReader dr=db.ExecuteReader(CommandType.Text,"select ID, UserName, RealName from UserExInfo where ID in (" + sqlIds + ")")){
					while(dr.Read())
					{
						name=dr[2] as string;
						if(string.IsNullOrEmpty(name)) { name=dr.GetString(1); }
						// With real names enabled, a user with an empty RealName falls back to
						// UserName. Names are dictionary keys, so two recipients with the same
						// name collapse into one entry.
						result[name]=reader.IndexOf("|"+dr.GetInt32(0).ToString()+"|")>-1;
					}
				}
			}
			else
			{
				using (IDataReader dr = db.ExecuteReader(CommandType.Text, "select ID, UserName from UserExInfo where ID in (" + sqlIds + ")"))
				{
					while (dr.Read()) {
						result[dr.GetString(1)] = reader.IndexOf("|"+dr.GetInt32(0).ToString()+"|")>-1;
					}
				}
			}
			
			return result;
		}
		
		/// <summary>
		/// Counts the user's unread messages still in Reader and lists up to count of the newest.
		/// When the total is below 1, List is not assigned.
		/// </summary>
		public static Unread getUnread(UserInfo userInfo, int count)
		{
			Unread unread=new Unread();
			
			string uid = userInfo.ID.ToString();
			string condition = "Reader like '%|"+uid+"|%' and ([Read] is null or [Read] not like '%|"+uid+"|%')";

			Database db=Sys.db;
			
			unread.Total = (int)db.ExecuteScalar(CommandType.Text, "select count(*) from Message"+Comm.Nolock+" where "+condition);
			if (unread.Total < 1) { return unread; }
			
			// count is inserted as a TOP value, so it must be a positive number of rows.
			string query="select top "+count.ToString()+" ID, Subject, Sender, SendTime from Message" + Comm.Nolock + " where " + condition + " order by SendTime desc,ID";
			List<MsgIndex> list=new List<MsgIndex>();
			foreach (DataRow dr in db.ExecuteDataSet(CommandType.Text, query).Tables[0].Rows)
			{
				// Subjects are shortened with Util.TrimStr to 25, and the sender's user name is
				// replaced by its display name.
				list.Add(new MsgIndex((int)dr[0], Util.TrimStr(dr[1] as string, 25),Users.getDisplayName(dr[2] as string),(DateTime)dr[3]));
			}
			unread.List=list;
			return unread;
		}
		
		/// <summary>
		/// Marks the listed messages as read or unread for this user. ids is "All" in any letter
		/// case, or a comma list filtered by SafeIds; only messages still in the user's Reader are
		/// marked read.
		/// </summary>
		public static void MarkMsgs(bool read, string ids, UserInfo userInfo)
		{
			Database db=Sys.db;
			
		    string userID = userInfo.ID.ToString();
			bool readall = ids.Equals("All", StringComparison.OrdinalIgnoreCase);
			
			if (read) {
				string sqlall = "update Message set [Read] = '|" + userID + "|' where Reader like '%|" + userID + "|%' and ([Read] is null or [Read] like '')";
				string conall = "where Reader like '%|" + userID + "|%' and [Read] not like '%|" + userID + "|%'";
								
				if (!readall) {
					sqlall+=" and ID in (" + SafeIds(ids) + ")";
					conall+=" and ID in (" + SafeIds(ids) + ")";
				}
				
				// Same two-step order as ReadMsg. Rows that the first statement sets to "|id|"
				// already contain the user, so the second does not append to them again.
				db.ExecuteNonQuery(CommandType.Text, sqlall);
				db.ExecuteNonQuery(CommandType.Text, "update Message set [Read] = [Read] + '" + userID + "|' " + conall);
			} else {
				// Marking unread replaces "|id|" with "|": "|4|9|" minus 9 becomes "|4|". The SQL
				// Server branch can leave "|", and a later read then appends to it, giving "|9|".
				string condition = " where [Read] like '%|" + userID + "|%'";
				if (!readall) { condition+=" and ID in (" + SafeIds(ids) + ")"; }
				
				// The Access branch reads each matching row and writes it back through one reused
				// parameterised command. A [Read] equal to "|id|" alone becomes "".
				if (Sys.IsAccess)
				{
					DbCommand dbc=db.GetSqlStringCommand("update Message set [Read] = @Read where ID = @ID");
					db.AddInParameter(dbc,"Read",DbType.String,null);
					db.AddInParameter(dbc, "ID", DbType.Int32, 0);
					DbParameter pread=dbc.Parameters[0];
					DbParameter pkid=dbc.Parameters[1];
					
					string uid="|"+userID+"|";
					using(IDataReader dr=db.ExecuteReader(CommandType.Text,"select ID,[Read] from Message "+condition))
					{
						while(dr.Read())
						{
							pkid.Value=dr.GetInt32(0);
							string oldRead=dr.GetString(1);
							pread.Value=(oldRead==uid ? "" : oldRead.Replace(uid,"|"));
							db.ExecuteNonQuery(dbc);
						}
					}
				}
				else
				{
					db.ExecuteNonQuery(CommandType.Text, "update Message set [Read] = replace([Read], '|" + userID + "|', '|')" + condition);
				}
			}
		}
		
		/// <summary>
		/// Deletes the listed messages, or all of them, from this user's sendbox or inbox. It
		/// returns the number of rows removed by the final purge, not the number of messages
		/// marked.
		/// </summary>
		public static int DelMsgs(MsgType msgType, string ids, UserInfo userInfo)
		{
			Database db=Sys.db;
			
			string sql;
			if (msgType == MsgType.Sendbox) {
				// Sender deletion only sets the flag, and only on rows not already flagged.
				sql="update Message set DeletedBySender = "+Comm.DbTrue+" where Sender = '" + SqlStr(userInfo.UserName) + "' and DeletedBySender = 0";
				if (!(ids.Equals("All", StringComparison.OrdinalIgnoreCase)))
					sql += " and ID in (" + SafeIds(ids) + ")";
				db.ExecuteNonQuery(CommandType.Text, sql);
			} else {
				// 以下均为从收件箱中删除：
				string uid = userInfo.ID.ToString();
				string my = "|"+uid+"|";
				string condition = " where Reader like '%|" + uid + "|%'";
				if (!(ids.Equals("All", StringComparison.OrdinalIgnoreCase)))
						condition += " and ID in (" + SafeIds(ids) + ")";
				
				// On Access, Reader is rewritten row by row and only where the user is in Sendee.
				// On SQL Server, one replace statement covers every row matching the condition.
				if (Sys.IsAccess) {
					DbCommand dbc=db.GetSqlStringCommand("update Message set Reader = @Reader where ID = @ID and Sendee like '%"+my+"%'");
					db.AddInParameter(dbc,"Reader",DbType.String,null);
					db.AddInParameter(dbc,"ID",DbType.Int32,0);
					DbParameter dbp_readers=dbc.Parameters[0];
					DbParameter dbp_id=dbc.Parameters[1];
					using (IDataReader dr=db.ExecuteReader(CommandType.Text,"select ID,[Reader] from Message " + condition)) {
						while(dr.Read()) {
							dbp_id.Value=dr.GetInt32(0);
							string readers=dr.GetString(1);
							dbp_readers.Value=(readers==my ? "" : readers.Replace(my,"|"));
							db.ExecuteNonQuery(dbc);
						}
					}
				} else {
					db.ExecuteNonQuery(CommandType.Text, "update Message set [Reader] = replace([Reader], '|" + uid + "|', '|')" + condition);
				}
			}

			// 无论是从收件箱还是发件箱删除时，都需要从数据库中删除掉发件人已删除的记录。
			sql="delete from Message where (DeletedBySender = "+Comm.DbTrue+" or Sender = '"+SqlStr(Sys.Identity.UserName)+"') and"+
				" (Reader is null or "+(Sys.IsAccess ? "Reader in ('', '|', '||')" : "datalength(Reader) < 3")+")";
			return db.ExecuteNonQuery(CommandType.Text, sql);
		}
		
		/// <summary>
		/// Doubles single quotes for inclusion inside a quoted SQL literal, e.g. O'Neil becomes
		/// O''Neil; null stays null.
		/// </summary>
		private static string SqlStr(string value)
		{
			return value==null ? null : value.Replace("'", "''");
		}
		
		/// <summary>
		/// Keeps only the parts that parse as integers, e.g. "3, x,7" gives "3,7". When none parse
		/// it returns "0", so an IN list is never empty.
		/// </summary>
		private static string SafeIds(string ids)
		{
			StringBuilder result=new StringBuilder();
			foreach(string id in ids.Split(','))
			{
				int val;
				if(int.TryParse(id.Trim(), out val))
				{
					if(result.Length>0) { result.Append(","); }
					result.Append(val.ToString());
				}
			}
			return result.Length>0 ? result.ToString() : "0";
		}
	}
}
