/*
 * Manages subscriptions through a Subscriptions proxy: it creates aggregated subscriptions in two
 * ways, and updates or deletes a subscription by its Guid. Each method only starts the proxy's
 * asynchronous call. Results of a create come back through the CreateAggregated and
 * CreateAggregated2 completed events on the proxy exposed by GetService.
 */
using System;
using GrooveWebServicesV12Helpers.GrooveSubscriptionsWebService;

namespace GrooveWebServicesV12Helpers
{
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

		public void Update(Guid subscriptionId, string sourceURI, int timeToLive, int j, int k, bool g)
		{
			try
			{
				ws.UpdateAsync(subscriptionId.ToString(), sourceURI, timeToLive, j, k, g);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void Delete(Guid subscriptionId)
		{
			try
			{
				ws.DeleteAsync(subscriptionId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void CreateAggregated2(Guid identityId, string sourceURI, string callbackURI, int timeToLive) 
		{
			try
			{
				// Unlike CreateAggregated, which names an identity and a space, this call sends a
				// source URI, a callback URI and timeToLive exactly as the caller gives them.
				ws.CreateAggregated2Async(identityId.ToString(), sourceURI, callbackURI, timeToLive );
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		
		public void CreateAggregated(Guid identityId, Guid spaceId)
		{
			try
			{
				ws.CreateAggregatedAsync(identityId.ToString(), spaceId.ToString());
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
