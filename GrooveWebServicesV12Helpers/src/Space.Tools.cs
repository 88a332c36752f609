using System;
using System.Collections;
using System.Diagnostics;

namespace GrooveWebServicesV12Helpers
{
	public partial class Space
	{
		/// <summary>
		/// The tools of the space, read from the client on each call: Files, Calendar, Discussion,
		/// Forms and Forms2 tools as their own classes, any other type as a plain Tool.
		/// </summary>
		public Tool[] Tools
		{
			get
			{
				GrooveToolsWebService.GrooveTools grooveTools = Tool.CreateInitializedToolsWebService(m_IdentityURL, m_Space.ToolsURI, Context);
				DateTime start = DateTime.Now;
				GrooveToolsWebService.Tool[] tools = grooveTools.Read();
				if (Context.TraceEnabled)
					Debug.WriteLine("ToolsWebService::Read, " + DateTime.Now.Subtract(start).TotalMilliseconds + " ms");

				ArrayList toolList = new ArrayList();
				foreach (GrooveToolsWebService.Tool tool in tools ?? new GrooveToolsWebService.Tool[0])
				{
					switch (tool.Type)
					{
						case "Files": toolList.Add(new Files.FilesTool(this, tool)); break;
						case "Calendar": toolList.Add(new Calendar.CalendarTool(this, tool)); break;
						case "Discussion": toolList.Add(new Discussion.DiscussionTool(this, tool)); break;
						case "Forms": toolList.Add(new Forms.FormsTool(this, tool)); break;
						case "Forms2": toolList.Add(new Forms2.FormsTool(this, tool)); break;
						default: toolList.Add(new Tool(this, tool)); break;
					}
				}
				return (Tool[])toolList.ToArray(typeof(Tool));
			}
		}
	}
}
