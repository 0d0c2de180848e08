using System;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.Text;

namespace BQUserManagment2013
{
	/// <summary>
	/// The company file this part works on (the connection string the program hands over) and the
	/// statements run on it; the password encoding and the custom labels, as the program has them.
	/// </summary>
	internal static class mdlGProc
	{
		/// <summary>Custom captions of employees and vendors (index 0: the singular name).</summary>
		public static string[] gs_Employee_CusLabels = new string[51];
		public static string[] gs_Vendor_CusLabels = new string[51];

		/// <summary>The two-digit version in product codes ("13" in BQ13E).</summary>
		internal static string gs_ProdVersion = "";

		private static string gs_ConnectString = "";
		private static OleDbConnection cn;

		/// <summary>Takes the company file the program has open; the labels follow it.</summary>
		internal static void gp_SetConnectString(string connectString)
		{
			if (cn != null && connectString != gs_ConnectString)
			{
				cn.Dispose();
				cn = null;
			}
			gs_ConnectString = connectString ?? "";
			gs_Employee_CusLabels[0] = ff_CustomLabel("Employee");
			gs_Vendor_CusLabels[0] = ff_CustomLabel("Vendor");
		}

		/// <summary>The open connection to the company file (opened when needed).</summary>
		internal static OleDbConnection gf_Connection()
		{
			if (cn == null) cn = new OleDbConnection(gs_ConnectString);
			if (cn.State != ConnectionState.Open) cn.Open();
			return cn;
		}

		public static void gf_GenericNonQueryExecute(string query)
		{
			using (var cmd = new OleDbCommand(query, gf_Connection()))
				cmd.ExecuteNonQuery();
		}

		public static DataTable gf_genericQueryExecute(string query)
		{
			var dt = new DataTable();
			using (var da = new OleDbDataAdapter(query, gf_Connection()))
				da.Fill(dt);
			return dt;
		}

		/// <summary>The first value of a query as text ("" for none); runs on myCon when it is given.</summary>
		public static string gf_ExecuteQueryScalar(string query, ref OleDbConnection myCon)
		{
			if (myCon != null && myCon.State != ConnectionState.Open) myCon.Open();
			using (var cmd = new OleDbCommand(query, myCon ?? gf_Connection()))
			{
				object o = cmd.ExecuteScalar();
				return o == null || o is DBNull ? "" : Convert.ToString(o, CultureInfo.InvariantCulture);
			}
		}

		/// <summary>A statement with ? parameters, given in order.</summary>
		internal static int gf_ExecuteWithParameters(string query, params object[] values)
		{
			using (var cmd = new OleDbCommand(query, gf_Connection()))
			{
				foreach (object v in values) cmd.Parameters.AddWithValue("?", v);
				return cmd.ExecuteNonQuery();
			}
		}

		public static string gf_ConvertDateToISOFormat(DateTime date)
		{
			return date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
		}

		/// <summary>A date as Jet's day number (days since 12/30/1899, time as the fraction).</summary>
		public static string gf_GetDecimalDate(DateTime date)
		{
			return date.ToOADate().ToString(CultureInfo.InvariantCulture);
		}

		// The program's password encoding (its DoEncrypt/DoDecrypt): the text's UTF-8 bytes, each
		// XOR-ed with the byte at the same position (modulo 8) of the ASCII key "VelroVio", written
		// as two upper-case hex digits per byte; DoEncrypt("abc") = "37070F".
		private static readonly byte[] fa_Key = Encoding.ASCII.GetBytes("VelroVio");

		public static string DoEncrypt(string text)
		{
			byte[] b = Encoding.UTF8.GetBytes(text ?? "");
			var s = new StringBuilder(b.Length * 2);
			for (int i = 0; i < b.Length; i++)
				s.Append(((byte)(b[i] ^ fa_Key[i % fa_Key.Length])).ToString("X2"));
			return s.ToString();
		}

		/// <summary>
		/// The flavour letter (E, P, B or L) of a product's licence: that of its licence row that
		/// holds a key, else E.
		/// </summary>
		public static string gp_GetProductFlavorCodes(string appCode)
		{
			using (var cmd = new OleDbCommand("SELECT ProductCode FROM BQLicense WHERE ProductCode LIKE ? AND LicKey <> '' ORDER BY LastUpdated DESC", gf_Connection()))
			{
				cmd.Parameters.AddWithValue("?", appCode + gs_ProdVersion + "_");
				string code = Convert.ToString(cmd.ExecuteScalar());
				return code.Length > 0 ? code.Substring(code.Length - 1).ToUpper() : "E";
			}
		}

		/// <summary>The company's caption for a screen (CustomLabel, field 0), else the screen's name.</summary>
		private static string ff_CustomLabel(string screen)
		{
			try
			{
				using (var cmd = new OleDbCommand("SELECT Caption FROM CustomLabel WHERE ScreenName = ? AND FieldNo = 0", gf_Connection()))
				{
					cmd.Parameters.AddWithValue("?", screen);
					string caption = Convert.ToString(cmd.ExecuteScalar()).Trim();
					if (caption != "") return caption;
				}
			}
			catch (Exception)
			{
			}
			return screen;
		}
	}
}
