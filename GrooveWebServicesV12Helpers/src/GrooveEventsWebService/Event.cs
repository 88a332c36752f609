namespace GrooveWebServicesV12Helpers.GrooveEventsWebService
{
	/// <summary>An event queued at the client for a subscription: its type and typed data.</summary>
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Events/")]
	public class Event
	{
		public string EventType;
		public EventData EventData;
		public string SubscriptionID;
	}

	/// <summary>
	/// Base of every event's data; the host writes the derived type as xsi:type, so the listed
	/// types come back as themselves.
	/// </summary>
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Events/")]
	[System.Xml.Serialization.XmlInclude(typeof(GrooveSpaceAddEventData))]
	[System.Xml.Serialization.XmlInclude(typeof(GrooveSpaceDeleteEventData))]
	[System.Xml.Serialization.XmlInclude(typeof(GrooveSpaceRenameEventData))]
	[System.Xml.Serialization.XmlInclude(typeof(GrooveToolUpdateEventData))]
	[System.Xml.Serialization.XmlInclude(typeof(GrooveContactSearchResultsEventData))]
	[System.Xml.Serialization.XmlInclude(typeof(GrooveContactFetchResultsEventData))]
	public class EventData
	{
	}
}
