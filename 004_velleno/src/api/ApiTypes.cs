/*
 * Defines the shapes the API reads from request bodies and writes into replies. The request
 * classes are bags of public fields that the JSON formatter fills; nullable members come back null
 * when the body leaves them out. The reply classes copy selected values from model objects in
 * their constructors. Information and Record also work out the caller's edit and delete rights at
 * construction time, from the power objects passed in. ApiResult wraps any of these as data, with
 * paging for lists and a refreshed token.
 */
using System;
using System.Collections.Generic;
using System.Web.Security;
using velleno.Model;

namespace velleno.api
{
    /// <summary>
    /// Body of every API reply: code 0 with data (and paging for lists), or an error code with its
    /// message; token carries a new token when the caller's one was refreshed.
    /// </summary>
    public class ApiResult
    {
        /// <summary>
        /// Only the error constructor sets this; the success constructor leaves the int default 0,
        /// which marks success.
        /// </summary>
        public int code;
        public string message;
        public object data;
        public Paging paging;
        public TokenData token;

        /// <summary>
        /// Success reply: message stays null, and so does paging unless a list passes it. When
        /// JilFormatter writes the reply, it leaves both out of the JSON because it drops nulls.
        /// </summary>
        public ApiResult(TokenData token, object data = null, Paging paging = null)
        {
            this.token = token;
            this.data = data;
            this.paging = paging;
        }

        /// <summary>
        /// A null message falls back to the enum member's name. For example, ErrCode.没有权限 with no
        /// message yields message "没有权限", with code set to that member's integer value.
        /// </summary>
        public ApiResult(TokenData token, ErrCode code, string message)
        {
            this.token = token;
            this.code = (int)code;
            this.message = message ?? code.ToString();
        }
    }

    /// <summary>A token as handed to the client, with its lifetime in seconds.</summary>
    public class TokenData
    {
        public string token;
        public int expires;

        public TokenData(string token, int expires)
        {
            this.token = token;
            this.expires = expires;
        }
    }

    /// <summary>A created item: its id and the address that reads it.</summary>
    public class ae<TId, THref>
    {
        public TId id;
        public THref href;

        /// <summary>
        /// Both type parameters are left to the caller; DataController.Post uses ae&lt;int,
        /// string&gt; for the new record's id and its api/{tid}/{rid} address.
        /// </summary>
        public ae(TId id, THref href)
        {
            this.id = id;
            this.href = href;
        }
    }

    public class LoginRequest
    {
        public string UserName;
        public string Password;
        /// <summary>Password holds the code made by GetTimestampedValue for Timestamp.</summary>
        public bool PwdEncoded;
        public string Timestamp;
    }

    public class NewUser
    {
        public string name;
        public string realname;
        /// <summary>
        /// Being an int, this is 0 when the body omits it.
        /// </summary>
        public int unitid;
        public string password;
        public string question;
        public string answer;
        public string email;
        public string sex;
        public string phone;
        public string address;
        public string zipcode;
    }

    public class Pwds
    {
        public string oldpwd;
        public string newpwd;
    }

    public class NewInfo
    {
        public string title;
        public string category;
        public string summary;
        public string content;
        public string tags;
        /// <summary>
        /// The nullable fields become null when the body omits them, so "not given" can be told
        /// apart from 0 or false.
        /// </summary>
        public int? seclevel;
        public bool? commentable;
        public bool? sticky;
        public bool? toweixin;
    }

    public class NewComment
    {
        public string content;
    }

    public class MsgSending
    {
        public string to;
        public string subject;
        public string content;
    }

    public class TaskProcess
    {
        /// <summary>
        /// Null when the body names no action.
        /// </summary>
        public ProcessAction? action;
        public string comment;
        /// <summary>One of the user's identities (Identity.ToString()); the first one when empty.</summary>
        public string identity;
        /// <summary>Next steps by id, split by commas.</summary>
        public string nextsteps;
        /// <summary>"stepid:user1,user2|stepid:..."</summary>
        public string nextexers;
        /// <summary>"stepid:time|stepid:..."</summary>
        public string timelimits;
    }

    public class BackInfo
    {
        /// <summary>The snapshot of the flow to go back to.</summary>
        public int backtarget;
        public BackMode? mode;
        public string comment;
    }

    public class CommentInfo
    {
        public int id;
        public string user;
        public string content;
        public DateTime time;
        public DateTime? edittime;

        public CommentInfo(Comment c)
        {
            // Both constructors produce the same shape: a Comment's EditTime and an InfoComment's
            // LastModified both end up in edittime.
            id = c.ID; user = c.UserName; content = c.Content; time = c.Time; edittime = c.EditTime;
        }

        public CommentInfo(InfoComment c)
        {
            id = c.ID; user = c.UserName; content = c.Content; time = c.Time; edittime = c.LastModified;
        }
    }

    public class Msg
    {
        public int id;
        public string sender;
        public string subject;
        public string content;
        public DateTime sendtime;
        public bool isnew;
        /// <summary>
        /// This is the message's own dictionary reference, not a copy.
        /// </summary>
        public Dictionary<string, string> files;

        public Msg(Message m)
        {
            id = m.ID; sender = m.Sender; subject = m.Subject; content = m.Content; sendtime = m.SendTime; isnew = m.IsNew; files = m.Files;
        }
    }

    public class Information
    {
        public int id;
        public string title;
        public string author;
        public string category;
        public string summary;
        public string content;
        public string tags;
        public int seclevel;
        public bool commentable;
        public bool sticky;
        public bool audited;
        public DateTime time;
        public bool editable;

        /// <summary>
        /// Several names change on the way out: AllowComment becomes commentable, AtTop becomes
        /// sticky and PublishTime becomes time.
        /// </summary>
        public Information(Info i, string curUser, InfoPower power)
        {
            id = i.ID; title = i.Title; author = i.Author; category = i.Category; summary = i.Summary; content = i.Content; tags = i.Tags;
            seclevel = i.SecLevel; commentable = i.AllowComment; sticky = i.AtTop; audited = i.Audited; time = i.PublishTime;
            // Only the author, while allowed to publish, may edit (InfosController.Put).
            editable = i.Author == curUser && power.AllowPublish;
        }
    }

    /// <summary>A record as the AI API hands it out (api/ai getdata): the attributes asked for, the fields the caller
    /// may read (field id -> value) and whether the caller may edit or delete it.</summary>
    public class Record
    {
        public int id;
        public string creator;
        public string modifier;
        public string modified;
        public byte? seclevel;
        public Dictionary<int, object> fields;
        public bool deletable;
        public bool editable;

        /// <summary>
        /// attrs decides which optional attributes are filled. Those not asked for stay null, which
        /// is why seclevel is byte?, and they are dropped from the JSON. modified is formatted as a
        /// 24-hour "yyyy-MM-dd HH:mm:ss" string, not written as a date.
        /// </summary>
        public Record(Templet t, TempletPower tp, ObjItem o, List<BaseAttribute> attrs)
        {
            // The id is always set, whatever attrs holds.
            id = o.ID;
            if (attrs.Contains(BaseAttribute.Builder)) creator = o.Builder;
            if (attrs.Contains(BaseAttribute.LastMender)) modifier = o.LastMender;
            if (attrs.Contains(BaseAttribute.LastModified)) modified = o.LastModified.ToString("yyyy-MM-dd HH:mm:ss");
            if (attrs.Contains(BaseAttribute.SecLevel)) seclevel = o.SecLevel;
            // The dictionary is created even when the item has no data, so fields is empty rather
            // than null.
            fields = new Dictionary<int, object>();
            // Fields the caller may not read are left out, so a missing field id means either that
            // it is unreadable or that it has no data; DBNull values become null.
            if (o.Data != null)
                foreach (var kv in o.Data)
                    if (Power.FieldReadable(kv.Key, tp)) fields[kv.Key.ID] = kv.Value is DBNull ? null : kv.Value;
            // Both flags come from the same template power and template, checked once per
            // operation.
            editable = Power.AllowOperate(o, Operate.Edit, tp, t);
            deletable = Power.AllowOperate(o, Operate.Delete, tp, t);
        }
    }

    public class FieldInfo
    {
        public int id;
        public string name;
        public string fieldname;
        public DataType type;
        public int length;
        public bool allownull;
        public string defaultvalue;
        public List<string> options;
        public string note;

        public FieldInfo(Field f)
        {
            // length is taken from ContentLen and type from DataType.
            id = f.ID; name = f.Name; fieldname = f.FieldName; type = f.DataType; length = f.ContentLen; allownull = f.AllowNull;
            defaultvalue = f.DefaultVal; options = f.Options; note = f.Note;
        }
    }

    public class User
    {
        public string name;
        public string realname;
        public string email;
        public int unitid;
        public string unit;
        public string sex;
        public string phone;
        public string address;
        public string zipcode;
        public DateTime created;
        public DateTime lastlogin;
        public bool locked;

        /// <summary>
        /// The membership data is always filled. The extended info is optional: without it,
        /// realname, unit, sex, phone, address and zipcode stay null and unitid stays 0.
        /// </summary>
        public User(MembershipUser mu)
        {
            name = mu.UserName; email = mu.Email; created = mu.CreationDate; lastlogin = mu.LastLoginDate; locked = mu.IsLockedOut;
            var ext = Users.getUserExtInfo(mu.UserName);
            if (ext.HasValue)
            {
                var e = ext.Value;
                // The boolean Sex maps true to "男" and false to "女"; the unit name is looked up
                // from the unit id.
                realname = e.RealName; unitid = e.UnitID; unit = Users.getUnitName(e.UnitID); sex = e.Sex ? "男" : "女";
                phone = e.Phone; address = e.Address; zipcode = e.Zip;
            }
        }
    }

    /// <summary>The run-time variables of the calling user.</summary>
    public class Vars
    {
        public string UserIP;
        public string Now;
        public string UserName;
        public string UserRealName;
        public string UserUnit;
        public string[] Roles;
    }

    public class TaskInfo
    {
        public int id;
        public int flowid;
        public string subject;
        public string flowsubject;
        public string creator;
        public string step;
        public NodeState state;
        public FlowState flowstate;
        public DateTime starttime;
        public DateTime? endtime;
        public DateTime? finishtime;
        public bool overdue;
        public int? tid;
        public int? rid;

        public TaskInfo(TaskInstance t, bool detail)
        {
            id = t.ID; flowid = t.FlowID; subject = t.Subject; flowsubject = t.FlowSubject; creator = t.FlowCreator;
            // step is null when the task has no node.
            step = t.Node == null ? null : t.Node.Name; state = t.State; flowstate = t.FlowState;
            starttime = t.StartTime; endtime = t.EndTime; finishtime = t.FinishTime; overdue = t.IsExceed;
            // tid and rid are filled only for a detailed view; otherwise they stay null and are
            // left out of the JSON.
            if (detail) { tid = t.TempletID; rid = t.FormID; }
        }
    }
}
