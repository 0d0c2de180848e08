namespace BQUserManagment2013
{
	internal partial class frmGroupNew
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null)) components.Dispose();
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.lblGroupID = new System.Windows.Forms.Label();
			this.txtGroupID = new System.Windows.Forms.TextBox();
			this.lblGroupName = new System.Windows.Forms.Label();
			this.txtGroupName = new System.Windows.Forms.TextBox();
			this.chkVendorGroup = new System.Windows.Forms.CheckBox();
			this.cmdOK = new System.Windows.Forms.Button();
			this.cmdCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			//
			// lblGroupID
			//
			this.lblGroupID.Location = new System.Drawing.Point(12, 15);
			this.lblGroupID.Name = "lblGroupID";
			this.lblGroupID.Size = new System.Drawing.Size(80, 20);
			this.lblGroupID.Text = "Group ID";
			//
			// txtGroupID
			//
			this.txtGroupID.Location = new System.Drawing.Point(98, 12);
			this.txtGroupID.MaxLength = 50;
			this.txtGroupID.Name = "txtGroupID";
			this.txtGroupID.Size = new System.Drawing.Size(200, 20);
			this.txtGroupID.TabIndex = 0;
			//
			// lblGroupName
			//
			this.lblGroupName.Location = new System.Drawing.Point(12, 41);
			this.lblGroupName.Name = "lblGroupName";
			this.lblGroupName.Size = new System.Drawing.Size(80, 20);
			this.lblGroupName.Text = "Name";
			//
			// txtGroupName
			//
			this.txtGroupName.Location = new System.Drawing.Point(98, 38);
			this.txtGroupName.MaxLength = 100;
			this.txtGroupName.Name = "txtGroupName";
			this.txtGroupName.Size = new System.Drawing.Size(200, 20);
			this.txtGroupName.TabIndex = 1;
			//
			// chkVendorGroup
			//
			this.chkVendorGroup.Location = new System.Drawing.Point(98, 64);
			this.chkVendorGroup.Name = "chkVendorGroup";
			this.chkVendorGroup.Size = new System.Drawing.Size(200, 20);
			this.chkVendorGroup.TabIndex = 2;
			this.chkVendorGroup.Text = "Vendor group";
			//
			// cmdOK
			//
			this.cmdOK.Location = new System.Drawing.Point(142, 94);
			this.cmdOK.Name = "cmdOK";
			this.cmdOK.Size = new System.Drawing.Size(75, 25);
			this.cmdOK.TabIndex = 3;
			this.cmdOK.Text = "OK";
			this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
			//
			// cmdCancel
			//
			this.cmdCancel.Location = new System.Drawing.Point(223, 94);
			this.cmdCancel.Name = "cmdCancel";
			this.cmdCancel.Size = new System.Drawing.Size(75, 25);
			this.cmdCancel.TabIndex = 4;
			this.cmdCancel.Text = "Cancel";
			this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
			//
			// frmGroupNew
			//
			this.AcceptButton = this.cmdOK;
			this.CancelButton = this.cmdCancel;
			this.ClientSize = new System.Drawing.Size(310, 131);
			this.Controls.Add(this.lblGroupID);
			this.Controls.Add(this.txtGroupID);
			this.Controls.Add(this.lblGroupName);
			this.Controls.Add(this.txtGroupName);
			this.Controls.Add(this.chkVendorGroup);
			this.Controls.Add(this.cmdOK);
			this.Controls.Add(this.cmdCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmGroupNew";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = "New Group";
			this.VisibleChanged += new System.EventHandler(this.frmGroupNew_VisibleChanged);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		private System.Windows.Forms.Label lblGroupID;
		private System.Windows.Forms.TextBox txtGroupID;
		private System.Windows.Forms.Label lblGroupName;
		private System.Windows.Forms.TextBox txtGroupName;
		private System.Windows.Forms.CheckBox chkVendorGroup;
		private System.Windows.Forms.Button cmdOK;
		private System.Windows.Forms.Button cmdCancel;
	}
}
