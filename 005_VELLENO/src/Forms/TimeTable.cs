/*
 * Offers three time-table reports and, for the batch option, builds a weekly grid of half-hour
 * slots from the BatchDays table and shows it in a Crystal report. btnGo_Click either opens a
 * separate report form as another child of the same MDI container or calls funShowBatchTimeTable.
 * That method first starts a background worker that shows a processing dialog while
 * GlobalClass.showProcess is set. It then reads the earliest start and latest end across all
 * batches, generates 12-hour slot labels between them, and queries the batches that start in each
 * slot. One HTML-style entry per batch goes into the matching weekday column, and the grid is
 * bound to the report and shown in a new viewer form before the flag is cleared.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public partial class TimeTable : Form
    {
        public TimeTable()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Dispatches on whichever radio button is checked. If none is checked, nothing happens,
        /// because the last branch is an else-if and not a plain else.
        /// </summary>
        private void btnGo_Click(object sender, EventArgs e)
        {
            if (rdbBatchTimeTable.Checked)
            {
                funShowBatchTimeTable();
            }
            else if (rdbTrainerTimeTable.Checked)
            {
                // The staff and room reports are separate forms; this one only creates and shows
                // them and builds no data for them.
                VELLENO.Forms.InstructorWiseTimeTableReport Itime = new VELLENO.Forms.InstructorWiseTimeTableReport();
                // Assigning this form's own MdiParent places the report in the same MDI container
                // as this form rather than making it a child of this form.
                Itime.MdiParent = MdiParent;
                Itime.Show();
            }
            else if (rdbRoomNoWTimeTable.Checked)
            {
                VELLENO.Forms.RoomNoWiseTimeTableReport RTime = new VELLENO.Forms.RoomNoWiseTimeTableReport();
                RTime.MdiParent = MdiParent;
                RTime.Show();
            }
        }

        /// <summary>
        /// Used only by the resize handler below.
        /// </summary>
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        /// <summary>
        /// Wired to Resize in the designer, so the Validation helper receives this form on every
        /// size change.
        /// </summary>
        private void TimeTable_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        /// <summary>
        /// Every query in this form goes through getInfo(query, tableName), and the code always
        /// reads table 0 of the returned DataSet.
        /// </summary>
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        /// <summary>
        /// obj.studReceipt holds the report viewer form; each batch run replaces it with a new
        /// instance.
        /// </summary>
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Lives across runs as a field, which is why funShowBatchTimeTable clears its tables
        /// before adding new ones.
        /// </summary>
        DataSet repds = new DataSet();
        /// <summary>
        /// Overwritten for each BatchDays row and spliced into the Batch and studentbatch lookup
        /// queries.
        /// </summary>
        string batchID = "";

        public void funShowBatchTimeTable() 
        {
            DataSet ds = new DataSet();
            // Reads all BatchDays rows only to test whether any exist.
            ds = GetData.getInfo("Select * from BatchDays", "BatchDays");
            // With no rows, the Min and Max queries below would return a null value that
            // Convert.ToDateTime cannot turn into a time, so the method warns and stops here.
            if(ds.Tables[0].Rows.Count==0)
            {
                VELLENO.Class.getSettings.Message_Warning("Batch days not set for any batch.");
            }
            else
            {
              
                    // worker is declared in the designer file; a fresh BackgroundWorker is created
                    // on each run so handlers never pile up on one instance.
                    worker = new System.ComponentModel.BackgroundWorker();
                    worker.WorkerSupportsCancellation = true;
                    worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork1);
                    worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    // Must be set before RunWorkerAsync, because DoWork reads it to decide whether
                    // to show the processing dialog.
                    GlobalClass.showProcess = true;
                    // RunWorkerAsync returns at once. The dialog then runs on a thread-pool thread
                    // while the rest of this method builds the report on the calling thread.
                    worker.RunWorkerAsync();
              

                // A new viewer form per run, so each click on Go opens another report window in
                // the MDI container.
                obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;
                // Without this clear, a second run would add a second table named
                // BatchTimeTableChart to repds, and DataSet would reject the duplicate name.
                repds.Tables.Clear();
                List<string> timemins = new List<string>();
                List<int> minarr = new List<int>();
                List<int> hourarr = new List<int>();
                List<int> hourarrMid = new List<int>();
                List<int> minarrMid = new List<int>();
                 // Column 0 holds the slot label and columns 1 to 7 hold Monday to Sunday. These
                 // indexes equal the day numbers stored in BatchDays, so the day blocks below
                 // write to the column whose index matches the day.
                 System.Data.DataTable dtBatchTimeTable = new System.Data.DataTable("BatchTimeTableChart");
                dtBatchTimeTable.Columns.Add("Time", typeof(string));
                dtBatchTimeTable.Columns.Add("Mon", typeof(string));
                dtBatchTimeTable.Columns.Add("Tue", typeof(string));
                dtBatchTimeTable.Columns.Add("Wed", typeof(string));
                dtBatchTimeTable.Columns.Add("Thu", typeof(string));
                dtBatchTimeTable.Columns.Add("Fri", typeof(string));
                dtBatchTimeTable.Columns.Add("Sat", typeof(string));
                dtBatchTimeTable.Columns.Add("Sun", typeof(string));

                DataRow nrowinDetails;
                DataSet dsMin = new DataSet();
                DataSet dsH = new DataSet();
                DataSet dsBatchDetails = new DataSet();
                DataSet dsTrainer = new DataSet();
                DataSet dsStudDate = new DataSet();
                string tempStartNo = ""; string tempmin = "";
                // The stored times are compared as zero-padded 24-hour "HH:mm" text, which sorts
                // the same way as the times themselves, so Min gives the earliest start of any
                // batch.
                dsMin = GetData.getInfo("Select Min(format(startTime,'HH:mm')) from batchdays", "BatchDays");
                // Parsing the text gives a DateTime whose time part alone is used. Only the hour
                // is kept, so the grid starts on the hour even if the earliest batch starts at
                // 09:15.
                DateTime min = Convert.ToDateTime(dsMin.Tables[0].Rows[0][0].ToString());
                // "hh" yields the 12-hour clock value 1–12 and "tt" the AM/PM marker, so a 14:30
                // start gives hourMin 2 and tempStartNo "PM".
                int hourMin = Convert.ToInt32(min.ToString("hh"));
                tempStartNo = min.ToString("tt");
                // Same approach for the latest end time of any batch; the result becomes the hour
                // at which slot generation stops.
                dsMin = GetData.getInfo("Select Max(format(endTime,'HH:mm')) from batchdays", "BatchDays");
                min = Convert.ToDateTime(dsMin.Tables[0].Rows[0][0]);
                int hourMax = Convert.ToInt32(min.ToString("hh"));
                // The end is rounded up to the next whole hour when it has minutes. For example,
                // an end of 16:20 gives hh 4 and mm 20, so hourMax becomes 5.
                int tempMiniMax = Convert.ToInt32(min.ToString("mm"));
                if (tempMiniMax != 0) { hourMax++; }
                tempmin = min.ToString("tt");
                // Rounding up can cross noon. For example, 11:45 AM becomes hour 12, and 12
                // o'clock is PM, so the marker is forced to match.
                if (hourMax == 12) { tempmin = "PM"; }
                // Rounding up from the 12 o'clock hour gives 13, which wraps to 1. For example,
                // 12:30 PM ends the grid at 1 with the marker still PM.
                if (hourMax > 12) { hourMax = 1; }
                timemins.Clear();
                // Secondmin starts at 0 so the first pass produces the :00–:30 half of the
                // earliest hour. Both markers start as the earliest start's AM/PM.
                string time; bool flag = false; int firstHour = hourMin; int secondHour, FirstMinute = 0, Secondmin = 0; string firsttempStart = tempStartNo; string secondtempstart = tempStartNo;

                string[] batchDay;
                string starttime, endtime, qry;
                DataSet dsBatch;

                #region time slots
                // For example, an earliest start of 09:15 AM and a latest end of 01:30 PM give
                // 09:00 AM-09:30 AM, 09:30 AM-10:00 AM, and so on up to 11:30 AM-12:00 PM, 12:00
                // PM-12:30 PM, 12:30 PM-01:00 PM, 01:00 PM-01:30 PM and 01:30 PM-02:00 PM, where
                // the loop stops.
                while (flag == false)
                {

                    // Secondmin alternates between 30 and 0, so the slots alternate between the
                    // first and second halves of an hour; only the second half advances the hour.
                    if (Secondmin == 30)
                    {
                        secondHour = firstHour + 1;
                        Secondmin = 0;
                    }
                    else
                    {
                        secondHour = firstHour;
                        Secondmin = 30;
                    }
                    // Reaching 12 switches the end marker to PM. The marker is carried forward
                    // from here on and only ever set to PM.
                    if (secondHour == 12)
                    { secondtempstart = "PM"; }
                    // Hours past 12 wrap to 1 to stay on the 12-hour clock used by the labels.
                    if (secondHour > 12) { secondHour = 1; }
                    // Secondmin 0 means the hour has just advanced, so this slot runs from :30 of
                    // the previous hour to :00 of the new one; otherwise it is the :00–:30 half of
                    // the current hour.
                    if (Secondmin == 0)
                    {
                        time = firstHour.ToString().PadLeft(2, '0') + ":30 " + firsttempStart + "-" + secondHour.ToString().PadLeft(2, '0') + ":00 " + secondtempstart;
                    }
                    else
                    {
                        time = firstHour.ToString().PadLeft(2, '0') + ":00 " + firsttempStart + "-" + firstHour.ToString().PadLeft(2, '0') + ":30 " + secondtempstart;
                    }
                    timemins.Add(time);
                    // After a :00–:30 slot the next slot stays in the same hour; after a :30–:00
                    // slot it starts at the new hour.
                    if (Secondmin == 30) { firstHour = secondHour; FirstMinute = Secondmin; secondHour++; }
                    else { firstHour = secondHour; FirstMinute = 0; }
                    // The next slot starts with this slot's end marker, so once noon is crossed
                    // both ends of every later label read PM.
                    firsttempStart = secondtempstart;
                    // The loop ends after a slot that ends on the hour, when both the hour and the
                    // meridian match the latest end time. Matching the hour alone would stop an AM
                    // hour that equals a PM end hour.
                    if (Secondmin == 0 && secondHour == hourMax && tempmin == secondtempstart) { flag = true; }
                }
                #endregion

                // Every label becomes one grid row, in order, whether or not any batch starts in
                // it.
                foreach (string Time in timemins)
                {
                    // Labels have no spaces around the dash, so the split gives clean bounds such
                    // as "09:00 AM" and "09:30 AM".
                    batchDay = Time.Split('-');
                    starttime = batchDay[0];
                    endtime = batchDay[1];
                    nrowinDetails = dtBatchTimeTable.NewRow();
                    nrowinDetails[0] = Time;
                    qry = "";
                    dsBatch = new DataSet();
                    // All three branches build the same query text, so the checked option does not
                    // change which batches are selected here.
                    if (rdbBatchTimeTable.Checked)
                    {
                        // Both the stored start and the 12-hour bound are formatted as HH:mm
                        // before comparing. The range is half-open, so a batch starting exactly at
                        // 10:00 falls in the 10:00 slot, not the 09:30 one.
                        qry = "Select * from BatchDays  where (Format( startTime,'HH:mm')>= Format('" + starttime + "','HH:mm') and Format( startTime,'HH:mm') < Format('" + endtime + "','HH:mm'))";
                    }
                    else if (rdbTrainerTimeTable.Checked)
                    {
                        qry = "Select * from BatchDays  where (Format( startTime,'HH:mm')>= Format('" + starttime + "','HH:mm') and Format( startTime,'HH:mm') < Format('" + endtime + "','HH:mm'))";

                    }
                    else
                    {
                        qry = "Select * from BatchDays  where (Format( startTime,'HH:mm')>= Format('" + starttime + "','HH:mm') and Format( startTime,'HH:mm') < Format('" + endtime + "','HH:mm'))";
                    }
                    dsBatch = GetData.getInfo(qry, "batchdays");
                    // A batch appears only in the slot that holds its start time, even if it runs
                    // longer; its cell text carries the full start and end.
                    for (int i = 0; i < dsBatch.Tables[0].Rows.Count; i++)
                    {
                        // These are reset per row, so a batch with no trainer row shows a blank
                        // trainer instead of the previous batch's name.
                        string batch = "", coursecode = "", trainer = "", StdAttend = "";
                        // ItemArray positions come from "Select *": 0 is the batch id, 1 the day
                        // number, 2 the start and 3 the end, so this code depends on the BatchDays
                        // column order.
                        DateTime starttimebatch = Convert.ToDateTime(dsBatch.Tables[0].Rows[i].ItemArray[2]);
                        // Converting the "hh" text to int drops the leading zero, while the
                        // minutes stay as text. A 09:05 start therefore prints as 9:05 AM.
                        int hourStart = Convert.ToInt32(starttimebatch.ToString("hh"));
                        string strMinStart = starttimebatch.ToString("mm");
                        string strMeridianStart = starttimebatch.ToString("tt");
                        DateTime Endtimebatch = Convert.ToDateTime(dsBatch.Tables[0].Rows[i].ItemArray[3]);
                        int HourEnd = Convert.ToInt32(Endtimebatch.ToString("hh"));
                        string strMinEnd = Endtimebatch.ToString("mm");
                        string strMeridianEnd = Endtimebatch.ToString("tt");
                        // Day numbers 1 to 7 select Monday to Sunday. A value outside that range
                        // matches no block, so the row adds nothing to the grid.
                        if (Convert.ToInt32(dsBatch.Tables[0].Rows[i].ItemArray[1]) == 1)
                        {
                            //Monday
                            batchID = dsBatch.Tables[0].Rows[i].ItemArray[0].ToString();
                            // Lookups run in a chain: Batch gives the course id, instructor id and
                            // name, then subjectcourse gives the course name, trainerdetails the
                            // trainer, and studentbatch the enrolled count.
                            dsBatchDetails = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                            batch = dsBatchDetails.Tables[0].Rows[0].ItemArray[2].ToString();
                            // Row 0 is read without a count check, so each listed batch needs a
                            // Batch row and a subjectcourse row.
                            dsStudDate = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                            coursecode = dsStudDate.Tables[0].Rows[0][0].ToString();
                            dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                            // Only the trainer lookup is guarded, and it leaves the trainer blank
                            // when no row comes back.
                            if (dsTrainer.Tables.Count > 0)
                                if (dsTrainer.Tables[0].Rows.Count > 0)
                                    trainer = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                            // count(nstudentid) always returns one row, so row 0 is present even
                            // when no students are enrolled; in that case it reads 0.
                            dsStudDate = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                            StdAttend = dsStudDate.Tables[0].Rows[0][0].ToString();
                            // Cells of a new row start as DBNull. The first batch for a day sets
                            // the cell, and any later batch starting in the same slot is appended
                            // after a dashed separator. For example, batches at 9:00 and 9:15 on
                            // Monday share the Mon cell of 09:00 AM-09:30 AM.
                            if (nrowinDetails[1] == DBNull.Value)
                                nrowinDetails[1] = "<font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                            else
                                nrowinDetails[1] += "<br>----------------------<br><font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                        }
                        // Blocks for days 2 to 7 repeat the Monday steps, each writing to the
                        // column whose index equals the day number. A change to the lookups or
                        // cell format must be made in all seven.
                        if (Convert.ToInt32(dsBatch.Tables[0].Rows[i].ItemArray[1]) == 2)
                        {
                            //Tuesday
                            batchID = dsBatch.Tables[0].Rows[i].ItemArray[0].ToString();
                            dsBatchDetails = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                            batch = dsBatchDetails.Tables[0].Rows[0].ItemArray[2].ToString();
                            dsStudDate = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                            coursecode = dsStudDate.Tables[0].Rows[0][0].ToString();
                            dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                            if (dsTrainer.Tables.Count > 0)
                                if (dsTrainer.Tables[0].Rows.Count > 0)
                                    trainer = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                            dsStudDate = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                            StdAttend = dsStudDate.Tables[0].Rows[0][0].ToString();
                            if (nrowinDetails[2] == DBNull.Value)
                                nrowinDetails[2] = "<font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                            else
                                nrowinDetails[2] += "<br>------------------------<br><font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                        }
                        if (Convert.ToInt32(dsBatch.Tables[0].Rows[i].ItemArray[1]) == 3)
                        {
                            //Wednesday
                            batchID = dsBatch.Tables[0].Rows[i].ItemArray[0].ToString();
                            dsBatchDetails = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                            batch = dsBatchDetails.Tables[0].Rows[0].ItemArray[2].ToString();
                            dsStudDate = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                            coursecode = dsStudDate.Tables[0].Rows[0][0].ToString();
                            dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                            if (dsTrainer.Tables.Count > 0)
                                if (dsTrainer.Tables[0].Rows.Count > 0)
                                    trainer = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                            dsStudDate = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                            StdAttend = dsStudDate.Tables[0].Rows[0][0].ToString();
                            if (nrowinDetails[3] == DBNull.Value)
                                nrowinDetails[3] = "<font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                            else
                                nrowinDetails[3] += "<br>------------------------<br><font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                        }
                        if (Convert.ToInt32(dsBatch.Tables[0].Rows[i].ItemArray[1]) == 4)
                        {
                            //Thursday
                            batchID = dsBatch.Tables[0].Rows[i].ItemArray[0].ToString();
                            dsBatchDetails = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                            batch = dsBatchDetails.Tables[0].Rows[0].ItemArray[2].ToString();
                            dsStudDate = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                            coursecode = dsStudDate.Tables[0].Rows[0][0].ToString();
                            dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                            if (dsTrainer.Tables.Count > 0)
                                if (dsTrainer.Tables[0].Rows.Count > 0)
                                    trainer = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                            dsStudDate = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                            StdAttend = dsStudDate.Tables[0].Rows[0][0].ToString();
                            if (nrowinDetails[4] == DBNull.Value)
                                nrowinDetails[4] = "<font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                            else
                                nrowinDetails[4] += "<br>------------------------<br><font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                        }
                        if (Convert.ToInt32(dsBatch.Tables[0].Rows[i].ItemArray[1]) == 5)
                        {
                            //Friday
                            batchID = dsBatch.Tables[0].Rows[i].ItemArray[0].ToString();
                            dsBatchDetails = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                            batch = dsBatchDetails.Tables[0].Rows[0].ItemArray[2].ToString();
                            dsStudDate = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                            coursecode = dsStudDate.Tables[0].Rows[0][0].ToString();
                            dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                            if (dsTrainer.Tables.Count > 0)
                                if (dsTrainer.Tables[0].Rows.Count > 0)
                                    trainer = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                            dsStudDate = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                            StdAttend = dsStudDate.Tables[0].Rows[0][0].ToString();
                            if (nrowinDetails[5] == DBNull.Value)
                                nrowinDetails[5] = "<font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                            else
                                nrowinDetails[5] += "<br>------------------------<br><font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                        }
                        if (Convert.ToInt32(dsBatch.Tables[0].Rows[i].ItemArray[1]) == 6)
                        {
                            //Saturday
                            batchID = dsBatch.Tables[0].Rows[i].ItemArray[0].ToString();
                            dsBatchDetails = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                            batch = dsBatchDetails.Tables[0].Rows[0].ItemArray[2].ToString();
                            dsStudDate = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                            coursecode = dsStudDate.Tables[0].Rows[0][0].ToString();
                            dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                            if (dsTrainer.Tables.Count > 0)
                                if (dsTrainer.Tables[0].Rows.Count > 0)
                                    trainer = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                            dsStudDate = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                            StdAttend = dsStudDate.Tables[0].Rows[0][0].ToString();
                            if (nrowinDetails[6] == DBNull.Value)
                                nrowinDetails[6] = "<font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                            else
                                nrowinDetails[6] += "<br>------------------------<br><font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                        }
                        if (Convert.ToInt32(dsBatch.Tables[0].Rows[i].ItemArray[1]) == 7)
                        {
                            //Sunday
                            batchID = dsBatch.Tables[0].Rows[i].ItemArray[0].ToString();
                            dsBatchDetails = GetData.getInfo("Select nCourseID, nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                            batch = dsBatchDetails.Tables[0].Rows[0].ItemArray[2].ToString();
                            dsStudDate = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                            coursecode = dsStudDate.Tables[0].Rows[0][0].ToString();
                            dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatchDetails.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                            if (dsTrainer.Tables.Count > 0)
                                if (dsTrainer.Tables[0].Rows.Count > 0)
                                    trainer = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                            dsStudDate = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                            StdAttend = dsStudDate.Tables[0].Rows[0][0].ToString();
                            if (nrowinDetails[7] == DBNull.Value)
                                nrowinDetails[7] = "<font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                            else
                                nrowinDetails[7] += "<br>------------------------<br><font size='2'>" + coursecode + "</font>/<b>" + batch + "</b>/<font size='2'>" + trainer + "</font>/<font size='2'>" + StdAttend + "</font>" + " students<br><font size='2'>" + hourStart + "</font>:<font size='2'>" + strMinStart + "</font> <font size='2'>" + strMeridianStart + "</font><font size='2'> to </font><font size='2'>" + HourEnd + "</font>:<font size='2'>" + strMinEnd + "</font> <font size='2'>" + strMeridianEnd + "</font>";
                        }
                    }
                    // The row is added even when every day cell is still DBNull, so the grid shows
                    // the full time span without gaps.
                    dtBatchTimeTable.Rows.Add(nrowinDetails);

                }
                repds.Tables.Add(dtBatchTimeTable);
                // The configuration data comes from a different helper call than the getInfo
                // queries used elsewhere in this method.
                dsBatchDetails = GetData.GetDataAsOut("Configuration");
                // A DataTable can belong to only one DataSet, so a copy is added instead of the
                // table held by dsBatchDetails.
                repds.Tables.Add(dsBatchDetails.Tables[0].Copy());
                VELLENO.Reports.RptReports.BatchTimeTable objbatchtimetable = new VELLENO.Reports.RptReports.BatchTimeTable();
                // The report's Images table is fed separately from the logo helper and is not part
                // of repds.
                objbatchtimetable.Database.Tables["Images"].SetDataSource(Class.GetLogo.ImageTable());
                objbatchtimetable.SetDataSource(repds);
                // The viewer form takes the bound report through its crystalReport property before
                // it is shown.
                obj.studReceipt.crystalReport = objbatchtimetable;
                obj.studReceipt.Show();
                GlobalClass.showProcess = false;
            }
        }
        private void worker_DoWork1(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            // ShowDialog blocks this worker thread until the dialog closes, and the report work on
            // the calling thread carries on meanwhile.
            VELLENO.Forms.processing pro = new processing();
            // The flag is set before the worker starts. The report code clears it once the report
            // is shown; a report already shown needs no dialog.
            if (GlobalClass.showProcess)
                pro.ShowDialog();
        }

        private void worker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {

        }

        /// <summary>
        /// Closes only this selection form; report windows it already opened stay open.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

       
    }
}
