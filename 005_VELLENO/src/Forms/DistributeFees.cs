/*
 * Spreads a discount (paymentamount) across the subjects in sids in proportion to their fees and
 * shows the split in an editable grid. On OK it checks that the edited discounts still total
 * paymentamount, then stores each subject's net fee in htCourseFees keyed by CourseID and returns
 * DialogResult.OK. The caller sets sids, totalfees and paymentamount before showing the form.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public partial class DistributeFees : Form
    {
        /// <summary>
        /// Filled only by a successful OK: CourseID mapped to subject fee minus that subject's
        /// discount.
        /// </summary>
        public Hashtable htCourseFees = new Hashtable();
        Class.clsGetData GetData = new Class.clsGetData();
        Class.DataSync dbsync = new Class.DataSync();
        DataSet ds = new DataSet();
        public String sids = "";
        public Int32 studid = 0;
        public Int32 totalfees = 0;
        public Int32 paymentamount = 0;
        private Int32 subInstallments = 0;
        private Int32 originalsubjectfees = 0;
        public Int32 istallmentid = 0;

        public DistributeFees()
        {
            InitializeComponent();
        }

        private void DistributePayments_Load(object sender, EventArgs e)
        {
            lblFees.Text = totalfees.ToString();
            // Applied fees is the total after the discount.
            lblAppliedFees.Text = Convert.ToString(totalfees - paymentamount);
            lblDiscount.Text = paymentamount.ToString();

            DataTable dt = new DataTable("SubjectCourse");

            dt.Columns.Add("CourseID");
            dt.Columns.Add("Name");
            dt.Columns.Add("Fees");
            dt.Columns.Add("ChangedFees");

            DataRow dr;
            ds = GetData.getInfo("select CourseID,Name,Fees from SubjectCourse where CourseID IN(" + sids + ")", "SubjectCourse");
            if (ds.Tables[0].Rows.Count > 0)
            {
                Int32 wa = 0;
                for (Int32 i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    dr = dt.NewRow();
                    dr[0] = ds.Tables[0].Rows[i][0];
                    dr[1] = ds.Tables[0].Rows[i][1];
                    dr[2] = ds.Tables[0].Rows[i][2];

                    // Each share is paymentamount times subject fee divided by totalfees,
                    // multiplied as Int64 so the product cannot overflow and then truncated. The
                    // last row takes the remainder so the shares sum exactly. For a discount of
                    // 100 over fees 300 and 400 (total 700): 42 and 57 give wa 99, so the last row
                    // gets 57 + 1 = 58.
                    Int32 var = (Int32)((Int64)paymentamount * Convert.ToInt32(ds.Tables[0].Rows[i][2]) / totalfees);
                    wa = wa + var;
                    if (i == ds.Tables[0].Rows.Count - 1)
                        dr[3] = var + (paymentamount - wa);
                    else
                        dr[3] = var;

                    dt.Rows.Add(dr);
                }
            }
            grdSubject.DataSource = dt;
            // CourseID is hidden and name and fees are read-only, leaving only the discount column
            // editable.
            grdSubject.Columns[0].Visible = false;
            grdSubject.Columns[1].ReadOnly = true;
            grdSubject.Columns[2].ReadOnly = true;
            grdSubject.Columns[2].HeaderText = "Subject Fees";
            grdSubject.Columns[3].HeaderText = "Discount Distribution";
            grdSubject.RowHeadersVisible = false;
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
                Int32 vAmt = 0;
                foreach (DataGridViewRow dr in grdSubject.Rows)
                {
                    Int32 vDisc;
                    // A non-empty discount must parse as a whole number; an empty cell goes
                    // through Convert.ToInt32 as 0.
                    if (dr.Cells[3].Value != null && !Int32.TryParse(dr.Cells[3].Value.ToString(), out vDisc))
                    {
                        Class.getSettings.Message_Warning("Enter a valid whole number as discount for all subjects.");
                        return;
                    }
                    vAmt = vAmt + (Convert.ToInt32(dr.Cells[2].Value) - Convert.ToInt32(dr.Cells[3].Value));
                }

                // This passes when the discounts sum to paymentamount. Fees 300 and 400 with
                // discounts 50 and 50 give vAmt 600, and 600 + 100 = 700.
                if (totalfees == vAmt + paymentamount)
                {
                    foreach (DataGridViewRow dr in grdSubject.Rows)
                    {
                        htCourseFees.Add(dr.Cells[0].Value, Convert.ToInt32(dr.Cells[2].Value) - Convert.ToInt32(dr.Cells[3].Value));
                    }
                    this.DialogResult = DialogResult.OK;
                    this.Close();
                }
                else
                {
                    Class.getSettings.Message_Warning("Discount not distributed properly to all subjects.");
                }
        }

        private void cmdClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
