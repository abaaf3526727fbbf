/*
 * Each method here forwards one operation to a model property, a static service in the model
 * layer, an ADO.NET or Enterprise Library data call, a string or regex routine, or a language
 * operator, so callers go through a named method instead of the raw expression. No fields or
 * shared state are kept: arguments pass straight through and each result, or any exception the
 * target throws, comes back unchanged. Order matters only where the wrapped API requires it, such
 * as advancing a reader with ReadNext before reading its columns.
 */
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;

namespace velleno
{
    public static partial class wf
    {
        /// <summary>
        /// With StringSplitOptions.None, "a,,b" split on ',' gives "a", "", "b"; with
        /// RemoveEmptyEntries it gives "a", "b". A null or empty separators array splits on white
        /// space, and a null text throws because Split is called on it.
        /// </summary>
        internal static string[] SplitText(string text, char[] separators, StringSplitOptions options)
        {
            return text.Split(separators, options);
        }

        internal static object FindField(int templetId, string fieldId)
        {
            return Fields.getField(templetId, fieldId);
        }

        /// <summary>
        /// The != operator uses an overload if Field defines one and otherwise compares references;
        /// FilterNotEqual, WorkFlowNotEqual, NodeNotEqual, FieldEquals and TempletEquals follow the
        /// same rule for their types.
        /// </summary>
        internal static bool FieldNotEqual(Field left, Field right)
        {
            return left != right;
        }

        internal static object ToText(object value)
        {
            return Util.AsText(value);
        }

        /// <summary>
        /// MoveNext has to return true before Current is read; it returns false once the last
        /// string has been passed.
        /// </summary>
        internal static bool MoveNextString(StringEnumerator enumerator)
        {
            return enumerator.MoveNext();
        }

        internal static bool IsInUnit(Identity identity, int target)
        {
            return Users.InUnit(identity, target);
        }

        internal static int GetParentUnit(int unitId)
        {
            return Users.getParentUnit(unitId);
        }

        internal static bool CheckExecutor(Identity identity, Executor executor, NodeContext context)
        {
            return IsExecutor(identity, executor, context);
        }

        /// <summary>
        /// ExecuteDataSet runs without a transaction and manages its own connection; type tells
        /// whether sql is command text or a stored procedure name.
        /// </summary>
        internal static DataSet QueryDataSet(Database db, CommandType type, string sql)
        {
            return db.ExecuteDataSet(type, sql);
        }

        /// <summary>
        /// An index outside 0 to Count - 1 throws IndexOutOfRangeException.
        /// </summary>
        internal static DataTable GetTable(DataTableCollection tables, int index)
        {
            return tables[index];
        }

        internal static IEnumerator EnumerateCollection(InternalDataCollectionBase collection)
        {
            return collection.GetEnumerator();
        }

        /// <summary>
        /// A null column comes back as DBNull.Value rather than null, which IsDbNullOrNull below
        /// accepts as well as null.
        /// </summary>
        internal static object GetRowValue(DataRow row, int index)
        {
            return row[index];
        }

        /// <summary>
        /// DateTime operators compare Ticks only and ignore Kind, so a UTC value and a local value
        /// with equal ticks count as equal; IsSameTime, IsNotEarlier, IsNotLater and
        /// IsDifferentTime work the same way.
        /// </summary>
        internal static bool IsLater(DateTime left, DateTime right)
        {
            return left > right;
        }

        /// <summary>
        /// The typed getters do not turn DBNull into a default, so for a nullable column call
        /// IsNull on the same index first; ReadByte and ReadDateTime need the same check.
        /// </summary>
        internal static int ReadInt32(IDataRecord record, int index)
        {
            return record.GetInt32(index);
        }

        internal static void SetTaskId(TaskInstance task, int id)
        {
            task.TaskID = id;
        }

        internal static void SetFlowSubject(TaskInstance task, string subject)
        {
            task.FlowSubject = subject;
        }

        internal static void SetTaskNode(TaskInstance task, FlowNode node)
        {
            task.Node = node;
        }

        internal static bool IsSameTime(DateTime left, DateTime right)
        {
            return left == right;
        }

        internal static void SetHandover(TaskInstance task, Identity handover)
        {
            task.Handover = handover;
        }

        internal static byte ReadByte(IDataRecord record, int index)
        {
            return record.GetByte(index);
        }

        /// <summary>
        /// Returns the column as object, giving DBNull.Value for a null column instead of throwing.
        /// </summary>
        internal static object ReadValue(IDataRecord record, int index)
        {
            return record[index];
        }

        internal static void SetExceed(TaskInstance task, bool exceed)
        {
            task.IsExceed = exceed;
        }

        internal static void SetRejected(TaskInstance task, int rejected)
        {
            task.Rejected = rejected;
        }

        internal static int GetPassed(TaskInstance task)
        {
            return task.Passed;
        }

        /// <summary>
        /// Together with SetCommandText, this lets a caller read and rewrite a prepared command's
        /// SQL before ExecuteCommand runs it.
        /// </summary>
        internal static string GetCommandText(DbCommand command)
        {
            return command.CommandText;
        }

        internal static Colleague GetViewableUsers(WorkFlowVars vars)
        {
            return vars.ViewableUsers;
        }

        internal static object GetTemplet(int templetId)
        {
            return Templets.getTempletById(templetId);
        }

        /// <summary>
        /// Returns the same builder, so calls can be chained.
        /// </summary>
        internal static StringBuilder AppendText(StringBuilder builder, string text)
        {
            return builder.Append(text);
        }

        internal static object MakeNamesInSql(string[] names)
        {
            return Users.MakeNamesInSql(names);
        }

        internal static int GetUserId(string name)
        {
            return Users.getUserID(name);
        }

        internal static void SetCommandText(DbCommand command, string text)
        {
            command.CommandText = text;
        }

        internal static object GetWorkFlow()
        {
            return Sys.WorkFlow;
        }

        internal static UserInfo FindUserInfo(string uid, bool supportRealName)
        {
            return Users.getUserInfo(uid, supportRealName);
        }

        internal static bool IsTaskViewable(UserInfo curUser, bool isAdmin, UserInfo user)
        {
            return Power.TaskViewable(curUser, isAdmin, user);
        }

        internal static char[] ToChars(string text)
        {
            return text.ToCharArray();
        }

        internal static bool FilterNotEqual(Filter left, Filter right)
        {
            return left != right;
        }

        /// <summary>
        /// Replaces at most count matches, starting from the beginning of input, and -1 replaces
        /// all of them; pattern "a" on "aaa" with "b" and count 2 gives "bba".
        /// </summary>
        internal static string RegexReplace(Regex regex, string input, string replacement, int count)
        {
            return regex.Replace(input, replacement, count);
        }

        internal static string RegexReplace(Regex regex, string input, string replacement)
        {
            return regex.Replace(input, replacement);
        }

        /// <summary>
        /// Returns the zero-based index of the added item, and duplicates are kept: adding "x" to a
        /// collection of two items returns 2.
        /// </summary>
        internal static int AddString(StringCollection collection, string value)
        {
            return collection.Add(value);
        }

        internal static OperatePower GetMainPower(TempletPower power)
        {
            return power.MainPower;
        }

        internal static object JoinList(StringCollection list, string separator, bool quoted)
        {
            return Util.ListToString(list, separator, quoted);
        }

        internal static int CountStrings(StringCollection collection)
        {
            return collection.Count;
        }

        internal static int CountFields(List<Field> fields)
        {
            return fields.Count;
        }

        internal static object FilterForLike(string text)
        {
            return Util.filterForLikeSQL(text);
        }

        /// <summary>
        /// Has to be called once before the first row is read; it returns false when no rows
        /// remain.
        /// </summary>
        internal static bool ReadNext(IDataReader reader)
        {
            return reader.Read();
        }

        internal static DateTime ReadDateTime(IDataRecord record, int index)
        {
            return record.GetDateTime(index);
        }

        internal static Identity FindIdentity(string text)
        {
            return getIdentity(text);
        }

        /// <summary>
        /// StartsWith(string) compares using the current culture rather than ordinal comparison, so
        /// its result can depend on the thread's culture settings.
        /// </summary>
        internal static bool StartsWithText(string text, string prefix)
        {
            return text.StartsWith(prefix);
        }

        internal static bool IsDbNullOrNull(object value)
        {
            return Util.IsDbNullOrNull(value);
        }

        /// <summary>
        /// Returns the row count the provider reports for the statement; as with QueryDataSet, no
        /// transaction is used.
        /// </summary>
        internal static int RunNonQuery(Database db, CommandType type, string sql)
        {
            return db.ExecuteNonQuery(type, sql);
        }

        /// <summary>
        /// Throws FormatException for text that is not an integer, OverflowException outside the
        /// Int32 range (for example "2147483648"), and ArgumentNullException for null.
        /// </summary>
        internal static int ParseInt(string text)
        {
            return int.Parse(text);
        }

        internal static bool IsRealNameEnabled()
        {
            return Sys.EnRealName;
        }

        internal static object ToStringArray(StringCollection collection)
        {
            return Util.StringCollToArray(collection);
        }

        internal static Identity GetCreator(FlowInstance instance)
        {
            return instance.Creator;
        }

        /// <summary>
        /// String != compares values ordinally and case-sensitively, so "A" and "a" differ, and
        /// null differs from "".
        /// </summary>
        internal static bool TextNotEqual(string left, string right)
        {
            return left != right;
        }

        internal static FlowState GetFlowState(FlowInstance instance)
        {
            return instance.State;
        }

        internal static bool IsFlowOperable(FlowInstance instance, UserInfo user, FlowOperate op)
        {
            return Power.FlowOperable(instance, user, op);
        }

        internal static void MarkLastTaskChanged()
        {
            Time.SetLastTaskChanged();
        }

        internal static bool IsNotEarlier(DateTime left, DateTime right)
        {
            return left >= right;
        }

        internal static void SetBuildTime(FlowInstance instance, DateTime time)
        {
            instance.BuildTime = time;
        }

        /// <summary>
        /// The static Regex.Match caches the parsed pattern; when there is no match it returns a
        /// Match whose Success is false rather than null.
        /// </summary>
        internal static Match MatchText(string input, string pattern)
        {
            return Regex.Match(input, pattern);
        }

        internal static bool IsSuccess(Group group)
        {
            return group.Success;
        }

        /// <summary>
        /// An unknown group name returns a group whose Success is false instead of throwing, so
        /// IsSuccess is the check for both a missing group and an unmatched one.
        /// </summary>
        internal static Group GetGroup(GroupCollection groups, string name)
        {
            return groups[name];
        }

        internal static bool IsNumeric(string text)
        {
            return Util.IsNumeric(text);
        }

        internal static void SetFlowState(FlowInstance instance, FlowState state)
        {
            instance.State = state;
        }

        internal static bool IsNull(IDataRecord record, int index)
        {
            return record.IsDBNull(index);
        }

        internal static void SetFlowId(FlowInstance instance, int id)
        {
            instance.ID = id;
        }

        internal static object GetFlowDefine(FlowInstance instance)
        {
            return instance.FlowDefine;
        }

        internal static bool WorkFlowNotEqual(WorkFlow left, WorkFlow right)
        {
            return left != right;
        }

        /// <summary>
        /// One of two routes to getProcessedState: this overload passes the transaction, task id,
        /// node and task-type text along with the action, while the overload further down passes
        /// only the action and a TaskType.
        /// </summary>
        internal static NodeState GetNodeState(DbTransaction trans, int taskId, FlowNode node, string taskTypeInState, ProcessAction action)
        {
            return getProcessedState(trans, taskId, node, taskTypeInState, action);
        }

        internal static object GetConditionFilter(FlowCondition condition)
        {
            return condition.Filter;
        }

        internal static LogicOperator GetCombineLogic(FlowCondition condition)
        {
            return condition.CombineLogic;
        }

        internal static Coordinate GetCoordinate(FlowNode node)
        {
            return node.Coordinate;
        }

        internal static NodeState GetNodeState(ProcessAction action, TaskType taskType)
        {
            return getProcessedState(action, taskType);
        }

        internal static bool IsNotLater(DateTime left, DateTime right)
        {
            return left <= right;
        }

        internal static object GetTableName(Templet templet)
        {
            return templet.TableName;
        }

        internal static int GetDirId(ObjItem item)
        {
            return item.DirId;
        }

        internal static byte GetSecLevel(ObjItem item)
        {
            return item.SecLevel;
        }

        internal static DateTime GetLastModified(ObjItem item)
        {
            return item.LastModified;
        }

        internal static bool IsDynamicField(Field field)
        {
            return field.IsDynamicType;
        }

        internal static int CountRelations(List<Relation> relations)
        {
            return relations.Count;
        }

        internal static bool FieldEquals(Field left, Field right)
        {
            return left == right;
        }

        /// <summary>
        /// Runs the command inside trans, on that transaction's connection, so it commits or rolls
        /// back with the other work in the same transaction, and returns the reported row count.
        /// </summary>
        internal static int ExecuteCommand(Database db, DbCommand command, DbTransaction trans)
        {
            return db.ExecuteNonQuery(command, trans);
        }

        internal static object FindNode(WorkFlow flow, string name)
        {
            return flow.FindNode(name);
        }

        internal static bool NodeNotEqual(FlowNode left, FlowNode right)
        {
            return left != right;
        }

        /// <summary>
        /// Ordinal case-insensitive comparison: "Abc" and "ABC" compare equal, with no culture
        /// rules applied.
        /// </summary>
        internal static StringComparer GetIgnoreCaseComparer()
        {
            return StringComparer.OrdinalIgnoreCase;
        }

        internal static object GetNodeName(FlowNode node)
        {
            return node.Name;
        }

        internal static RemindContent MakeRemindInfo(string first, string second, string third, string fourth, string fifth)
        {
            return Reminds.MakeRemindInfo(first, second, third, fourth, fifth);
        }

        internal static int GetTempletId(FlowInstance instance)
        {
            return instance.TempletID;
        }

        internal static object GetSubject(FlowInstance instance)
        {
            return instance.Subject;
        }

        internal static int GetFormId(FlowInstance instance)
        {
            return instance.FormID;
        }

        internal static bool IsSkipOnHigher(FlowNode node)
        {
            return node.SkipOnHigher;
        }

        internal static int GetUnitLevel(int unitId)
        {
            return Users.getUnitLevel(unitId);
        }

        internal static velleno.Model.Power GetNodePower(FlowNode node)
        {
            return node.Power;
        }

        internal static DataType GetDataType(Field field)
        {
            return field.DataType;
        }

        internal static DbType GetDbType(Field field)
        {
            return Fields.getDbtype(field);
        }

        /// <summary>
        /// The reader is opened on trans's connection, so the caller has to dispose it before
        /// issuing other commands on that connection.
        /// </summary>
        internal static IDataReader OpenReader(Database db, DbTransaction trans, CommandType type, string sql)
        {
            return db.ExecuteReader(trans, type, sql);
        }

        internal static object GetDisplayName(string name)
        {
            return Users.getDisplayName(name);
        }

        internal static int GetMaxTimes(Plan plan)
        {
            return plan.MaxTimes;
        }

        internal static LoopPeriod GetPeriod(Plan plan)
        {
            return plan.Period;
        }

        internal static bool IsDifferentTime(DateTime left, DateTime right)
        {
            return left != right;
        }

        internal static ObjIndex GetFlowForm(Plan plan)
        {
            return plan.FlowForm;
        }

        internal static int GetPlanFlowId(Plan plan)
        {
            return plan.FlowID;
        }

        internal static void SetMaxTimes(Plan plan, int maxTimes)
        {
            plan.MaxTimes = maxTimes;
        }

        internal static void SetTimes(Plan plan, int times)
        {
            plan.Times = times;
        }

        internal static void SetPrincipal(string name)
        {
            Util.SetPrincipal(name);
        }

        /// <summary>
        /// The collection returned is the table's live Rows collection, so rows added to or removed
        /// from the table show up in it.
        /// </summary>
        internal static DataRowCollection GetRows(DataTable table)
        {
            return table.Rows;
        }

        /// <summary>
        /// A column name the table does not contain throws ArgumentException; a null value comes
        /// back as DBNull.Value.
        /// </summary>
        internal static object GetRowValue(DataRow row, string column)
        {
            return row[column];
        }

        internal static bool TempletEquals(Templet left, Templet right)
        {
            return left == right;
        }

        internal static bool IsPlanTime(FlowOptions options)
        {
            return options.PlanTime;
        }
    }
}
