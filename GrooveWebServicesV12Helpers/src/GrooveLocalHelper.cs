/*
 * Wraps a LocalService proxy so callers pass a Guid and the helper starts a View or
 * SendInvitationToChat request with that Guid's string form. The proxy is created and pointed at
 * Config.GetSetCurrent in the constructor, can be read or replaced through GetService, and is
 * disposed by Dispose.
 */
using System;
using GrooveWebServicesV12Helpers.GrooveLocalWebService;

namespace GrooveWebServicesV12Helpers
{
	public class GrooveLocalHelper : IDisposable
	{
		LocalService ws = null;
        HelperBase wsb = null;
        IntPtr hwnd = IntPtr.Zero;

		public GrooveLocalHelper()
		{
			ws = new LocalService();
			ws.Url = Config.GetSetCurrent;
			ws.PreAuthenticate = true;
            // hwnd still holds IntPtr.Zero at this point, so HelperBase always receives the zero
            // handle.
            wsb = new HelperBase(hwnd);
		}

		public LocalService GetService
		{
			get{ return ws; }
			set{ ws = value; }
		}


        public void View(Guid x)
        {
            try
            {
                ws.ViewAsync(x.ToString());
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public void SendInvitationToChat(Guid x)
        {
            try
            {
                ws.SendInvitationToChatAsync(x.ToString());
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
