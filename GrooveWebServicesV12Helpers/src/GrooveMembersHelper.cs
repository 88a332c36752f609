using System;
using GrooveWebServicesV12Helpers.GrooveMembersWebService;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// Each call only starts the request. Results and server faults arrive later through the
	/// proxy's Completed events, reached via GetService.
	/// </summary>
	public class GrooveMembersHelper : IDisposable
	{
		Members ws = null;

		public GrooveMembersHelper()
		{
			ws = new Members();
			ws.Url = Config.GetSetCurrent;
			// Uses the Windows identity of the current process. PreAuthenticate then sends it with
			// later requests.
			ws.Credentials = System.Net.CredentialCache.DefaultCredentials;
			ws.PreAuthenticate = true;
		}

		public Members GetService
		{
			get{ return ws; }
			// Replacing the proxy does not dispose the old one, so the caller who swaps it in owns
			// the old instance.
			set{ ws = value; }
		}

		public void Create(Guid x)
		{
			try
			{
				ws.CreateAsync(x.ToString(),"","");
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

		public void EnterSpace(Guid x, Guid s)
		{
			try
			{
				// The member Guid comes first and the space Guid second, in the same order the
				// proxy method takes them.
				ws.EnterSpaceAsync(x.ToString(),s.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void EnterTool(Guid x, Guid t)
		{
			try
			{
				ws.EnterToolAsync(x.ToString(), t.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void ExitSpace(Guid x, Guid s)
		{
			try
			{
				ws.ExitSpaceAsync(x.ToString(), s.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void ExitTool(Guid x, Guid t)
		{
			try
			{
				ws.ExitToolAsync(x.ToString(), t.ToString());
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
