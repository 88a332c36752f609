// Stand-in for the collaboration client (Groove): the Accounts service of the stand-in host.
using System.Linq;
using System.Xml.Linq;
using GrooveWebServicesV12Helpers.GrooveAccountsWebService;

namespace GrooveHost
{
	public partial class Host
	{
		/// <summary>The Spaces URI of an identity: the source of its space events.</summary>
		public static string SpacesURIOf(XElement i_Identity)
		{
			return "/GWS/Groove/2.0/Spaces/grooveIdentity/" + ((string)i_Identity.Attribute("URI")).Replace("grooveIdentity://", "").TrimEnd('@');
		}

		public static string MessagesURIOf(XElement i_Account)
		{
			return "/GWS/Groove/2.0/Messages/" + LastSegment((string)i_Account.Attribute("URI"));
		}

		[Registers]
		void RegisterAccounts()
		{
			Register(Ns("Accounts") + "Read", request => Data.Root.Elements("Account").Select(account => new Account2
			{
				Name = (string)account.Attribute("Name"),
				URI = (string)account.Attribute("URI"),
				Messages = MessagesURIOf(account),
				Identities = account.Elements("Identity").Select(identity => new Identity2
				{
					Name = (string)identity.Attribute("Name"),
					URI = (string)identity.Attribute("URI"),
					Spaces = SpacesURIOf(identity),
					AdditionalServices = identity.Elements("Service").Select(service => new Service
					{
						Name = (string)service.Attribute("Name"), URI = (string)service.Attribute("URI")
					}).ToArray()
				}).ToArray()
			}).ToArray());
		}
	}
}
