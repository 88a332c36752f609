/*
 * Starts member operations on a Members proxy: creating and deleting a member, and entering or
 * leaving a space or tool, each identified by Guids sent as strings. The constructor points the
 * proxy at Config.GetSetCurrent and attaches the default credentials of the current security
 * context. Each method returns as soon as the request is started. Results arrive through the
 * proxy's completed events, which callers subscribe to on the object from GetService.
 */
using System;
using GrooveWebServicesV12Helpers.GrooveMembersWebService;

namespace GrooveWebServicesV12Helpers
{
	public class GrooveMembersHelper : IDisposable
	{
		Members ws = null;

		public GrooveMembersHelper()
		{
			ws = new Members();
			ws.Url = Config.GetSetCurrent;
			ws.Credentials = System.Net.CredentialCache.DefaultCredentials;
			ws.PreAuthenticate = true;
		}

		public Members GetService
		{
			get{ return ws; }
			set{ ws = value; }
		}

		public void Create(Guid memberId)
		{
			try
			{
				// Both trailing arguments are sent as empty strings, so the member id is the only
				// value that comes from the caller.
				ws.CreateAsync(memberId.ToString(),"","");
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void Delete(Guid memberId)
		{
			try
			{
				ws.DeleteAsync(memberId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void EnterSpace(Guid memberId, Guid spaceId)
		{
			try
			{
				ws.EnterSpaceAsync(memberId.ToString(),spaceId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void EnterTool(Guid memberId, Guid toolId)
		{
			try
			{
				ws.EnterToolAsync(memberId.ToString(), toolId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void ExitSpace(Guid memberId, Guid spaceId)
		{
			try
			{
				ws.ExitSpaceAsync(memberId.ToString(), spaceId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void ExitTool(Guid memberId, Guid toolId)
		{
			try
			{
				ws.ExitToolAsync(memberId.ToString(), toolId.ToString());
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
