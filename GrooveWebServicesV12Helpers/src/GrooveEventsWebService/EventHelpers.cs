using System.Xml;
using System.Xml.Serialization;
using GrooveWebServicesV12Helpers.GrooveContactsWebService;

namespace GrooveWebServicesV12Helpers.GrooveEventsWebService
{
	///	<summary>
	/// Class to handle deletions for which no delete events are generated
	/// </summary>
	[XmlType(
		Namespace="http://webservices.groove.net/Groove/2.0/Discussion/",
		TypeName="DiscussionDeleteEventData"
	)]
	public class GrooveDiscussionDeleteEventData : EventData
	{
		/// <summary>
		/// DiscussionIDs deleted in this event
		/// </summary>
		[System.Xml.Serialization.XmlArrayItemAttribute("ID", Namespace="http://webservices.groove.net/Groove/2.0/Core/")]
		public string[] DiscussionIDs = null;
	}


	///	<summary>
	/// Class to handle contact additions for which the event data returned from the service 
	/// is messed up - it contains the add and the update data model, which causes the deserializer to throw an error
	/// </summary>
	[XmlType(
		Namespace="http://webservices.groove.net/Groove/2.0/Contacts/",
		TypeName="ContactAddEventData"
	)]
	public class GrooveContactAddEventData : EventData
	{
		/// <summary>
		/// Added contact
		/// </summary>
		public Contact Contact = null;
	}

	///	<summary>
	/// Class to handle contact updates for which the event data returned from the service 
	/// is messed up - it contains the add and the update data model, which causes the deserializer to throw an error
	/// </summary>
	[XmlType(
		Namespace="http://webservices.groove.net/Groove/2.0/Contacts/",
		TypeName="ContactUpdateEventData"
	)]
	public class GrooveContactUpdateEventData : EventData
	{
		/// <summary>
		/// Updated contact
		/// </summary>
		public Contact Contact = null;
	}

}
