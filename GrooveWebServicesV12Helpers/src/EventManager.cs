/*
 * Delivers the client's events to this process's callbacks, kept by subscription ID. The add
 * methods either create a subscription at the client and then register the callback, or, given an
 * existing ID, only register it. The first registration starts a single background poll thread.
 * After each 500 ms sleep, the thread reads the queued events of each distinct host plus callback
 * URI and hands each event to Deliver, which calls that subscription's callbacks. Removing the
 * last callback drops the entry and, unless asked to persist, the subscription at the client; the
 * listener table is only touched under a lock on it.
 */
namespace GrooveWebServicesV12Helpers
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.Threading;
	using Shared;
	using GrooveWebServicesV12Helpers.GrooveEventsWebService;
	using GrooveWebServicesV12Helpers.GrooveSubscriptionsWebService;

	/// <summary>
	/// Keeps the event callbacks of this process by subscription ID. The subscriptions live at the
	/// client, which queues their events for a callback URI; a background poll of the events
	/// service hands each event to the callbacks of its subscription ID.
	/// </summary>
	public class EventManager
	{
		/// <summary>
		/// Passed as the time to live of subscriptions created by the first AddEventListener
		/// overload; the aggregated overloads take theirs from the caller.
		/// </summary>
		internal const int DEFAULT_TIME_TO_LIVE_IN_HOURS = 8;
		const int POLL_INTERVAL_IN_MILLISECONDS = 500;

		/// <summary>This process's callback URI at the events service.</summary>
		public static string s_EventURI = "/GWS/Groove/2.0/Events/" + Guid.NewGuid().ToString("N");

		/// <summary>
		/// One entry per subscription ID: the context, identity and callback URI used to poll for
		/// its events and to remove it, plus every callback registered for it.
		/// </summary>
		class Listener
		{
			public Context Context;
			public string IdentityURL;
			public string CallbackURI;
			public List<IGrooveWebServicesEventCallback> Callbacks = new List<IGrooveWebServicesEventCallback>();
		}

		static readonly Dictionary<string, Listener> s_Listeners = new Dictionary<string, Listener>();
		static Thread s_PollThread;

		/// <summary>Creates a subscription at the client and registers the callback for it.</summary>
		public static string AddEventListener(Context i_Context, string i_IdentityURL, string i_EventClass,
			string i_SourceURI, string i_CallbackURI, IGrooveWebServicesEventCallback i_Callback)
		{
			// The query is empty here; only the aggregated overloads send one.
			string subscriptionID = CreateSubscription(i_Context, i_IdentityURL, i_EventClass, "", i_SourceURI,
				i_CallbackURI, DEFAULT_TIME_TO_LIVE_IN_HOURS);
			Register(i_Context, i_IdentityURL, i_CallbackURI, subscriptionID, i_Callback);
			return subscriptionID;
		}

		/// <summary>Registers the callback for a subscription that already exists.</summary>
		public static void AddEventListener(Context i_Context, string i_IdentityURL, string i_EventClass,
			string i_SourceURI, string i_CallbackURI, string i_SubscriptionID, int i_TimeToLive,
			IGrooveWebServicesEventCallback i_Callback)
		{
			Register(i_Context, i_IdentityURL, i_CallbackURI, i_SubscriptionID, i_Callback);
		}

		/// <summary>Creates a subscription to the events of every item under the source URI.</summary>
		public static string AddAggregatedEventListener(Context i_Context, string i_IdentityURL, string i_EventClass,
			string i_Query, string i_SourceURI, string i_CallbackURI, int i_TimeToLive,
			IGrooveWebServicesEventCallback i_Callback)
		{
			string subscriptionID = CreateSubscription(i_Context, i_IdentityURL, i_EventClass, i_Query, i_SourceURI,
				i_CallbackURI, i_TimeToLive);
			Register(i_Context, i_IdentityURL, i_CallbackURI, subscriptionID, i_Callback);
			return subscriptionID;
		}

		public static void AddAggregatedEventListener(Context i_Context, string i_IdentityURL, string i_EventClass,
			string i_Query, string i_SourceURI, string i_CallbackURI, string i_SubscriptionID, int i_TimeToLive,
			IGrooveWebServicesEventCallback i_Callback)
		{
			Register(i_Context, i_IdentityURL, i_CallbackURI, i_SubscriptionID, i_Callback);
		}

		public static void RemoveEventListener(string i_SubscriptionID, IGrooveWebServicesEventCallback i_Callback)
		{
			RemoveEventListener(i_SubscriptionID, i_Callback, false);
		}

		/// <summary>
		/// Unregisters the callback; when it was the last one, the subscription is deleted at the
		/// client unless it is to persist (its events then wait there for a later listener).
		/// </summary>
		public static void RemoveEventListener(string i_SubscriptionID, IGrooveWebServicesEventCallback i_Callback,
			bool i_PersistSubscription)
		{
			Listener listener;
			lock (s_Listeners)
			{
				if (!s_Listeners.TryGetValue(i_SubscriptionID, out listener))
					return;
				// List.Remove drops only the first occurrence, so a callback registered twice
				// stays registered once.
				listener.Callbacks.Remove(i_Callback);
				if (listener.Callbacks.Count > 0)
					return;
				s_Listeners.Remove(i_SubscriptionID);
			}
			// The client call runs outside the lock, so a slow removal does not hold up polling or
			// delivery; if it throws, the local entry is already gone.
			if (!i_PersistSubscription)
				CreateInitializedSubscriptionsWebService(listener.IdentityURL, listener.Context).Remove(i_SubscriptionID);
		}

		static string CreateSubscription(Context i_Context, string i_IdentityURL, string i_EventClass, string i_Query,
			string i_SourceURI, string i_CallbackURI, int i_TimeToLive)
		{
			Subscription subscription = new Subscription();
			subscription.EventClass = i_EventClass;
			subscription.Query = i_Query;
			subscription.SourceURI = i_SourceURI;
			subscription.CallbackURI = i_CallbackURI;
			subscription.TimeToLive = i_TimeToLive;
			DateTime start = DateTime.Now;
			string subscriptionID = CreateInitializedSubscriptionsWebService(i_IdentityURL, i_Context).Create(subscription);
			if (Context.TraceEnabled)
				Debug.WriteLine("SubscriptionsWebService::Create, " + DateTime.Now.Subtract(start).TotalMilliseconds + " ms");
			return subscriptionID;
		}

		static void Register(Context i_Context, string i_IdentityURL, string i_CallbackURI, string i_SubscriptionID,
			IGrooveWebServicesEventCallback i_Callback)
		{
			lock (s_Listeners)
			{
				Listener listener;
				// A later registration for the same ID keeps the first context, identity and
				// callback URI, and only adds its callback.
				if (!s_Listeners.TryGetValue(i_SubscriptionID, out listener))
				{
					listener = new Listener();
					listener.Context = i_Context;
					listener.IdentityURL = i_IdentityURL;
					listener.CallbackURI = i_CallbackURI;
					s_Listeners.Add(i_SubscriptionID, listener);
				}
				listener.Callbacks.Add(i_Callback);
				// Checked and started under the lock, so concurrent first registrations start only
				// one thread; being a background thread, it does not keep the process alive.
				if (s_PollThread == null)
				{
					s_PollThread = new Thread(Poll);
					s_PollThread.IsBackground = true;
					s_PollThread.Name = "EventManager";
					s_PollThread.Start();
				}
			}
		}

		static GrooveSubscriptions CreateInitializedSubscriptionsWebService(string i_IdentityURL, Context i_Context)
		{
			GrooveSubscriptions subscriptions = new GrooveSubscriptions();
			subscriptions.GrooveRequestHeaderValue = new GrooveSubscriptionsWebService.GrooveRequestHeader();
			subscriptions.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			subscriptions.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			subscriptions.Url = i_Context.Host + "/GWS/Groove/2.0/Subscriptions/";
			subscriptions.Timeout = i_Context.Timeout;
			return subscriptions;
		}

		/// <summary>
		/// Reads the queued events of each callback URI in use and delivers them; a client that
		/// cannot be reached is tried again on the next round.
		/// </summary>
		static void Poll()
		{
			while (true)
			{
				// Because the sleep comes first, a new listener waits at least 500 ms for its
				// first read.
				Thread.Sleep(POLL_INTERVAL_IN_MILLISECONDS);
				// Keyed by host plus callback URI, so subscriptions sharing a callback URI on one
				// client are read once per round; the last listener seen for a key supplies the
				// identity URL and request key.
				Dictionary<string, Listener> callbackURIs = new Dictionary<string, Listener>();
				// Only the copy is made under the lock; the web calls run outside it, so
				// registration and removal are not blocked by reads.
				lock (s_Listeners)
					foreach (Listener listener in s_Listeners.Values)
						callbackURIs[listener.Context.Host + listener.CallbackURI] = listener;
				foreach (Listener listener in callbackURIs.Values)
				{
					Event[] events;
					try
					{
						GrooveEvents grooveEvents = new GrooveEvents();
						grooveEvents.GrooveRequestHeaderValue = new GrooveEventsWebService.GrooveRequestHeader();
						grooveEvents.GrooveRequestHeaderValue.GrooveIdentityURL = listener.IdentityURL;
						grooveEvents.GrooveRequestHeaderValue.GrooveRequestKey = listener.Context.RequestKey;
						grooveEvents.Url = listener.Context.Host + listener.CallbackURI;
						grooveEvents.Timeout = listener.Context.Timeout;
						events = grooveEvents.Read();
					}
					catch (Exception e)
					{
						Debug.WriteLine("[EventManager]Events read failed: " + e.Message);
						// A failed read skips only this callback URI for this round; the other
						// URIs are still read.
						continue;
					}
					foreach (Event anEvent in events ?? new Event[0])
						Deliver(anEvent);
				}
			}
		}

		static void Deliver(Event i_Event)
		{
			IGrooveWebServicesEventCallback[] callbacks;
			lock (s_Listeners)
			{
				Listener listener;
				// Events with no subscription ID, or for an ID removed since the read, are
				// dropped.
				if (i_Event.SubscriptionID == null || !s_Listeners.TryGetValue(i_Event.SubscriptionID, out listener))
					return;
				// The callbacks are copied so they run outside the lock, and a callback may add or
				// remove listeners without changing the list being walked.
				callbacks = listener.Callbacks.ToArray();
			}
			foreach (IGrooveWebServicesEventCallback callback in callbacks)
			{
				try
				{
					callback.ProcessEvent(i_Event);
				}
				catch (Exception e)
				{
					// A throwing callback is only logged, so it stops neither the other callbacks
					// nor the poll thread.
					Debug.WriteLine("[EventManager]Event callback failed: " + e.Message);
				}
			}
		}
	}
}
