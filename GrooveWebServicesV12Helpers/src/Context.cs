using System;
using Microsoft.Win32;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// Where the local web services of the running client are: the client publishes its port and
	/// request key under HKCU\Software\Groove\WebServices; no values means it is not running.
	/// </summary>
	public class Context
	{
		internal const string RegistryKeyPath = @"Software\Groove\WebServices";

		public static bool TraceEnabled = false;

		private string m_Host;
		private string m_RequestKey;

		public Context()
		{
			if (!ReadRegistry())
				throw new Exception("Groove Web Services are not available: the client is not running.");
		}

		private bool ReadRegistry()
		{
			using (RegistryKey key = Registry.CurrentUser.OpenSubKey(RegistryKeyPath))
			{
				string port = key == null ? null : key.GetValue("LocalHTTPPort") as string;
				string requestKey = key == null ? null : key.GetValue("LocalRequestKey") as string;
				if (string.IsNullOrEmpty(port) || string.IsNullOrEmpty(requestKey))
					return false;
				m_Host = "http://127.0.0.1:" + port;
				m_RequestKey = requestKey;
				return true;
			}
		}

		/// <summary>Base URL of the local web services, e.g. http://127.0.0.1:9080.</summary>
		public string Host { get { return m_Host; } }

		public string RequestKey { get { return m_RequestKey; } }

		/// <summary>Timeout of each web service call in milliseconds.</summary>
		public int Timeout { get { return 60000; } }

		/// <summary>True for a Groove 1.2 client; the stand-in host is a 2007 (V12) one.</summary>
		public bool Groove12 { get { return false; } }

		/// <summary>
		/// Re-reads the published values; true when the client's request key is no longer the
		/// given one (the client was restarted), in which case the new host and key are taken.
		/// </summary>
		public bool ReinitNeeded(string i_RequestKey)
		{
			ReadRegistry();
			return m_RequestKey != i_RequestKey;
		}
	}
}
