/*
 * Wraps a service record of the accounts service and exposes its name and URI.
 */
namespace GrooveWebServicesV12Helpers
{
	/// <summary>An additional service that an identity offers.</summary>
	public class Service
	{
		private GrooveAccountsWebService.Service m_Service;

		public Service(GrooveAccountsWebService.Service i_Service)
		{
			m_Service = i_Service;
		}

		public string Name { get { return m_Service.Name; } }

		public string URI { get { return m_Service.URI; } }
	}
}
