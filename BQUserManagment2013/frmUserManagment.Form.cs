using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Microsoft.Win32;

namespace BQUserManagment2013
{
	/// <summary>
	/// Users, licences and passwords of the company the program has open: the licence of each
	/// product with its seats (grdSummary), and each employee or vendor of the chosen view with the
	/// product seats it holds and its password (grdDetails).
	/// </summary>
	public partial class frmUserManagment
	{
		private string s_companyName = "";
		private string s_prodVersion = "";
		private string s_provider = "JET";
		private string sProductAppendChar = "";
		private UltraGridRow grdSummaryActiveRow;
		private bool bSetActiveColumn;
		private bool bGrdDetailsActiceCell;
		private DataTable dtBQLicense;
		private string strAssignedEmpQueries = "";

		// The program's product name ("BQ2013"): its settings, the evaluation start among them, are kept under it.
		private readonly string s_product;
		private string s_connectionString = "";
		private string s_fullVersion = "";
		private bool bFilling;

		private const string cBQName = "VelroVio";

		/// <param name="product">The program's product name, e.g. "BQ2013".</param>
		/// <param name="registryKey">The licence service's registry key (no licence service here).</param>
		/// <param name="helpFile">The program's help file.</param>
		/// <param name="callerName">The calling program.</param>
		public frmUserManagment(string product, string registryKey, string helpFile, string callerName)
		{
			InitializeComponent();
			s_product = product ?? "";
		}

		/// <summary>The company file's connection string; a new one reloads an open screen.</summary>
		public string connectionString
		{
			get { return s_connectionString; }
			set
			{
				bool changed = value != s_connectionString;
				s_connectionString = value ?? "";
				s_provider = s_connectionString.IndexOf("SQLOLEDB", StringComparison.OrdinalIgnoreCase) >= 0 ? "SQL" : "JET";
				mdlGProc.gp_SetConnectString(s_connectionString);
				s_companyName = ff_CompanyName();
				if (changed && IsHandleCreated) fp_fillAll();
			}
		}

		public Color gc_formColor
		{
			get { return BackColor; }
			set { BackColor = value; }
		}

		/// <summary>The program's version ("2013"); product codes carry its last two digits (BQ13E).</summary>
		public string gs_prodVersion
		{
			get { return s_fullVersion; }
			set
			{
				s_fullVersion = value ?? "";
				s_prodVersion = s_fullVersion.Length > 2 ? s_fullVersion.Substring(s_fullVersion.Length - 2) : s_fullVersion;
				sProductAppendChar = s_prodVersion;
				mdlGProc.gs_ProdVersion = s_prodVersion;
			}
		}

		private void frmUserManagment_Load(object sender, EventArgs e)
		{
			fp_fillAll();
		}

		private void fp_fillAll()
		{
			sbfrmMain.Items[0].Text = "";
			fp_fillSummaryGrid();
			string label = mdlGProc.gs_Employee_CusLabels[0], vendor = mdlGProc.gs_Vendor_CusLabels[0];
			cmbViewBy.Items.Clear();
			cmbViewBy.Items.AddRange(new object[] {
				"All " + label + "s and " + vendor + "s", label + "s Only", vendor + "s Only",
				label + " Groups", vendor + " Groups", "All assigned " + label + "s and " + vendor + "s" });
			cmbViewBy.SelectedIndex = 0;
		}

		private string ff_CompanyName()
		{
			try
			{
				System.Data.OleDb.OleDbConnection myCon = null;
				return mdlGProc.gf_ExecuteQueryScalar("SELECT CompanyName FROM Company", ref myCon).Trim();
			}
			catch (Exception)
			{
				return "";
			}
		}

		/// <summary>The products with licences: the program itself (BQ) and those with a row in BQLicense.</summary>
		private List<string> ff_ProductCodes()
		{
			var codes = new List<string> { "BQ" };
			foreach (DataRow row in mdlGProc.gf_genericQueryExecute("SELECT ProductCode FROM BQLicense ORDER BY ProductCode;").Rows)
			{
				string productCode = Convert.ToString(row[0]);
				int len = productCode.Length - s_prodVersion.Length - 1;
				if (len < 1 || string.Compare(productCode.Substring(len, s_prodVersion.Length), s_prodVersion, StringComparison.OrdinalIgnoreCase) != 0
					|| "EPBL".IndexOf(char.ToUpper(productCode[productCode.Length - 1])) < 0) continue;
				string code = productCode.Substring(0, len).ToUpper();
				if (!codes.Contains(code)) codes.Add(code);
			}
			return codes;
		}

		/// <summary>
		/// The licence row of a product, in the flavour it holds a key for: AppCode (the row's
		/// ProductCode, also the product's ID in WebUsers), LicKey and NumofUsers ("" when empty). A
		/// product with no row gets one with no key and no seats.
		/// </summary>
		private DataTable ff_GetLicTable(string appCode)
		{
			var dt = new DataTable();
			dt.Columns.Add("AppCode", typeof(string));
			dt.Columns.Add("LicKey", typeof(string));
			dt.Columns.Add("NumofUsers", typeof(string));
			string productCode = appCode + s_prodVersion + mdlGProc.gp_GetProductFlavorCodes(appCode);
			using (var cmd = new OleDbCommand("SELECT ProductCode, LicKey, NumofUsers FROM BQLicense WHERE ProductCode = ?", mdlGProc.gf_Connection()))
			{
				cmd.Parameters.AddWithValue("?", productCode);
				using (var reader = cmd.ExecuteReader())
				{
					if (reader.Read())
						dt.Rows.Add(Convert.ToString(reader[0]), Convert.ToString(reader[1]), Convert.ToString(reader[2], CultureInfo.InvariantCulture).Trim());
				}
			}
			if (dt.Rows.Count == 0) dt.Rows.Add(productCode, "", "");
			return dt;
		}

		/// <summary>
		/// True while a product runs as an evaluation copy: only the program itself can, while it has
		/// no licence key.
		/// </summary>
		private bool fp_checkEval(string appCode)
		{
			return appCode == "BQ" && Convert.ToString(ff_GetLicTable(appCode).Rows[0]["LicKey"]) == "";
		}

		/// <summary>Each product's licence key and seats: paid (Users), assigned and available.</summary>
		private void fp_fillSummaryGrid()
		{
			var dt = new DataTable();
			dt.Columns.Add("codes", typeof(string));
			dt.Columns.Add("Products", typeof(string));
			dt.Columns.Add("License Key", typeof(string));
			dt.Columns.Add("Users", typeof(int));
			dt.Columns.Add("Assigned", typeof(int));
			dt.Columns.Add("Available", typeof(int));
			foreach (string code in ff_ProductCodes())
			{
				int iAssigned = 0, iUsers = 0;
				ff_chknumOfUsers(code, ref iAssigned, ref iUsers, true, mdlGProc.gp_GetProductFlavorCodes(code));
				dt.Rows.Add(code, code == "BQ" ? cBQName : code, ff_GetLicTable(code).Rows[0]["LicKey"], iUsers, iAssigned, iUsers - iAssigned);
			}
			grdSummary.DataSource = dt;
		}

		/// <summary>The employees of the view from the From entry to the To entry (a group view: their members), with their seats.</summary>
		private void fp_fillDetailsGrid()
		{
			var dtView = cmbEmpfrom.DataSource as DataTable;
			if (bFilling || dtView == null) return;
			int iFrom = Math.Max(1, cmbEmpfrom.SelectedRow?.Index ?? 1);
			int iTo = cmbTo.SelectedRow?.Index ?? 0;
			if (iTo < 1) iTo = dtView.Rows.Count - 1;
			bool groups = dtView.Columns[0].ColumnName == "EGID";

			var ids = new List<string>();
			DataTable dtMembers = groups ? mdlGProc.gf_genericQueryExecute("SELECT EGID, EmployeeID FROM EmployeeGroupDetail ORDER BY EmployeeID;") : null;
			for (int i = iFrom; i <= iTo && i < dtView.Rows.Count; i++)
			{
				string id = Convert.ToString(dtView.Rows[i][0]);
				if (!groups) { if (!ids.Contains(id)) ids.Add(id); continue; }
				foreach (DataRow member in dtMembers.Rows)
					if (string.Equals(Convert.ToString(member["EGID"]), id, StringComparison.OrdinalIgnoreCase) && !ids.Contains(Convert.ToString(member["EmployeeID"])))
						ids.Add(Convert.ToString(member["EmployeeID"]));
			}

			var products = new Dictionary<string, string>();
			foreach (string code in ff_ProductCodes())
				products[code] = code == "BQ" ? "" : Convert.ToString(ff_GetLicTable(code).Rows[0]["AppCode"]);
			// A password typed here replaces the part before the "|" of the user's rights row of
			// module 0 (grdDetails_BeforeCellUpdate): each user gets that row, with no password and
			// every right, before he is listed.
			mdlGProc.gf_GenericNonQueryExecute("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) SELECT EmployeeID, 0, '|' FROM Employee " +
				"WHERE EmployeeID NOT IN (SELECT EmployeeID FROM SecurityTable WHERE ModuleID = 0);");
			var dtEmployees = mdlGProc.gf_genericQueryExecute("SELECT EmployeeID, EmpLName, EmpFName, BQUser FROM Employee;");
			var dtWebUsers = mdlGProc.gf_genericQueryExecute("SELECT EmployeeID, ProductID FROM WebUsers;");

			var dt = new DataTable();
			dt.Columns.Add("ProductsEmployees", typeof(string));
			dt.Columns.Add("Name", typeof(string));
			dt.Columns.Add("Password", typeof(string));
			foreach (string code in products.Keys) dt.Columns.Add(code, typeof(bool));
			foreach (string id in ids)
			{
				DataRow[] emp = dtEmployees.Select("EmployeeID = '" + id.Replace("'", "''") + "'");
				if (emp.Length == 0) continue;
				DataRow row = dt.NewRow();
				row["ProductsEmployees"] = emp[0]["EmployeeID"];
				row["Name"] = (Convert.ToString(emp[0]["EmpFName"]) + " " + Convert.ToString(emp[0]["EmpLName"])).Trim();
				row["Password"] = "";
				foreach (KeyValuePair<string, string> p in products)
					row[p.Key] = p.Key == "BQ"
						? Convert.ToString(emp[0]["BQUser"]) == "-1"
						: dtWebUsers.Select("EmployeeID = '" + id.Replace("'", "''") + "' AND ProductID = '" + p.Value.Replace("'", "''") + "'").Length > 0;
				dt.Rows.Add(row);
			}
			grdDetails.DataSource = dt;
		}

		private void grdSummary_InitializeLayout(object sender, InitializeLayoutEventArgs e)
		{
			foreach (UltraGridColumn column in e.Layout.Bands[0].Columns)
				column.CellActivation = column.Key == "License Key" ? Activation.AllowEdit : Activation.NoEdit;
			e.Layout.Bands[0].Columns["codes"].Hidden = true;
		}

		private void grdDetails_InitializeLayout(object sender, InitializeLayoutEventArgs e)
		{
			e.Layout.Bands[0].Columns["ProductsEmployees"].Header.Caption = "ID";
			e.Layout.Bands[0].Columns["ProductsEmployees"].CellActivation = Activation.NoEdit;
			e.Layout.Bands[0].Columns["Name"].CellActivation = Activation.NoEdit;
			if (e.Layout.Bands[0].Columns.Exists("BQ")) e.Layout.Bands[0].Columns["BQ"].Header.Caption = cBQName;
		}

		/// <summary>A licence key typed into the summary is checked and saved; the summary then shows what is stored.</summary>
		private void grdSummary_AfterCellUpdate(object sender, CellEventArgs e)
		{
			if (e.Cell.Column.Key != "License Key") return;
			grdSummaryActiveRow = e.Cell.Row;
			bSetActiveColumn = true;
			cmdUpdateGrdSummary();
			BeginInvoke(new MethodInvoker(fp_fillSummaryGrid));
		}

		/// <summary>A password typed into the grid is not left on show once it is stored.</summary>
		private void grdDetails_AfterCellUpdate(object sender, CellEventArgs e)
		{
			if (e.Cell.Column.Key != "Password") return;
			string id = Convert.ToString(e.Cell.Row.Cells["ProductsEmployees"].Value);
			foreach (DataRow row in ((DataTable)grdDetails.DataSource).Rows)
				if (Convert.ToString(row["ProductsEmployees"]) == id)
					BeginInvoke(new MethodInvoker(() => { row["Password"] = ""; row.AcceptChanges(); }));
		}

		private void cmbViewBy_SelectedIndexChanged(object sender, EventArgs e)
		{
			bFilling = true;
			try { ff_fillCombos(); }
			finally { bFilling = false; }
			fp_fillDetailsGrid();
		}

		private void cmbRange_ValueChanged(object sender, EventArgs e)
		{
			fp_fillDetailsGrid();
		}

		private void tbrC_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
		{
			if (e.Tool.Key != "kNewGroup") return;
			cmdnew();
			cmbViewBy_SelectedIndexChanged(cmbViewBy, EventArgs.Empty);
		}
	}
}
