namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// Base of a wrapper's UI work, given the handle of the window that owns it (GrooveLocalHelper
	/// passes none).
	/// </summary>
	public class HelperBase
	{
		public HelperBase(System.IntPtr i_OwnerWindow)
		{
		}
	}
}
