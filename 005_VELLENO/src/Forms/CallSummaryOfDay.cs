/*
 * Builds a call summary report for a range of dates. Show checks the range, loads the institute
 * configuration and the follow-up calls in that range, and gathers each caller's status IDs into a
 * hashtable. It then counts productive and unproductive statuses per caller with one pair of
 * queries per status ID. These counts, the status and user lookup tables and the raw calls go into
 * one dataset, which is bound to a Crystal report shown in a viewer form. The hashtables, the date
 * list and the report dataset are reset at the start of each click, so repeated clicks don't carry
 * counts over.
 */
using System;
using System.Windows.Forms;
using VELLENO.Class;
using System.Data;
using System.Data.OleDb;
using VELLENO.Reports.RptReports;
using VELLENO.Reports.ReportsForm;
using System.Resources;
using System.Globalization;
namespace VELLENO.Forms
{
    public partial class CallSummaryOfDay : Form
    {
        
        /// <summary>
        /// The fields below live as long as the form; the hashtables and date list are cleared
        /// on each click of Show.
        /// </summary>
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        /// <summary>
        /// Maps each CalledBy value to a comma-joined list of the status IDs of that caller's calls
        /// in the range; for example, two calls with statuses 3 and 5 give "3,5".
        /// </summary>
        System.Collections.Hashtable htuserStatusCount = new System.Collections.Hashtable();
        System.Collections.Hashtable htproductivecount = new System.Collections.Hashtable();
        /// <summary>
        /// Holds the distinct CallDate strings seen so far; it only chooses which loop branch runs,
        /// and both branches update the caller hashtable in the same way.
        /// </summary>
        System.Collections.ArrayList htdates = new System.Collections.ArrayList();
        public CallSummaryOfDay()
        {
            InitializeComponent();
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void CallSummaryOfDay_Load(object sender, EventArgs e)
        {
            // Switching to Custom format lets both pickers display the application-wide date
            // format from getSettings.
            dtfrom.Format = DateTimePickerFormat.Custom;
            dtTo.Format = DateTimePickerFormat.Custom;
            dtfrom.CustomFormat = getSettings.s_sDateFormat;
            dtTo.CustomFormat = getSettings.s_sDateFormat;
        }

        private void btnShow_Click(object sender, EventArgs e)
        {
            string userId = "";
            htuserStatusCount.Clear();
            htproductivecount.Clear();
            htdates.Clear();
            // A fresh dataset per click keeps table names unique, since a DataSet rejects a second
            // table named "Configuration".
            repds = new DataSet();//stores the records for crystal report
            // The viewer is created before validation and disposed on the no-records path.
            obj.studReceipt = new frmStdRecipt();
            // Only the date parts are compared, so a From and To on the same day with different
            // times passes.
            if (dtfrom.Value.Date > dtTo.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not greater than 'To' date.");
            }
            else
            {
                ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");//gets the institute details to print on crystal report
                repds.Tables.Add(ds.Tables[0].Copy());

                // Both ends are inclusive, and DateValue drops the time from CallDate, so calls
                // late on the To day still match; the dates are written MM/dd/yyyy with the
                // invariant culture because Access # literals read month first, whatever format
                // the pickers display.
                ds = GetData.getInfo("select CallID,CallDate,Remarks,CalledBy,Status from FollowupDetails where DateValue(CallDate) between #" + dtfrom.Value.Date.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture) + "# and #" + dtTo.Value.Date.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture) + "#", "FollowupDetails");//gets all the followup details
                //To Create a datatable to store userwise productive count
                DataTable tb = new DataTable("UserwiseProductiveCount");
                tb.Columns.Add("calldate");
                tb.Columns.Add("UserID");
                tb.Columns.Add("Productive");
                tb.Columns.Add("Unproductive");
                // Columns follow the select order: 1 is CallDate, 3 is CalledBy and 4 is Status.
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++) //adds the user and status name to userStatusCount hashtable
                {
                    userId = userId + ds.Tables[0].Rows[i][3].ToString() + ",";
                    DataRow dr = tb.NewRow();
                    if (htdates.Contains(ds.Tables[0].Rows[i][1].ToString()))//To store all dates separately in an array
                    {
                        if (!htuserStatusCount.Contains(ds.Tables[0].Rows[i][3].ToString()))
                        {
                            htuserStatusCount.Add(ds.Tables[0].Rows[i][3].ToString(), ds.Tables[0].Rows[i][4].ToString());//userid and status are stored in a hashtable
                            dr[0] = ds.Tables[0].Rows[i][1].ToString();
                        }
                        else
                        {
                            htuserStatusCount[ds.Tables[0].Rows[i][3].ToString()] = htuserStatusCount[ds.Tables[0].Rows[i][3].ToString()] + "," + ds.Tables[0].Rows[i][4].ToString(); ;//Status are separated using comma for each user
                        }
                    }
                    else
                    {
                        htdates.Add(ds.Tables[0].Rows[i][1].ToString());
                        dr[0] = ds.Tables[0].Rows[i][1].ToString();
                        if (!htuserStatusCount.Contains(ds.Tables[0].Rows[i][3].ToString()))
                            htuserStatusCount.Add(ds.Tables[0].Rows[i][3].ToString(), ds.Tables[0].Rows[i][4].ToString());
                        else
                            htuserStatusCount[ds.Tables[0].Rows[i][3].ToString()] = htuserStatusCount[ds.Tables[0].Rows[i][3].ToString()] + "," + ds.Tables[0].Rows[i][4].ToString();
                    }
                }
                // This is checked after the loop, which does nothing when no calls matched.
                if (ds.Tables[0].Rows.Count == 0)//records based on dates are empty
                {
                    getSettings.Message_Warning("No followup details found for given criteria.");
                    obj.studReceipt.Dispose();
                    dtfrom.Focus();
                }
                else
                {
                    repds.Tables.Add(ds.Tables[0].Copy());//copies the records from table already have to crystal report dataset
                    DataSet dsProductive = new DataSet();
                    DataSet dsunproductive = new DataSet();
                    // One row is added per user; each status ID in that user's comma-joined
                    // list is counted with two queries, so a repeated ID is counted each time.
                    foreach (string key in htuserStatusCount.Keys)
                    {
                        int productive = 0, unproductive = 0;
                        // Each status ID is counted on its own; for statuses "3,5,3", where 3 is
                        // productive and 5 isn't, the result is productive 2 and unproductive 1.
                        foreach (string statusId in htuserStatusCount[key].ToString().Split(','))
                        {
                            dsProductive = GetData.getInfo("select count(*) from FollowupStatus where Productive=true and ID in(" + statusId + ")", "FollowupStatus");
                            dsunproductive = GetData.getInfo("select count(*) from FollowupStatus where Productive=false and ID in(" + statusId + ")", "FollowupStatus");
                            // count(*) always returns one row, so Rows[0][0] is present even when
                            // nothing matches.
                            productive += Convert.ToInt32(dsProductive.Tables[0].Rows[0][0]);
                            unproductive += Convert.ToInt32(dsunproductive.Tables[0].Rows[0][0]);
                        }
                        // Per-user rows leave calldate empty and carry only UserID and the two
                        // counts.
                        DataRow dr1 = tb.NewRow();
                        dr1[1] = key;
                        dr1[2] = productive;
                        dr1[3] = unproductive;
                        tb.Rows.Add(dr1);
                    }
                    repds.Tables.Add(tb);
                    // The status and user tables let the report turn the IDs into names.
                    ds = GetData.getInfo("select ID, Status, Productive from FollowupStatus", "FollowupStatus");
                    repds.Tables.Add(ds.Tables[0].Copy());
                    ds = GetData.getInfo("select UserID,UserName from Users", "Users");
                    repds.Tables.Add(ds.Tables[0].Copy());

                    // The two arrays are parallel: index 0 pairs "todate" with dtTo and index 1
                    // pairs "FromDate" with dtfrom.
                    obj.studReceipt.paramNames = new object[2];
                    obj.studReceipt.paramValues = new object[2];

                    obj.studReceipt.paramNames[0] = "todate";
                    obj.studReceipt.paramNames[1] = "FromDate";

                    obj.studReceipt.paramValues[0] = dtTo.Value;
                    obj.studReceipt.paramValues[1] = dtfrom.Value;

                    DatewiseCallersCallSummary prs = new DatewiseCallersCallSummary();//report file name
                    // The Images table gets its own source from GetLogo before the main dataset is
                    // bound.
                    prs.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                    prs.SetDataSource(repds);
                    obj.studReceipt.crystalReport = prs;
                    // The viewer opens under the same MDI parent as this form.
                    obj.studReceipt.MdiParent = MdiParent;
                    obj.studReceipt.Show();
                }
            }
        }
    }
}
