using System;
using System.Data.OleDb;

namespace BQUserManagment2013
{
	/// <summary>The company's settings, kept as the program keeps them in BQSTABLE (ParamName = section_key).</summary>
	internal static class GetRegistrySettings
	{
		/// <summary>The company setting section_key, or "" when there is none.</summary>
		public static string gf_GetSettings(ref string section, ref string key)
		{
			try
			{
				using (var cmd = new OleDbCommand("SELECT ParamValue FROM BQSTABLE WHERE ParamName = ?", mdlGProc.gf_Connection()))
				{
					cmd.Parameters.AddWithValue("?", section + "_" + key);
					object o = cmd.ExecuteScalar();
					return o == null || o is DBNull ? "" : Convert.ToString(o);
				}
			}
			catch (Exception)
			{
				return "";
			}
		}
	}
}
