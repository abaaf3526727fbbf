/*
 * Collects small forwarding helpers for the Ais class. Most take their inputs as object, cast them
 * to the concrete type they need (string, JSON.NET tokens, HtmlAgilityPack nodes, Enterprise
 * Library Database, model classes), and return one property, one library call's result, or perform
 * one setter. The casts are direct, so a wrong runtime type raises InvalidCastException at the
 * call, and a null receiver raises NullReferenceException once a member is used on it. Reference
 * results come back as object and must be cast again by the caller. Two private classes hold plain
 * string slots and a file-input choice.
 */
using HtmlAgilityPack;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Text.RegularExpressions;

namespace velleno
{
    public static partial class Ais
    {
        #region Helpers

        internal static velleno.Model.FileInputMode GetDocxInputMode(object a) { return ((velleno.Model.AiDocumentCapabilities)a).DocxInputMode; }
        /// <summary>
        /// The separator comes first and the values second. The values must really be a string[]; a
        /// List&lt;string&gt; fails the cast.
        /// </summary>
        internal static object JoinStrings(object a, object b) { return string.Join((string)a, (string[])b); }
        internal static object GetProbeSummary(object a) { return ((velleno.Model.AiDocumentCapabilities)a).ProbeSummary; }
        /// <summary>
        /// The static string.Equals accepts null on either side, and two nulls compare equal,
        /// unlike the instance form below.
        /// </summary>
        internal static bool StringEquals(object a, object b, StringComparison c) { return string.Equals((string)a, (string)b, c); }
        /// <summary>
        /// The count is a length, not an end index: "abcdef" with 2 and 3 gives "cde". A start plus
        /// count beyond the length throws ArgumentOutOfRangeException.
        /// </summary>
        internal static object TakeSubstring(object a, int b, int c) { return ((string)a).Substring(b, c); }
        internal static int GetStringLength(object a) { return ((string)a).Length; }
        internal static object TrimString(object a) { return ((string)a).Trim(); }
        /// <summary>
        /// Calls Equals on the first argument, so a null first string throws instead of returning
        /// false.
        /// </summary>
        internal static bool StringInstanceEquals(object a, object b, StringComparison c) { return ((string)a).Equals((string)b, c); }

        /// <summary>
        /// Seven independent string slots, each null until assigned.
        /// </summary>
        private class TextRecord
        {
            private string text1;
            private string text2;
            private string text3;
            private string text4;
            private string text5;
            private string text6;
            private string text7;
            public string Text1 { get { return text1; } set { text1 = value; } }
            public string Text2 { get { return text2; } set { text2 = value; } }
            public string Text3 { get { return text3; } set { text3 = value; } }
            public string Text4 { get { return text4; } set { text4 = value; } }
            public string Text5 { get { return text5; } set { text5 = value; } }
            public string Text6 { get { return text6; } set { text6 = value; } }
            public string Text7 { get { return text7; } set { text7 = value; } }
            public TextRecord() { }
        }

        /// <summary>
        /// Defaults to unsupported, the enum's zero value and a null note until the setters run.
        /// </summary>
        private class FileInputChoice
        {
            private bool supported;
            private velleno.Model.FileInputMode mode;
            private string note;
            public bool Supported { get { return supported; } set { supported = value; } }
            public velleno.Model.FileInputMode Mode { get { return mode; } set { mode = value; } }
            public string Note { get { return note; } set { note = value; } }
            public FileInputChoice() { }
        }

        /// <summary>
        /// True for both null and "".
        /// </summary>
        internal static bool IsNullOrEmptyString(object a) { return string.IsNullOrEmpty((string)a); }
        /// <summary>
        /// Throws on text that is not valid JSON with an object at the top level.
        /// </summary>
        internal static object ParseJObject(object a) { return Newtonsoft.Json.Linq.JObject.Parse((string)a); }
        /// <summary>
        /// A missing property yields null rather than an exception.
        /// </summary>
        internal static object GetJObjectValue(object a, object b) { return ((Newtonsoft.Json.Linq.JObject)a)[(string)b]; }
        /// <summary>
        /// The key stays object, so a string can address an object property and an int an array
        /// element.
        /// </summary>
        internal static object GetJTokenValue(object a, object b) { return ((Newtonsoft.Json.Linq.JToken)a)[b]; }
        internal static System.Net.HttpStatusCode GetStatusCode(object a) { return ((System.Net.Http.HttpResponseMessage)a).StatusCode; }
        /// <summary>
        /// Always returns a Match, even when nothing matched; check Success on it or on its groups.
        /// </summary>
        internal static object RegexMatch(object a, object b, System.Text.RegularExpressions.RegexOptions c) { return System.Text.RegularExpressions.Regex.Match((string)a, (string)b, c); }
        /// <summary>
        /// A group that did not take part in the match still exists but reports false here.
        /// </summary>
        internal static bool GroupSucceeded(object a) { return ((System.Text.RegularExpressions.Group)a).Success; }
        internal static object GetMatchGroups(object a) { return ((System.Text.RegularExpressions.Match)a).Groups; }
        internal static bool StringContains(object a, object b) { return ((string)a).Contains((string)b); }
        /// <summary>
        /// Percent-encodes reserved characters, so "a b&amp;c" becomes "a%20b%26c".
        /// </summary>
        internal static object EscapeData(object a) { return System.Uri.EscapeDataString((string)a); }
        /// <summary>
        /// Null parts are treated as empty strings by string.Concat.
        /// </summary>
        internal static object ConcatFour(object a, object b, object c, object d) { return string.Concat((string)a, (string)b, (string)c, (string)d); }
        /// <summary>
        /// The builder is a struct, so each call hands back a new independent value.
        /// </summary>
        internal static System.Runtime.CompilerServices.AsyncVoidMethodBuilder CreateAsyncVoidBuilder() { return System.Runtime.CompilerServices.AsyncVoidMethodBuilder.Create(); }
        /// <summary>
        /// The evaluator runs once per match, and its return value replaces that match's text.
        /// </summary>
        internal static object RegexReplace(object a, object b, object c) { return ((System.Text.RegularExpressions.Regex)a).Replace((string)b, (System.Text.RegularExpressions.MatchEvaluator)c); }
        internal static object GetArticleContent(object a) { return ((velleno.Model.AiArticle)a).Content; }
        /// <summary>
        /// Only a {0} placeholder can be filled; a {1} in the format throws FormatException.
        /// </summary>
        internal static object FormatString(object a, object b) { return string.Format((string)a, b); }
        internal static object GetArticleTitle(object a) { return ((velleno.Model.AiArticle)a).Title; }
        internal static object GetTaskCategory(object a) { return ((velleno.Model.AiTask)a).Category; }
        internal static object GetArticleSummary(object a) { return ((velleno.Model.AiArticle)a).Summary; }
        internal static object GetTaskTags(object a) { return ((velleno.Model.AiTask)a).Tags; }
        internal static void SetInfoSecLevel(object a, int b) { ((velleno.Model.Info)a).SecLevel = b; }
        internal static void SetInfoAllowComment(object a, bool b) { ((velleno.Model.Info)a).AllowComment = b; }
        internal static void SetInfoAtTop(object a, bool b) { ((velleno.Model.Info)a).AtTop = b; }
        internal static object GetInfoAuditSettings() { return Sys.InfoAudit; }
        internal static bool GetArticleAuditFlag(object a) { return ((velleno.Model.InfoAudit)a).ArticleAudit; }
        internal static void SetInfoAudited(object a, bool b) { ((velleno.Model.Info)a).Audited = b; }
        internal static void SetInfoContent(object a, object b) { ((velleno.Model.Info)a).Content = (string)b; }
        internal static void SetArticleTitle(object a, object b) { ((velleno.Model.AiArticle)a).Title = (string)b; }
        /// <summary>
        /// The builder's length counts characters appended so far, so zero means nothing has been
        /// written.
        /// </summary>
        internal static int GetBuilderLength(object a) { return ((System.Text.StringBuilder)a).Length; }
        internal static void SetArticleContent(object a, object b) { ((velleno.Model.AiArticle)a).Content = (string)b; }
        /// <summary>
        /// Needs an ICollection such as an array or List; a plain IEnumerable fails the cast before
        /// Util.Have runs.
        /// </summary>
        internal static bool CollectionHasItems(object a) { return Util.Have((System.Collections.ICollection)a); }
        internal static object GetDocumentNode(object a) { return ((HtmlAgilityPack.HtmlDocument)a).DocumentNode; }
        internal static object CreateHtmlElement(object a, object b) { return ((HtmlAgilityPack.HtmlDocument)a).CreateElement((string)b); }
        internal static object GetTaskPictBaseUrl(object a) { return ((velleno.Model.AiTask)a).PictBaseUrl; }
        internal static object GetParentNode(object a) { return ((HtmlAgilityPack.HtmlNode)a).ParentNode; }
        /// <summary>
        /// The first node is the parent, the second the node to insert, and the third an existing
        /// child of that parent. Pair it with GetParentNode to insert next to a node.
        /// </summary>
        internal static object InsertNodeAfter(object a, object b, object c) { return ((HtmlAgilityPack.HtmlNode)a).InsertAfter((HtmlAgilityPack.HtmlNode)b, (HtmlAgilityPack.HtmlNode)c); }
        internal static object GetAiSettings() { return Sys.Ai; }
        internal static object GetDesignPrompt(object a) { return ((velleno.Model.Prompts)a).Design; }
        internal static void SetSystemPrompt(object a, object b) { ((velleno.Model.AiContext)a).SystemPrompt = (string)b; }
        internal static object GetWriteHelperPrompt(object a) { return ((velleno.Model.Prompts)a).WriteHelper; }
        /// <summary>
        /// The input comes first and the pattern second, the reverse of what the names might
        /// suggest.
        /// </summary>
        internal static bool RegexIsMatch(object a, object b) { return System.Text.RegularExpressions.Regex.IsMatch((string)a, (string)b); }
        /// <summary>
        /// Returns -1 when the character is absent.
        /// </summary>
        internal static int IndexOfChar(object a, char b) { return ((string)a).IndexOf(b); }
        /// <summary>
        /// Strips any of the listed characters from both ends only: "\"x\"" with a quote character
        /// gives x.
        /// </summary>
        internal static object TrimChars(object a, object b) { return ((string)a).Trim((char[])b); }
        internal static void CallSpendTryTimes() { SpendTryTimes(); }
        internal static object GetTempletName(object a) { return ((velleno.Model.Templet)a).Name; }
        internal static object GetCaptureValue(object a) { return ((System.Text.RegularExpressions.Capture)a).Value; }
        internal static int GetFieldId(object a) { return ((velleno.Model.Field)a).ID; }
        internal static object GetFieldRegex(object a) { return ((velleno.Model.Field)a).Regex; }
        internal static object CallNoneAs(object a, object b) { return Util.NoneAs((string)a, (string)b); }
        internal static velleno.Model.DataType GetFieldDataType(object a) { return ((velleno.Model.Field)a).DataType; }
        /// <summary>
        /// Uses the == operator of the Templet type, so the result follows any equality that type
        /// defines and otherwise compares references.
        /// </summary>
        internal static bool TempletEquals(object a, object b) { return (velleno.Model.Templet)a == (velleno.Model.Templet)b; }
        internal static object GetTempletTableName(object a) { return ((velleno.Model.Templet)a).TableName; }
        /// <summary>
        /// Without a comparison argument StartsWith uses the current culture; the next helper lets
        /// the caller choose.
        /// </summary>
        internal static bool StringStartsWith(object a, object b) { return ((string)a).StartsWith((string)b); }
        internal static bool StringStartsWithComparison(object a, object b, StringComparison c) { return ((string)a).StartsWith((string)b, c); }
        /// <summary>
        /// Adds an input parameter with the given name, DbType and value to the command before it
        /// is executed.
        /// </summary>
        internal static void AddDbInParameter(object a, object b, object c, System.Data.DbType d, object e) { ((Microsoft.Practices.EnterpriseLibrary.Data.Database)a).AddInParameter((System.Data.Common.DbCommand)b, (string)c, d, e); }
        /// <summary>
        /// Local time, not UTC.
        /// </summary>
        internal static System.DateTime GetNow() { return System.DateTime.Now; }
        /// <summary>
        /// The connection comes back unopened.
        /// </summary>
        internal static object CreateDbConnection(object a) { return ((Microsoft.Practices.EnterpriseLibrary.Data.Database)a).CreateConnection(); }
        /// <summary>
        /// BeginTransaction throws on a closed connection, so Open must be called on the connection
        /// from CreateDbConnection first.
        /// </summary>
        internal static object BeginDbTransaction(object a) { return ((System.Data.Common.DbConnection)a).BeginTransaction(); }
        /// <summary>
        /// The command runs on the transaction's connection, so these statements commit or roll
        /// back together with that transaction.
        /// </summary>
        internal static int ExecuteNonQueryInTransaction(object a, object b, object c) { return ((Microsoft.Practices.EnterpriseLibrary.Data.Database)a).ExecuteNonQuery((System.Data.Common.DbCommand)b, (System.Data.Common.DbTransaction)c); }
        /// <summary>
        /// Runs raw text of the given CommandType inside the transaction and returns the first
        /// column of the first row.
        /// </summary>
        internal static object ExecuteScalarInTransaction(object a, object b, System.Data.CommandType c, object d) { return ((Microsoft.Practices.EnterpriseLibrary.Data.Database)a).ExecuteScalar((System.Data.Common.DbTransaction)b, c, (string)d); }
        internal static int ExecuteDbNonQuery(object a, object b) { return ((Microsoft.Practices.EnterpriseLibrary.Data.Database)a).ExecuteNonQuery((System.Data.Common.DbCommand)b); }
        /// <summary>
        /// Runs outside any transaction, on a connection the Database opens for this call.
        /// </summary>
        internal static object ExecuteDbScalar(object a, System.Data.CommandType b, object c) { return ((Microsoft.Practices.EnterpriseLibrary.Data.Database)a).ExecuteScalar(b, (string)c); }
        internal static void CallClearMessages(object a, object b) { ClearMessages((string)a, (string)b); }
        internal static velleno.Model.AiLicenseType GetAiLicense(object a) { return ((velleno.Model.AI)a).License; }
        /// <summary>
        /// HttpClient only accepts a new Timeout before its first request; setting it afterwards
        /// throws InvalidOperationException.
        /// </summary>
        internal static void SetHttpTimeout(object a, System.TimeSpan b) { ((System.Net.Http.HttpClient)a).Timeout = b; }

        #endregion
    }
}
