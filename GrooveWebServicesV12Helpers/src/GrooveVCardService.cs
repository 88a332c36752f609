/*
 * Creates a VCard proxy aimed at Config.GetSetCurrent with default credentials and
 * pre-authentication, and disposes it in Dispose; the class has no calls or accessor of its own.
 */
using System;
using GrooveWebServicesV12Helpers.GrooveVCardWebService;

namespace GrooveWebServicesV12Helpers
{
	public class GrooveVCardService : IDisposable
	{
		VCard ws = null;

		public GrooveVCardService()
		{
			ws = new VCard();
			ws.Url = Config.GetSetCurrent;
			ws.Credentials = System.Net.CredentialCache.DefaultCredentials;
			ws.PreAuthenticate = true;
		}

		#region IDisposable Members

		public void Dispose()
		{
			if (ws != null)
			{
				try
				{
					ws.Dispose();
				}
				finally
				{

				}
			}
		}

		#endregion
	}
}
