/*
 * Starts tool operations on a Tools proxy: listing the available tools, and reading, updating,
 * marking unread or deleting a tool by its Guid. Every method forwards to the proxy's asynchronous
 * call and returns at once. The tool list and tool data come back through the ReadAvailableTools
 * and ReadTool completed events on the proxy from GetService.
 */
using System;
using GrooveWebServicesV12Helpers.GrooveToolsWebService;

namespace GrooveWebServicesV12Helpers
{
	public class GrooveToolsHelper : IDisposable
	{
		Tools ws = null;

		public GrooveToolsHelper()
		{
			ws = new Tools();
			ws.Url = Config.GetSetCurrent;
			ws.Credentials = System.Net.CredentialCache.DefaultCredentials;
			ws.PreAuthenticate = true;
		}

		public Tools GetService
		{
			get{ return ws; }
			set{ ws = value; }
		}

		public void Delete(Guid toolId)
		{
			try
			{
				ws.DeleteAsync(toolId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void ReadAvailableTools()
		{
			try
			{
				ws.ReadAvailableToolsAsync();
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void ReadTool(Guid toolId)
		{
			try
			{
				ws.ReadToolAsync(toolId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void UpdateUnreadMark(Guid toolId)
		{
			try
			{
				ws.UpdateUnreadMarkAsync(toolId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void Update(Guid toolId, string newName, bool groupG)
		{
			try
			{
				// groupG is a bool here and is sent unchanged as the third argument.
				ws.UpdateAsync(toolId.ToString(), newName, groupG); 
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
