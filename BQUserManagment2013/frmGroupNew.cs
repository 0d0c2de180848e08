using System;
using System.Data.OleDb;
using System.Windows.Forms;

namespace BQUserManagment2013
{
	/// <summary>Adds an employee or vendor group (EmployeeGroup) from its ID and name.</summary>
	internal partial class frmGroupNew : Form
	{
		private static frmGroupNew m_DefInstance;

		public frmGroupNew()
		{
			InitializeComponent();
		}

		/// <summary>The one instance the user management screen shows (a new one once it is closed for good).</summary>
		public static frmGroupNew DefInstance
		{
			get
			{
				if (m_DefInstance == null || m_DefInstance.IsDisposed) m_DefInstance = new frmGroupNew();
				return m_DefInstance;
			}
		}

		public int dialogTop
		{
			get { return Top; }
			set { Top = value; }
		}

		public int dialogLeft
		{
			get { return Left; }
			set { Left = value; }
		}

		private void frmGroupNew_VisibleChanged(object sender, EventArgs e)
		{
			if (!Visible) return;
			// The screen shows this dialog before it shows it modally; Mono's modal loop then leaves
			// it disabled with the forms it blocks.
			if (Modal) Enabled = true;
			txtGroupID.Text = "";
			txtGroupName.Text = "";
			chkVendorGroup.Checked = false;
			txtGroupID.Focus();
		}

		private void cmdOK_Click(object sender, EventArgs e)
		{
			string id = txtGroupID.Text.Trim();
			if (id == "")
			{
				MessageBox.Show("Please enter a group ID.", "VelroVio", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
			try
			{
				mdlGProc.gf_ExecuteWithParameters("INSERT INTO EmployeeGroup (EGID, EGName, IsInActive, IsVendorGroup) VALUES (?, ?, 0, ?)",
					id, txtGroupName.Text.Trim(), chkVendorGroup.Checked ? -1 : 0);
			}
			catch (OleDbException ex) when (ex.ErrorCode == -2147467259)
			{
				MessageBox.Show("A group with this ID already exists.", "VelroVio", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
			DialogResult = DialogResult.OK;
		}

		private void cmdCancel_Click(object sender, EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
		}
	}
}
