/*
 * Issues message operations through a Messages proxy: setting the unread mark, updating, deleting,
 * replying, forwarding and reading, each keyed by the message Guid in string form. Every call uses
 * the proxy's asynchronous variant, so a method returns once the request is started. Results such
 * as the reply created by CreateReply come back on the proxy's completed events. The proxy gets
 * its URL from Config.GetSetCurrent and uses default credentials, and Dispose releases whichever
 * proxy GetService holds at that time.
 */
using System;
using GrooveWebServicesV12Helpers.GrooveMessagesWebService;

namespace GrooveWebServicesV12Helpers
{
    public class GrooveMessagesWS : IDisposable
    {
        Messages ws = null;

        public GrooveMessagesWS()
		{
			ws = new Messages();
			ws.Url = Config.GetSetCurrent;
			ws.Credentials = System.Net.CredentialCache.DefaultCredentials;
			ws.PreAuthenticate = true;
		}

		public Messages GetService
		{
			get{ return ws; }
			set{ ws = value; }
		}

		public void UpdateUnreadMark(Guid msgGuid, bool unread)
		{
			try
			{
				ws.UpdateUnreadMarkAsync(msgGuid.ToString(), unread);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// The flags and integers x, z, zz and xx reach UpdateAsync unchanged and in this order, so
		/// their meaning is set by the service's Update operation.
		/// </summary>
		public void Update(Guid msgGuid, string subject, bool x, string body, int z, int zz, bool xx)
		{
			try
			{
				ws.UpdateAsync(msgGuid.ToString(), subject, x, body, z, zz, xx);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

        public void Delete(Guid msgGuid)
		{
			try
			{
				ws.DeleteAsync(msgGuid.ToString());
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

        public void CreateReply(Guid msgGuid, string subject, string body, int attachmentType, string[] attachments)
        {
            try
            {
                // The attachments array is passed as given; a null or empty array is not checked
                // here.
                ws.CreateReplyAsync(msgGuid.ToString(), subject, body, attachmentType, attachments);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public void CreateForward(Guid msgGuid, string subject, string body, int attachmentType, string[] attachments)
        {
            try
            {
                ws.CreateForwardAsync(msgGuid.ToString(), subject, body, attachmentType, attachments);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public void ReadMessage(Guid msgGuid)
        {
            try
            {
                ws.ReadMessageAsync(msgGuid.ToString());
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
