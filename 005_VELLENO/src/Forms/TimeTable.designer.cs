namespace VELLENO.Forms
{
    partial class TimeTable
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.rdbBatchTimeTable = new System.Windows.Forms.RadioButton();
            this.rdbTrainerTimeTable = new System.Windows.Forms.RadioButton();
            this.rdbRoomNoWTimeTable = new System.Windows.Forms.RadioButton();
            this.grpbTimeTable = new System.Windows.Forms.GroupBox();
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnGo = new VELLENO.UserComponents.ComButton(this.components);
            this.grpbTimeTable.SuspendLayout();
            this.SuspendLayout();
            // 
            // rdbBatchTimeTable
            // 
            this.rdbBatchTimeTable.AutoSize = true;
            this.rdbBatchTimeTable.Location = new System.Drawing.Point(32, 32);
            this.rdbBatchTimeTable.Name = "rdbBatchTimeTable";
            this.rdbBatchTimeTable.Size = new System.Drawing.Size(112, 17);
            this.rdbBatchTimeTable.TabIndex = 0;
            this.rdbBatchTimeTable.TabStop = true;
            this.rdbBatchTimeTable.Text = " Batch Time Table";
            this.rdbBatchTimeTable.UseVisualStyleBackColor = true;
            // 
            // rdbTrainerTimeTable
            // 
            this.rdbTrainerTimeTable.AutoSize = true;
            this.rdbTrainerTimeTable.Location = new System.Drawing.Point(32, 65);
            this.rdbTrainerTimeTable.Name = "rdbTrainerTimeTable";
            this.rdbTrainerTimeTable.Size = new System.Drawing.Size(103, 17);
            this.rdbTrainerTimeTable.TabIndex = 1;
            this.rdbTrainerTimeTable.TabStop = true;
            this.rdbTrainerTimeTable.Text = "Staff Time Table";
            this.rdbTrainerTimeTable.UseVisualStyleBackColor = true;
            // 
            // rdbRoomNoWTimeTable
            // 
            this.rdbRoomNoWTimeTable.AutoSize = true;
            this.rdbRoomNoWTimeTable.Location = new System.Drawing.Point(32, 100);
            this.rdbRoomNoWTimeTable.Name = "rdbRoomNoWTimeTable";
            this.rdbRoomNoWTimeTable.Size = new System.Drawing.Size(142, 17);
            this.rdbRoomNoWTimeTable.TabIndex = 2;
            this.rdbRoomNoWTimeTable.TabStop = true;
            this.rdbRoomNoWTimeTable.Text = "Room No wise time table";
            this.rdbRoomNoWTimeTable.UseVisualStyleBackColor = true;
            // 
            // grpbTimeTable
            // 
            this.grpbTimeTable.Controls.Add(this.btnCancel);
            this.grpbTimeTable.Controls.Add(this.btnGo);
            this.grpbTimeTable.Controls.Add(this.rdbBatchTimeTable);
            this.grpbTimeTable.Controls.Add(this.rdbRoomNoWTimeTable);
            this.grpbTimeTable.Controls.Add(this.rdbTrainerTimeTable);
            this.grpbTimeTable.Location = new System.Drawing.Point(12, 33);
            this.grpbTimeTable.Name = "grpbTimeTable";
            this.grpbTimeTable.Size = new System.Drawing.Size(221, 189);
            this.grpbTimeTable.TabIndex = 3;
            this.grpbTimeTable.TabStop = false;
            this.grpbTimeTable.Text = "Time Table Report";
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(113, 144);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnGo
            // 
            this.btnGo.Location = new System.Drawing.Point(32, 144);
            this.btnGo.Name = "btnGo";
            this.btnGo.Size = new System.Drawing.Size(75, 23);
            this.btnGo.TabIndex = 3;
            this.btnGo.Text = "Go";
            this.btnGo.UseVisualStyleBackColor = true;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // TimeTable
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.grpbTimeTable);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "TimeTable";
            this.Text = "TimeTable";
            this.Resize += new System.EventHandler(this.TimeTable_Resize);
            this.grpbTimeTable.ResumeLayout(false);
            this.grpbTimeTable.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.RadioButton rdbBatchTimeTable;
        private System.Windows.Forms.RadioButton rdbTrainerTimeTable;
        private System.Windows.Forms.RadioButton rdbRoomNoWTimeTable;
        private System.Windows.Forms.GroupBox grpbTimeTable;
        private VELLENO.UserComponents.ComButton btnCancel;
        private VELLENO.UserComponents.ComButton btnGo;
        private System.ComponentModel.BackgroundWorker worker;

    }
}
