/*
 * Wraps a native licensing library through P/Invoke in static helpers that check for a valid
 * licence, describe its expiry and read an installation identifier. Each check initialises the
 * library with the product id and version, reads the licence fields into shared static state and,
 * when the time-limit flag is set, compares the stored expiry date with today. GetInfoString reads
 * that state, so it reflects only the most recent check. HasLicence can open an editing dialog
 * between two checks.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AldeRo
{
	public class Lic
	{
		/// <summary>
		/// When true, HasLicence opens the editing dialog and shows an error message box on
		/// failure; when false it stays silent.
		/// </summary>
		static private bool mbShowForm = false;
		static public bool ShowDialog
		{
			get
			{
				return mbShowForm;
			}
			set
			{
				mbShowForm = value;
			}
		}

		static private int miProductVersion = 4;
		static public int ProductVersion
		{
			get
			{
				return miProductVersion;
			}
			set
			{
				miProductVersion = value;
			}
		}

		static private int miProductID = 1;
		static public int ProductId
		{
			get
			{
				return miProductID;
			}
			set
			{
				miProductID = value;
			}
		}

		/// <summary>
		/// Filled by slGetLicence in CanGetLicence; year holds an offset from 2000.
		/// </summary>
		static private ushort day,month,year,fTimeLimit;
		static private ushort uid,ud1,ud2;
		static private bool fLicFound;

		/// <summary>
		/// Creating an instance resets any ProductVersion or ProductId set earlier back to 4 and 1.
		/// </summary>
		public Lic()
		{
			miProductVersion = 4;
			miProductID = 1;
		}

		#region DLL Functions
		[DllImport("SLDLL.DLL")]
		public static extern int slGetLicence(ref ushort day,ref ushort month,ref ushort year,ref ushort fTimeLimit,ref ushort uid,ref ushort ud1,ref ushort ud2);

		[DllImport("SLDLL.DLL")]
		public static extern int slInit(string password,int prod,int ver);
		[DllImport("SLDLL.DLL")]
		public static extern int slValidateLicence(string lic);
		[DllImport("SLDLL.DLL")]
		public static extern int slPutLicence(string lic);

		[DllImport("SLDLL.DLL")]
		public static extern void slGetInstId(byte[]  instid);
		#endregion

		#region public static utility funtions
		public static string GetInfoString()
		{
			if ( fLicFound == true )
			{
				// For example, day 5, month 3 and year 24 give "Upto : 5/3/2024 (uid)".
				return "Upto : " + day.ToString() + "/" + month.ToString() + "/" + (year+2000).ToString() + " (" + uid.ToString() + ")";
			}
			return "No Licence Found";
		}

		public static string GetLicenseKey()
		{
			string sKey = "";
			int i1;
			// If initialisation returns 0, an empty key is returned.
			if ( slInit("LICENSING_PASSWORD_PLACEHOLDER",miProductID,miProductVersion) != 0 )
			{
				byte[] baKey = new byte[200];
				slGetInstId(baKey);
				sKey = "";
				// Reads bytes up to the first zero as a NUL-terminated single-byte string.
				for (i1 = 0; baKey[i1] != 0; i1++)
				{
					sKey += (char)baKey[i1];
				}
			}
			return sKey;
		}

		public static bool CanGetLicence()
		{
			// Cleared first so that a failed check makes GetInfoString report no licence.
			fLicFound = false;
			if ( slInit("LICENSING_PASSWORD_PLACEHOLDER",miProductID,miProductVersion) != 0 )
			{
				day = month = year = fTimeLimit = 0;
				uid = ud1 = ud2 = 0;
				if ( slGetLicence(ref day,ref month,ref year,ref fTimeLimit,ref uid,ref ud1,ref ud2) != 0 )
				{
					// A licence without the time-limit flag never expires; with it, the expiry day
					// itself still passes, so year 24, month 3, day 5 passes on 5 March 2024 and
					// fails on 6 March.
					if ( fTimeLimit != 0 )
					{
						if ( DateTime.Now.Year > year+2000)
						{
							return false;
						}
						if ( DateTime.Now.Year == year+2000 )
						{
							if ( DateTime.Now.Month > month )
							{
								return false;
							}
							if ( DateTime.Now.Month == month )
							{
								if ( DateTime.Now.Day > day )
								{
									return false;
								}
							}
						}
					}
					fLicFound = true;
					return true;
				}
			}
			return false;
		}

		static public bool HasLicence()
		{
			try
			{
				if ( CanGetLicence() == true )
				{
					return true;
				}
				editLic frm;
				if ( mbShowForm == true )
				{
					frm = new editLic();
					frm.ShowDialog();
				}

				// Checked again because the dialog may have stored a licence.
				if ( CanGetLicence() == true )
				{
					return true;
				}
				slPutLicence("ABCDEDFGHIJKLM");
			}
			catch
			{
				// Any exception, including one from a native call, makes the method return false.
				if ( mbShowForm == true )
				{
					MessageBox.Show("Cannot get the licence");
				}
			}
			return false;
		}

		static public void ShowEditLic()
		{
			editLic frm = new editLic();
			frm.ShowDialog();
		}
		#endregion
	}
}
