namespace BQUserManagment2013
{
	/// <summary>
	/// The licence key check. A key is checked against the licence service, which this
	/// installation does not have, and no rule in the code lets a key be verified without it:
	/// every key is refused, so no key can be saved here and no seats are granted by one.
	/// </summary>
	internal static class TimeLockRegLic
	{
		/// <summary>The number of users the last key accepted pays for.</summary>
		public static int gvi_NumOfPaidUsers;

		/// <summary>
		/// Checks a licence key for a product. Returns 0 when the key is valid, setting
		/// gvi_NumOfPaidUsers and productCode to the licence row it belongs to; else an error number:
		/// 1 when no key is given, 2 when the key cannot be verified (always, here).
		/// </summary>
		public static int gf_CheckLicensing(string companyName, string productCode, string productName, string appendChar, string licenceKey, ref string licenceProductCode)
		{
			if (string.IsNullOrEmpty(licenceKey)) return 1;
			return 2;
		}
	}
}
