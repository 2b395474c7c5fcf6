/*
 * Connects the process to a UNC share through NetUseAdd with an explicit user, domain and
 * password, and removes the connection through NetUseDel. NetUseWithCredentials must be called
 * first, because it stores the path and credentials in the fields that the connect and delete
 * steps read. The last API result is kept for LastError and LastErrorDetails. The type is marked
 * obsolete as an error, so code that references it does not compile.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Runtime.InteropServices;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;

namespace Melvevan.Libraries.VelviTia.Files
{
	[Obsolete("Use NetworkFolder class instead", true)]
	public class UNCAccessWithCredentials : IDisposable
	{
		private string sUNCPath;
		private string sUser;
		private string sPassword;
		private string sDomain;
		private int iLastError;
		private bool connectionAdded = false;

		// NetUseAdd
		[DllImport("NetApi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		internal static extern uint NetUseAdd(
			string UncServerName,
			uint Level,
			ref USE_INFO_2 Buf,
			out uint ParmError);

		// NetUseDelete definition
		[DllImport("NetApi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		private static extern uint NetUseDel(
			string UncServerName,
			string UseName,
			uint ForceCond);

		// end dll definitions


		// track resource state
		private bool disposed = false;

		/// <summary>
		/// Sequential Unicode layout read by NetUseAdd at level 2; the field order must stay as it
		/// is.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal struct USE_INFO_2 // USE_INFO_2
		{
			internal string ui2_local;
			internal string ui2_remote;
			internal string ui2_password;
			internal uint ui2_status;
			internal uint ui2_asg_type;
			internal uint ui2_refcount;
			internal uint ui2_usecount;
			internal string ui2_username;
			internal string ui2_domainname;
		}

		public UNCAccessWithCredentials()
		{
		}

		public int LastError
		{
			get { return iLastError; }
		}

		public string LastErrorDetails
		{
			// Turns the stored Win32 code into the system's message text.
			get { return new Win32Exception(iLastError).Message; }
		}

		public void Dispose()
		{
			// Deletes at most once, and only when this object added the connection.
			if (!disposed && connectionAdded)
				NetUseDelete();

			disposed = true;

			// take this object off the finalization queue
			// and prevent finalization from being called
			GC.SuppressFinalize(this);
		}

		// Connects to a UNC path using the credentials supplied.
		public bool NetUseWithCredentials(string UNCPath, string User, string Domain, string Password)
		{
			sUNCPath = UNCPath;
			// Make sure we are not ending with '\'
			if (sUNCPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
				sUNCPath = sUNCPath.Remove(sUNCPath.Length - 1, 1);

			sUser = User;
			sPassword = Password;
			sDomain = Domain;

			return InternalNetUseWithCredentials();
		}

		// Connects to a UNC path using the credentials supplied.
		private bool InternalNetUseWithCredentials()
		{
			uint returncode = 0;

			// Tests only the path root, so "\\srv\share\sub" is checked as "\\srv\share". If that
			// root exists, no connection is made and the method returns true.
			if (Directory.Exists(Path.GetPathRoot(sUNCPath)))
			{
				// Already accessible, no credentials need to be applied
				Logging.LogInfo("UNC access to " + sUNCPath + " was successful");
			}
			else
			{
				Logging.LogInfo("Applying UNC Credentials to " + sUNCPath);

				// Create and set values for USE_INFO_2 structure.
				USE_INFO_2 useinfo = new USE_INFO_2();

				useinfo.ui2_remote = sUNCPath;
				useinfo.ui2_username = sUser;
				useinfo.ui2_domainname = sDomain;
				useinfo.ui2_password = sPassword;
				useinfo.ui2_asg_type = 0;
				useinfo.ui2_usecount = 1;

				// Make the API call
				uint parm_err = 0;
				// A null server name targets the local machine, and level 2 tells the API to read
				// the USE_INFO_2 layout.
				returncode = NetUseAdd(null, 2, ref useinfo, out parm_err);
				iLastError = Convert.ToInt32(returncode);
				connectionAdded = (returncode == 0);
				// A nonzero code is logged and thrown rather than returned, so callers only ever
				// receive true.
				if (returncode != 0) // 0 = Success
				{
					string sError =
						($"An error occured while trying to Net Use [{sUNCPath}]. Details : {LastErrorDetails}");
					Logging.LogError(sError);
					throw new ApplicationException(sError);
				}
			}

			return (returncode == 0);
		}

		// Disconnects from a UNC path.
		public bool NetUseDelete()
		{
			try
			{
				// Uses the stored path as the connection name; a nonzero code returns false with
				// LastError set.
				uint returncode = NetUseDel(null, sUNCPath, 2);
				iLastError = Convert.ToInt32(returncode);
				return (returncode == 0);
			}
			catch
			{
				// If the call itself throws, the last Win32 error reported by marshalling is kept
				// instead.
				iLastError = Marshal.GetLastWin32Error();
				return false;
			}
		}
	}
}
