// Stand-in for the collaboration client (Groove): subscriptions and the events queued for them
// (Subscriptions and Events services of the stand-in host).
using System;
using System.Collections.Generic;
using System.Linq;
using GrooveWebServicesV12Helpers.GrooveEventsWebService;
using GrooveWebServicesV12Helpers.GrooveSubscriptionsWebService;

namespace GrooveHost
{
	public partial class Host
	{
		class HostSubscription
		{
			public string ID, IdentityURL, EventClass, Query, SourceURI, CallbackURI;
			public int TimeToLive;
		}

		readonly List<HostSubscription> m_Subscriptions = new List<HostSubscription>();
		/// <summary>Queued events by callback URI.</summary>
		readonly Dictionary<string, List<Event>> m_EventQueues = new Dictionary<string, List<Event>>();

		/// <summary>Adds a subscription (with a new ID unless one is given) and returns its ID.</summary>
		public string AddSubscription(string i_ID, string i_IdentityURL, string i_EventClass, string i_Query, string i_SourceURI, string i_CallbackURI, int i_TimeToLive)
		{
			if (string.IsNullOrEmpty(i_EventClass) || string.IsNullOrEmpty(i_CallbackURI))
				throw new Exception("A subscription needs an event class and a callback URI");
			HostSubscription subscription = new HostSubscription
			{
				ID = i_ID ?? Guid.NewGuid().ToString(), IdentityURL = i_IdentityURL, EventClass = i_EventClass, Query = i_Query,
				SourceURI = i_SourceURI ?? "", CallbackURI = i_CallbackURI, TimeToLive = i_TimeToLive
			};
			lock (m_Subscriptions) m_Subscriptions.Add(subscription);
			return subscription.ID;
		}

		public void RemoveSubscription(string i_ID)
		{
			lock (m_Subscriptions)
				if (m_Subscriptions.RemoveAll(subscription => subscription.ID == i_ID) == 0)
					throw new Exception("Unknown subscription '" + i_ID + "'");
		}

		/// <summary>Queues an event for every subscription whose event class and source match.</summary>
		public void QueueEvent(string i_EventClass, string i_SourceURI, string i_EventType, object i_EventData)
		{
			lock (m_Subscriptions)
			{
				foreach (HostSubscription subscription in m_Subscriptions)
				{
					if (subscription.EventClass != i_EventClass || !string.Equals(subscription.SourceURI, i_SourceURI, StringComparison.OrdinalIgnoreCase))
						continue;
					List<Event> queue;
					if (!m_EventQueues.TryGetValue(subscription.CallbackURI, out queue))
						m_EventQueues[subscription.CallbackURI] = queue = new List<Event>();
					queue.Add(new Event { EventType = i_EventType, EventData = (EventData)i_EventData, SubscriptionID = subscription.ID });
				}
			}
		}

		[Registers]
		void RegisterEvents()
		{
			Register(Ns("Subscriptions") + "Create", request =>
			{
				Subscription subscription = (Subscription)request.Args[0];
				if (subscription == null) throw new Exception("No subscription given");
				return AddSubscription(null, request.IdentityURL, subscription.EventClass, subscription.Query, subscription.SourceURI,
					subscription.CallbackURI, subscription.TimeToLive);
			});
			Register(Ns("Subscriptions") + "Remove", request => { RemoveSubscription((string)request.Args[0]); return null; });
			// Reads and removes the events queued for the callback URI that is the target.
			Register(Ns("Events") + "Read", request =>
			{
				lock (m_Subscriptions)
				{
					List<Event> queue;
					if (!m_EventQueues.TryGetValue(request.Path, out queue)) return new Event[0];
					m_EventQueues.Remove(request.Path);
					return queue.ToArray();
				}
			});
		}
	}
}
