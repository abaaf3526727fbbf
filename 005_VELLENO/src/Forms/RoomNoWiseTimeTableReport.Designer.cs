namespace VELLENO.Forms
{
    partial class RoomNoWiseTimeTableReport
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.GroupBox grpbRoomNoWiseTimeTable;
        private System.Windows.Forms.Label lblRoomNo;
        private VELLENO.UserComponents.ClsComboBox ddlRoomNo;
        private VELLENO.UserComponents.ComButton Cancel;
        private VELLENO.UserComponents.ComButton btnGo;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.grpbRoomNoWiseTimeTable = new System.Windows.Forms.GroupBox();
            this.Cancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnGo = new VELLENO.UserComponents.ComButton(this.components);
            this.ddlRoomNo = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblRoomNo = new System.Windows.Forms.Label();
            this.grpbRoomNoWiseTimeTable.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpbRoomNoWiseTimeTable
            // 
            this.grpbRoomNoWiseTimeTable.Controls.Add(this.Cancel);
            this.grpbRoomNoWiseTimeTable.Controls.Add(this.btnGo);
            this.grpbRoomNoWiseTimeTable.Controls.Add(this.ddlRoomNo);
            this.grpbRoomNoWiseTimeTable.Controls.Add(this.lblRoomNo);
            this.grpbRoomNoWiseTimeTable.Location = new System.Drawing.Point(12, 38);
            this.grpbRoomNoWiseTimeTable.Name = "grpbRoomNoWiseTimeTable";
            this.grpbRoomNoWiseTimeTable.Size = new System.Drawing.Size(225, 132);
            this.grpbRoomNoWiseTimeTable.TabIndex = 0;
            this.grpbRoomNoWiseTimeTable.TabStop = false;
            this.grpbRoomNoWiseTimeTable.Text = "Room No. wise time table";
            // 
            // Cancel
            // 
            this.Cancel.Location = new System.Drawing.Point(128, 80);
            this.Cancel.Name = "Cancel";
            this.Cancel.Size = new System.Drawing.Size(75, 23);
            this.Cancel.TabIndex = 3;
            this.Cancel.Text = "Cancel";
            this.Cancel.UseVisualStyleBackColor = true;
            this.Cancel.Click += new System.EventHandler(this.Cancel_Click);
            // 
            // btnGo
            // 
            this.btnGo.Location = new System.Drawing.Point(29, 80);
            this.btnGo.Name = "btnGo";
            this.btnGo.Size = new System.Drawing.Size(75, 23);
            this.btnGo.TabIndex = 2;
            this.btnGo.Text = "Go";
            this.btnGo.UseVisualStyleBackColor = true;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // ddlRoomNo
            // 
            this.ddlRoomNo.FormattingEnabled = true;
            this.ddlRoomNo.Location = new System.Drawing.Point(82, 41);
            this.ddlRoomNo.Name = "ddlRoomNo";
            this.ddlRoomNo.Size = new System.Drawing.Size(121, 21);
            this.ddlRoomNo.TabIndex = 1;
            // 
            // lblRoomNo
            // 
            this.lblRoomNo.Location = new System.Drawing.Point(15, 44);
            this.lblRoomNo.Name = "lblRoomNo";
            this.lblRoomNo.Size = new System.Drawing.Size(61, 13);
            this.lblRoomNo.TabIndex = 0;
            this.lblRoomNo.Text = "Room No. :";
            // 
            // RoomNoWiseTimeTableReport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.grpbRoomNoWiseTimeTable);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "RoomNoWiseTimeTableReport";
            this.Text = "RoomNoWiseTimeTableReport";
            this.Load += new System.EventHandler(this.RoomNoWiseTimeTableReport_Load);
            this.Resize += new System.EventHandler(this.RoomNoWiseTimeTableReport_Resize);
            this.grpbRoomNoWiseTimeTable.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
