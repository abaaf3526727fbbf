/*
 * A DataGridView with a fixed look for read-only lists: full-row single selection, no adding,
 * deleting or editing by the user, purple bold headers on lavender, and beige selection. The
 * styling is applied only by the constructor that takes an IContainer; the parameterless one keeps
 * DataGridView defaults. Location, size and tab index are copied once from Location1, Size1 and
 * TabIndex1 during construction.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
namespace VELLENO.UserComponents
{
    public class ClsGridControl : DataGridView
    {
        private IContainer components = null;
        /// <summary>
        /// The backing fields start as Point(0,0), an empty Size and 0, and nothing can set them
        /// before the constructor reads them. The grid therefore starts at the origin with zero
        /// size and tab index 0, and setting Location1, Size1 or TabIndex1 later does not move or
        /// resize it.
        /// </summary>
        private System.Drawing.Point grdLocation = new System.Drawing.Point();
        private System.Drawing.Size grdSize = new System.Drawing.Size();
        private Int16 grdTabIndex;
        public ClsGridControl()
        {
            InitializeComponent();
        }

        public ClsGridControl(IContainer container)
        {
            // The grid joins the container so that it is disposed along with it.
            container.Add(this);

            InitializeComponent();
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
            // Users cannot add, delete or resize rows, and with ReadOnly and EditProgrammatically
            // below, cells change only through code.
            this.AllowUserToAddRows = false;
            this.AllowUserToDeleteRows = false;
            this.AllowUserToResizeRows = false;
            this.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.BackgroundColor = System.Drawing.Color.White;
            this.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText;
            dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.Lavender;
            // Header visual styles are turned off because otherwise the system theme draws the
            // headers and the lavender and purple set here would not show.
            this.EnableHeadersVisualStyles = false;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.WrapMode = DataGridViewTriState.False;
            this.BorderStyle = BorderStyle.FixedSingle;
            this.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.ColumnHeadersHeight = 25;
            this.Cursor = Cursors.Arrow;
            dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F);
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black;
            this.DefaultCellStyle = dataGridViewCellStyle3;
            this.EditMode = DataGridViewEditMode.EditProgrammatically;
            this.Location = this.Location1;
            this.Margin = new System.Windows.Forms.Padding(0, 0, 0, 0);
            this.MultiSelect = false;
            this.Name = "Me.";
            this.ReadOnly = true;
            this.RowHeadersVisible = false;
            this.RowHeadersWidth = 5;
            this.RowTemplate.DividerHeight = 0;
            this.RowTemplate.ReadOnly = true;
            this.RowTemplate.Resizable = DataGridViewTriState.False;
            this.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.Size = this.Size1;
            this.StandardTab = true;
            this.TabIndex = this.TabIndex1;
            // This replaces the 9.75-point header font set above with a 10-point bold one.
            this.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold);
            // Only the last assignment of each property counts: ScrollBars ends as Both and
            // AutoSizeColumnsMode as DisplayedCells, so columns size to the visible cells rather
            // than filling the width.
            this.ScrollBars = ScrollBars.Horizontal;
            this.ScrollBars = ScrollBars.Vertical;
            this.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.EnableResizing;
            this.ScrollBars = ScrollBars.Both;
        }
        /// <summary>
        /// Disposes the container created by InitializeComponent, then the grid itself.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
        #region "Properties"
        /// <summary>
        /// These are plain holders that only the container constructor reads; see grdLocation for
        /// when that happens.
        /// </summary>
        public System.Drawing.Point Location1
        {
            get { return grdLocation; }
            set { grdLocation = value; }
        }
        public System.Drawing.Size Size1
        {
            get { return grdSize; }
            set { grdSize = value; }
        }
        public Int16 TabIndex1
        {
            get { return grdTabIndex; }
            set { grdTabIndex = value; }
        }
        #endregion


    }

}
