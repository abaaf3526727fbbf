/*
 * Builds and shows a week-by-half-hour timetable report for one room. On load the combo box is
 * filled with a "Select" placeholder followed by each distinct room number found in Batch. When Go
 * is pressed, funShowBatchTimeTable gathers every batch in the chosen room and checks that they
 * have BatchDays rows. It starts a BackgroundWorker whose DoWork shows a processing dialog while
 * the flag GlobalClass.showProcess is set. It cuts the span from the earliest start to the latest
 * end into half-hour slots and fills one row per slot, with a cell text per weekday for each batch
 * starting in that slot. The table, a configuration table and a RoomNo parameter then feed a
 * Crystal report shown in a new frmStdRecipt form.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Reports.RptReports;
using VELLENO.Reports.ReportsForm;
using System.Collections;
namespace VELLENO.Forms
{
    public partial class RoomNoWiseTimeTableReport : Form
    {
        /// <summary>
        /// Room numbers already put in the combo box, used so a room shared by several batches is
        /// listed once; emptied at the start of every fill.
        /// </summary>
        ArrayList arrRoomNo = new ArrayList();
        /// <summary>
        /// Used here only for SetFrmSize on resize.
        /// </summary>
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        /// <summary>
        /// Holds the report viewer form; a new frmStdRecipt is assigned to its studReceipt member
        /// on every Go.
        /// </summary>
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Data set bound to the report. It is a field reused across runs, so its tables are
        /// cleared before each rebuild.
        /// </summary>
        DataSet repds = new DataSet();
        /// <summary>
        /// A fresh worker is created on every Go; it only hosts the processing dialog.
        /// </summary>
        BackgroundWorker worker;
        /// <summary>
        /// First holds every batch ID of the room as a comma list with a trailing comma, e.g.
        /// "3,7,". Inside the slot loop it is overwritten with the single batch being looked up.
        /// </summary>
        string batchID = "";
        /// <summary>
        /// Receives the combo's SelectedValue, which is the nBatchID column of the chosen row.
        /// </summary>
        int roomNo = 0;
        public RoomNoWiseTimeTableReport()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Every resize hands the form to Validation.SetFrmSize.
        /// </summary>
        private void RoomNoWiseTimeTableReport_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void Cancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Fills the room list before the user can press Go.
        /// </summary>
        private void RoomNoWiseTimeTableReport_Load(object sender, EventArgs e)
        {
            funSetroomNo();
        }
        /// <summary>
        /// Builds the combo source. Row 0 is a placeholder with value 0 and text "Select", which
        /// funShowBatchTimeTable tests by index. Each room then gets one row, valued by the first
        /// nBatchID met for it.
        /// </summary>
        private void funSetroomNo()
        {
            DataTable dtRoomNo = new DataTable("Batch");
            DataSet dsBatch = new DataSet();
            DataSet dsBatch1 = new DataSet();
            // Column order matters: rows below are added positionally as { nBatchID, RoomNo }.
            dtRoomNo.Columns.Add("nBatchID");
            dtRoomNo.Columns.Add("RoomNo");

            // The placeholder must stay at index 0, because the Go handler treats SelectedIndex 0
            // as "nothing chosen".
            dtRoomNo.Rows.Add(new object[] { 0, "Select" });
            dsBatch1.Tables.Add(dtRoomNo);

            // Cleared so a second call does not treat every room as already listed and leave only
            // the placeholder.
            arrRoomNo.Clear();
            // DISTINCT applies to the pair (RoomNo, nBatchID), so a room with two batches returns
            // two rows. The result has RoomNo at position 0 and nBatchID at position 1.
            dsBatch = GetData.getInfo("Select distinct(RoomNo),nBatchID from Batch where RoomNo<>''", "Batch");
            for (int colcnt = 0; colcnt < dsBatch.Tables[0].Rows.Count; colcnt++)
            {
                // Keeps only the first row per room. For example, rows (101,3), (101,7), (102,5)
                // give combo items Select/0, 101/3 and 102/5.
                if (!arrRoomNo.Contains(dsBatch.Tables[0].Rows[colcnt].ItemArray[0]))
                {
                    // Positions are swapped here because the query returns RoomNo first while the
                    // table declares nBatchID first.
                    dsBatch1.Tables[0].Rows.Add(new object[] { dsBatch.Tables[0].Rows[colcnt].ItemArray[1], dsBatch.Tables[0].Rows[colcnt].ItemArray[0] });
                    arrRoomNo.Add(dsBatch.Tables[0].Rows[colcnt].ItemArray[0]);
                }
            }

            // DataSource is set before ValueMember and DisplayMember, so the combo shows RoomNo
            // text and yields nBatchID as its value.
            ddlRoomNo.DataSource = dsBatch1.Tables["Batch"];
            ddlRoomNo.ValueMember = "nBatchID";
            ddlRoomNo.DisplayMember = "RoomNo";
        }
        /// <summary>
        /// Runs entirely on the UI thread. It reads the combo, queries the database per slot and
        /// per batch, and shows the report form; only the processing dialog runs on the worker.
        /// </summary>
        public void funShowBatchTimeTable()
        {
            // Index 0 is the "Select" placeholder added by funSetroomNo.
            if (ddlRoomNo.SelectedIndex == 0)
            {
                getSettings.Message_Warning("Please select a room no.");
            }
            else
            {
                roomNo = Convert.ToInt32(ddlRoomNo.SelectedValue);
                batchID = "";
                DataSet dsBatch = new DataSet();
                // Looks up batches by the displayed room text rather than the combo value, so
                // every batch in the room is found, not just the one kept in the combo. Single
                // quotes are doubled to stay inside the SQL literal.
                dsBatch = GetData.getInfo("Select nBatchID from Batch where roomno='" + ddlRoomNo.Text.Replace("'", "''") + "'", "Batch");
                if (dsBatch.Tables[0].Rows.Count > 0)
                {
                    for (int cnt = 0; cnt < dsBatch.Tables[0].Rows.Count; cnt++)
                    {
                        // Each ID is followed by a comma; callers strip the last one with
                        // TrimEnd(','), giving e.g. "3,7" for an IN list.
                        batchID = batchID + dsBatch.Tables[0].Rows[cnt][0].ToString() + ",";
                    }
                }
                else
                {
                    // Stops before any worker or report form is created.
                    getSettings.Message_Warning("Batch days not set for this Room No.");
                    return;
                }

                DataSet dsBatchDays = new DataSet();
                // Only checks that some batch of the room has day rows; the rows themselves are
                // fetched again per slot below.
                dsBatchDays = GetData.getInfo("Select * from BatchDays where dBatchID in(" + batchID.TrimEnd(',') + ")", "BatchDays");
                if (dsBatchDays.Tables[0].Rows.Count == 0)
                {
                    getSettings.Message_Warning("Batch days not set for any batch.");
                }
                else
                {
                    // DoWork reads GlobalClass.showProcess when the worker thread runs, so the
                    // flag is set before RunWorkerAsync. If the build below finishes and clears
                    // the flag first, no dialog appears.
                    worker = new BackgroundWorker();
                    worker.WorkerSupportsCancellation = true;
                    worker.DoWork += new DoWorkEventHandler(worker_DoWork1);
                    worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    GlobalClass.showProcess = true;
                    worker.RunWorkerAsync();

                    // A new viewer form per run, placed under the same MDI parent as this form.
                    obj.studReceipt = new frmStdRecipt();
                    obj.studReceipt.MdiParent = this.MdiParent;
                    // DataSet.Tables.Add throws on a duplicate table name. Clearing first lets a
                    // second run add "BatchTimeTableChart" and the configuration table again.
                    repds.Tables.Clear();
                    ArrayList arrTimes = new ArrayList();
                    // Column 0 holds the slot label. Columns 1 to 7 are filled by the day number
                    // read from BatchDays: day n writes dr[n], so day 1 lands in "Mon" and day 7
                    // in "Sun".
                    DataTable dtTime = new DataTable("BatchTimeTableChart");
                    dtTime.Columns.Add("Time", typeof(string));
                    dtTime.Columns.Add("Mon", typeof(string));
                    dtTime.Columns.Add("Tue", typeof(string));
                    dtTime.Columns.Add("Wed", typeof(string));
                    dtTime.Columns.Add("Thu", typeof(string));
                    dtTime.Columns.Add("Fri", typeof(string));
                    dtTime.Columns.Add("Sat", typeof(string));
                    dtTime.Columns.Add("Sun", typeof(string));
                    DataSet ds = new DataSet();
                    dsBatch = new DataSet();
                    DataSet dsCourse = new DataSet();
                    DataSet dsTrainer = new DataSet();
                    DataSet dsStudentBatch = new DataSet();
                    string startTime = "";
                    string endTime = "";
                    // The earliest start decides the first slot. Its minutes are dropped, so a
                    // start of 09:15 AM gives startHour 9 and the first slot 09:00 AM-09:30 AM.
                    ds = GetData.getInfo("Select Min(startTime) from batchdays where dBatchID in (" + batchID.TrimEnd(',') + ")", "BatchDays");
                    DateTime dtTimeMin = Convert.ToDateTime(ds.Tables[0].Rows[0][0].ToString());
                    // The "hh" format is a 12-hour clock (01 to 12), and "tt" gives the AM/PM half
                    // kept in startTime.
                    int startHour = Convert.ToInt32(dtTimeMin.ToString("hh"));
                    startTime = dtTimeMin.ToString("tt");
                    // The latest end sets where slots stop. Any minutes past the hour round the
                    // hour up, so 11:45 AM gives endHour 12 with endTime "PM", as the slots below
                    // name noon, and 12:30 PM gives endHour 1.
                    ds = GetData.getInfo("Select Max(endTime) from batchdays where dBatchID in (" + batchID.TrimEnd(',') + ")", "BatchDays");
                    DateTime dtTimeMax = Convert.ToDateTime(ds.Tables[0].Rows[0][0]);
                    int endHour = Convert.ToInt32(dtTimeMax.ToString("hh"));
                    int endMin = Convert.ToInt32(dtTimeMax.ToString("mm"));
                    if (endMin != 0)
                    {
                        endHour = endHour + 1;
                    }
                    endTime = dtTimeMax.ToString("tt");
                    if (endHour == 12) endTime = "PM";
                    // An hour pushed past 12 by rounding wraps to 1; endTime keeps "PM" from the
                    // "tt" of the original time.
                    if (endHour > 12) endHour = 1;

                    arrTimes.Clear();
                    bool bol = false;
                    int stHour = startHour;
                    int enHour = 0;
                    int enMin = 0;
                    // firstTime is the AM/PM of a slot's start and secondTime that of its end.
                    // They change from AM to PM only when a slot end reaches hour 12.
                    string firstTime = startTime;
                    string secondTime = startTime;
                    // The loop only stops after a slot that ends on the hour, when enHour equals
                    // endHour and the AM/PM of the slot end equals endTime. Both must line up
                    // exactly, since nothing else ends it.
                    while (bol == false)
                    {
                        // Slots alternate between a ":00 to :30" slot and a ":30 to next :00"
                        // slot. With a first start at 9 AM and a last end at 11:00 AM the loop
                        // yields 09:00 AM-09:30 AM, 09:30 AM-10:00 AM, 10:00 AM-10:30 AM and 10:30
                        // AM-11:00 AM.
                        if (enMin == 30)
                        {
                            enHour = stHour + 1;
                            enMin = 0;
                        }
                        else
                        {
                            enHour = stHour;
                            enMin = 30;
                        }
                        // An end at 12 switches the slot end to PM. The next slot start then takes
                        // PM from firstTime, as in 11:30 AM-12:00 PM followed by 12:00 PM-12:30
                        // PM.
                        if (enHour == 12)
                        {
                            secondTime = "PM";
                        }
                        // Wraps the 12-hour clock, so the slot after 12:00 PM-12:30 PM is 12:30
                        // PM-01:00 PM.
                        if (enHour > 12)
                        {
                            enHour = 1;
                        }
                        string time = "";
                        if (enMin == 0)
                        {
                            // enMin 0 means the slot ends on the hour, so it runs from stHour:30
                            // to enHour:00.
                            time = stHour.ToString().PadLeft(2, '0') + ":30 " + firstTime + "-" + enHour.ToString().PadLeft(2, '0') + ":00 " + secondTime;
                        }
                        else
                        {
                            // Otherwise the slot is the first half of stHour, from :00 to :30.
                            time = stHour.ToString().PadLeft(2, '0') + ":00 " + firstTime + "-" + stHour.ToString().PadLeft(2, '0') + ":30 " + secondTime;
                        }
                        arrTimes.Add(time);
                        // After a ":00 to :30" slot the start hour stays and the next end hour is
                        // one more. After a ":30 to :00" slot the start hour moves to the hour
                        // just reached.
                        if (enMin == 30)
                        {
                            stHour = enHour;
                            enHour = enHour + 1;
                        }
                        else
                        {
                            stHour = enHour;
                        }
                        firstTime = secondTime;
                        if (enMin == 0 && enHour == endHour && endTime == secondTime) bol = true;
                    }
                    // Captured before the loop because batchID is overwritten with single batch
                    // IDs inside it, and every slot query needs the full room list.
                    string roomBatchIDs = batchID.TrimEnd(',');
                    foreach (string strTime in arrTimes)
                    {
                        // Splits a label such as "09:00 AM-09:30 AM" into its two bounds; neither
                        // bound contains '-'.
                        string[] strTimes = strTime.Split('-');
                        string fTime = strTimes[0];
                        string sTime = strTimes[1];
                        DataRow dr = dtTime.NewRow();
                        dr[0] = strTime;

                        string qry = "";
                        DataSet dsBatchDays1 = new DataSet();
                        // Picks the batch days whose start, as HH:mm text, lies at or after the
                        // slot start and before the slot end. A start of 09:30 therefore belongs
                        // to 09:30 AM-10:00 AM, not to the slot before. Batches of other rooms are
                        // excluded by the IN list.
                        qry = "Select * from BatchDays  where (Format( startTime,'HH:mm')>= Format('" + fTime + "','HH:mm') and Format( startTime,'HH:mm') < Format('" + sTime + "','HH:mm')) AND dBatchID in(" + roomBatchIDs + ")";
                        dsBatchDays1 = GetData.getInfo(qry,"batchdays");
                        // A slot with no matching rows still gets a row added below, so every half
                        // hour appears in the report.
                        for (int cntBatch = 0; cntBatch < dsBatchDays1.Tables[0].Rows.Count; cntBatch++)
                        {
                            string batchName = "";
                            string courseName = "";
                            string trainerName = "";
                            string studCount = "";

                            // Reads BatchDays by position: 0 is the batch ID, 1 the day number, 2
                            // the start and 3 the end. A change in the table's column order would
                            // change these values.
                            DateTime dtStartTime = Convert.ToDateTime(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[2]);
                            // Stored as an int, so the leading zero is lost: a start of 09:05 AM
                            // shows as "9:05 AM" in the cell.
                            int startHour1 = Convert.ToInt32(dtStartTime.ToString("hh"));
                            string stMin1 = dtStartTime.ToString("mm");
                            string startTime1 = dtStartTime.ToString("tt");
                            DateTime dtEndTime = Convert.ToDateTime(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[3]);
                            int endHour1 = Convert.ToInt32(dtEndTime.ToString("hh"));
                            string enMin1 = dtEndTime.ToString("mm");
                            string endTime1 = dtEndTime.ToString("tt");
                            // One of seven identical blocks that differ only in the day number and
                            // the column they write, 1 to 7. Each block looks up the batch name,
                            // course name, trainer name and student count, then writes the result
                            // as tagged text.
                            if (Convert.ToInt32(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[1]) == 1)
                            {
                                // Overwrites the shared field; the IN list for later slots comes
                                // from roomBatchIDs, captured earlier.
                                batchID = dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[0].ToString();
                                // Each lookup takes row 0 of its result. An empty result for the
                                // batch, course or trainer raises an exception here.
                                dsBatch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                                batchName = dsBatch.Tables[0].Rows[0].ItemArray[2].ToString();
                                dsCourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                courseName = dsCourse.Tables[0].Rows[0][0].ToString();
                                dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                trainerName = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                                dsStudentBatch = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                                studCount = dsStudentBatch.Tables[0].Rows[0][0].ToString();
                                // A new DataRow holds DBNull in every column. The first batch in a
                                // slot and day sets the cell; later ones are appended after a
                                // dashed separator.
                                if (dr[1] != System.DBNull.Value)
                                {
                                    dr[1] = dr[1] + "<br>----------------------<br>" + "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }
                                else
                                {
                                    dr[1] = "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }
                            }
                            // Day 2 writes column 2, the same way as the block above.
                            if (Convert.ToInt32(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[1]) == 2)
                            {
                                batchID = dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[0].ToString();
                                dsBatch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                                batchName = dsBatch.Tables[0].Rows[0].ItemArray[2].ToString();
                                dsCourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                courseName = dsCourse.Tables[0].Rows[0][0].ToString();
                                dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                trainerName = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                                dsStudentBatch = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                                studCount = dsStudentBatch.Tables[0].Rows[0][0].ToString();
                                // Batches in the same slot and day stack in one cell in the order
                                // the query returned them.
                                if (dr[2] != System.DBNull.Value)
                                {
                                    dr[2] = dr[2] + "<br>------------------------<br>" + "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }
                                else
                                {
                                    dr[2] = "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }

                            }
                            // Day 3 writes column 3.
                            if (Convert.ToInt32(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[1]) == 3)
                            {
                                batchID = dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[0].ToString();
                                dsBatch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                                batchName = dsBatch.Tables[0].Rows[0].ItemArray[2].ToString();
                                dsCourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                courseName = dsCourse.Tables[0].Rows[0][0].ToString();
                                dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                trainerName = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                                dsStudentBatch = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                                studCount = dsStudentBatch.Tables[0].Rows[0][0].ToString();
                                if (dr[3] != System.DBNull.Value)
                                {
                                    dr[3] = dr[3] + "<br>------------------------<br>" + "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }
                                else
                                {
                                    dr[3] = "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }

                            }
                            // Day 4 writes column 4.
                            if (Convert.ToInt32(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[1]) == 4)
                            {
                                batchID = dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[0].ToString();
                                dsBatch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                                batchName = dsBatch.Tables[0].Rows[0].ItemArray[2].ToString();
                                dsCourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                courseName = dsCourse.Tables[0].Rows[0][0].ToString();
                                dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                trainerName = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                                dsStudentBatch = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                                studCount = dsStudentBatch.Tables[0].Rows[0][0].ToString();
                                if (dr[4] != System.DBNull.Value)
                                {
                                    dr[4] = dr[4] + "<br>------------------------<br>" + "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }
                                else
                                {
                                    dr[4] = "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }

                            }
                            // Day 5 writes column 5.
                            if (Convert.ToInt32(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[1]) == 5)
                            {
                                batchID = dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[0].ToString();
                                dsBatch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                                batchName = dsBatch.Tables[0].Rows[0].ItemArray[2].ToString();
                                dsCourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                courseName = dsCourse.Tables[0].Rows[0][0].ToString();
                                dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                trainerName = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                                dsStudentBatch = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                                studCount = dsStudentBatch.Tables[0].Rows[0][0].ToString();
                                if (dr[5] != System.DBNull.Value)
                                {
                                    dr[5] = dr[5] + "<br>------------------------<br>" + "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }
                                else
                                {
                                    dr[5] = "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }

                            }
                            // Day 6 writes column 6.
                            if (Convert.ToInt32(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[1]) == 6)
                            {
                                batchID = dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[0].ToString();
                                dsBatch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                                batchName = dsBatch.Tables[0].Rows[0].ItemArray[2].ToString();
                                dsCourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                courseName = dsCourse.Tables[0].Rows[0][0].ToString();
                                dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                trainerName = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                                dsStudentBatch = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                                studCount = dsStudentBatch.Tables[0].Rows[0][0].ToString();
                                if (dr[6] != System.DBNull.Value)
                                {
                                    dr[6] = dr[6] + "<br>------------------------<br>" + "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }
                                else
                                {
                                    dr[6] = "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }

                            }
                            // Day 7 writes column 7, the last day column; any other day number
                            // leaves the row untouched.
                            if (Convert.ToInt32(dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[1]) == 7)
                            {
                                batchID = dsBatchDays1.Tables[0].Rows[cntBatch].ItemArray[0].ToString();
                                dsBatch = GetData.getInfo("Select nCourseID, nInstructorID, BatchName from Batch where nbatchid=" + batchID, "batch");
                                batchName = dsBatch.Tables[0].Rows[0].ItemArray[2].ToString();
                                dsCourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                courseName = dsCourse.Tables[0].Rows[0][0].ToString();
                                dsTrainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(dsBatch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                trainerName = dsTrainer.Tables[0].Rows[0][0].ToString() + " " + dsTrainer.Tables[0].Rows[0][1].ToString();
                                dsStudentBatch = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + batchID, "studentbatch");
                                studCount = dsStudentBatch.Tables[0].Rows[0][0].ToString();
                                if (dr[7] != System.DBNull.Value)
                                {
                                    dr[7] = dr[7] + "<br>------------------------<br>" + "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }
                                else
                                {
                                    dr[7] = "<font size='2'>" + courseName + "</font>/" + "<b>" + batchName + "</b>" + "/" + "<font size='2'>" + trainerName + "</font>" + "/" + "<font size='2'>" + studCount + "</font>" + " students" + "<br><font size='2'>" + startHour1 + "</font>:" + "<font size='2'>" + stMin1 + "</font>" + " <font size='2'>" + startTime1 + "</font>" + "<font size='2'> to </font>" + "<font size='2'>" + endHour1 + "</font>:" + "<font size='2'>" + enMin1 + "</font>" + " <font size='2'>" + endTime1 + "</font>";
                                }

                            }
                        }

                        // Added after all batches of the slot are merged, so rows keep the slot
                        // order built in arrTimes.
                        dtTime.Rows.Add(dr);
                    }

                    repds.Tables.Add(dtTime);
                    // A DataTable can belong to only one DataSet, so a copy of the configuration
                    // table is added rather than the table itself.
                    ds = GetData.GetDataAsOut("Configuration");
                    repds.Tables.Add(ds.Tables[0].Copy());
                    // The report gets one parameter, RoomNo, holding the room text as displayed in
                    // the combo.
                    obj.studReceipt.paramNames = new object[1];
                    obj.studReceipt.paramValues = new object[1];
                    obj.studReceipt.paramNames[0] = "RoomNo";
                    obj.studReceipt.paramValues[0] = ddlRoomNo.Text;
                    BatchTimeTableRoomNoWise crystalReport1 = new BatchTimeTableRoomNoWise();
                    // The report's "Images" table gets its data from GetLogo.ImageTable before the
                    // main data set is bound.
                    crystalReport1.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                    crystalReport1.SetDataSource(repds);
                    obj.studReceipt.crystalReport = crystalReport1;
                   
                    // The report is shown before the flag is cleared, so DoWork sees it still set
                    // if the worker thread runs only by then.
                    obj.studReceipt.Show();
                    GlobalClass.showProcess = false;
                }
            
            }
        }
        /// <summary>
        /// Runs on the worker thread and shows the processing dialog modally there, only if the
        /// flag is still set when the thread starts.
        /// </summary>
        private void worker_DoWork1(object sender, DoWorkEventArgs e)
        {
            processing obj = new processing();
            if (GlobalClass.showProcess)
                obj.ShowDialog();
        }
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
        }

        /// <summary>
        /// Go runs the whole build synchronously; the UI thread is busy until the report form is
        /// shown.
        /// </summary>
        private void btnGo_Click(object sender, EventArgs e)
        {
            funShowBatchTimeTable();
        }

    }
}
