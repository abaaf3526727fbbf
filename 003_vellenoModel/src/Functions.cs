/*
 * Defines one argument class per AI-callable action. Each class name ends in a lowercase word with
 * no dashes or underscores, the same form AiFunctionCall.name produces. The actions cover reading
 * data and metrics, sending SMS, mail and notifications directly or to recipients found in a
 * table, adding and batch-updating records, and building or analyzing charts and reports, plus
 * help search.
 */
using velleno.Dto;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// Identifies the data to fetch by table ID, a filter and a view.
    /// </summary>
    public class Args_getdata
    {
        public int Tid { get; set; }

        public velleno.Dto.Filter DtoFilter { get; set; }

        public DataViews View { get; set; }
    }

    /// <summary>
    /// Pairs a board metric with reply text.
    /// </summary>
    public class Args_getmetric
    {
        public BoardMetric Metric { get; set; }

        public string Reply { get; set; }
    }


    /// <summary>
    /// ToNumbers is a single string, not a list.
    /// </summary>
    public class Args_sendsms
    {
        public string ToNumbers { get; set; }

        public string Content { get; set; }
    }

    /// <summary>
    /// Finds recipients in a table: Tid and DtoFilter choose the records, and PhoneField names the
    /// column that holds their numbers.
    /// </summary>
    public class Args_sendsmsbydata
    {
        public int Tid { get; set; }

        public velleno.Dto.Filter DtoFilter { get; set; }

        public string PhoneField { get; set; }

        public string Content { get; set; }
    }
    public class Args_sendmail
    {
        public string ToEmails { get; set; }

        public string Subject { get; set; }

        public string Content { get; set; }
    }
    /// <summary>
    /// Mirrors the SMS-by-data arguments, with EmailField naming the address column and an added
    /// Subject.
    /// </summary>
    public class Args_sendmailbydata
    {
        public int Tid { get; set; }

        public velleno.Dto.Filter DtoFilter { get; set; }

        public string EmailField { get; set; }

        public string Subject { get; set; }

        public string Content { get; set; }
    }

    /// <summary>
    /// Way selects the notification channel for the listed users.
    /// </summary>
    public class Args_sendnotify
    {
        public string ToUsers { get; set; }

        public string Subject { get; set; }

        public string Content { get; set; }

        public NotifyWay Way { get; set; }
    }


    /// <summary>
    /// Values are keyed by string, with untyped object values.
    /// </summary>
    public class Args_addrecord
    {
        public int Tid { get; set; }

        public Dictionary<string, object> Values { get; set; }
    }

    /// <summary>
    /// Pairs a filter that selects records in table Tid with the string-keyed values for them.
    /// </summary>
    public class Args_batchupdate
    {
        public int Tid { get; set; }

        public velleno.Dto.Filter DtoFilter { get; set; }

        public Dictionary<string, object> Values { get; set; }
    }

    public class Args_makechart
    {
        public AiChart Chart { get; set; }
    }
    public class Args_makereport
    {
        public AiReport Report { get; set; }
    }

    /// <summary>
    /// Carries the AI app ID, the chart and the user's question about it.
    /// </summary>
    public class Args_analyzechart
    {
        public string AppID { get; set; }

        public AiChart Chart { get; set; }

        public string Question { get; set; }
    }
    /// <summary>
    /// Same shape as the chart analysis arguments, but for a report.
    /// </summary>
    public class Args_analyzereport
    {
        public string AppID { get; set; }

        public AiReport Report { get; set; }

        public string Question { get; set; }
    }

    /// <summary>
    /// Besides the query and question, carries the URL and content of the page that is currently
    /// active.
    /// </summary>
    public class Args_searchhelp
    {
        public string AppID { get; set; }

        public string Query { get; set; }

        public string Question { get; set; }

        public string ActiveUrl { get; set; }

        public string ActiveContent { get; set; }
    }
}
