namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// The one endpoint that the asynchronous wrappers' proxies (GrooveSpacesHelper and its kin)
	/// are pointed at.
	/// </summary>
	public static class Config
	{
		/// <summary>The local web services of the running client, as Context finds them.</summary>
		public static string GetSetCurrent
		{
			get { return new Context().Host + "/GWS/Groove/2.0/"; }
		}
	}
}
