/*
 * Manages product licenses and per-product user assignment on the user management form.
 * cmdUpdateGrdSummary checks the license key in the active summary grid row, writes it into the
 * BQLicense table and refreshes that row's user counts. grdDetails_BeforeCellUpdate reacts to
 * edits in the details grid: it either replaces an employee's encrypted password in SecurityTable
 * or marks and unmarks the employee as a user of a product. Before a user is assigned,
 * ff_chknumOfUsers compares the users already assigned against the licensed count, and a refusal
 * cancels the grid edit. ff_fillCombos loads the employee or group list chosen in cmbViewBy into
 * both range combos, with a label row placed at the top.
 */
using System;
using System.Windows.Forms;
using System.Data;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace BQUserManagment2013
{
	public partial class frmUserManagment : System.Windows.Forms.Form
	{
		
		/// <summary>
		/// Saves the license key from grdSummaryActiveRow. Database writes happen only when
		/// gf_CheckLicensing returns 0, and that call fills sGetProductCode through its ref
		/// argument with the code of the row the key belongs to. Every path clears
		/// bSetActiveColumn. Any exception is only shown in a message box, so writes made before a
		/// failing statement stay in place.
		/// </summary>
		private void cmdUpdateGrdSummary()
		{
			
			try
			{
				// The wait cursor is reset in finally, so it comes back even when a query throws.
				Cursor.Current = Cursors.WaitCursor;
				string sGetProductCode = "";
				
				// The key is trimmed before the check, and the same trimmed key is what gets
				// stored below.
				if (TimeLockRegLic.gf_CheckLicensing(s_companyName, Conversions.ToString(Operators.ConcatenateObject(grdSummaryActiveRow.Cells["codes"].Value, s_prodVersion)), Conversions.ToString(grdSummaryActiveRow.Cells["Products"].Value), sProductAppendChar, Conversions.ToString(grdSummaryActiveRow.Cells["License Key"].Value).Trim(), ref sGetProductCode) == 0)
				{
					string query = "";
					// The BQ product keeps one row per flavor suffix (E, P, B, L), and those rows
					// are updated in place. For other products, the flavor rows are deleted and a
					// fresh row is inserted.
					if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(grdSummaryActiveRow.Cells["codes"].Value, "BQ", false)))
					{
						
						// The key and user count of each BQ flavor row are blanked first. After
						// the update below, only the flavor named by sGetProductCode carries the
						// key. For an s_prodVersion of "V1", this statement targets ProductCode
						// 'BQV1E'.
						query = "Update BQLicense set Lickey='', NumofUsers='' where ProductCode ='" + "BQ" + s_prodVersion + "E';";
						mdlGProc.gf_GenericNonQueryExecute(query);
						
						query = "Update BQLicense set Lickey='', NumofUsers='' where ProductCode ='" + "BQ" + s_prodVersion + "P';";
						mdlGProc.gf_GenericNonQueryExecute(query);

                        query = "Update BQLicense set Lickey='', NumofUsers='' where ProductCode ='" + "BQ" + s_prodVersion + "B';";
                        mdlGProc.gf_GenericNonQueryExecute(query);

                        query = "Update BQLicense set Lickey='', NumofUsers='' where ProductCode ='" + "BQ" + s_prodVersion + "L';";
                        mdlGProc.gf_GenericNonQueryExecute(query);

						// LastUpdated is the current time converted to UTC. It is written as
						// quoted ISO text for the SQL provider and as an unquoted decimal date for
						// any other provider.
						string sndtime;
						if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(s_provider.ToUpper(), "SQL", false) == 0)
						{
							sndtime = "'" + mdlGProc.gf_ConvertDateToISOFormat(System.TimeZone.CurrentTimeZone.ToUniversalTime(Microsoft.VisualBasic.DateAndTime.Now)) + "'";
						}
						else
						{
							sndtime = mdlGProc.gf_GetDecimalDate(System.TimeZone.CurrentTimeZone.ToUniversalTime(Microsoft.VisualBasic.DateAndTime.Now));
						}
						// Only the row whose ProductCode equals sGetProductCode receives the key.
						// If no such row exists, the update changes nothing and this branch
						// creates no row. Single quotes in the key are doubled so they survive
						// inside the SQL literal.
						query = "Update BQLicense set LicKey='" + Conversions.ToString(grdSummaryActiveRow.Cells["License Key"].Value).Trim().Replace("'", "''") + "'" + ", NumofUsers=" + Conversions.ToString(TimeLockRegLic.gvi_NumOfPaidUsers) + ", LastUpdated = " + sndtime + " where ProductCode ='" + sGetProductCode + "';";
						mdlGProc.gf_GenericNonQueryExecute(query);
						
						// Available becomes paid users minus the Assigned cell, with iiif turning
						// an empty or DBNull Assigned value into 0. For example, 10 paid users and
						// 3 assigned give 7. This branch does not refresh the Users cell, unlike
						// the other branch.
						grdSummary.Rows[grdSummaryActiveRow.Index].Cells["Available"].Value = Operators.SubtractObject(TimeLockRegLic.gvi_NumOfPaidUsers, iiif(grdSummary.Rows[grdSummaryActiveRow.Index].Cells["Assigned"].Value));
                        bSetActiveColumn = false;
                        
						
					}
					else
					{
						// Removes the product's E, B and P flavor rows before inserting a single
						// row for sGetProductCode, so repeated saves do not pile up rows for those
						// flavors.
						query = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject("Delete from BQLicense where ProductCode ='", grdSummaryActiveRow.Cells["codes"].Value), s_prodVersion), "E';"));
						mdlGProc.gf_GenericNonQueryExecute(query);

                        query = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject("Delete from BQLicense where ProductCode ='", grdSummaryActiveRow.Cells["codes"].Value), s_prodVersion), "B';"));
                        mdlGProc.gf_GenericNonQueryExecute(query);

                        query = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject("Delete from BQLicense where ProductCode ='", grdSummaryActiveRow.Cells["codes"].Value), s_prodVersion), "P';"));
						mdlGProc.gf_GenericNonQueryExecute(query);

						// LastUpdated is formatted the same way as in the BQ branch: quoted ISO
						// text for SQL, a bare decimal date otherwise. NumofUsers is written as a
						// quoted literal here.
						if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(s_provider.ToUpper(), "SQL", false) == 0)
						{
							query = "INSERT INTO BQLicense (ProductCode, LicKey,NumofUsers,LastUpdated) VALUES ('" + sGetProductCode + "','" + Conversions.ToString(grdSummaryActiveRow.Cells["License Key"].Value).Trim().Replace("'", "''") + "','" + Conversions.ToString(TimeLockRegLic.gvi_NumOfPaidUsers) + "','" + mdlGProc.gf_ConvertDateToISOFormat(System.TimeZone.CurrentTimeZone.ToUniversalTime(Microsoft.VisualBasic.DateAndTime.Now)) + "');";
						}
						else
						{
							query = "INSERT INTO BQLicense (ProductCode, LicKey,NumofUsers,LastUpdated) VALUES ('" + sGetProductCode + "','" + Conversions.ToString(grdSummaryActiveRow.Cells["License Key"].Value).Trim().Replace("'", "''") + "','" + Conversions.ToString(TimeLockRegLic.gvi_NumOfPaidUsers) + "'," + mdlGProc.gf_GetDecimalDate(System.TimeZone.CurrentTimeZone.ToUniversalTime(Microsoft.VisualBasic.DateAndTime.Now)) + ");";
						}
						mdlGProc.gf_GenericNonQueryExecute(query);
						
						// Users and Available are both refreshed from
						// TimeLockRegLic.gvi_NumOfPaidUsers as it stands after the check above.
						grdSummary.Rows[grdSummaryActiveRow.Index].Cells["Users"].Value = TimeLockRegLic.gvi_NumOfPaidUsers;
                        grdSummary.Rows[grdSummaryActiveRow.Index].Cells["Available"].Value = Operators.SubtractObject(TimeLockRegLic.gvi_NumOfPaidUsers, iiif(grdSummary.Rows[grdSummaryActiveRow.Index].Cells["Assigned"].Value));
                        bSetActiveColumn = false;
                        
					}
					
					
					// dtBQLicense is reloaded after either branch so that later reads see the
					// stored keys and counts.
					query = "Select ProductCode,LicKey,NumofUsers from  BQLicense;";
					dtBQLicense = mdlGProc.gf_genericQueryExecute(query);
                    sbfrmMain.Items[0].Text = "Data saved successfully ";
				}
				else
				{
					// A nonzero result from the check stores nothing and leaves the grid values as
					// typed.
					MessageBox.Show("Invalid License Key", "VelroVio", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					bSetActiveColumn = false;
				}
			}
			catch (Exception excep)
			{
				ProjectData.SetProjectError(excep);
				Exception ex = excep;
				MessageBox.Show(ex.Message);
				ProjectData.ClearProjectError();
			}
			finally
			{
				Cursor.Current = Cursors.Default;
			}
			
		}
		
		private object iiif(object ob)
		{
			object functionReturnValue = null;
			try
			{
				if (ob == System.DBNull.Value)
				{
					functionReturnValue = 0d;
					return functionReturnValue;
				}
				if (Operators.CompareString(Conversions.ToString(ob), "", false) == 0)
				{
					functionReturnValue = 0d;
					return functionReturnValue;
				}
				functionReturnValue = Conversions.ToDouble(ob);
			}
			catch (Exception excep)
			{
				ProjectData.SetProjectError(excep);
				Exception ex = excep;
				ProjectData.ClearProjectError();
			}
			return functionReturnValue;
		}
		
		/// <summary>
		/// Text counterpart of iiif: DBNull or empty text gives "", and other values give their
		/// string form. If the conversion throws, the error is swallowed and null is returned.
		/// </summary>
		private object iiifString(object ob)
		{
			object functionReturnValue = null;
			try
			{
				if (ob == System.DBNull.Value)
				{
					functionReturnValue = "";
					return functionReturnValue;
				}
				if (Operators.CompareString(Conversions.ToString(ob), "", false) == 0)
				{
					functionReturnValue = "";
					return functionReturnValue;
				}
				functionReturnValue = Conversions.ToString(ob);
			}
			catch (Exception excep)
			{
				ProjectData.SetProjectError(excep);
				Exception ex = excep;
				ProjectData.ClearProjectError();
			}
			return functionReturnValue;
		}
		
		/// <summary>
		/// Prepares a value for use inside a single-quoted SQL literal. Null and DBNull become "",
		/// and each single quote is doubled, so O'Neil becomes O''Neil. The caller adds the
		/// surrounding quotes.
		/// </summary>
		private string ff_SqlText(object value)
		{
			if (value == null || value == System.DBNull.Value)
			{
				return "";
			}
			return Conversions.ToString(value).Replace("'", "''");
		}
		
		/// <summary>
		/// Runs before a cell commits. Setting e.Cancel rejects the edit and puts the old value
		/// back. Any exception is shown to the user and the edit is rejected.
		/// </summary>
		private void grdDetails_BeforeCellUpdate(object sender, Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs e)
		{
			int iNumOfAssignedUsers = 0;
			int iNumOfUsers = 0;
			string query;
			string sPswd;
			string sPswdConfirm;
			string sConstruct;
			string sUserID;
			try
			{
				bGrdDetailsActiceCell = false;
				// The Password column takes a password change. Any other column is treated as a
				// product check box: if the active cell currently holds false, the user is being
				// assigned; any other value means removal.
				if (Operators.CompareString(e.Cell.Column.ToString(), "Password", false) == 0)
				{
					// An empty password is accepted without a prompt, and nothing is written to
					// SecurityTable.
					if (Operators.CompareString(e.Cell.Text, "", false) == 0)
					{
						return;
					}
					// The password is asked for a second time in a masked input box. Cancelling
					// that box cancels the cell edit.
					sPswdConfirm = BQMessageBox2013.BQInputBox.Show("Confirm Password", "Confirm Password", "", "*", -1, -1, "", -1);
					if (BQMessageBox2013.BQInputBox.UserDialogResult == System.Windows.Forms.DialogResult.OK)
					{
						sPswd = e.Cell.Text;
						string sSection = "GENERAL";
						string sKey = "MPCS";
                        // When the registry setting GENERAL/MPCS is anything other than "-1", both
                        // entries are upper-cased before they are compared. In that case the
                        // upper-cased password is the one that gets encrypted and stored.
                        if (Operators.CompareString(GetRegistrySettings.gf_GetSettings(ref sSection, ref sKey), "-1", false) != 0)
						{
							sPswdConfirm = sPswdConfirm.ToUpper();
							sPswd = sPswd.ToUpper();
						}
						if (Operators.CompareString(sPswdConfirm, sPswd, false) != 0)
						{
							MessageBox.Show("Passwords do not match.", "VelroVio", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							e.Cancel = true;
							return;
						}
						
                        // The password is kept in the Settings column of the employee's ModuleID 0
                        // row in SecurityTable.
                        query = "SELECT Settings FROM SecurityTable WHERE EmployeeID = '" + ff_SqlText(grdDetails.ActiveRow.Cells["ProductsEmployees"].Value) + "' AND ModuleID = 0 ;";

                        System.Data.OleDb.OleDbConnection myCon = null;
                        sConstruct = mdlGProc.gf_ExecuteQueryScalar(query, ref myCon);
                        

						// Settings holds the encrypted password before the first "|". Everything
						// from the "|" on is kept, and only the password part is replaced. A value
						// with no "|" makes Substring throw: the catch shows the error and rejects the
						// edit, and the stored value stays unchanged.
						sConstruct = sConstruct.Substring(sConstruct.IndexOf("|"), sConstruct.Length - sConstruct.IndexOf("|"));
						// For example, a stored "old|a|b" becomes the encrypted new password
						// followed by "|a|b".
						sConstruct = mdlGProc.DoEncrypt(sPswd) + sConstruct;
						
                        // Writes the new Settings value back with its quotes doubled, matching the
                        // same EmployeeID and ModuleID 0 used for the read.
                        query = "UPDATE SecurityTable SET Settings='" + sConstruct.Replace("'", "''") + "' WHERE ModuleID=0 AND EmployeeID='" + ff_SqlText(grdDetails.ActiveRow.Cells["ProductsEmployees"].Value) + "';";
						mdlGProc.gf_GenericNonQueryExecute(query);
                        sbfrmMain.Items[0].Text = "Password changed successfully ";
                        
					}
					else
					{
						e.Cancel = true;
						return;
					}
				}
				else if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(grdDetails.ActiveCell.Value, false, false)))
				{
					// The column key serves as the product's app code. gp_GetProductFlavorCodes
					// maps it to the flavor letter that ff_chknumOfUsers uses to build the
					// ProductID it counts.
					string fsAppCode = grdDetails.ActiveCell.Column.Key;
					string prodFlavor = mdlGProc.gp_GetProductFlavorCodes(fsAppCode);
					// Assignment goes ahead only while the licensed count leaves room. The counts
					// filled by reference are reused in the refusal message.
					if (ff_chknumOfUsers(grdDetails.ActiveCell.Column.Key, ref iNumOfAssignedUsers, ref iNumOfUsers, true, prodFlavor))
					{
						if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(grdDetails.ActiveCell.Column.Key, "BQ", false) == 0)
						{
							// For BQ, assignment is a flag on the Employee row (BQUser = -1).
							// Other products get a row in WebUsers instead.
							query = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject("Update Employee Set BQUser=-1 where EmployeeID='", ff_SqlText(grdDetails.ActiveRow.Cells["ProductsEmployees"].Value)), "';"));
							mdlGProc.gf_GenericNonQueryExecute(query);
                            sbfrmMain.Items[0].Text = "User assigned successfully ";
                            
						}
						else
						{
							
							// The stored ProductID is the AppCode from the first row that
							// ff_GetLicTable returns for this column key. If that table is empty,
							// the indexer throws and the catch cancels the edit.
							string empCode = Conversions.ToString(ff_GetLicTable(grdDetails.ActiveCell.Column.Key).Rows[0]["AppCode"]);
							query = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject("Insert INTO WebUsers (EmployeeID,ProductID) Values ('", ff_SqlText(grdDetails.ActiveRow.Cells["ProductsEmployees"].Value)), "','"), empCode), "');"));

							
							mdlGProc.gf_GenericNonQueryExecute(query);
                            sbfrmMain.Items[0].Text = "User assigned successfully ";
                        }
                        // The summary grid is reloaded so its Assigned and Available figures
                        // reflect the change.
                        fp_fillSummaryGrid();
                    }
					else
					{
						// The refusal message lists the licensed and assigned counts. Setting
						// e.Cancel afterwards keeps the box unchecked.
						sUserID = "Number of authorized users: " + Conversions.ToString(iNumOfUsers) + "\n";
						sUserID = sUserID + "Number of " + mdlGProc.gs_Employee_CusLabels[0] + " and " + mdlGProc.gs_Vendor_CusLabels[0] + " marked as users: " + Conversions.ToString(iNumOfAssignedUsers) + "\n";
						
						sUserID += "\n";
						sUserID += "If you would like to obtain additional user licenses, please \n";
						sUserID += "contact Example Vendor Corp. at 555-0100 or via \n";
						sUserID += "email at sales@vendor.example\n";

                        MessageBox.Show(sUserID, "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
						e.Cancel = true;
					}
					
				}
				else
				{
					
					// Removal mirrors assignment and runs no count check. For BQ, BQUser goes back
					// to 0; otherwise the WebUsers row for this employee and AppCode is deleted.
					if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(grdDetails.ActiveCell.Column.Key, "BQ", false) == 0)
					{
						query = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject("Update Employee Set BQUser=0 where EmployeeID='", ff_SqlText(grdDetails.ActiveRow.Cells["ProductsEmployees"].Value)), "';"));
						mdlGProc.gf_GenericNonQueryExecute(query);

                        sbfrmMain.Items[0].Text = "User removed successfully ";
                        
					}
					else
					{
						
						string empCode = Conversions.ToString(ff_GetLicTable(grdDetails.ActiveCell.Column.Key).Rows[0]["AppCode"]);
						query = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject("Delete From  WebUsers where EmployeeID='", ff_SqlText(grdDetails.ActiveRow.Cells["ProductsEmployees"].Value)), "' AND ProductID='"), empCode), "';"));

						mdlGProc.gf_GenericNonQueryExecute(query);
                        sbfrmMain.Items[0].Text = "User removed successfully ";
                    }
					
                    fp_fillSummaryGrid();
				}
			}
			catch (Exception excep)
			{
				ProjectData.SetProjectError(excep);
				Exception ex = excep;
				MessageBox.Show(ex.Message);
				e.Cancel = true;
				ProjectData.ClearProjectError();
			}
		}
		
		/// <summary>
		/// Decides whether one more user may be assigned to fs_AppCode. It returns true when
		/// iNumOfUsers - 1 &gt;= iNumOfAssignedUsers, that is, while assigned users stay below the
		/// licensed count. The default licensed count is 1 for PM and CE and 5 otherwise. When
		/// bCallGetLicTable is true, the NumofUsers value from the product's license row replaces
		/// that default, except that an empty NumofUsers keeps the default only while fp_checkEval
		/// returns true.
		/// </summary>
		private bool ff_chknumOfUsers(string fs_AppCode, ref int iNumOfAssignedUsers, ref int iNumOfUsers, bool bCallGetLicTable = true, string pProdFlavor = "E")
		{
			bool functionReturnValue = false;
			string sNumofUsers = "";
			string sQuery;
			object sNumofUsersAsignedTemp;
			string sNumofUsersAsigned = "";
			
			DataRow[] result;
			DataTable DT;
			// PM and CE count WebUsers rows the same way as the final branch, but start from a
			// default of 1 user instead of 5.
			if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(fs_AppCode, "PM", false) == 0 | Microsoft.VisualBasic.CompilerServices.Operators.CompareString(fs_AppCode, "CE", false) == 0)
			{
				
				DT = new DataTable();

				sQuery = "select * from WebUsers;";
				DT  = mdlGProc.gf_genericQueryExecute(sQuery);

				// DataTable.Select filters the loaded rows in memory. For app code "PM", flavor
				// "E" and a version text "V1", it matches ProductID 'PMV1E'.
				result = DT.Select("ProductID = '" + fs_AppCode + s_prodVersion + pProdFlavor + "'");
				iNumOfAssignedUsers = result.Length;

                sNumofUsers = Conversions.ToString(1);

            }
			else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(fs_AppCode, "BQ", false) == 0)
			{
				sQuery = "SELECT COUNT(*) from Employee where BQUser=-1;";
                string cmdText = sQuery;
                System.Data.OleDb.OleDbConnection myCon = null;
				sNumofUsersAsignedTemp = mdlGProc.gf_ExecuteQueryScalar(cmdText, ref myCon);
				// A null scalar is treated as no assigned users.
				if ((sNumofUsersAsignedTemp) != null)
				{
					iNumOfAssignedUsers = Conversions.ToInteger(sNumofUsersAsignedTemp);
				}
				else
				{
					iNumOfAssignedUsers = 0;
				}
				sNumofUsers = Conversions.ToString(5);

			}
			else
			{
				DT  = new DataTable();

				sQuery = "SELECT * FROM WebUsers;";
				DT  = mdlGProc.gf_genericQueryExecute(sQuery);

				result = DT.Select("ProductID = '" + fs_AppCode + s_prodVersion + pProdFlavor + "'");
				
				iNumOfAssignedUsers = result.Length;

                sNumofUsers = Conversions.ToString(5 );
				
			}
			
			if (bCallGetLicTable == true)
			{
				
				// Rows[0] needs ff_GetLicTable to return at least one row. The value is turned
				// into text so that an empty NumofUsers can be detected.
				sNumofUsersAsigned = Conversions.ToString(ff_GetLicTable(fs_AppCode).Rows[0]["NumofUsers"]);
				if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(sNumofUsersAsigned, "", false) == 0)
				{
					
					// With an empty NumofUsers and fp_checkEval returning false, sNumofUsers
					// becomes empty. That turns into 0 licensed users below, which refuses every
					// assignment.
					if (fp_checkEval(fs_AppCode) == false)
					{
						sNumofUsers = sNumofUsersAsigned;
					}
				}
				else
				{
					sNumofUsers = sNumofUsersAsigned;
				}
			}
			
			if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(sNumofUsers, "", false) == 0)
			{
				iNumOfUsers = 0;
			}
			else
			{
				iNumOfUsers = Conversions.ToInteger(sNumofUsers);
			}
			// With 5 licensed and 4 assigned, 4 >= 4 is true, so a fifth user may be added; with 5
			// assigned, 4 >= 5 is false. With 0 licensed, -1 is below any count of zero or more,
			// so the result is false.
			if ((iNumOfUsers - 1) >= iNumOfAssignedUsers)
			{
				functionReturnValue = true;
			}
			else
			{
				functionReturnValue = false;
			}
			return functionReturnValue;
		}
		
		
		/// <summary>
		/// Applies the same room check as ff_chknumOfUsers but never reads the license table. The
		/// licensed count is 5 for BQ and 1 for any other product when fp_checkEval returns true.
		/// Otherwise the count is 0, which makes the result false.
		/// </summary>
		private bool ff_chknumOfAssignedUsers(string fs_AppCode, ref int iNumOfAssignedUsers, ref int iNumOfUsers, string pProdFlavor)
		{
			bool functionReturnValue = false;
			object sNumofUsersAsignedTemp;
			string sNumofUsers = "";
			string sQuery;
			DataRow[] result;
			DataTable DT;
			if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(fs_AppCode, "BQ", false) == 0)
			{
                // With the BQUser=-1 filter, COUNT(BQUser) counts the same rows that COUNT(*)
                // would.
                sQuery = "select count(BQUser) from Employee where BQUser=-1;";

                string cmdText = sQuery;
                System.Data.OleDb.OleDbConnection myCon = null;
                sNumofUsersAsignedTemp = mdlGProc.gf_ExecuteQueryScalar(cmdText, ref myCon);
				if ((sNumofUsersAsignedTemp) != null)
				{
					iNumOfAssignedUsers = Conversions.ToInteger(sNumofUsersAsignedTemp);
				}
				else
				{
					iNumOfAssignedUsers = 0;
				}
				if (fp_checkEval(fs_AppCode))
				{
					sNumofUsers = Conversions.ToString(5);
				}
			}
			else
			{
				// Every code other than BQ, including PM and CE, counts matching WebUsers rows
				// here.
				DT  = new DataTable();
				sQuery = "select * from WebUsers;";
				DT = mdlGProc.gf_genericQueryExecute(sQuery);
				result = DT.Select("ProductID = '" + fs_AppCode + s_prodVersion + pProdFlavor + "'");
				iNumOfAssignedUsers = result.Length;
				if (fp_checkEval(fs_AppCode))
				{
					sNumofUsers = Conversions.ToString(1);
				}
			}
			if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(sNumofUsers, "", false) == 0)
			{
				iNumOfUsers = 0;
			}
			else
			{
				iNumOfUsers = Conversions.ToInteger(sNumofUsers);
			}
			
			if ((iNumOfUsers - 1) >= iNumOfAssignedUsers)
			{
				functionReturnValue = true;
			}
			else
			{
				functionReturnValue = false;
			}
			return functionReturnValue;
		}
		
		/// <summary>
		/// Shows the shared frmGroupNew instance, hides it, then sets its dialog position and
		/// reopens it modally with this form as owner. It must be hidden first, because ShowDialog
		/// throws on a form that is already visible.
		/// </summary>
		private void cmdnew()
		{
			
			Cursor.Current = Cursors.WaitCursor;
			frmGroupNew.DefInstance.Show();
			Cursor.Current = Cursors.Default;
			
			frmGroupNew tempLoadForm = frmGroupNew.DefInstance;
			tempLoadForm.Visible = false;
            // Top sits at this form's vertical middle, and left centres the dialog horizontally on
            // this form. For example, Top 100 and Height 400 give 300; Left 50, Width 600 and a
            // dialog width of 200 give 250.
            tempLoadForm.dialogTop = (int)Math.Round(this.Top + this.Height / 2d);
			tempLoadForm.dialogLeft = (int)Math.Round(this.Left + this.Width / 2d - tempLoadForm.Width / 2d);

            frmGroupNew.DefInstance.ShowDialog(this);
			
		}

        private void cmbEmp_Click(object sender, System.EventArgs e)
        {

        }

        private void tbrC_AfterToolCloseup(object sender, Infragistics.Win.UltraWinToolbars.ToolDropdownEventArgs e)
        {

        }
        
        /// <summary>
        /// Fills cmbEmpfrom and cmbTo from one table chosen by the text of cmbViewBy, whose option
        /// texts are built from the custom employee and vendor labels at index 0. Employee choices
        /// filter on isSub (0 for employees, -1 for vendors), and group choices read EmployeeGroup
        /// by IsVendorGroup. Errors are swallowed, leaving the combos as they were.
        /// </summary>
        private void ff_fillCombos()
		{
			DataRow newRow;
			DataTable dtEmployees;
			
			DataTable dtTemp;
			
			string vssAssignedEmployeesLabel = "";
			
			string vsQuery = "";
			
			string vsSelectedCmb = "";
			
			
			try
			{
				dtEmployees = new DataTable();
				dtTemp = new DataTable();
				vsSelectedCmb = cmbViewBy.Text;
				if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(vsSelectedCmb, "All " + mdlGProc.gs_Employee_CusLabels[0] + "s and " + mdlGProc.gs_Vendor_CusLabels[0] + "s", false) == 0)
				{
					vsQuery = "SELECT EmployeeID,EmpLName,EmpFName, EmpMI FROM Employee ORDER BY EmployeeID;";
					
					vssAssignedEmployeesLabel = "All " + mdlGProc.gs_Employee_CusLabels[0] + "s and " + mdlGProc.gs_Vendor_CusLabels[0] + "s";
				}
				else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(vsSelectedCmb, mdlGProc.gs_Employee_CusLabels[0] + "s Only", false) == 0)
				{
					vsQuery = "SELECT EmployeeID,EmpLName,EmpFName, EmpMI FROM Employee WHERE isSub=0 ORDER BY EmployeeID;";
					
					vssAssignedEmployeesLabel = "All " + mdlGProc.gs_Employee_CusLabels[0] + "s";
				}
				else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(vsSelectedCmb, mdlGProc.gs_Vendor_CusLabels[0] + "s Only", false) == 0)
				{
					vsQuery = "SELECT EmployeeID,EmpLName,EmpFName, EmpMI FROM Employee WHERE isSub=-1 ORDER BY EmployeeID;";
					vssAssignedEmployeesLabel = "All " + mdlGProc.gs_Vendor_CusLabels[0] + "s";
				}
				else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(vsSelectedCmb, mdlGProc.gs_Employee_CusLabels[0] + " Groups", false) == 0)
				{
					vsQuery = "SELECT   EGID ,EGName  FROM EmployeeGroup  WHERE IsVendorGroup=0 ORDER BY EGID;";
					vssAssignedEmployeesLabel = "All " + mdlGProc.gs_Employee_CusLabels[0] + " Groups";
				}
				else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(vsSelectedCmb, mdlGProc.gs_Vendor_CusLabels[0] + " Groups", false) == 0)
				{
					vsQuery = "SELECT   EGID ,EGName  FROM EmployeeGroup  WHERE IsVendorGroup=-1 ORDER BY EGID;";
					vssAssignedEmployeesLabel = "All " + mdlGProc.gs_Vendor_CusLabels[0] + " Groups";
				}
				else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(vsSelectedCmb, "All assigned " + mdlGProc.gs_Employee_CusLabels[0] + "s and " + mdlGProc.gs_Vendor_CusLabels[0] + "s", false) == 0)
				{
					// Combines employees flagged as BQ users with the distinct employees that have
					// any WebUsers row. This choice is the only one that sets
					// strAssignedEmpQueries.
					vsQuery = " Select  Employee.EmployeeID, Employee.EmpLName,  Employee.EmpFName,  Employee.EmpMI FROM Employee  where  Employee.BQUser=-1  UNION (SELECT DISTINCT Employee.EmployeeID,  Employee.EmpLName, Employee.EmpFName, Employee.EmpMI  FROM Employee RIGHT JOIN WebUsers ON Employee.EmployeeID  = WebUsers.EmployeeID)ORDER BY EmployeeID;";
					
					strAssignedEmpQueries = vsQuery;
					vssAssignedEmployeesLabel = "All assigned " + mdlGProc.gs_Employee_CusLabels[0] + "s and " + mdlGProc.gs_Vendor_CusLabels[0] + "s";
				}
				else
				{
					// An unmatched text lists all employees without ordering and leaves the label
					// empty, so the top row is blank.
					vsQuery = "SELECT EmployeeID,EmpLName,EmpFName, EmpMI  FROM Employee;";
				}
				
				
				dtEmployees = mdlGProc.gf_genericQueryExecute(vsQuery);
				// The label row is inserted at index 0, so real entries start at index 1. Its
				// first column receives the label; for group choices that column is EGID.
				newRow = dtEmployees.NewRow();
				newRow[0] = vssAssignedEmployeesLabel;
				dtEmployees.Rows.InsertAt(newRow, 0);
				
				
				if (!(dtEmployees == null))
				{
					// Both combos share the same DataTable. cmbEmpfrom starts at the first real
					// entry and cmbTo at the last one.
					cmbEmpfrom.DataSource = dtEmployees;
					if (cmbEmpfrom.Rows.Count > 1)
					{
						cmbEmpfrom.Rows[1].Selected = true;
					
					}
					
					cmbTo.DataSource = dtEmployees;
					if (cmbTo.Rows.Count > 1)
					{
						try
						{
							// If selecting the last row throws, cmbTo falls back to the first real
							// entry.
							cmbTo.Rows[cmbTo.Rows.Count - 1].Selected = true;
						}
						catch (Exception exept)
						{
							ProjectData.SetProjectError(exept);
							Exception ex = exept;
							cmbTo.Rows[1].Selected = true;
							ProjectData.ClearProjectError();
						}
					}
				}
				
			} 
			catch (Exception excep)
			{
				// Any failure is discarded without a message.
				ProjectData.SetProjectError(excep);
				Exception ex = excep;
				ProjectData.ClearProjectError();
			}
		}
	}
}
