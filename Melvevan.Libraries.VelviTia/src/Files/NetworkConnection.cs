/*
 * Opens a disk connection to a network share or network-drive path, using the given or default
 * credentials, and closes it again on dispose. Both constructors go through SetupConnection. It
 * records two flags: whether the path is a network path, and whether the path was unreachable
 * beforehand. Together these flags decide whether a connection is added and whether Dispose
 * cancels it.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Runtime.InteropServices;

namespace Melvevan.Libraries.VelviTia.Files
{
	public class NetworkConnection : IDisposable
	{
		private string _networkName;
		private bool _isNetworkDrive;
		private bool _newConnectionRequired;

		public NetworkConnection(string networkName, string userName, string password, string domain)
		{
			// Trims one trailing backslash, so "\\srv\share\" becomes "\\srv\share"; the other
			// constructor passes the path unchanged.
			if (networkName.EndsWith("\\")) networkName = networkName.Substring(0, networkName.Length - 1);

			// A null or empty user name keeps the process's default network credentials, and
			// password and domain are then ignored.
			var credentials = CredentialCache.DefaultNetworkCredentials;

			if (!string.IsNullOrEmpty(userName))
			{
				credentials = new NetworkCredential(userName, password, domain);
			}

			SetupConnection(networkName, credentials);
		}

		public NetworkConnection(string networkName, NetworkCredential credentials)
		{
			SetupConnection(networkName, credentials);
		}

		~NetworkConnection()
		{
			Dispose(false);
		}

		private static bool IsNetwork(string path)
		{
			// UNC paths count as network at once. Other paths are judged by the type of their root
			// drive, so "Z:\data" counts only when Z: is a network drive.
			if (path.StartsWith("\\\\")) return true;

			var pathInfo = new DirectoryInfo(path);
			var driveInfo = new DriveInfo(pathInfo.Root.ToString());

			return driveInfo.DriveType == DriveType.Network;
		}

		private void SetupConnection(string networkName, NetworkCredential credentials)
		{
			_networkName = networkName;
			_isNetworkDrive = IsNetwork(networkName);
			// Recorded before connecting, so that Dispose cancels only connections this object had
			// to add.
			_newConnectionRequired = !Directory.Exists(networkName);

			if (!_isNetworkDrive || !_newConnectionRequired) return;

			var netResource = new NetResource
			{
				Scope = ResourceScope.GlobalNetwork,
				ResourceType = ResourceType.Disk,
				DisplayType = ResourceDisplaytype.Share,
				RemoteName = networkName
			};

			var userName = string.IsNullOrEmpty(credentials.Domain)
				? credentials.UserName
				: $@"{credentials.Domain}\{credentials.UserName}";

			var result = WNetAddConnection2(netResource, credentials.Password, userName, 0);

			// Zero and 1219 both pass; any other code is thrown as a Win32Exception carrying the
			// system message.
			if (result != 0 && result != 1219)
			{
				var exception = new Win32Exception(result);

				throw exception;
			}
		}

		[DllImport("mpr.dll")]
		private static extern int WNetAddConnection2(NetResource netResource, string password, string username, int flags);

		[DllImport("mpr.dll")]
		private static extern int WNetCancelConnection2(string name, int flags, bool force);

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		protected virtual void Dispose(bool disposing)
		{
			// Uses the same flags as SetupConnection, so a path that was already reachable is
			// never cancelled; the cancel is forced.
			if (_isNetworkDrive && _newConnectionRequired)
				WNetCancelConnection2(_networkName, 0, true);
		}

		/// <summary>
		/// Sequential layout keeps the field order the native call reads, so fields must not be
		/// reordered or removed.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public class NetResource
		{
			public ResourceScope Scope;
			public ResourceType ResourceType;
			public ResourceDisplaytype DisplayType;
			public int Usage;
			public string LocalName;
			public string RemoteName;
			public string Comment;
			public string Provider;
		}

		public enum ResourceScope
		{
			Connected = 1,
			GlobalNetwork,
			Remembered,
			Recent,
			Context
		};

		public enum ResourceType
		{
			Any = 0,
			Disk = 1,
			Print = 2,
			Reserved = 8
		}

		public enum ResourceDisplaytype
		{
			Generic = 0x0,
			Domain = 0x01,
			Server = 0x02,
			Share = 0x03,
			File = 0x04,
			Group = 0x05,
			Network = 0x06,
			Root = 0x07,
			Shareadmin = 0x08,
			Directory = 0x09,
			Tree = 0x0a,
			Ndscontainer = 0x0b
		}
	}
}
