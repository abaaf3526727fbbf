/*
 * Thin internal forwarders for the Power partial class. Each one takes its arguments as object and
 * casts them to a concrete type from the model, data, membership or cache layers. It then reads a
 * member, calls a library method, or passes the values on to another Power method. Callers can
 * therefore hold templets, powers, flows, fields, rows and enumerators as plain object references
 * and still reach typed members. No member keeps state of its own. A wrong argument type throws
 * InvalidCastException, and a null passes the cast and then throws NullReferenceException wherever
 * a member of it is used.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using System.Web;
using System.Web.Caching;
using velleno.Model;
using System.Web.Security;
using System.Collections.Specialized;
using System.Xml.Serialization;
using velleno.Utility;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    /// <summary>
    /// 权限控制类,权限类是具有类级作用域的方法集合
    /// </summary>
    public static partial class Power
    {
        #region 权限成员方法

        /// <summary>
        /// The TempletPower cast happens before the write, so an object of another type throws
        /// InvalidCastException and nothing is changed.
        /// </summary>
        internal static void SetAllowAdd(object power, bool value)
        {
        ((TempletPower)power).AllowAdd = value;
        }

        internal static void SetWritableAllFields(object power, bool value)
        {
        ((TempletPower)power).WritableAllFields = value;
        }

        internal static StatMap GetCarryoverStatMap(object carryover)
        {
        return ((Carryover)carryover).StatMap;
        }

        internal static object GetTempletSecOptions(object templet)
        {
        return ((Templet)templet).SecOptions;
        }

        internal static object GetSecOptionsCondition(object options)
        {
        return ((SecOptions)options).Condition;
        }

        internal static object GetSecOptionsExceptiveRoles(object options)
        {
        return ((SecOptions)options).ExceptiveRoles;
        }

        /// <summary>
        /// The argument must be a StringCollection. A string array, such as the one GetRolesOfUser
        /// returns, does not cast to it and throws InvalidCastException.
        /// </summary>
        internal static bool UserInRoles(object roles)
        {
        return Users.InRoles((StringCollection)roles);
        }

        internal static bool FilterEquals(object left, object right)
        {
        // Both sides are cast to Filter so that == binds to the operator Filter declares, if any.
        // Comparing the two as object would test only reference identity.
        return (Filter)left == (Filter)right;
        }

        internal static bool CallEnDataAdmin(System.Int32 tid)
        {
        // Passes the templet id unchanged to EnDataAdmin in this class.
        return EnDataAdmin(tid);
        }

        internal static object FindTemplet(object name)
        {
        return Templets.getTemplet((string)name);
        }

        internal static bool TempletEquals(object left, object right)
        {
        // Same static-type reasoning as FilterEquals: the cast selects Templet's own equality
        // operator when one exists.
        return (Templet)left == (Templet)right;
        }

        internal static bool CallAddable(System.Int32 tid, System.Boolean ignoreProtect)
        {
        // This is one of three routes to the Addable overloads. This one passes only the id and
        // flag, CallAddableWithPower adds a TempletPower, and CallAddableWithFlow also adds a
        // WorkFlow.
        return Addable(tid, ignoreProtect);
        }

        internal static int GetTempletId(object templet)
        {
        return ((Templet)templet).ID;
        }

        internal static bool IsNullOrEmptyText(object text)
        {
        // string.IsNullOrEmpty accepts null, so a null argument returns true instead of throwing.
        // A non-string argument still fails the cast.
        return string.IsNullOrEmpty((string)text);
        }

        internal static object CallGetFreshTempletPower(System.Int32 tid, object roleName)
        {
        // The role name is cast to string, so a null reference reaches getFreshTempletPower as
        // null.
        return getFreshTempletPower(tid, (string)roleName);
        }

        internal static object GetIdentityName(object identity)
        {
        // Reads Name from any IIdentity implementation, for example the identity of the request's
        // user principal.
        return ((System.Security.Principal.IIdentity)identity).Name;
        }

        internal static object CallGetRolePower(object roleName)
        {
        return getRolePower((string)roleName);
        }

        internal static int GetTempletPowerCount(object powers)
        {
        // Only a Dictionary<string, TempletPower> passes this cast. A Dictionary<string,
        // OperatePower> must go through GetOperatePowerCount instead.
        return ((Dictionary<string, TempletPower>)powers).Count;
        }

        internal static object GetRolesOfUser(object userName)
        {
        // Roles.GetRolesForUser asks the configured ASP.NET role provider. The result is a string
        // array, not a StringCollection.
        return Roles.GetRolesForUser((string)userName);
        }

        internal static OperatePower GetMainPower(object power)
        {
        return ((TempletPower)power).MainPower;
        }

        internal static bool GetWritableAllFields(object power)
        {
        return ((TempletPower)power).WritableAllFields;
        }

        internal static int GetFilterCount(object filters)
        {
        return ((List<Filter>)filters).Count;
        }

        internal static CommentPower GetCommentPower(object power)
        {
        return ((TempletPower)power).Comment;
        }

        internal static void SetCommentPower(object power, CommentPower value)
        {
        ((TempletPower)power).Comment = value;
        }

        internal static bool GetVisible(object power)
        {
        return ((TempletPower)power).Visible;
        }

        internal static bool HaveItems(object collection)
        {
        // The cast is to the non-generic ICollection. List<T>, arrays, StringCollection and
        // DataRowCollection all implement it and can be passed.
        return Util.Have((System.Collections.ICollection)collection);
        }

        internal static int GetReadPower(object power)
        {
        return ((TempletPower)power).ReadPower;
        }

        internal static bool GetAllowAdd(object power)
        {
        return ((TempletPower)power).AllowAdd;
        }

        internal static object GetTempletLastMender(object templet)
        {
        return ((Templet)templet).LastMender;
        }

        internal static object ConcatText(object first, object second)
        {
        // string.Concat treats null as empty, so "ab" followed by null yields "ab".
        return string.Concat((string)first, (string)second);
        }

        internal static void DeleteRow(object row)
        {
        ((DataRow)row).Delete();
        }

        internal static object GetAllRoleNames()
        {
        // Roles.GetAllRoles returns every role name the role provider knows, as a string array.
        return Roles.GetAllRoles();
        }

        internal static void WritePowerToTable(object table, int id, object name, object power)
        {
        // Unpacks the arguments for SetDataRow: the table, name and power are cast to DataTable,
        // string and TempletPower, and the id is passed through as an int.
        SetDataRow((DataTable)table, id, (string)name, (TempletPower)power);
        }

        internal static object GetCollectionEnumerator(object collection)
        {
            // InternalDataCollectionBase is the base of DataRowCollection, DataColumnCollection
            // and DataTableCollection, so any of them works here. Walk the result with
            // EnumeratorMoveNext and GetEnumeratorCurrent.
            return ((InternalDataCollectionBase)collection).GetEnumerator();
        }

        internal static bool EnumeratorMoveNext(object enumerator)
        {
        // Current is only valid after a MoveNext call that returned true. A false return marks the
        // end of the collection.
        return ((System.Collections.IEnumerator)enumerator).MoveNext();
        }

        internal static void InvokeNameHandler(object name)
        {
            // Passes the name on to refreshPowers unchanged.
            refreshPowers((string)name);
        }

        internal static void SetLastUpdatedTime()
        {
        Time.SetLastUpdatedTime();
        }

        internal static object XmlSerializeObject(object value)
        {
        return Util.XmlSerialiaze(value);
        }

        internal static bool GetAdminMadeByOther(object power)
        {
        return ((TempletPower)power).AdminMadeByOther;
        }

        internal static void AddRow(object rows, object row)
        {
        ((DataRowCollection)rows).Add((DataRow)row);
        }

        internal static bool CallAddableWithPower(System.Int32 tid, object power, System.Boolean ignoreProtect)
        {
        return Addable(tid, (TempletPower)power, ignoreProtect);
        }

        internal static object GetTempletWorkFlow(System.Int32 tid)
        {
        return wf.getTempletWorkFlow(tid);
        }

        internal static bool CallAddableWithFlow(System.Int32 tid, object power, System.Boolean ignoreProtect, object flow)
        {
        // Overload that also carries a WorkFlow. The flow argument is cast to WorkFlow, so null is
        // passed on as null.
        return Addable(tid, (TempletPower)power, ignoreProtect, (WorkFlow)flow);
        }

        internal static bool WorkFlowNotEquals(object left, object right)
        {
        // Uses WorkFlow's own inequality operator, if declared, for the same reason as
        // FilterEquals.
        return (WorkFlow)left != (WorkFlow)right;
        }

        internal static object GetTempletByIdProxy(System.Int32 tid)
        {
        return Templets.getTempletById(tid);
        }

        internal static bool TempletNotEquals(object left, object right)
        {
        return (Templet)left != (Templet)right;
        }

        internal static bool CallProtected(System.Int32 tid, Operate protectMode)
        {
        // Protected has overloads taking a templet id or a Templet. CallProtectedTemplet reaches
        // the second with the same Operate value.
        return Protected(tid, protectMode);
        }

        internal static object GetWorkFlowOfTemplet(object templet)
        {
        return ((Templet)templet).WorkFlow;
        }

        internal static OperatePower CallGetDirPower(System.Int32 dirid)
        {
        return getDirPower(dirid);
        }

        internal static bool GetEnDirPower()
        {
        return Sys.EnDirPower;
        }

        internal static object GetDirByIdProxy(System.Int32 dirid)
        {
        return Dirs.getDirById(dirid);
        }

        internal static int GetOperatePowerCount(object powers)
        {
        return ((Dictionary<string, OperatePower>)powers).Count;
        }

        internal static object GetEnumeratorCurrent(object enumerator)
        {
        // The non-generic Current returns object. For an enumerator over a DataRowCollection each
        // item is a DataRow.
        return ((System.Collections.IEnumerator)enumerator).Current;
        }

        internal static bool CallAllowOperate(object item, Operate om, object power, object templet)
        {
        // Unwraps the item, power and templet arguments; the Operate value passes straight
        // through.
        return AllowOperate((ObjItem)item, om, (TempletPower)power, (Templet)templet);
        }

        internal static bool CallFlowOperable(object instance, UserInfo user, FlowOperate op)
        {
        return FlowOperable((FlowInstance)instance, user, op);
        }

        internal static DataOpera GetWorkFlowDataOpera(object flow)
        {
        return ((WorkFlow)flow).DataOpera;
        }

        internal static object GetContextFlowInstance(object context)
        {
        return ((FlowContext)context).FlowInstance;
        }

        internal static object GetStringEnumerator(object strings)
        {
        // StringCollection.GetEnumerator returns a StringEnumerator, which does not implement
        // IEnumerator. Such an enumerator must use StringEnumeratorMoveNext and
        // GetStringEnumeratorCurrent, because EnumeratorMoveNext would fail the cast.
        return ((StringCollection)strings).GetEnumerator();
        }

        internal static object GetStringEnumeratorCurrent(object enumerator)
        {
        return ((StringEnumerator)enumerator).Current;
        }

        internal static object GetFlowDefine(object instance)
        {
        return ((FlowInstance)instance).FlowDefine;
        }

        internal static bool FlowNodeNotEquals(object left, object right)
        {
        return (FlowNode)left != (FlowNode)right;
        }

        internal static void DisposeObject(object disposable)
        {
        ((IDisposable)disposable).Dispose();
        }

        internal static int GetStringCount(object strings)
        {
        return ((StringCollection)strings).Count;
        }

        internal static bool CallMatchFilter(object item, object filter)
        {
        return Data.MatchFilter((ObjItem)item, (Filter)filter);
        }

        internal static object GetItemBuilder(object item)
        {
        return ((ObjItem)item).Builder;
        }

        internal static object GetCurrentUserName()
        {
        return Util.getUserName();
        }

        internal static int GetInstanceTempletId(object instance)
        {
        return ((FlowInstance)instance).TempletID;
        }

        internal static bool WorkFlowEquals(object left, object right)
        {
        return (WorkFlow)left == (WorkFlow)right;
        }

        internal static UserInfo GetCurrentUserInfo()
        {
        return Users.getCurrentUser();
        }

        internal static bool IsFieldWritable(object power, int fieldId)
        {
        // Forwards the field id unchanged to TempletPower.WritableField.
        return ((TempletPower)power).WritableField(fieldId);
        }

        internal static bool FlowNodeEquals(object left, object right)
        {
        return (FlowNode)left == (FlowNode)right;
        }

        internal static int GetFieldTempletId(object field)
        {
        return ((Field)field).TempletId;
        }

        internal static bool CallFieldReadable(object field)
        {
        return FieldReadable((Field)field);
        }

        internal static bool FieldNotEquals(object left, object right)
        {
        return (Field)left != (Field)right;
        }

        internal static bool CallFieldReadableWithPower(object field, object power)
        {
        // This is the FieldReadable overload with an explicit TempletPower. CallFieldReadable
        // reaches the overload that takes only the field.
        return FieldReadable((Field)field, (TempletPower)power);
        }

        internal static int GetFieldId(object field)
        {
        return ((Field)field).ID;
        }

        internal static byte GetFieldSecLevel(object field)
        {
        // SecLevel is a byte, so the value lies between 0 and 255.
        return ((Field)field).SecLevel;
        }

        internal static object FindFlowNode(object flow, object nodeId)
        {
        // The node id is cast to string before WorkFlow.FindNode is called.
        return ((WorkFlow)flow).FindNode((string)nodeId);
        }

        internal static velleno.Model.Power GetFlowNodePower(object node)
        {
        return ((FlowNode)node).Power;
        }

        internal static bool StringEnumeratorMoveNext(object enumerator)
        {
        return ((StringEnumerator)enumerator).MoveNext();
        }

        internal static bool GetDisRead(object options)
        {
        return ((SecOptions)options).DisRead;
        }

        internal static bool GetDisDel(object options)
        {
        return ((SecOptions)options).DisDel;
        }

        internal static bool GetDisAdd(object options)
        {
        return ((SecOptions)options).DisAdd;
        }

        internal static bool GetDisPrint(object options)
        {
        return ((SecOptions)options).DisPrint;
        }

        internal static bool CallProtectedTemplet(object templet, Operate protectMode)
        {
        // Templet-based overload of Protected, matching CallProtected for the id-based one.
        return Protected((Templet)templet, protectMode);
        }

        internal static bool GetDisEdit(object options)
        {
        return ((SecOptions)options).DisEdit;
        }

        internal static bool GetDisExport(object options)
        {
        return ((SecOptions)options).DisExport;
        }

        internal static object GetFlowInstanceOfRecord(System.Int32 tid, System.Int32 rid)
        {
        return wf.getFlowInstance(tid, rid);
        }

        internal static FlowState GetFlowState(object instance)
        {
        return ((FlowInstance)instance).State;
        }

        internal static int GetFlowInstanceId(object instance)
        {
        return ((FlowInstance)instance).ID;
        }

        internal static object GetFlowNodeId(object node)
        {
        return ((FlowNode)node).ID;
        }

        internal static int GetBuilderLength(object builder)
        {
        return ((StringBuilder)builder).Length;
        }

        internal static object TrimEndText(object text, object suffix)
        {
        return Util.TrimEnd((string)text, (string)suffix);
        }

        internal static object ReplaceText(object text, object oldValue, object newValue)
        {
        // string.Replace throws ArgumentNullException for a null oldValue and ArgumentException
        // for an empty one. A null newValue deletes each match: "a-b-c" with "-" and null gives
        // "abc".
        return ((string)text).Replace((string)oldValue, (string)newValue);
        }

        internal static Identity GetFlowCreator(object instance)
        {
        return ((FlowInstance)instance).Creator;
        }

        internal static object ExecuteDbReader(object database, System.Data.CommandType commandType, object commandText)
        {
        // Enterprise Library's Database.ExecuteReader returns an open IDataReader. The caller
        // closes it, for example with DisposeObject. The command type decides whether the text is
        // read as SQL or as a stored procedure name.
        return ((Database)database).ExecuteReader(commandType, (string)commandText);
        }

        internal static object GetRecordValue(object record, int index)
        {
        // The index is a zero-based column ordinal. A database NULL comes back as DBNull.Value
        // rather than null.
        return ((IDataRecord)record)[index];
        }

        internal static Colleague GetViewableUsers(object vars)
        {
        return ((WorkFlowVars)vars).ViewableUsers;
        }

        internal static object GetRuntimeCache()
        {
        // HttpRuntime.Cache is one application-wide cache shared by every request, and it can be
        // reached outside a request too.
        return HttpRuntime.Cache;
        }

        internal static object GetIgnoreCaseComparer()
        {
        // OrdinalIgnoreCase compares character codes without culture rules, so "Admin" and "ADMIN"
        // match.
        return StringComparer.OrdinalIgnoreCase;
        }

        internal static TimeSpan HoursToTimeSpan(System.Double hours)
        {
        // TimeSpan.FromHours(1.5) gives 1 hour 30 minutes.
        return TimeSpan.FromHours(hours);
        }

        internal static void InsertCacheItem(object cache, object key, object value, object dependency, System.DateTime absoluteExpiration, System.TimeSpan slidingExpiration, CacheItemPriority priority, object onRemoved)
        {
        ((Cache)cache).Insert((string)key, value, (CacheDependency)dependency, absoluteExpiration, slidingExpiration, priority, (CacheItemRemovedCallback)onRemoved);
        }

        internal static System.DateTime GetCachedTime(object context)
        {
        return ((UserPowerContext)context).CachedTime;
        }

        internal static object CallGetFreshRolePower()
        {
        return getFreshRolePower();
        }

        internal static object CallGetTempletPower(System.Int32 tid)
        {
        // The id-only lookup. CallGetFreshTempletPower reaches the separate getFreshTempletPower,
        // which also takes a role name.
        return getTempletPower(tid);
        }

        internal static object GetFieldByIdProxy(System.Int32 fid)
        {
        return Fields.getFieldById(fid);
        }

        #endregion
    }
}
