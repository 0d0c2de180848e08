namespace BQUserManagment2013
{
	public partial class frmUserManagment
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null)) components.Dispose();
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("tbrMain");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("kNewGroup");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("kNewGroup");
			this.tbrC = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
			this.pnlView = new System.Windows.Forms.Panel();
			this.lblViewBy = new System.Windows.Forms.Label();
			this.cmbViewBy = new System.Windows.Forms.ComboBox();
			this.lblFrom = new System.Windows.Forms.Label();
			this.cmbEmpfrom = new Infragistics.Win.UltraWinGrid.UltraCombo();
			this.lblTo = new System.Windows.Forms.Label();
			this.cmbTo = new Infragistics.Win.UltraWinGrid.UltraCombo();
			this.grdSummary = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.grdDetails = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.sbfrmMain = new System.Windows.Forms.StatusStrip();
			this.sbPanel1 = new System.Windows.Forms.ToolStripStatusLabel();
			((System.ComponentModel.ISupportInitialize)(this.tbrC)).BeginInit();
			this.pnlView.SuspendLayout();
			this.sbfrmMain.SuspendLayout();
			this.SuspendLayout();
			//
			// tbrC
			//
			this.tbrC.DockWithinContainer = this;
			buttonTool2.SharedPropsInternal.Caption = "&New Group";
			this.tbrC.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool2 });
			ultraToolbar1.DockedColumn = 0;
			ultraToolbar1.DockedRow = 0;
			ultraToolbar1.Text = "Main";
			ultraToolbar1.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool1 });
			this.tbrC.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] { ultraToolbar1 });
			this.tbrC.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.tbrC_ToolClick);
			this.tbrC.AfterToolCloseup += new Infragistics.Win.UltraWinToolbars.ToolDropdownEventHandler(this.tbrC_AfterToolCloseup);
			//
			// pnlView
			//
			this.pnlView.Controls.Add(this.lblViewBy);
			this.pnlView.Controls.Add(this.cmbViewBy);
			this.pnlView.Controls.Add(this.lblFrom);
			this.pnlView.Controls.Add(this.cmbEmpfrom);
			this.pnlView.Controls.Add(this.lblTo);
			this.pnlView.Controls.Add(this.cmbTo);
			this.pnlView.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlView.Name = "pnlView";
			this.pnlView.Size = new System.Drawing.Size(760, 34);
			//
			// lblViewBy
			//
			this.lblViewBy.Location = new System.Drawing.Point(8, 9);
			this.lblViewBy.Name = "lblViewBy";
			this.lblViewBy.Size = new System.Drawing.Size(50, 18);
			this.lblViewBy.Text = "View";
			//
			// cmbViewBy
			//
			this.cmbViewBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbViewBy.Location = new System.Drawing.Point(60, 6);
			this.cmbViewBy.Name = "cmbViewBy";
			this.cmbViewBy.Size = new System.Drawing.Size(250, 21);
			this.cmbViewBy.TabIndex = 0;
			this.cmbViewBy.SelectedIndexChanged += new System.EventHandler(this.cmbViewBy_SelectedIndexChanged);
			//
			// lblFrom
			//
			this.lblFrom.Location = new System.Drawing.Point(324, 9);
			this.lblFrom.Name = "lblFrom";
			this.lblFrom.Size = new System.Drawing.Size(40, 18);
			this.lblFrom.Text = "From";
			//
			// cmbEmpfrom
			//
			this.cmbEmpfrom.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList;
			this.cmbEmpfrom.Location = new System.Drawing.Point(366, 6);
			this.cmbEmpfrom.Name = "cmbEmpfrom";
			this.cmbEmpfrom.Size = new System.Drawing.Size(160, 21);
			this.cmbEmpfrom.TabIndex = 1;
			this.cmbEmpfrom.ValueChanged += new System.EventHandler(this.cmbRange_ValueChanged);
			//
			// lblTo
			//
			this.lblTo.Location = new System.Drawing.Point(540, 9);
			this.lblTo.Name = "lblTo";
			this.lblTo.Size = new System.Drawing.Size(24, 18);
			this.lblTo.Text = "To";
			//
			// cmbTo
			//
			this.cmbTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList;
			this.cmbTo.Location = new System.Drawing.Point(566, 6);
			this.cmbTo.Name = "cmbTo";
			this.cmbTo.Size = new System.Drawing.Size(160, 21);
			this.cmbTo.TabIndex = 2;
			this.cmbTo.ValueChanged += new System.EventHandler(this.cmbRange_ValueChanged);
			//
			// grdSummary
			//
			this.grdSummary.Dock = System.Windows.Forms.DockStyle.Top;
			this.grdSummary.Name = "grdSummary";
			this.grdSummary.Size = new System.Drawing.Size(760, 130);
			this.grdSummary.TabIndex = 3;
			this.grdSummary.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
			this.grdSummary.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
			this.grdSummary.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.grdSummary_InitializeLayout);
			this.grdSummary.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.grdSummary_AfterCellUpdate);
			//
			// grdDetails
			//
			this.grdDetails.Dock = System.Windows.Forms.DockStyle.Fill;
			this.grdDetails.Name = "grdDetails";
			this.grdDetails.TabIndex = 4;
			this.grdDetails.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
			this.grdDetails.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
			this.grdDetails.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.grdDetails_InitializeLayout);
			this.grdDetails.BeforeCellUpdate += new Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventHandler(this.grdDetails_BeforeCellUpdate);
			this.grdDetails.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.grdDetails_AfterCellUpdate);
			//
			// sbfrmMain
			//
			this.sbfrmMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.sbPanel1 });
			this.sbfrmMain.Name = "sbfrmMain";
			//
			// sbPanel1
			//
			this.sbPanel1.Name = "sbPanel1";
			this.sbPanel1.Spring = true;
			this.sbPanel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// frmUserManagment
			//
			this.ClientSize = new System.Drawing.Size(760, 480);
			this.Controls.Add(this.grdDetails);
			this.Controls.Add(this.grdSummary);
			this.Controls.Add(this.pnlView);
			this.Controls.Add(this.sbfrmMain);
			this.Name = "frmUserManagment";
			this.Text = "Users and Licenses";
			this.Load += new System.EventHandler(this.frmUserManagment_Load);
			((System.ComponentModel.ISupportInitialize)(this.tbrC)).EndInit();
			this.pnlView.ResumeLayout(false);
			this.sbfrmMain.ResumeLayout(false);
			this.sbfrmMain.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager tbrC;
		private System.Windows.Forms.Panel pnlView;
		private System.Windows.Forms.Label lblViewBy;
		private System.Windows.Forms.ComboBox cmbViewBy;
		private System.Windows.Forms.Label lblFrom;
		private Infragistics.Win.UltraWinGrid.UltraCombo cmbEmpfrom;
		private System.Windows.Forms.Label lblTo;
		private Infragistics.Win.UltraWinGrid.UltraCombo cmbTo;
		private Infragistics.Win.UltraWinGrid.UltraGrid grdSummary;
		private Infragistics.Win.UltraWinGrid.UltraGrid grdDetails;
		private System.Windows.Forms.StatusStrip sbfrmMain;
		private System.Windows.Forms.ToolStripStatusLabel sbPanel1;
	}
}
