/*
 * Starts space operations on a Spaces proxy: exporting an archive, creating a space directly, from
 * a GSA or as a file-sharing space, updating, reading and deleting a space, and writing an
 * invitation file. Each method converts its Guid arguments with ToString and calls the proxy's
 * asynchronous variant. It therefore returns before the service has acted, and outcomes, including
 * any returned data, arrive through the proxy's completed events. The proxy is configured once in
 * the constructor and exposed as GetSpaces.
 */
using System;
using GrooveWebServicesV12Helpers.GrooveSpacesWebService;

namespace GrooveWebServicesV12Helpers
{
	public class GrooveSpacesHelper : IDisposable
	{
		Spaces ws = null;


		public GrooveSpacesHelper()
		{
			ws = new Spaces();
			ws.Url = Config.GetSetCurrent;
			ws.Credentials = System.Net.CredentialCache.DefaultCredentials;
			ws.PreAuthenticate = true;
		}

		public Spaces GetSpaces
		{
			get{ return ws; }
			set{ ws = value; }
		}

		public void ExportAsArchive(Guid spaceId, string archivePath)
		{
			try
			{
				// The archive is written by the client service to archivePath, which is not checked
				// here.
				ws.ExportAsArchiveAsync(spaceId.ToString(), archivePath);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void UpdateUnreadMark(Guid spaceId)
		{
			try
			{
				ws.UpdateUnreadMarkAsync(spaceId.ToString());

			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void Update(Guid spaceId, string newName, Guid groupG)
		{
			try
			{
				ws.UpdateAsync(spaceId.ToString(),newName);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		public void Create(Guid identityId, Guid spaceId, string newName, Guid groupG)
		{
			try
			{
				// The last argument is sent as an empty string; identityId and spaceId go as Guid
				// strings in the default form of 32 lowercase hex digits in hyphenated 8-4-4-4-12
				// groups.
				ws.CreateAsync(identityId.ToString(), spaceId.ToString(), newName,"");
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void Read(Guid spaceId)
		{
			try
			{
				ws.ReadSpaceAsync(spaceId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void Delete(Guid spaceId)
		{
			try
			{
				ws.DeleteAsync(spaceId.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void CreateFromGSAByRef(Guid userId, string gsa, string partner, string p, string p_2, string p_3, string p_4, string p_5, string p_6, string p_7, string p_8, string p_9, string p_10, string p_11)
		{
			try
			{
				// The thirteen caller strings after userId are passed through in order, and two
				// empty strings are appended for the proxy's last two parameters.
				ws.CreateFromGSAByRefAsync(userId.ToString(), gsa, partner, p, p_2, p_3, p_4, p_5, p_6, p_7, p_8, p_9, p_10, p_11, "", ""); ;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void CreateFromGSA(Guid userId, string gsa, string partner, string p, string p_2, string p_3, string p_4, string p_5, string spaceId, string p_6, string p_7, string p_8, string p_9, string p_10, string p_11)
		{
			try
			{
				// spaceId arrives here as a string rather than a Guid and is passed as the ninth
				// argument, between p_5 and p_6.
				ws.CreateFromGSAAsync(userId.ToString(), gsa, partner, p, p_2, p_3, p_4, p_5, spaceId, p_6, p_7, p_8, p_9, p_10, p_11); 
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		public void CreateGrooveFileSharingSpace(Guid userId, string p1, string p2, string p3, string p4)
		{
			try
			{
				ws.CreateGrooveFileSharingSpaceAsync(userId.ToString(), p1, p2, p3, p4); 
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		public void CreateInvitationFile(Guid spaceId, string path, string p1, string p2, string p3, string p4)
		{
			try
			{
				ws.CreateInvitationFileAsync(spaceId.ToString(), path, p1, p2, p3, p4); 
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
