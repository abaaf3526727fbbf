/*
 * Manages login users on one tab and role permissions on the other. On load the form builds the
 * list of blocked password keys, fills the user grid and both role combos, then sets tooltips. A
 * grid click copies a user into the edit fields. On the permission tab, a role choice loads its
 * module rights and its five reminder flags, which the Save and Add/Update buttons write back.
 * Shared fields carry the selected user id and role ids between handlers. The button captions
 * ("Save"/"Update", "&Add"/"&Update") act as mode flags, and bBySystem is raised around
 * programmatic check changes so the handlers ignore their own writes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    /// <summary>
    /// Designer fields, helper objects and event handlers live in one class, so every handler reads
    /// and writes the same shared fields and controls.
    /// </summary>
    public class UserManagement : Form
    {
        private TabControl tabControlUser;
        private TabPage tabUserManagement;
        private TabPage tabPage2;
        private GroupBox groupBox5;
        private Panel pnlPassword;
        private UserComponents.clsAlphaNumTbx txtconfirmpass;
        private Label label17;
        private UserComponents.clsAlphaNumTbx txtpassword;
        private Label label16;
        private CheckBox chkChangePassword;
        private LinkLabel lnkNewRole;
        private Label label1;
        private UserComponents.ClsComboBox cboRole;
        private UserComponents.ComButton btnClose;
        private CheckBox chkAdministrator;
        private UserComponents.ComButton btnDelete;
        private UserComponents.clsAlphaNumTbx txtusername;
        private Label label4;
        private UserComponents.ComButton btnClear;
        private UserComponents.ComButton btnSave;
        private GroupBox gbAssignPermission;
        private Panel pnlMain;
        private Panel pnlBottom;
        private UserComponents.ComButton btnCloseAP;
        private UserComponents.ComButton btnClearAP;
        private UserComponents.ComButton btnSaveAP;
        private Panel pnlTop;
        private UserComponents.ClsComboBox cboRoleAP;
        private Label label2;
        private Panel pnlMainRM;
        private Panel pnlLeft;
        private UserComponents.clsAlphaNumTbx txtRoleRM;
        private Label label5;
        private Panel pnlLeftBottom;
        private UserComponents.ComButton btnClearRM;
        private UserComponents.ComButton btnDeleteRM;
        private UserComponents.ComButton btnSaveRM;
        private Label lblCountFees;
        private LinkLabel lnkHideShow;
        private Label label3;
        private LinkLabel lnkShowPopup;
        private Panel pnlPopupReminder;
        private LinkLabel lnkHidePopup;
        private Panel pnlInnerPopup;
        private DataGridView dgvPopupReminder;
        /// <summary>
        /// Each popup reminder row holds the role id, a tick and the reminder caption, in that
        /// column order; btnSaveRM_Click reads the tick as Cells[1].
        /// </summary>
        private DataGridViewTextBoxColumn role_id;
        private DataGridViewCheckBoxColumn chkReminder;
        private DataGridViewTextBoxColumn reminder;
        private UserComponents.ClsGridControl dgvUser;
        /// <summary>
        /// The code looks up this grid's columns by their Name values ("Module_Id", "IsModule",
        /// "View", "Add", "Edit", "Delete", "Print", "Module"), not by these field names, so
        /// renaming a Name breaks those lookups.
        /// </summary>
        private DataGridView dgvCheckList;
        private DataGridViewTextBoxColumn module_id;
        private DataGridViewCheckBoxColumn ismodule;
        private DataGridViewTextBoxColumn module_name;
        private DataGridViewCheckBoxColumn view;
        private DataGridViewCheckBoxColumn add;
        private DataGridViewCheckBoxColumn edit;
        private DataGridViewCheckBoxColumn delete;
        private DataGridViewCheckBoxColumn print;
        private DataGridViewTextBoxColumn module;
        private Panel panel1;
        private CheckBox chkModuleAll;
        private Panel panel2;
        private Label label6;
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Owns the custom controls built with it in InitializeComponent; Dispose releases them
        /// when the form is disposed.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region ' Windows Form Designer generated code '

        /// <summary>
        /// Builds both tabs and wires every event handler used below. Each SuspendLayout or
        /// BeginInit near the top is matched by a ResumeLayout or EndInit at the end, so layout
        /// runs once after all properties are set.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle15 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle16 = new System.Windows.Forms.DataGridViewCellStyle();
            this.tabControlUser = new System.Windows.Forms.TabControl();
            this.tabUserManagement = new System.Windows.Forms.TabPage();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.lblCountFees = new System.Windows.Forms.Label();
            this.pnlPassword = new System.Windows.Forms.Panel();
            this.label17 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.chkChangePassword = new System.Windows.Forms.CheckBox();
            this.lnkNewRole = new System.Windows.Forms.LinkLabel();
            this.label1 = new System.Windows.Forms.Label();
            this.chkAdministrator = new System.Windows.Forms.CheckBox();
            this.label4 = new System.Windows.Forms.Label();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.gbAssignPermission = new System.Windows.Forms.GroupBox();
            this.pnlMain = new System.Windows.Forms.Panel();
            this.dgvCheckList = new System.Windows.Forms.DataGridView();
            this.module_id = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ismodule = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.module_name = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.view = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.add = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.edit = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.delete = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.print = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.module = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.panel1 = new System.Windows.Forms.Panel();
            this.chkModuleAll = new System.Windows.Forms.CheckBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.pnlPopupReminder = new System.Windows.Forms.Panel();
            this.lnkHidePopup = new System.Windows.Forms.LinkLabel();
            this.pnlInnerPopup = new System.Windows.Forms.Panel();
            this.dgvPopupReminder = new System.Windows.Forms.DataGridView();
            this.role_id = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.chkReminder = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.reminder = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pnlBottom = new System.Windows.Forms.Panel();
            this.pnlTop = new System.Windows.Forms.Panel();
            this.lnkHideShow = new System.Windows.Forms.LinkLabel();
            this.pnlMainRM = new System.Windows.Forms.Panel();
            this.pnlLeft = new System.Windows.Forms.Panel();
            this.lnkShowPopup = new System.Windows.Forms.LinkLabel();
            this.label3 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.pnlLeftBottom = new System.Windows.Forms.Panel();
            this.label2 = new System.Windows.Forms.Label();
            this.dgvUser = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.txtconfirmpass = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtpassword = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.cboRole = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnDelete = new VELLENO.UserComponents.ComButton(this.components);
            this.txtusername = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCloseAP = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClearAP = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSaveAP = new VELLENO.UserComponents.ComButton(this.components);
            this.txtRoleRM = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnClearRM = new VELLENO.UserComponents.ComButton(this.components);
            this.btnDeleteRM = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSaveRM = new VELLENO.UserComponents.ComButton(this.components);
            this.cboRoleAP = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label6 = new System.Windows.Forms.Label();
            this.tabControlUser.SuspendLayout();
            this.tabUserManagement.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.pnlPassword.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.gbAssignPermission.SuspendLayout();
            this.pnlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCheckList)).BeginInit();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.pnlPopupReminder.SuspendLayout();
            this.pnlInnerPopup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPopupReminder)).BeginInit();
            this.pnlBottom.SuspendLayout();
            this.pnlTop.SuspendLayout();
            this.pnlMainRM.SuspendLayout();
            this.pnlLeft.SuspendLayout();
            this.pnlLeftBottom.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvUser)).BeginInit();
            this.SuspendLayout();
            // 
            // tabControlUser
            // 
            this.tabControlUser.Appearance = System.Windows.Forms.TabAppearance.FlatButtons;
            this.tabControlUser.Controls.Add(this.tabUserManagement);
            this.tabControlUser.Controls.Add(this.tabPage2);
            this.tabControlUser.Location = new System.Drawing.Point(2, 6);
            this.tabControlUser.Name = "tabControlUser";
            this.tabControlUser.SelectedIndex = 0;
            this.tabControlUser.Size = new System.Drawing.Size(617, 524);
            this.tabControlUser.TabIndex = 0;
            // 
            // tabUserManagement
            // 
            this.tabUserManagement.BackColor = System.Drawing.Color.White;
            this.tabUserManagement.Controls.Add(this.groupBox5);
            this.tabUserManagement.Location = new System.Drawing.Point(4, 25);
            this.tabUserManagement.Name = "tabUserManagement";
            this.tabUserManagement.Padding = new System.Windows.Forms.Padding(3);
            this.tabUserManagement.Size = new System.Drawing.Size(609, 495);
            this.tabUserManagement.TabIndex = 0;
            this.tabUserManagement.Text = "User Management";
            this.tabUserManagement.UseVisualStyleBackColor = true;
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.dgvUser);
            this.groupBox5.Controls.Add(this.lblCountFees);
            this.groupBox5.Controls.Add(this.pnlPassword);
            this.groupBox5.Controls.Add(this.chkChangePassword);
            this.groupBox5.Controls.Add(this.lnkNewRole);
            this.groupBox5.Controls.Add(this.label1);
            this.groupBox5.Controls.Add(this.cboRole);
            this.groupBox5.Controls.Add(this.btnClose);
            this.groupBox5.Controls.Add(this.chkAdministrator);
            this.groupBox5.Controls.Add(this.btnDelete);
            this.groupBox5.Controls.Add(this.txtusername);
            this.groupBox5.Controls.Add(this.label4);
            this.groupBox5.Controls.Add(this.btnClear);
            this.groupBox5.Controls.Add(this.btnSave);
            this.groupBox5.Location = new System.Drawing.Point(12, 11);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(487, 214);
            this.groupBox5.TabIndex = 0;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "User Management";
            // 
            // lblCountFees
            // 
            this.lblCountFees.BackColor = System.Drawing.Color.Transparent;
            this.lblCountFees.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.lblCountFees.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblCountFees.Location = new System.Drawing.Point(15, 16);
            this.lblCountFees.Name = "lblCountFees";
            this.lblCountFees.Size = new System.Drawing.Size(155, 13);
            this.lblCountFees.TabIndex = 23;
            this.lblCountFees.Text = "( Click on User to edit the user.)";
            // 
            // pnlPassword
            // 
            this.pnlPassword.Controls.Add(this.txtconfirmpass);
            this.pnlPassword.Controls.Add(this.label17);
            this.pnlPassword.Controls.Add(this.txtpassword);
            this.pnlPassword.Controls.Add(this.label16);
            this.pnlPassword.Location = new System.Drawing.Point(229, 97);
            this.pnlPassword.Name = "pnlPassword";
            this.pnlPassword.Size = new System.Drawing.Size(243, 60);
            this.pnlPassword.TabIndex = 3;
            // 
            // label17
            // 
            this.label17.ForeColor = System.Drawing.Color.Black;
            this.label17.Location = new System.Drawing.Point(3, 36);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(97, 13);
            this.label17.TabIndex = 5;
            this.label17.Text = "Confirm Password :";
            // 
            // label16
            // 
            this.label16.ForeColor = System.Drawing.Color.Black;
            this.label16.Location = new System.Drawing.Point(3, 9);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(59, 13);
            this.label16.TabIndex = 3;
            this.label16.Text = "Password :";
            // 
            // chkChangePassword
            // 
            this.chkChangePassword.AutoSize = true;
            this.chkChangePassword.Location = new System.Drawing.Point(235, 80);
            this.chkChangePassword.Name = "chkChangePassword";
            this.chkChangePassword.Size = new System.Drawing.Size(112, 17);
            this.chkChangePassword.TabIndex = 2;
            this.chkChangePassword.Text = "Change Password";
            this.chkChangePassword.UseVisualStyleBackColor = true;
            this.chkChangePassword.Visible = false;
            this.chkChangePassword.CheckedChanged += new System.EventHandler(this.chkChangePassword_CheckedChanged);
            // 
            // lnkNewRole
            // 
            this.lnkNewRole.AutoSize = true;
            this.lnkNewRole.Location = new System.Drawing.Point(434, 10);
            this.lnkNewRole.Name = "lnkNewRole";
            this.lnkNewRole.Size = new System.Drawing.Size(29, 13);
            this.lnkNewRole.TabIndex = 22;
            this.lnkNewRole.TabStop = true;
            this.lnkNewRole.Text = "New";
            this.lnkNewRole.Visible = false;
            this.lnkNewRole.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkNewRole_LinkClicked);
            // 
            // label1
            // 
            this.label1.ForeColor = System.Drawing.Color.Black;
            this.label1.Location = new System.Drawing.Point(232, 32);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(35, 13);
            this.label1.TabIndex = 21;
            this.label1.Text = "Role :";
            // 
            // chkAdministrator
            // 
            this.chkAdministrator.AutoSize = true;
            this.chkAdministrator.Location = new System.Drawing.Point(187, 218);
            this.chkAdministrator.Name = "chkAdministrator";
            this.chkAdministrator.Size = new System.Drawing.Size(86, 17);
            this.chkAdministrator.TabIndex = 3;
            this.chkAdministrator.Text = "Administrator";
            this.chkAdministrator.UseVisualStyleBackColor = true;
            this.chkAdministrator.Visible = false;
            this.chkAdministrator.CheckedChanged += new System.EventHandler(this.chkAdministrator_CheckedChanged);
            // 
            // label4
            // 
            this.label4.ForeColor = System.Drawing.Color.Black;
            this.label4.Location = new System.Drawing.Point(232, 59);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(66, 13);
            this.label4.TabIndex = 5;
            this.label4.Text = "User Name :";
            // 
            // tabPage2
            // 
            this.tabPage2.BackColor = System.Drawing.Color.White;
            this.tabPage2.Controls.Add(this.gbAssignPermission);
            this.tabPage2.Location = new System.Drawing.Point(4, 25);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(609, 495);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Assign Permission";
            // 
            // gbAssignPermission
            // 
            this.gbAssignPermission.Controls.Add(this.pnlMain);
            this.gbAssignPermission.Location = new System.Drawing.Point(9, 6);
            this.gbAssignPermission.Name = "gbAssignPermission";
            this.gbAssignPermission.Size = new System.Drawing.Size(592, 486);
            this.gbAssignPermission.TabIndex = 0;
            this.gbAssignPermission.TabStop = false;
            this.gbAssignPermission.Text = "Assign Permission";
            // 
            // pnlMain
            // 
            this.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlMain.Controls.Add(this.dgvCheckList);
            this.pnlMain.Controls.Add(this.panel1);
            this.pnlMain.Controls.Add(this.pnlPopupReminder);
            this.pnlMain.Controls.Add(this.pnlBottom);
            this.pnlMain.Controls.Add(this.pnlTop);
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlMain.Location = new System.Drawing.Point(3, 16);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(586, 467);
            this.pnlMain.TabIndex = 1;
            // 
            // dgvCheckList
            // 
            this.dgvCheckList.AllowUserToAddRows = false;
            this.dgvCheckList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgvCheckList.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle7.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle7.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle7.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.White;
            dataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvCheckList.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle7;
            this.dgvCheckList.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.module_id,
            this.ismodule,
            this.module_name,
            this.view,
            this.add,
            this.edit,
            this.delete,
            this.print,
            this.module});
            dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle8.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvCheckList.DefaultCellStyle = dataGridViewCellStyle8;
            this.dgvCheckList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvCheckList.EnableHeadersVisualStyles = false;
            this.dgvCheckList.Location = new System.Drawing.Point(195, 48);
            this.dgvCheckList.Name = "dgvCheckList";
            dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle9.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvCheckList.RowHeadersDefaultCellStyle = dataGridViewCellStyle9;
            this.dgvCheckList.RowHeadersVisible = false;
            this.dgvCheckList.RowHeadersWidth = 20;
            dataGridViewCellStyle10.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvCheckList.RowsDefaultCellStyle = dataGridViewCellStyle10;
            this.dgvCheckList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvCheckList.Size = new System.Drawing.Size(389, 384);
            this.dgvCheckList.TabIndex = 28;
            this.dgvCheckList.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCheckList_CellValueChanged);
            this.dgvCheckList.CurrentCellDirtyStateChanged += new System.EventHandler(this.dgvCheckList_CurrentCellDirtyStateChanged);
            this.dgvCheckList.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCheckList_CellContentClick);
            this.dgvCheckList.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dgvCheckList_DataError);
            // 
            // module_id
            // 
            this.module_id.Frozen = true;
            this.module_id.HeaderText = "Module_Id";
            this.module_id.Name = "Module_Id";
            this.module_id.ReadOnly = true;
            this.module_id.Visible = false;
            this.module_id.Width = 105;
            // 
            // ismodule
            // 
            this.ismodule.Frozen = true;
            this.ismodule.HeaderText = "";
            this.ismodule.Name = "IsModule";
            this.ismodule.Width = 5;
            // 
            // module_name
            // 
            this.module_name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle11.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.module_name.DefaultCellStyle = dataGridViewCellStyle11;
            this.module_name.HeaderText = "Module Name";
            this.module_name.Name = "Module_Name";
            this.module_name.ReadOnly = true;
            // 
            // view
            // 
            this.view.FillWeight = 60F;
            this.view.HeaderText = "View";
            this.view.Name = "View";
            this.view.Width = 47;
            // 
            // add
            // 
            this.add.FillWeight = 60F;
            this.add.HeaderText = "Add";
            this.add.Name = "Add";
            this.add.Width = 42;
            // 
            // edit
            // 
            this.edit.FillWeight = 60F;
            this.edit.HeaderText = "Edit";
            this.edit.Name = "Edit";
            this.edit.Width = 41;
            // 
            // delete
            // 
            this.delete.FillWeight = 65F;
            this.delete.HeaderText = "Delete";
            this.delete.Name = "Delete";
            this.delete.Width = 60;
            // 
            // print
            // 
            this.print.FillWeight = 70F;
            this.print.HeaderText = "Reports";
            this.print.Name = "Print";
            this.print.Width = 69;
            // 
            // module
            // 
            this.module.HeaderText = "Module";
            this.module.Name = "Module";
            this.module.ReadOnly = true;
            this.module.Visible = false;
            this.module.Width = 84;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.chkModuleAll);
            this.panel1.Controls.Add(this.panel2);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(195, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(389, 48);
            this.panel1.TabIndex = 27;
            // 
            // chkModuleAll
            // 
            this.chkModuleAll.AutoSize = true;
            this.chkModuleAll.Dock = System.Windows.Forms.DockStyle.Left;
            this.chkModuleAll.Location = new System.Drawing.Point(0, 27);
            this.chkModuleAll.Name = "chkModuleAll";
            this.chkModuleAll.Padding = new System.Windows.Forms.Padding(4, 0, 0, 0);
            this.chkModuleAll.Size = new System.Drawing.Size(19, 21);
            this.chkModuleAll.TabIndex = 29;
            this.chkModuleAll.UseVisualStyleBackColor = true;
            this.chkModuleAll.CheckedChanged += new System.EventHandler(this.chkModuleAll_CheckedChanged);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.label6);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(389, 27);
            this.panel2.TabIndex = 28;
            // 
            // pnlPopupReminder
            // 
            this.pnlPopupReminder.Controls.Add(this.lnkHidePopup);
            this.pnlPopupReminder.Controls.Add(this.pnlInnerPopup);
            this.pnlPopupReminder.Location = new System.Drawing.Point(9, 96);
            this.pnlPopupReminder.Name = "pnlPopupReminder";
            this.pnlPopupReminder.Size = new System.Drawing.Size(181, 172);
            this.pnlPopupReminder.TabIndex = 25;
            // 
            // lnkHidePopup
            // 
            this.lnkHidePopup.AutoSize = true;
            this.lnkHidePopup.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkHidePopup.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline;
            this.lnkHidePopup.Location = new System.Drawing.Point(85, 150);
            this.lnkHidePopup.Name = "lnkHidePopup";
            this.lnkHidePopup.Size = new System.Drawing.Size(23, 18);
            this.lnkHidePopup.TabIndex = 26;
            this.lnkHidePopup.TabStop = true;
            this.lnkHidePopup.Text = "▲";
            this.lnkHidePopup.Visible = false;
            this.lnkHidePopup.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkHidePopup_LinkClicked);
            // 
            // pnlInnerPopup
            // 
            this.pnlInnerPopup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlInnerPopup.Controls.Add(this.dgvPopupReminder);
            this.pnlInnerPopup.Location = new System.Drawing.Point(1, -1);
            this.pnlInnerPopup.Name = "pnlInnerPopup";
            this.pnlInnerPopup.Size = new System.Drawing.Size(178, 157);
            this.pnlInnerPopup.TabIndex = 0;
            // 
            // dgvPopupReminder
            // 
            this.dgvPopupReminder.AllowUserToAddRows = false;
            this.dgvPopupReminder.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgvPopupReminder.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle12.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle12.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle12.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.White;
            dataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvPopupReminder.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle12;
            this.dgvPopupReminder.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.role_id,
            this.chkReminder,
            this.reminder});
            dataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle13.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvPopupReminder.DefaultCellStyle = dataGridViewCellStyle13;
            this.dgvPopupReminder.Dock = System.Windows.Forms.DockStyle.Top;
            this.dgvPopupReminder.EnableHeadersVisualStyles = false;
            this.dgvPopupReminder.Location = new System.Drawing.Point(0, 0);
            this.dgvPopupReminder.Name = "dgvPopupReminder";
            dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle14.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvPopupReminder.RowHeadersDefaultCellStyle = dataGridViewCellStyle14;
            this.dgvPopupReminder.RowHeadersVisible = false;
            this.dgvPopupReminder.RowHeadersWidth = 20;
            dataGridViewCellStyle15.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle15.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvPopupReminder.RowsDefaultCellStyle = dataGridViewCellStyle15;
            this.dgvPopupReminder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvPopupReminder.Size = new System.Drawing.Size(176, 136);
            this.dgvPopupReminder.TabIndex = 25;
            // 
            // role_id
            // 
            this.role_id.Frozen = true;
            this.role_id.HeaderText = "Role_Id";
            this.role_id.Name = "role_id";
            this.role_id.ReadOnly = true;
            this.role_id.Visible = false;
            this.role_id.Width = 87;
            // 
            // chkReminder
            // 
            this.chkReminder.Frozen = true;
            this.chkReminder.HeaderText = "";
            this.chkReminder.Name = "chkReminder";
            this.chkReminder.Width = 5;
            // 
            // reminder
            // 
            this.reminder.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle16.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.reminder.DefaultCellStyle = dataGridViewCellStyle16;
            this.reminder.HeaderText = "Reminder";
            this.reminder.Name = "reminder";
            this.reminder.ReadOnly = true;
            // 
            // pnlBottom
            // 
            this.pnlBottom.Controls.Add(this.btnCloseAP);
            this.pnlBottom.Controls.Add(this.btnClearAP);
            this.pnlBottom.Controls.Add(this.btnSaveAP);
            this.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlBottom.Location = new System.Drawing.Point(195, 432);
            this.pnlBottom.Name = "pnlBottom";
            this.pnlBottom.Size = new System.Drawing.Size(389, 33);
            this.pnlBottom.TabIndex = 1;
            // 
            // pnlTop
            // 
            this.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlTop.Controls.Add(this.lnkHideShow);
            this.pnlTop.Controls.Add(this.pnlMainRM);
            this.pnlTop.Controls.Add(this.cboRoleAP);
            this.pnlTop.Controls.Add(this.label2);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Left;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(195, 465);
            this.pnlTop.TabIndex = 0;
            // 
            // lnkHideShow
            // 
            this.lnkHideShow.AutoSize = true;
            this.lnkHideShow.DisabledLinkColor = System.Drawing.Color.DarkGray;
            this.lnkHideShow.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkHideShow.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline;
            this.lnkHideShow.LinkColor = System.Drawing.SystemColors.ControlText;
            this.lnkHideShow.Location = new System.Drawing.Point(176, 6);
            this.lnkHideShow.Name = "lnkHideShow";
            this.lnkHideShow.Size = new System.Drawing.Size(27, 20);
            this.lnkHideShow.TabIndex = 28;
            this.lnkHideShow.TabStop = true;
            this.lnkHideShow.Text = ">>";
            this.lnkHideShow.Visible = false;
            this.lnkHideShow.VisitedLinkColor = System.Drawing.SystemColors.ControlText;
            this.lnkHideShow.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkHideShow_LinkClicked);
            // 
            // pnlMainRM
            // 
            this.pnlMainRM.Controls.Add(this.pnlLeft);
            this.pnlMainRM.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlMainRM.Location = new System.Drawing.Point(0, 46);
            this.pnlMainRM.Name = "pnlMainRM";
            this.pnlMainRM.Size = new System.Drawing.Size(193, 417);
            this.pnlMainRM.TabIndex = 27;
            // 
            // pnlLeft
            // 
            this.pnlLeft.Controls.Add(this.lnkShowPopup);
            this.pnlLeft.Controls.Add(this.label3);
            this.pnlLeft.Controls.Add(this.txtRoleRM);
            this.pnlLeft.Controls.Add(this.label5);
            this.pnlLeft.Controls.Add(this.pnlLeftBottom);
            this.pnlLeft.Location = new System.Drawing.Point(0, -3);
            this.pnlLeft.Name = "pnlLeft";
            this.pnlLeft.Size = new System.Drawing.Size(194, 420);
            this.pnlLeft.TabIndex = 0;
            // 
            // lnkShowPopup
            // 
            this.lnkShowPopup.AutoSize = true;
            this.lnkShowPopup.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkShowPopup.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline;
            this.lnkShowPopup.Location = new System.Drawing.Point(93, 35);
            this.lnkShowPopup.Name = "lnkShowPopup";
            this.lnkShowPopup.Size = new System.Drawing.Size(23, 18);
            this.lnkShowPopup.TabIndex = 25;
            this.lnkShowPopup.TabStop = true;
            this.lnkShowPopup.Text = "▼";
            this.lnkShowPopup.Visible = false;
            this.lnkShowPopup.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkShowPopup_LinkClicked);
            // 
            // label3
            // 
            this.label3.ForeColor = System.Drawing.Color.Black;
            this.label3.Location = new System.Drawing.Point(8, 31);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(86, 13);
            this.label3.TabIndex = 23;
            this.label3.Text = "Popup Reminder";
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(4, 8);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(35, 13);
            this.label5.TabIndex = 4;
            this.label5.Text = "Role :";
            // 
            // pnlLeftBottom
            // 
            this.pnlLeftBottom.Controls.Add(this.btnClearRM);
            this.pnlLeftBottom.Controls.Add(this.btnDeleteRM);
            this.pnlLeftBottom.Controls.Add(this.btnSaveRM);
            this.pnlLeftBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlLeftBottom.Location = new System.Drawing.Point(0, 229);
            this.pnlLeftBottom.Name = "pnlLeftBottom";
            this.pnlLeftBottom.Size = new System.Drawing.Size(194, 191);
            this.pnlLeftBottom.TabIndex = 3;
            // 
            // label2
            // 
            this.label2.ForeColor = System.Drawing.Color.Black;
            this.label2.Location = new System.Drawing.Point(4, 8);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(35, 13);
            this.label2.TabIndex = 22;
            this.label2.Text = "Role :";
            // 
            // dgvUser
            // 
            this.dgvUser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvUser.Location = new System.Drawing.Point(18, 32);
            this.dgvUser.Location1 = new System.Drawing.Point(0, 0);
            this.dgvUser.Name = "dgvUser";
            this.dgvUser.Size = new System.Drawing.Size(205, 161);
            this.dgvUser.Size1 = new System.Drawing.Size(0, 0);
            this.dgvUser.TabIndex = 24;
            this.dgvUser.TabIndex1 = 0;
            this.dgvUser.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvUser_CellClick);
            // 
            // txtconfirmpass
            // 
            this.txtconfirmpass.Location = new System.Drawing.Point(100, 33);
            this.txtconfirmpass.MaxLength = 20;
            this.txtconfirmpass.Name = "txtconfirmpass";
            this.txtconfirmpass.PasswordChar = '*';
            this.txtconfirmpass.Size = new System.Drawing.Size(137, 20);
            this.txtconfirmpass.TabIndex = 1;
            // 
            // txtpassword
            // 
            this.txtpassword.Location = new System.Drawing.Point(100, 9);
            this.txtpassword.MaxLength = 20;
            this.txtpassword.Name = "txtpassword";
            this.txtpassword.PasswordChar = '*';
            this.txtpassword.Size = new System.Drawing.Size(137, 20);
            this.txtpassword.TabIndex = 0;
            this.txtpassword.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtpassword_KeyPress);
            // 
            // cboRole
            // 
            this.cboRole.FormattingEnabled = true;
            this.cboRole.Location = new System.Drawing.Point(329, 29);
            this.cboRole.Name = "cboRole";
            this.cboRole.Size = new System.Drawing.Size(137, 21);
            this.cboRole.TabIndex = 0;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(417, 172);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(51, 21);
            this.btnClose.TabIndex = 7;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnDelete
            // 
            this.btnDelete.Enabled = false;
            this.btnDelete.Location = new System.Drawing.Point(305, 172);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(50, 21);
            this.btnDelete.TabIndex = 5;
            this.btnDelete.Text = "Delete";
            this.btnDelete.UseVisualStyleBackColor = true;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // txtusername
            // 
            this.txtusername.Location = new System.Drawing.Point(329, 56);
            this.txtusername.MaxLength = 30;
            this.txtusername.Name = "txtusername";
            this.txtusername.Size = new System.Drawing.Size(137, 20);
            this.txtusername.TabIndex = 1;
            // 
            // btnClear
            // 
            this.btnClear.Location = new System.Drawing.Point(360, 172);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(52, 21);
            this.btnClear.TabIndex = 6;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(249, 172);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(50, 21);
            this.btnSave.TabIndex = 4;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCloseAP
            // 
            this.btnCloseAP.Location = new System.Drawing.Point(218, 6);
            this.btnCloseAP.Name = "btnCloseAP";
            this.btnCloseAP.Size = new System.Drawing.Size(51, 21);
            this.btnCloseAP.TabIndex = 10;
            this.btnCloseAP.Text = "Close";
            this.btnCloseAP.UseVisualStyleBackColor = true;
            this.btnCloseAP.Click += new System.EventHandler(this.btnCloseAP_Click);
            // 
            // btnClearAP
            // 
            this.btnClearAP.Location = new System.Drawing.Point(163, 6);
            this.btnClearAP.Name = "btnClearAP";
            this.btnClearAP.Size = new System.Drawing.Size(52, 21);
            this.btnClearAP.TabIndex = 9;
            this.btnClearAP.Text = "Clear";
            this.btnClearAP.UseVisualStyleBackColor = true;
            this.btnClearAP.Click += new System.EventHandler(this.btnClearAP_Click);
            // 
            // btnSaveAP
            // 
            this.btnSaveAP.Location = new System.Drawing.Point(110, 6);
            this.btnSaveAP.Name = "btnSaveAP";
            this.btnSaveAP.Size = new System.Drawing.Size(50, 21);
            this.btnSaveAP.TabIndex = 8;
            this.btnSaveAP.Text = "Save";
            this.btnSaveAP.UseVisualStyleBackColor = true;
            this.btnSaveAP.Click += new System.EventHandler(this.btnSaveAP_Click);
            // 
            // txtRoleRM
            // 
            this.txtRoleRM.Location = new System.Drawing.Point(38, 5);
            this.txtRoleRM.MaxLength = 50;
            this.txtRoleRM.Name = "txtRoleRM";
            this.txtRoleRM.Size = new System.Drawing.Size(149, 20);
            this.txtRoleRM.TabIndex = 5;
            // 
            // btnClearRM
            // 
            this.btnClearRM.Location = new System.Drawing.Point(127, 5);
            this.btnClearRM.Name = "btnClearRM";
            this.btnClearRM.Size = new System.Drawing.Size(52, 21);
            this.btnClearRM.TabIndex = 8;
            this.btnClearRM.Text = "New";
            this.btnClearRM.UseVisualStyleBackColor = true;
            this.btnClearRM.Click += new System.EventHandler(this.btnClearRM_Click);
            // 
            // btnDeleteRM
            // 
            this.btnDeleteRM.Enabled = false;
            this.btnDeleteRM.Location = new System.Drawing.Point(71, 5);
            this.btnDeleteRM.Name = "btnDeleteRM";
            this.btnDeleteRM.Size = new System.Drawing.Size(50, 21);
            this.btnDeleteRM.TabIndex = 7;
            this.btnDeleteRM.Text = "Delete";
            this.btnDeleteRM.UseVisualStyleBackColor = true;
            this.btnDeleteRM.Click += new System.EventHandler(this.btnDeleteRM_Click);
            // 
            // btnSaveRM
            // 
            this.btnSaveRM.Location = new System.Drawing.Point(15, 5);
            this.btnSaveRM.Name = "btnSaveRM";
            this.btnSaveRM.Size = new System.Drawing.Size(50, 21);
            this.btnSaveRM.TabIndex = 6;
            this.btnSaveRM.Text = "&Add";
            this.btnSaveRM.UseVisualStyleBackColor = true;
            this.btnSaveRM.Click += new System.EventHandler(this.btnSaveRM_Click);
            // 
            // cboRoleAP
            // 
            this.cboRoleAP.FormattingEnabled = true;
            this.cboRoleAP.Location = new System.Drawing.Point(38, 5);
            this.cboRoleAP.Name = "cboRoleAP";
            this.cboRoleAP.Size = new System.Drawing.Size(134, 21);
            this.cboRoleAP.TabIndex = 23;
            this.cboRoleAP.SelectedIndexChanged += new System.EventHandler(this.cboRoleAP_SelectedIndexChanged);
            // 
            // label6
            // 
            this.label6.ForeColor = System.Drawing.Color.Black;
            this.label6.Location = new System.Drawing.Point(3, 8);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(86, 13);
            this.label6.TabIndex = 24;
            this.label6.Text = "Permissions :";
            // 
            // UserManagement
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.tabControlUser);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "UserManagement";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Administrator";
            this.Load += new System.EventHandler(this.Administrator_Load);
            this.Resize += new System.EventHandler(this.UserManagement_Resize);
            this.tabControlUser.ResumeLayout(false);
            this.tabUserManagement.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.pnlPassword.ResumeLayout(false);
            this.pnlPassword.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.gbAssignPermission.ResumeLayout(false);
            this.pnlMain.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvCheckList)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.pnlPopupReminder.ResumeLayout(false);
            this.pnlPopupReminder.PerformLayout();
            this.pnlInnerPopup.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvPopupReminder)).EndInit();
            this.pnlBottom.ResumeLayout(false);
            this.pnlTop.ResumeLayout(false);
            this.pnlTop.PerformLayout();
            this.pnlMainRM.ResumeLayout(false);
            this.pnlLeft.ResumeLayout(false);
            this.pnlLeft.PerformLayout();
            this.pnlLeftBottom.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvUser)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        #region Global Variables

        /// <summary>
        /// Query helper used for reads (getInfo), duplicate checks (IsAlreadyExist), single values
        /// and filling the role combos.
        /// </summary>
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        /// <summary>
        /// Runs the INSERT, UPDATE and DELETE statements; the handlers treat a return value of
        /// exactly 1 as success.
        /// </summary>
        VELLENO.Class.DataSync dbSync = new VELLENO.Class.DataSync();
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        /// <summary>
        /// Password1 in Users holds this helper's encrypt output; dgvUser_CellClick runs decrypt on
        /// it to refill the password box.
        /// </summary>
        VELLENO.Class.PasswordEncrypt encryptpassword = new VELLENO.Class.PasswordEncrypt();
        /// <summary>
        /// Id of the user being edited, with 0 meaning a new user. dgvUser_CellClick sets it,
        /// btnSave_Click replaces it with MaxID before an insert, and Clear resets it. It also
        /// feeds the duplicate-name condition and every UPDATE and DELETE on Users.
        /// </summary>
        int slaveauserid = 0;
        /// <summary>
        /// Role id taken from cboRole at save time; the value 1 sets the user's admin column to 1.
        /// </summary>
        int iRole_Id = 0;
        /// <summary>
        /// Role chosen on the permission tab, or 0 when none is chosen. getRoleAssign sets it, and
        /// the role Save, Delete and permission Save handlers build their statements from it.
        /// </summary>
        int iRole_Id_AP = 0;
        /// <summary>
        /// Used for new user ids; the separate maxId below is used for new role ids.
        /// </summary>
        VELLENO.Class.clsID maxID = new VELLENO.Class.clsID();
        /// <summary>
        /// Characters that txtpassword_KeyPress refuses. Load fills it. Some entries repeat, which
        /// changes nothing because only Contains is used.
        /// </summary>
        ArrayList syms = new ArrayList();
        /// <summary>
        /// Replaced with a new instance on every permission save, then used for the
        /// Insert_Role_Assign call.
        /// </summary>
        VELLENO.Class.cClass oClass = null;
        /// <summary>
        /// Raised while code sets chkModuleAll or grid cells, so chkModuleAll_CheckedChanged and
        /// dgvCheckList_CellValueChanged skip their own side effects and do not recurse.
        /// </summary>
        bool bBySystem = false;
        VELLENO.Class.clsID maxId = new VELLENO.Class.clsID();
        /// <summary>
        /// One tooltip object shared by all links and check boxes; lnkHideShow_LinkClicked swaps
        /// its text as the panel toggles.
        /// </summary>
        ToolTip oTip = new ToolTip();
        #endregion Global Variables

        #region ' Windows Form Designer generated constructor '

        public UserManagement()
        {
            //This call is required by the Windows Form Designer.
            InitializeComponent();
        }
        #endregion

        /// <summary>
        /// Load order: the blocked keys come first so the password filter works from the first
        /// keystroke. Then the user grid, both role combos and the tooltips are set up. The last
        /// step passes this form's id to the settings permission routine.
        /// </summary>
        private void Administrator_Load(object sender, EventArgs e)
        {
            // Each character added here is swallowed by txtpassword_KeyPress, so for example a
            // space or '@' can never be typed into the password box.
            syms.Add(' ');
            syms.Add('~');
            syms.Add('`');
            syms.Add('!');
            syms.Add('@');
            syms.Add('#');
            syms.Add('$');
            syms.Add('%');
            syms.Add('^');
            syms.Add('&');
            syms.Add('*');
            syms.Add('(');
            syms.Add(')');
            syms.Add('-');
            syms.Add('+');
            syms.Add('=');
            syms.Add('{');
            syms.Add('}');
            syms.Add('[');
            syms.Add(']');
            syms.Add('\"');
            syms.Add('\'');
            syms.Add(':');
            syms.Add(';');
            syms.Add('?');
            syms.Add('/');
            syms.Add('>');
            syms.Add('.');
            syms.Add('<');
            syms.Add(',');
            syms.Add('.');
            syms.Add('/');
            syms.Add('*');
            syms.Add('-');
            syms.Add('+');
            fillusersgrid();
            Fill_Role();
            showTip();
            // Raises the header font of both grids from the designer's 9.75 pt to 10 pt bold.
            dgvCheckList.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 10f, System.Drawing.FontStyle.Bold);
            dgvPopupReminder.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 10f, System.Drawing.FontStyle.Bold);
            VELLENO.Class.getSettings.UserPermission((int)VELLENO.Class.FormID.UserManagement);
        }
        /// <summary>
        /// Reloads every user with the role name for display. dgvUser_CellClick reads cells by
        /// position, so the SELECT order (0 UserId, 1 User Name, 2 Password1, 3 Admin, 4 Role_Id, 5
        /// Role) must stay as written.
        /// </summary>
        private void fillusersgrid()
        {
            DataSet ds = new DataSet();
            // The LEFT JOIN keeps users that have no role row. The IIF shows 'Admin' when the role
            // is missing and the admin flag is true, so an admin with a null Role_Id lists as
            // Admin, while a non-admin with a null Role_Id shows an empty role.
            string s = "SELECT u.UserId,u.UserName AS [User Name],u.Password1,admin AS Admin,u.Role_Id,IIF(ISNULL(r.Role) AND u.Admin=true,'Admin',r.Role)AS Role FROM Users u LEFT JOIN Role_Master r ON r.Role_Id=u.Role_Id ";
            ds = GetData.getInfo(s, "Users");
            // Unbound first: Mono's grid drops the old columns against the new DataSet's own list and throws.
            dgvUser.DataSource = null;
            // The grid binds to the whole DataSet, and DataMember then picks the first table by
            // its name, which is the string form of the DataTable.
            dgvUser.DataSource = ds;
            dgvUser.DataMember = ds.Tables[0].ToString();
            // Hides the id and the stored password; Admin and Role_Id stay in the row for the
            // click handler but are not shown, leaving name and role visible.
            dgvUser.Columns[0].Visible = false;
            dgvUser.Columns[2].Visible = false;
            dgvUser.Columns["Admin"].Visible = false;
            dgvUser.Columns["Role_Id"].Visible = false;
        }

        private void UserManagement_Resize(object sender, EventArgs e)
        {
            // The form's layout on resize is left to the validation helper's SetFrmSize.
            val.SetFrmSize(this);
        }
        /// <summary>
        /// Loads the clicked user into the edit fields and switches Save to "Update" mode. A click
        /// on the header row (RowIndex -1) only enables Clear.
        /// </summary>
        private void dgvUser_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            btnClear.Enabled = true;
            if (e.RowIndex != -1)
            {
                // when click on fetch edit in from
                btnSave.Text = "Update";
                btnDelete.Enabled = true;

                // The (int) unbox requires the UserId cell to hold a boxed int.
                slaveauserid = ((int)(dgvUser.Rows[e.RowIndex].Cells[0].Value));
                txtusername.Text = dgvUser.Rows[e.RowIndex].Cells[1].Value.ToString();
                txtpassword.Text = encryptpassword.decrypt(dgvUser.Rows[e.RowIndex].Cells[2].Value.ToString());
                // An admin flag first selects role value "1"; the Role_Id branch below can still
                // override it when the row carries a role id.
                if (Convert.ToBoolean(dgvUser.Rows[e.RowIndex].Cells[3].Value))
                    cboRole.SelectedValue = "1";
                chkChangePassword.Visible = true;
                pnlPassword.Visible = false;
                // If the box was already checked, unchecking it fires
                // chkChangePassword_CheckedChanged, which clears the password just decrypted
                // above. If it was unchecked, the decrypted text stays in the hidden box. Either
                // way the plain UPDATE leaves Password1 untouched.
                chkChangePassword.Checked = false;
                // A null Role_Id shows as an empty formatted value. A non-admin then falls back to
                // index 0, which btnSave_Click rejects until a role is picked, while an admin
                // keeps the "1" chosen above. Otherwise the role is selected by its id string.
                if (String.IsNullOrEmpty(dgvUser.Rows[e.RowIndex].Cells["Role_Id"].FormattedValue.ToString()))
                {
                    if (!Convert.ToBoolean(dgvUser.Rows[e.RowIndex].Cells[3].Value))
                        cboRole.SelectedIndex = 0;
                }
                else
                    cboRole.SelectedValue = dgvUser.Rows[e.RowIndex].Cells["Role_Id"].FormattedValue.ToString();
            }
        }
        private void btnClear_Click(object sender, EventArgs e)
        {
            Clear();

        }
        private void Clear()
        {
            //Clear Previous entry
            btnSave.Text = "Save";
            // Returns the edit area to new-user mode. The grid is refilled so saved changes
            // appear, and the password panel is shown again because a new user always needs a
            // password.
            txtusername.Text = "";
            txtpassword.Text = "";
            txtconfirmpass.Text = "";
            slaveauserid = 0;
            fillusersgrid();
            //disable the Delete button on click
            btnDelete.Enabled = false;
            //Focus the image name control
            txtusername.Focus();
            cboRole.SelectedIndex = 0;
            // Unchecking may fire chkChangePassword_CheckedChanged, which hides pnlPassword, so
            // the panel is made visible only after this line.
            chkChangePassword.Checked = false;
            chkChangePassword.Visible = false;
            pnlPassword.Visible = true;

        }
        /// <summary>
        /// Checks run in order: role, user name, duplicate name, then the password rules. The add
        /// or edit permission is tested after that, just before the write. Each failed check warns,
        /// focuses the field and returns without writing.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            int nResult = 0;
            int iAdmin = 0;
            // Index 0 counts as no selection, so a real role must sit at index 1 or higher.
            if (Convert.ToInt32(cboRole.SelectedIndex) <= 0)
            {
                Class.getSettings.Message_Warning("Please Select Role.");
                cboRole.Focus();
                return;
            }
            if (String.IsNullOrEmpty(txtusername.Text.Trim()))
            {
                Class.getSettings.Message_Warning("Please enter username.");
                txtusername.Focus();
                return;
            }

            String strCondition = "";   
            string qry = "";
            string encryptPassword = "";
            string s = "Saved";
            string ing = "Saving";
            // qry is the trimmed name with single quotes doubled (O'Neil becomes O''Neil), reused
            // in the duplicate check and in the INSERT or UPDATE.
            qry = txtusername.Text.Trim().Replace("'", "''");
            strCondition = "UserName='" + qry + "'";
            // When editing, the user's own row is excluded, so saving with an unchanged name does
            // not count as a duplicate.
            if (slaveauserid > 0)
                strCondition += " AND UserId <>" + slaveauserid;
            if (GetData.IsAlreadyExist("UserName", "Users", strCondition))
            {
                Class.getSettings.Message_Warning("This username is already exists.");
                txtusername.Focus();
                chkChangePassword.Checked = false;
                return;
            }
            // Password rules apply to a new user or when Change Password is ticked. The
            // non-short-circuit | evaluates both sides, but either one alone is enough.
            if (chkChangePassword.Checked | btnSave.Text.Trim() == "Save")
            {
                if (String.IsNullOrEmpty(txtpassword.Text.Trim()))
                {
                    Class.getSettings.Message_Warning("Please enter password.");
                    txtpassword.Focus();
                    return;
                }
                // Length is measured after Trim, so "abc12" (5) or "  abc12  " is rejected, and
                // "abc123" passes.
                if (txtpassword.Text.Trim().Length < 6)
                {
                    Class.getSettings.Message_Warning("Password must be atleast 6 characters long.");
                    txtpassword.Focus();
                    return;
                }
                if (String.IsNullOrEmpty(txtconfirmpass.Text.Trim()))
                {
                    Class.getSettings.Message_Warning("Please enter confirm password.");
                    txtconfirmpass.Focus();
                    return;
                }
                if (txtpassword.Text.Trim() != txtconfirmpass.Text.Trim())
                {
                    Class.getSettings.Message_Warning("Password and confirm password must match.");
                    txtconfirmpass.Focus();
                    return;
                }
            }
            // Role id 1 marks the user as admin (iAdmin = 1); every other role stores 0.
            iRole_Id = Convert.ToInt32(cboRole.SelectedValue);
            if (iRole_Id == 1)
                iAdmin = 1;
            else
                iAdmin = 0;

            // Encryption runs in both modes, but the result is written only by the INSERT or by
            // the password-changing UPDATE.
            encryptPassword = encryptpassword.encrypt(txtpassword.Text.Trim());
            if (btnSave.Text.Trim() == "Save") //Adding new Record
            {
                if (!Class.getSettings.bIsAdd_UP)
                {
                    Class.getSettings.Message_UserPermission("Add");
                    return;
                }
                // The new UserID comes from MaxID on Users.UserID and is computed right before the
                // INSERT that uses it.
                slaveauserid = maxID.MaxID("Users", "UserID");
                nResult = dbSync.Myquery("INSERT INTO Users(UserID,UserName,Password1,admin,Role_Id) VALUES(" + slaveauserid + ",'" + qry + "','" + encryptPassword.Replace("'", "''") + "'," + iAdmin + "," + iRole_Id + ")");
            }
            else //Modifing existing Record
            {
                if (!Class.getSettings.bIsEdit_UP)
                {
                    Class.getSettings.Message_UserPermission("Edit");
                    return;
                }
                //If it`s the last admin, don`t allow to remove the admin tag            
                DataSet ds = GetData.getInfo("Select admin FROM Users Where UserId=" + slaveauserid, "Users");
                // Last-admin guard: count is the number of rows with Admin=-1. If it is 1 and this
                // user's own admin value is true, the role must stay 1. For example, the only
                // admin switched to role 3 gets the warning and the combo is put back to "1".
                // Rows[0] is read, so the user row must still exist.
                int count = GetData.getIntergerValue("COUNT(Admin)", "Users", "Admin=-1");
                if (count == 1 & Convert.ToBoolean(ds.Tables[0].Rows[0]["admin"]))
                {
                    if (iRole_Id != 1) // Admin staff not selected
                    {
                        Class.getSettings.Message_Warning("Can't be update role of last admin user.");
                        cboRole.SelectedValue = "1"; //Administrator role
                        return;
                    }
                }
                // Password1 is written only when Change Password is ticked; the other UPDATE keeps
                // the stored password.
                if (chkChangePassword.Checked)
                    nResult = dbSync.Myquery("UPDATE Users SET UserName='" + qry + "',Password1='" + encryptPassword.Replace("'", "''") + "',admin=" + iAdmin + ",Role_Id=" + iRole_Id + " WHERE UserId=" + slaveauserid);
                else
                    nResult = dbSync.Myquery("UPDATE Users SET UserName='" + qry + "',admin=" + iAdmin + ",Role_Id=" + iRole_Id + " WHERE UserId=" + slaveauserid);
                if (nResult == 1)
                    btnSave.Text = "Save";
                s = "Updated";
                ing = "Updating";
            }

            // Both modes meet here. On success the form is cleared and the grid reloaded; on
            // failure the entries stay so the user can retry.
            if (nResult == 1)
            {
                Class.getSettings.Message_Success_Info("User " + s + " Successfully.");
                Clear();
            }
            else Class.getSettings.Message_Error("Error In " + ing + " User.");



        }
        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
        /// <summary>
        /// The delete permission is checked first. Then a last-admin rule runs: when exactly one
        /// admin row exists, deletion goes ahead only if the selected user's row is found and is
        /// not admin. If the selected user is that admin, or is not found, the delete is refused.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (!Class.getSettings.bIsDelete_UP)
            {
                Class.getSettings.Message_UserPermission("Delete");
                return;
            }
            int nResult = 0;
            // if it`s the user won`t be deleted if it`s last user and admin is selected
            DataSet ds = GetData.getInfo("select * from Users where admin=true", "users");
            if (ds.Tables[0].Rows.Count == 1)
            {
                DataSet ds1 = GetData.getInfo("Select admin FROM Users Where UserId=" + slaveauserid, "Users");
                // The empty branch lets the non-admin case fall through to the confirmation below.
                if (ds1.Tables[0].Rows.Count == 1 & !Convert.ToBoolean(ds1.Tables[0].Rows[0]["admin"])) // last admin user not selected
                {
                }
                else //don't delete last admin user
                {
                    Class.getSettings.Message_Warning("Can't delete last admin user.");
                    return;
                }
            }

            // nResult stays 0 unless the user answers Yes and the delete runs, so a declined
            // confirmation shows no message at all.
            if (DialogResult.Yes == Class.getSettings.Message_Confirmation("Are you sure to delete the selected user?"))
                nResult = dbSync.deleteQuery("delete from Users where UserID = " + slaveauserid);
            if (nResult == 1)
            {
                Class.getSettings.Message_Success_Info("User deleted successfully.");
                Clear();
            }

        }

        /// <summary>
        /// Setting Handled drops a typed character that appears in syms. Only txtpassword is wired
        /// to this handler, so txtconfirmpass accepts those characters.
        /// </summary>
        private void txtpassword_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (syms.Contains(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        private void chkAdministrator_CheckedChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Needs the add permission. After the role dialog closes, both combos are refilled so a
        /// role added there appears at once. The link starts hidden in the designer.
        /// </summary>
        private void lnkNewRole_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (!Class.getSettings.bIsAdd_UP)
            {
                Class.getSettings.Message_UserPermission("Add");
                return;
            }
            frmRole_Master objfrmRole = new Forms.frmRole_Master();
            objfrmRole.ShowDialog();
            Fill_Role();
        }

        private void Fill_Role()
        {
            // Both combos get the same active roles (Status=0), sorted by name, showing Role and
            // carrying Role_Id as the value.
            GetData.Fillcombo_Distinct(cboRole, "SELECT Role,Role_Id FROM Role_Master WHERE Status=0 ORDER BY Role", "Role", "Role_Id", true);
            GetData.Fillcombo_Distinct(cboRoleAP, "SELECT Role,Role_Id FROM Role_Master WHERE Status=0 ORDER BY Role", "Role", "Role_Id", true);
        }

        /// <summary>
        /// Every toggle empties both password boxes, so ticking Change Password always starts from
        /// blank fields. The panel is shown only while the box is ticked.
        /// </summary>
        private void chkChangePassword_CheckedChanged(object sender, EventArgs e)
        {
            txtpassword.Clear();
            txtconfirmpass.Clear();
            if (chkChangePassword.Checked)
                pnlPassword.Visible = true;
            else
                pnlPassword.Visible = false;
        }

        /// <summary>
        /// Select-all is cleared under the guard so chkModuleAll_CheckedChanged does not rewrite
        /// the grid. Then the rights grid is loaded, and after it the reminder grid for the newly
        /// chosen role.
        /// </summary>
        private void cboRoleAP_SelectedIndexChanged(object sender, EventArgs e)
        {
            bBySystem = true;
            chkModuleAll.Checked = false;
            bBySystem = false;
            lnkHidePopup_LinkClicked(null, null);
            getRoleAssign();
            getPopUpReminder();
        }

        private void btnCloseAP_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Walks the control tree recursively and unchecks every CheckBox, including
        /// chkChangePassword and chkModuleAll, whose handlers run as usual. Check-box cells inside
        /// the grids are not controls, so they are untouched.
        /// </summary>
        private void ClearAllCheckbox(Control.ControlCollection cc)
        {
            foreach (Control ctr in cc)
            {
                if (ctr is CheckBox)
                    // Clear all checkbox
                    ((CheckBox)ctr).Checked = false;
                else
                    // Control has children, clear them too
                    ClearAllCheckbox(ctr.Controls);
            }

        }
        /// <summary>
        /// Sets sCol and all five rights to bCheckState on every row. It then counts rows whose
        /// IsModule is ticked and locks or unlocks the right columns: editable when checking,
        /// read-only when unchecking. For example, checking 12 rows gives "(Module Selected 12)",
        /// and unchecking gives 0.
        /// </summary>
        private void Check_Uncheck_GridColumn(DataGridView dgv, String sCol, bool bCheckState)
        {
            int count = 0;
            for (int i = 0; i < dgv.Rows.Count; i++)
            {
                // If sCol is missing, no cell is set and the count stays 0, but the column
                // ReadOnly settings below still apply.
                if (dgv.Columns.Contains(sCol))
                {
                    dgv.Rows[i].Cells[sCol].Value = bCheckState;

                    DataGridViewCell add = dgv.Rows[i].Cells["Add"];
                    DataGridViewCell edit = dgv.Rows[i].Cells["Edit"];
                    DataGridViewCell delete = dgv.Rows[i].Cells["Delete"];
                    DataGridViewCell print = dgv.Rows[i].Cells["Print"];

                    // The chained assignment boxes bCheckState once into value and copies it into
                    // Add, Edit, Delete and Print as well as View.
                    object value = dgv.Rows[i].Cells["View"].Value = bCheckState;
                    print.Value = delete.Value = edit.Value = add.Value = value;



                    if (Convert.ToBoolean(dgv.Rows[i].Cells["IsModule"].FormattedValue))
                        count = count + 1;

                }
            }
            bool value1;
            if (bCheckState)
            {
                // Checked

                DataGridViewColumn add = dgv.Columns["Add"];
                // Each chained assignment carries the same false down the chain, so all five right
                // columns become editable.
                DataGridViewColumn edit = dgv.Columns["Edit"];
                DataGridViewColumn delete = dgv.Columns["Delete"];
                DataGridViewColumn print = dgv.Columns["Print"];

                DataGridViewColumn view = dgv.Columns["View"];
                view.ReadOnly = value1 = false;
                print.ReadOnly = value1 = value1;
                delete.ReadOnly = value1 = value1;
                edit.ReadOnly = value1 = value1;
                add.ReadOnly = value1;

            }
            else
            {
                // Unchecked

                DataGridViewColumn add = dgv.Columns["Add"];
                // Here the chain carries true, so all five right columns become read-only.
                DataGridViewColumn edit = dgv.Columns["Edit"];
                DataGridViewColumn delete = dgv.Columns["Delete"];
                DataGridViewColumn print = dgv.Columns["Print"];

                DataGridViewColumn view = dgv.Columns["View"];
                view.ReadOnly = value1 = true;
                print.ReadOnly = value1 = value1;
                delete.ReadOnly = value1 = value1;
                edit.ReadOnly = value1 = value1;
                add.ReadOnly = value1;
            }
            chkModuleAll.Text = "(Module Selected " + count + ")";
        }

        private void btnClearAP_Click(object sender, EventArgs e)
        {
            // Resetting the combo to index 0 raises cboRoleAP_SelectedIndexChanged when the index
            // actually changes, which unbinds the rights grid through getRoleAssign.
            ClearAllCheckbox(this.Controls);
            cboRoleAP.SelectedIndex = 0;
            btnSaveAP.Text = "Save";
        }

        /// <summary>
        /// Rebuilds the five reminder rows. With no role chosen it still queries role 1 to get the
        /// five captions, but forces every tick to false, so a new role starts with all reminders
        /// off. If the query returns no row, the grid stays empty.
        /// </summary>
        private void getPopUpReminder()
        {
            dgvPopupReminder.Rows.Clear();
            int n = 0;
            if (cboRoleAP.SelectedIndex > 0)
                n = Convert.ToInt32(cboRoleAP.SelectedValue);
            else
                n = 1;
            // The five columns keep a fixed order (BackUp, Student Birthday, Staff Birthday,
            // Enquiry Followup, Due Payment); btnSaveRM_Click reads rows 0 to 4 in that same
            // order.
            string qry = "SELECT SetBackUpReminder AS BackUp,StudentBirthdayReminder AS [Student Birthday],StaffBirthdayReminder AS [Staff Birthday], EnquiryFollowupReminder AS [Enquiry Followup],DuePaymentReminder AS [Due Payment] FROM Role_Master WHERE Status=0 AND Role_Id=" + n;
            DataSet ds = GetData.getInfo(qry, "Role_Master");
            if (ds.Tables[0].Rows.Count > 0)
            {
                // The loop adds exactly five rows, one per column, using the column alias as the
                // caption and row 0's value as the tick.
                for (int i = 0; i < 5; i++)
                {
                    bool b = false;
                    if (cboRoleAP.SelectedIndex > 0)
                        b = Convert.ToBoolean(ds.Tables[0].Rows[0][i]);
                    else
                        b = false;
                    dgvPopupReminder.Rows.Add(new object[] { n, b, ds.Tables[0].Columns[i].ToString() });
                }
            }
        }

        /// <summary>
        /// Loads the chosen role into the role editor and its module rights into dgvCheckList, then
        /// colours rows by module and updates the module count. With no role chosen it unbinds the
        /// grid and returns the editor to Add mode.
        /// </summary>
        private void getRoleAssign()
        {
            btnSaveAP.Text = "Save";
            int count = 0;
            if (cboRoleAP.SelectedIndex > 0)
            {
                txtRoleRM.Text = cboRoleAP.Text.ToString();
                iRole_Id_AP = Convert.ToInt32(cboRoleAP.SelectedValue);
                btnSaveRM.Text = "&Update";
                btnDeleteRM.Enabled = true;

                // Role 1 has no editable rights here: the grid and select-all are hidden and save,
                // rename and delete are disabled. The early return leaves the count label as it
                // was; the next role choice shows the grid again.
                if (iRole_Id_AP == 1)
                {
                    //Manage the Error Msg when select Administrator.
                    dgvCheckList.Hide();
                    chkModuleAll.Hide();
                    btnSaveAP.Enabled = false;
                    txtRoleRM.Enabled = false;
                    btnDeleteRM.Enabled = false;
                    return;
                }

                dgvCheckList.Show();
                chkModuleAll.Show();
                btnSaveAP.Enabled = true;
                txtRoleRM.Enabled = true;

                // Any active Role_Assign row for the role switches the save button to "Update";
                // otherwise the rights are created fresh.
                DataSet dschk = GetData.getInfo("SELECT Role_Assign_Id FROM Role_Assign WHERE Role_Id=" + iRole_Id_AP + " AND Status=0 ", "Role_Assign");
                string sModule = "";
                if (dschk.Tables[0].Rows.Count > 0)
                {
                    btnSaveAP.Text = "Update";
                    // The LEFT JOIN starts from Module_Master, so every module gets a row even
                    // when the role has no assignment for it. The display name joins Module and
                    // Name with two spaces.
                    dschk = GetData.getInfo("SELECT mm.Module_Id, (mm.[Module] +'  '+ mm.[Name])AS Module_Name,ra.[IsModule],ra.[IsView],ra.[IsAdd],ra.[IsEdit],ra.[IsDelete],ra.[IsPrint],mm.[Module] FROM Module_Master mm LEFT JOIN Role_Assign ra ON (ra.Module_Id=mm.Module_Id AND ra.Status=0 AND ra.Role_Id=" + iRole_Id_AP + ") ORDER BY mm.[Module],mm.Module_Id", "Role_Assign");
                    // update, to set check values in Rolr_Assign 
                }
                else
                {
                    // A role without assignments lists every module with all flags False, and the
                    // right columns are locked until a module is ticked.
                    dschk = GetData.getInfo("SELECT Module_Id, ([Module] +'  '+ [Name]) AS Module_Name, False AS [IsModule],False AS [IsView],False AS [IsAdd],False AS [IsEdit],False AS [IsDelete],False AS [IsPrint],[Module] FROM Module_Master ORDER BY [Module],Module_Id", "Module_Master");
                    DataGridViewColumn view = dgvCheckList.Columns["View"];
                    DataGridViewColumn add = dgvCheckList.Columns["Add"];
                    DataGridViewColumn edit = dgvCheckList.Columns["Edit"];
                    DataGridViewColumn delete = dgvCheckList.Columns["Delete"];
                    dgvCheckList.Columns["Print"].ReadOnly = true;
                    delete.ReadOnly = true;
                    edit.ReadOnly = true;
                    add.ReadOnly = true;
                    view.ReadOnly = true;
                }
                // Maps the designer columns to query fields (View to IsView, Add to IsAdd, and so
                // on) so the binding fills the existing columns.
                dgvCheckList.Columns["Module_Id"].DataPropertyName = "Module_Id";
                dgvCheckList.Columns["IsModule"].DataPropertyName = "IsModule";
                dgvCheckList.Columns["Module_Name"].DataPropertyName = "Module_Name";
                dgvCheckList.Columns["View"].DataPropertyName = "IsView";
                dgvCheckList.Columns["Add"].DataPropertyName = "IsAdd";
                dgvCheckList.Columns["Edit"].DataPropertyName = "IsEdit";
                dgvCheckList.Columns["Delete"].DataPropertyName = "IsDelete";
                dgvCheckList.Columns["Print"].DataPropertyName = "IsPrint";
                dgvCheckList.Columns["Module"].DataPropertyName = "Module";

                // Mono's check box cells read and toggle only true and false, not the numbers Jet
                // gives for False AS [IsView]: the rights are bound as yes/no.
                DataTable rights = dschk.Tables[0].Clone();
                // Clone copies only the schema. The Is columns are retyped to bool before Load
                // copies the rows in, because a column's type cannot change once it holds data.
                foreach (DataColumn c in rights.Columns)
                    if (c.ColumnName.StartsWith("Is"))
                        c.DataType = typeof(bool);
                rights.Load(dschk.Tables[0].CreateDataReader());
                dgvCheckList.DataSource = rights;
                // Mono edits no cell of a read-only column, whatever the cell's own ReadOnly that a
                // module's tick clears: a right's column passes its read-only to its cells, as .NET does.
                foreach (string right in new string[] { "View", "Add", "Edit", "Delete", "Print" })
                    if (dgvCheckList.Columns[right].ReadOnly)
                    {
                        // Column lock moved to each row cell, so the per-cell ReadOnly toggles in
                        // dgvCheckList_CellValueChanged can unlock single rows.
                        dgvCheckList.Columns[right].ReadOnly = false;
                        foreach (DataGridViewRow row in dgvCheckList.Rows)
                            row.Cells[right].ReadOnly = true;
                    }
                // Counts modules whose IsModule is true in the loaded rows; it drives both the
                // select-all state and the label.
                for (int i = 0; i < dschk.Tables[0].Rows.Count; i++)
                    if (Convert.ToBoolean(dschk.Tables[0].Rows[i]["IsModule"]))
                        count = count + 1;

                // When every row is ticked, select-all is checked under the guard so its handler
                // does not rewrite the grid. With zero rows the count 0 also equals 0, so it is
                // checked too.
                if (dgvCheckList.Rows.Count == count)
                {
                    bBySystem = true;
                    chkModuleAll.Checked = true;
                    bBySystem = false;
                }

                //+GROUP BACKGROUN COLOR

                ArrayList moduleGroup = new ArrayList();
                // Rows arrive sorted by Module. Each new Module value takes the next colour,
                // alternating White and WhiteSmoke for the first eight groups, then Red, Purple,
                // Green and Blue. The array has 12 entries, so incolor must stay below 12.
                string module = "";
                Color backcolor = System.Drawing.Color.White;

                String[] colors = { "White", "WhiteSmoke", "White", "WhiteSmoke", "White", "WhiteSmoke", "White", "WhiteSmoke", "Red", "Purple", "Green", "Blue" };

                int incolor = 0;

                for (int i = 0; i < dgvCheckList.Rows.Count; i++)
                {
                    //change back color for diff module
                    if (!moduleGroup.Contains(dgvCheckList.Rows[i].Cells["Module"].FormattedValue.ToString()))
                    {
                        module = dgvCheckList.Rows[i].Cells["Module"].FormattedValue.ToString();
                        moduleGroup.Add(module);
                        backcolor = System.Drawing.Color.FromName(colors[incolor].ToString());
                        incolor++;
                    }
                    // Because of the sort, a group's rows are consecutive, so the current module
                    // always matches and every row in the group gets its colour.
                    if (module == dgvCheckList.Rows[i].Cells["Module"].FormattedValue.ToString())
                    {
                        dgvCheckList.Rows[i].DefaultCellStyle.BackColor = backcolor;
                    }
                }
                //-GROUP BACKGROUN COLOR
            }
            else
            {
                // No role chosen: the role editor goes back to Add mode, the column mappings are
                // cleared and the grid is unbound, leaving it empty.
                iRole_Id_AP = 0;
                btnSaveRM.Text = "&Add";
                btnDeleteRM.Enabled = false;
                txtRoleRM.Enabled = true;
                txtRoleRM.Clear();
                dgvCheckList.Columns["Module_Id"].DataPropertyName = "";
                dgvCheckList.Columns["IsModule"].DataPropertyName = "";
                dgvCheckList.Columns["Module_Name"].DataPropertyName = "";
                dgvCheckList.Columns["View"].DataPropertyName = "";
                dgvCheckList.Columns["Add"].DataPropertyName = "";
                dgvCheckList.Columns["Edit"].DataPropertyName = "";
                dgvCheckList.Columns["Delete"].DataPropertyName = "";
                dgvCheckList.Columns["Print"].DataPropertyName = "";
                dgvCheckList.Columns["Module"].DataPropertyName = "";

                dgvCheckList.DataSource = null;
            }
            // With no role chosen, count is still 0, so the label reads "(Module Selected 0)".
            chkModuleAll.Text = " (Module Selected " + count + ")";
        }

        private void chkModuleAll_CheckedChanged(object sender, EventArgs e)
        {
            if (!bBySystem)
            {
                bBySystem = true;
                // Only a user click gets here. The guard stays raised during the bulk update so
                // CellValueChanged ignores each cell write. CheckState converts as Unchecked 0 to
                // false and Checked 1 to true.
                Check_Uncheck_GridColumn(dgvCheckList, "IsModule", Convert.ToBoolean(((System.Windows.Forms.CheckBox)sender).CheckState));
                bBySystem = false;
            }

        }

        /// <summary>
        /// Keeps each row's five rights in step with its IsModule tick and keeps the select-all box
        /// and the count label current. Rows below 0 and changes made under the guard are ignored.
        /// </summary>
        private void dgvCheckList_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                if (!bBySystem)
                {
                    int count = 0;
                    // The branch follows the current cell's column, not e.ColumnIndex, so it
                    // relies on the change coming from the cell the user is on.
                    if (dgvCheckList.CurrentCell.OwningColumn.Name.ToLower() == "ismodule".ToLower())
                    {
                        if (!Convert.ToBoolean(dgvCheckList.Rows[e.RowIndex].Cells["IsModule"].FormattedValue))
                        {
                            bBySystem = true;
                            // The variable names are crossed (print holds View, delete holds Add,
                            // add holds Delete), but all five cells receive the same value, so the
                            // result is unaffected.
                            DataGridViewCell print = dgvCheckList.Rows[e.RowIndex].Cells["View"];
                            DataGridViewCell delete = dgvCheckList.Rows[e.RowIndex].Cells["Add"];
                            DataGridViewCell edit = dgvCheckList.Rows[e.RowIndex].Cells["Edit"];
                            DataGridViewCell add = dgvCheckList.Rows[e.RowIndex].Cells["Delete"];
                            // Unticking a module clears all five rights and locks them on that row
                            // only.
                            object value =
                                    dgvCheckList.Rows[e.RowIndex].Cells["Print"].Value = false;
                            add.Value = delete.Value = edit.Value = value;
                            print.Value = value;
                            bBySystem = false;

                            DataGridViewCell print1 = dgvCheckList.Rows[e.RowIndex].Cells["View"];
                            DataGridViewCell delete1 = dgvCheckList.Rows[e.RowIndex].Cells["Add"];
                            DataGridViewCell edit1 = dgvCheckList.Rows[e.RowIndex].Cells["Edit"];
                            DataGridViewCell add1 = dgvCheckList.Rows[e.RowIndex].Cells["Delete"];
                            bool value1;
                            dgvCheckList.Rows[e.RowIndex].Cells["Print"].ReadOnly = value1 = true;
                            add1.ReadOnly = value1 = value1;
                            edit1.ReadOnly = value1 = value1;
                            delete1.ReadOnly = value1 = value1;
                            print1.ReadOnly = value1;


                            // One unticked module means not all are ticked, so select-all is
                            // cleared under the guard; the loop below recounts ticked rows for the
                            // label.
                            bBySystem = true;
                            chkModuleAll.Checked = false;
                            bBySystem = false;

                            for (int i = 0; i < dgvCheckList.Rows.Count; i++)
                                if (Convert.ToBoolean(dgvCheckList.Rows[i].Cells["IsModule"].FormattedValue))
                                    count = count + 1;
                        }
                        else if (Convert.ToBoolean(dgvCheckList.Rows[e.RowIndex].Cells["IsModule"].FormattedValue))
                        {
                            bBySystem = true;
                            DataGridViewCell print2 = dgvCheckList.Rows[e.RowIndex].Cells["View"];
                            DataGridViewCell delete2 = dgvCheckList.Rows[e.RowIndex].Cells["Add"];
                            DataGridViewCell edit2 = dgvCheckList.Rows[e.RowIndex].Cells["Edit"];
                            DataGridViewCell add2 = dgvCheckList.Rows[e.RowIndex].Cells["Delete"];
                            // Ticking a module grants all five rights at once and unlocks that
                            // row's right cells.
                            object value =
                                    dgvCheckList.Rows[e.RowIndex].Cells["Print"].Value = true;
                            add2.Value = delete2.Value = edit2.Value = value;
                            print2.Value = value;
                            bBySystem = false;

                            DataGridViewCell print3 = dgvCheckList.Rows[e.RowIndex].Cells["View"];
                            DataGridViewCell delete3 = dgvCheckList.Rows[e.RowIndex].Cells["Add"];
                            DataGridViewCell edit3 = dgvCheckList.Rows[e.RowIndex].Cells["Edit"];
                            DataGridViewCell add3 = dgvCheckList.Rows[e.RowIndex].Cells["Delete"];
                            bool value1;
                            dgvCheckList.Rows[e.RowIndex].Cells["Print"].ReadOnly = value1 = false;
                            add3.ReadOnly = value1 = value1;
                            edit3.ReadOnly = value1 = value1;
                            delete3.ReadOnly = value1 = value1;
                            print3.ReadOnly = value1;


                            // bCheckAll turns false at the first unticked row while the loop goes
                            // on counting ticked rows. For example, 10 rows with 9 ticked leave
                            // select-all off and count 9.
                            bool bCheckAll = true;
                            for (int i = 0; i < dgvCheckList.Rows.Count; i++)
                            {
                                if (!Convert.ToBoolean(dgvCheckList.Rows[i].Cells["IsModule"].FormattedValue))
                                {
                                    bCheckAll = false;
                                }
                                else
                                    count = count + 1;
                            }
                            if (bCheckAll)
                            {
                                bBySystem = true;
                                chkModuleAll.Checked = true;
                                bBySystem = false;
                            }
                        }
                    }
                    else
                    {
                        // The non-short-circuit & reads all five cells. For example, unticking
                        // Print on a row whose View, Add, Edit and Delete are already off clears
                        // the module and locks the row, while any remaining right keeps the module
                        // ticked.
                        if (!Convert.ToBoolean(dgvCheckList.Rows[e.RowIndex].Cells["View"].FormattedValue)
                            & !Convert.ToBoolean(dgvCheckList.Rows[e.RowIndex].Cells["Add"].FormattedValue)
                            & !Convert.ToBoolean(dgvCheckList.Rows[e.RowIndex].Cells["Edit"].FormattedValue)
                            & !Convert.ToBoolean(dgvCheckList.Rows[e.RowIndex].Cells["Delete"].FormattedValue)
                            & !Convert.ToBoolean(dgvCheckList.Rows[e.RowIndex].Cells["Print"].FormattedValue))
                        {
                            bBySystem = true;
                            // Set under the guard so this IsModule write does not re-enter the
                            // module branch above.
                            dgvCheckList.Rows[e.RowIndex].Cells["IsModule"].Value = false;
                            DataGridViewCell print4 = dgvCheckList.Rows[e.RowIndex].Cells["View"];
                            DataGridViewCell delete4 = dgvCheckList.Rows[e.RowIndex].Cells["Add"];
                            DataGridViewCell edit4 = dgvCheckList.Rows[e.RowIndex].Cells["Edit"];
                            DataGridViewCell add4 = dgvCheckList.Rows[e.RowIndex].Cells["Delete"];
                            bool value1;
                            dgvCheckList.Rows[e.RowIndex].Cells["Print"].ReadOnly = value1 = true;
                            add4.ReadOnly = value1 = value1;
                            edit4.ReadOnly = value1 = value1;
                            delete4.ReadOnly = value1 = value1;
                            print4.ReadOnly = value1;
                            bBySystem = false;
                        }
                        for (int i = 0; i < dgvCheckList.Rows.Count; i++)
                            if (Convert.ToBoolean(dgvCheckList.Rows[i].Cells["ismodule"].FormattedValue))
                                count = count + 1;
                    }
                    chkModuleAll.Text = " (Module Selected " + count + ")";
                }
            }
        }

        private void dgvCheckList_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (dgvCheckList.IsCurrentCellDirty)
            {
                // Commits a check-box tick as soon as the cell turns dirty, so CellValueChanged
                // fires on the click rather than when the user leaves the cell.
                dgvCheckList.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        /// <summary>Mono raises no CurrentCellDirtyStateChanged for a check box: a tick is committed here.</summary>
        private void dgvCheckList_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            dgvCheckList.EndEdit();
        }

        /// <summary>
        /// Needs a chosen role and at least one ticked module. Update mode needs the edit
        /// permission and a confirmation; Save mode needs the add permission. The grid, role id and
        /// new-or-update flag go to Insert_Role_Assign, and then the tab is cleared.
        /// </summary>
        private void btnSaveAP_Click(object sender, EventArgs e)
        {
            if (cboRoleAP.SelectedIndex <= 0)
            {
                Class.getSettings.Message_Warning("Please Select Role.");
                cboRoleAP.Focus();
                return;
            }
            iRole_Id_AP = Convert.ToInt32(cboRoleAP.SelectedValue);
            // Stops at the first ticked module. If the last row is reached without one, it warns;
            // for example, 3 unticked rows warn at i = 2. An empty grid skips the loop and passes.
            for (int i = 0; i < dgvCheckList.Rows.Count; i++)
            {
                if (Convert.ToBoolean(dgvCheckList.Rows[i].Cells["IsModule"].FormattedValue))
                {
                    break;
                }
                if (dgvCheckList.Rows.Count == i + 1)
                {
                    Class.getSettings.Message_Warning("Please Select At Least One Module. ");
                    dgvCheckList.Focus();
                    return;
                }

            }
            oClass = new Class.cClass();
            bool bNew = true;
            if (btnSaveAP.Text.Trim() == "Update")
            {
                if (!Class.getSettings.bIsEdit_UP)
                {
                    Class.getSettings.Message_UserPermission("Edit");
                    return;
                }
                // Only an explicit No cancels; any other answer goes on with the update.
                if (DialogResult.No == Class.getSettings.Message_Confirmation("Are You Sure You Want To Update Permission?"))
                    return;
                bNew = false;
            }
            else
            {
                if (!Class.getSettings.bIsAdd_UP)
                {
                    Class.getSettings.Message_UserPermission("Add");
                    return;
                }
            }
            // bNew is false only in "Update" mode.
            oClass.Insert_Role_Assign(dgvCheckList, iRole_Id_AP, bNew);
            btnClearAP_Click(sender, e);
        }

        private void btnClearRM_Click(object sender, EventArgs e)
        {
            txtRoleRM.Clear();
            Fill_Role();
            btnSaveRM.Text = "&Add";
            iRole_Id_AP = 0;
            // Fill_Role runs first so index 0 refers to the refreshed list. Resetting the index
            // reloads both grids through cboRoleAP_SelectedIndexChanged when the index changes.
            cboRoleAP.SelectedIndex = 0;
            btnDeleteRM.Enabled = false;
            txtRoleRM.Focus();
            btnSaveRM.Enabled = true;
        }

        /// <summary>
        /// Adds or renames a role and stores its five reminder flags. The "&amp;Update" caption,
        /// with its mnemonic ampersand, selects update mode. The name must be present and unique,
        /// excluding the role itself when updating.
        /// </summary>
        private void btnSaveRM_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(txtRoleRM.Text.Trim()))
            {
                Class.getSettings.Message_Warning("Please select the role.");
                txtRoleRM.Focus();
                return;
            }
            int iResult = 0;
            string s = "Saved";
            string ing = "Saving";
            string sRole = "";
            sRole = txtRoleRM.Text.Trim().Replace("'", "''");
            String strConition = " Role='" + sRole + "'";
            string sqry = "";
            // The role being updated is excluded so keeping its own name does not count as a
            // duplicate.
            if (btnSaveRM.Text.Trim() == "&Update")
                strConition += " AND Role_Id<>" + iRole_Id_AP;
            if (GetData.IsAlreadyExist("Role", "Role_Master", strConition))
            {
                Class.getSettings.Message_Warning("This role is already exists.");
                txtRoleRM.Focus();
                return;
            }

            bool backup = false;
            bool studentBirthday = false;
            bool staffBirthday = false;
            bool enquiryFollowup = false;
            bool dueAddmissionFee = false;
            // Rows 0 to 4 are read whenever any row exists; getPopUpReminder adds either five rows
            // or none, so an empty grid saves all five flags as false.
            if (dgvPopupReminder.Rows.Count > 0)
            {
                backup = Convert.ToBoolean(dgvPopupReminder.Rows[0].Cells[1].FormattedValue);
                studentBirthday = Convert.ToBoolean(dgvPopupReminder.Rows[1].Cells[1].FormattedValue);
                staffBirthday = Convert.ToBoolean(dgvPopupReminder.Rows[2].Cells[1].FormattedValue);
                enquiryFollowup = Convert.ToBoolean(dgvPopupReminder.Rows[3].Cells[1].FormattedValue);
                dueAddmissionFee = Convert.ToBoolean(dgvPopupReminder.Rows[4].Cells[1].FormattedValue);
            }

            if (btnSaveRM.Text.Trim() == "&Update")
            {
                if (!Class.getSettings.bIsEdit_UP)
                {
                    Class.getSettings.Message_UserPermission("Edit");
                    return;
                }
                // A role with Predefined=-1 can be updated only when the current user is admin.
                string condi = "Role_Id=" + iRole_Id_AP + " AND Predefined=-1";
                if (GetData.IsAlreadyExist("Role", "Role_Master", condi))
                    if (!Class.getSettings.isAdmin)
                    {
                        Class.getSettings.Message_Warning("Only Admin can update this role.");
                        txtRoleRM.Focus();
                        return;
                    }

                sqry = "UPDATE Role_Master SET ";
                // Role 1's name is never rewritten; only its reminders and UserId change.
                if (iRole_Id_AP != 1)
                {
                    sqry = sqry + " Role='" + sRole + "' , ";
                }
                // Each bool is concatenated as its text, so a ticked backup gives
                // SetBackUpReminder=True in the statement.
                sqry += " UserId=" + Class.getSettings.currentuserID + ", SetBackUpReminder=" + backup +
                 ",StudentBirthdayReminder=" + studentBirthday + ",StaffBirthdayReminder=" +
                 staffBirthday + ",EnquiryFollowupReminder=" + enquiryFollowup +
                 ",DuePaymentReminder=" + dueAddmissionFee + " WHERE Role_Id=" + iRole_Id_AP;
                iResult = dbSync.Myquery(sqry);

                s = "Updated";
                ing = "Updating";
            }
            else
            {
                if (!Class.getSettings.bIsAdd_UP)
                {
                    Class.getSettings.Message_UserPermission("Add");
                    return;
                }
                // The new Role_Id comes from MaxID on Role_Master and is reused in the INSERT
                // below.
                iRole_Id_AP = maxId.MaxID("Role_Master", "Role_Id");
                sqry += "INSERT INTO Role_Master(Role_Id,Role"
                + ",UserId" + ",SetBackUpReminder "
                 + ",StudentBirthdayReminder "
                 + ",StaffBirthdayReminder "
                 + ",EnquiryFollowupReminder "
                 + ",DuePaymentReminder) VALUES("
                + iRole_Id_AP + ",'" + sRole + "'," + Class.getSettings.currentuserID + "," +
                backup + "," + studentBirthday + "," + staffBirthday + "," + enquiryFollowup + "," + dueAddmissionFee + ")";
                iResult = dbSync.Myquery(sqry);
            }
            // On success btnClearRM_Click refills both combos so the new or renamed role appears.
            if (iResult == 1)
            {
                Class.getSettings.Message_Success_Info("Role " + s + " Successfully.");
                btnClearRM_Click(sender, e);
            }
            else Class.getSettings.Message_Error("Error In " + ing + " Role.");

        }

        /// <summary>
        /// Acts only when a role is chosen. System-defined roles are refused; then, after
        /// confirmation, the role's assignments are deleted before the role row itself.
        /// </summary>
        private void btnDeleteRM_Click(object sender, EventArgs e)
        {
            int iResult = 0;
            if (iRole_Id_AP > 0)
            {
                if (!Class.getSettings.bIsDelete_UP)
                {
                    Class.getSettings.Message_UserPermission("Delete");
                    return;
                }
                string condi = "Role_Id=" + iRole_Id_AP + " AND Predefined=-1";
                if (GetData.IsAlreadyExist("Role", "Role_Master", condi))
                {
                    Class.getSettings.Message_Warning("System-defined roles cannot be deleted.");
                    txtRoleRM.Focus();
                    return;
                }

                if (DialogResult.No == Class.getSettings.Message_Confirmation("Are you sure you want to delete this role?"))
                    return;

                iResult = dbSync.Myquery("DELETE FROM Role_Assign WHERE Role_Id=" + iRole_Id_AP);
                // iResult is overwritten here, so only the Role_Master delete decides between the
                // success and error messages.
                iResult = dbSync.Myquery("DELETE FROM Role_Master WHERE Predefined=0 AND Role_Id=" + iRole_Id_AP);
                if (iResult == 1)
                {
                    Class.getSettings.Message_Success_Info("Role And Associated Permissions Deleted Successfully.");
                    btnClearRM_Click(sender, e);
                }
                else
                    Class.getSettings.Message_Error("Error In Deleting Role.");
            }
        }

        private void lnkHideShow_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The link's own text holds the state: ">>" shows the role editor panel and swaps to
            // "<<", and the reverse hides it; the tooltip follows. The link starts hidden in the
            // designer.
            if (lnkHideShow.Text.Trim() == ">>")
            {
                pnlMainRM.Visible = true;
                lnkHideShow.Text = "<<";
                oTip.SetToolTip(lnkHideShow, "Click to Hide");

            }
            else if (lnkHideShow.Text.Trim() == "<<")
            {
                pnlMainRM.Visible = false;
                lnkHideShow.Text = ">>";
                oTip.SetToolTip(lnkHideShow, "Click to Add Or Edit Role");
            }
        }
        private void showTip()
        {
            // Registers every tooltip on the shared oTip; lnkHideShow's text here matches the
            // hidden-panel state.
            oTip.SetToolTip(lnkHideShow, "Click to Add Or Edit Role");
            oTip.SetToolTip(chkModuleAll, "Check to Select All Modules");
            oTip.SetToolTip(chkChangePassword, "Check to change password");
            oTip.SetToolTip(lnkShowPopup, "Click to View Popup reminder settings");
            oTip.SetToolTip(lnkHidePopup, "Click to Hide Popup reminder settings");
        }

        private void lnkShowPopup_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
        }

        private void lnkHidePopup_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
        }

        private void button1_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Attaching a handler, even an empty one, stops the grid's default data error dialog, so
        /// conversion errors in dgvCheckList pass silently.
        /// </summary>
        private void dgvCheckList_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {

        }
    }
}
