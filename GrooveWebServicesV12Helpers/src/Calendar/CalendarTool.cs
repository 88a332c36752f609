/*
 * Gives a Calendar tool's entries as CalendarEntry objects. CalendarEntries reads them on each
 * access, through a proxy that CreateInitializedCalendarWebService points at the tool's data URI
 * on the context's host, sending the tool's identity URL and the context's request key. Each entry
 * keeps its tool, and reports its identity URL through it.
 */
namespace GrooveWebServicesV12Helpers.Calendar
{
	using System;
	using GrooveWebServicesV12Helpers.GrooveCalendarWebService;

	public class CalendarTool : Tool
	{
		public CalendarTool(Space i_Space, GrooveToolsWebService.Tool i_Tool) : base(i_Space, i_Tool) { }

		public CalendarEntry[] CalendarEntries
		{
			get
			{
				GrooveCalendarWebService.CalendarEntry[] entries = CreateInitializedCalendarWebService(IdentityURL, DataURI, Context).Read();
				// A null result from Read becomes an empty array, so callers get zero entries
				// rather than null.
				return Array.ConvertAll(entries ?? new GrooveCalendarWebService.CalendarEntry[0], entry => new CalendarEntry(this, entry));
			}
		}

		public static GrooveCalendar CreateInitializedCalendarWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveCalendar grooveCalendar = new GrooveCalendar();
			grooveCalendar.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveCalendar.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveCalendar.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			// The target URI is appended to the host as given, so it has to begin with a slash.
			grooveCalendar.Url = i_Context.Host + i_TargetURI;
			grooveCalendar.Timeout = i_Context.Timeout;
			return grooveCalendar;
		}
	}

	public class CalendarEntry
	{
		CalendarTool m_CalendarTool;
		GrooveCalendarWebService.CalendarEntry m_Entry;

		public CalendarEntry(CalendarTool i_CalendarTool, GrooveCalendarWebService.CalendarEntry i_Entry)
		{
			m_CalendarTool = i_CalendarTool;
			m_Entry = i_Entry;
		}

		public string Description { get { return m_Entry.Description; } }

		public string Details { get { return m_Entry.Details; } }

		public DateTime Start { get { return m_Entry.Start; } }

		public DateTime End { get { return m_Entry.End; } }

		public DateTime Created { get { return m_Entry.Created; } }

		public string CreatedBy { get { return m_Entry.CreatedBy; } }

		public DateTime Modified { get { return m_Entry.Modified; } }

		public string ModifiedBy { get { return m_Entry.ModifiedBy; } }

		public string URI { get { return m_Entry.URI; } }

		/// <summary>
		/// Taken from the tool rather than the entry record, so every entry of one tool reports the
		/// same identity.
		/// </summary>
		public string IdentityURL { get { return m_CalendarTool.IdentityURL; } }

		public CalendarTool CalendarTool { get { return m_CalendarTool; } }
	}
}
