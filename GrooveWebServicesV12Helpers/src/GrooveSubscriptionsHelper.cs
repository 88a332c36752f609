using System;
using GrooveWebServicesV12Helpers.GrooveSubscriptionsWebService;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// Wrapper over the Subscriptions proxy. Every operation is asynchronous, and its outcome comes
	/// through the proxy's events.
	/// </summary>
	public class GrooveSubscriptionsHelper : IDisposable
	{
		Subscriptions ws = null;

		public GrooveSubscriptionsHelper()
		{
			ws = new Subscriptions();
			ws.Url = Config.GetSetCurrent;
			ws.Credentials = System.Net.CredentialCache.DefaultCredentials;
			ws.PreAuthenticate = true;
		}

		public Subscriptions GetService
		{
			get{ return ws; }
			set{ ws = value; }
		}

		public void Update(Guid x, string sp, int f, int j, int k, bool g)
		{
			try
			{
				// The three integers and the flag are forwarded as they are, with no range checks
				// done here.
				ws.UpdateAsync(x.ToString(), sp, f, j, k, g);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void Delete(Guid x)
		{
			try
			{
				ws.DeleteAsync(x.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void CreateAggregated2(Guid x, string sp, string p, int y) 
		{
			try
			{
				// CreateAggregated2 takes plain strings and an int, unlike CreateAggregated, which
				// converts two Guids.
				ws.CreateAggregated2Async(x.ToString(), sp, p, y );
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		
		public void CreateAggregated(Guid x, Guid sp)
		{
			try
			{
				ws.CreateAggregatedAsync(x.ToString(), sp.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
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
