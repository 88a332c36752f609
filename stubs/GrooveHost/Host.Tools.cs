// Stand-in for the collaboration client (Groove): the tools of a space and each tool type's data
// (Tools, Files, Calendar, Discussion, Forms and Forms2 services of the stand-in host).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using GrooveWebServicesV12Helpers.GrooveToolsWebService;
using Files = GrooveWebServicesV12Helpers.GrooveFilesWebService;
using Calendar = GrooveWebServicesV12Helpers.GrooveCalendarWebService;
using Discussion = GrooveWebServicesV12Helpers.GrooveDiscussionWebService;
using Forms = GrooveWebServicesV12Helpers.GrooveFormsWebService;

namespace GrooveHost
{
	public partial class Host
	{
		/// <summary>Tool URI: /GWS/Groove/2.0/Tools/grooveTelespace/&lt;space&gt;/&lt;tool&gt;; its data is at the same path under its type's service.</summary>
		public static Tool ToTool(XElement i_Tool)
		{
			string path = "/grooveTelespace/" + (string)i_Tool.Parent.Attribute("ID") + "/" + (string)i_Tool.Attribute("ID");
			return new Tool
			{
				Name = (string)i_Tool.Attribute("Name"), Type = (string)i_Tool.Attribute("Type"),
				URI = "/GWS/Groove/2.0/Tools" + path, Data = "/GWS/Groove/2.0/" + (string)i_Tool.Attribute("Type") + path
			};
		}

		/// <summary>The Tool element of this type whose ID is the last segment of the data path, or a fault.</summary>
		XElement ToolElement(string i_DataPath, string i_Type)
		{
			string id = LastSegment(i_DataPath);
			XElement tool = Data.Descendants("Tool").FirstOrDefault(e => (string)e.Attribute("ID") == id && (string)e.Attribute("Type") == i_Type);
			if (tool == null) throw new Exception("Unknown " + i_Type + " tool '" + i_DataPath + "'");
			return tool;
		}

		static DateTime DateOf(XElement i_Item, string i_Attribute)
		{
			return (DateTime?)i_Item.Attribute(i_Attribute) ?? DateTime.MinValue;
		}

		/// <summary>The root folder (ID = tool ID) and, walking down, each folder and file under it.</summary>
		static void AddFilesContent(XElement i_Container, string i_FolderID, string i_DataURI, bool i_Recursive,
			List<Files.Folder> o_Folders, List<Files.File> o_Files)
		{
			foreach (XElement file in i_Container.Elements("File"))
				o_Files.Add(new Files.File
				{
					Name = (string)file.Attribute("Name"), DisplayName = (string)file.Attribute("Name"),
					ParentFolderID = i_FolderID, URI = i_DataURI + "/" + (string)file.Attribute("ID"), LaunchURI = i_DataURI + "/" + (string)file.Attribute("ID"),
					Created = DateOf(file, "Created"), CreatedBy = (string)file.Attribute("CreatedBy"),
					Modified = DateOf(file, "Modified"), ModifiedBy = (string)file.Attribute("ModifiedBy")
				});
			foreach (XElement folder in i_Container.Elements("Folder"))
			{
				o_Folders.Add(new Files.Folder
				{
					ID = (string)folder.Attribute("ID"), DisplayName = (string)folder.Attribute("Name"),
					ParentFolderID = i_FolderID
				});
				if (i_Recursive)
					AddFilesContent(folder, (string)folder.Attribute("ID"), i_DataURI, true, o_Folders, o_Files);
			}
		}

		/// <summary>Forms and Forms2 tools: the same data in the file, each type at its own service.</summary>
		void RegisterForms(string i_Type)
		{
			string ns = Ns(i_Type);
			Register(ns + "ReadForms", request =>
			{
				XElement tool = ToolElement(request.Path, i_Type);
				string dataURI = ToTool(tool).Data;
				return tool.Elements("Form").Select(form => new Forms.Form
				{
					Name = (string)form.Attribute("Name"), URI = dataURI + "/" + (string)form.Attribute("ID")
				}).ToArray();
			});
			Register(ns + "ReadToolProperties", request =>
			{
				string template = (string)ToolElement(request.Path, i_Type).Attribute("DesignTemplateName");
				return new Forms.ToolProperties { DesignInitialized = !string.IsNullOrEmpty(template), DesignTemplateName = template ?? "" };
			});
			Register(ns + "ReadFormRecords", request =>
			{
				string formURI = (string)request.Args[0] ?? "";
				XElement form = ToolElement(request.Path, i_Type).Elements("Form").FirstOrDefault(e => (string)e.Attribute("ID") == LastSegment(formURI));
				if (form == null) throw new Exception("Unknown form '" + formURI + "'");
				return new Forms.FormRecords
				{
					FormName = (string)form.Attribute("Name"),
					Fields = ((string)form.Attribute("Fields") ?? "").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries),
					Records = form.Elements("Record").Select(record => new Forms.FormRecord
					{
						URI = formURI + "/" + (string)record.Attribute("ID"), Created = DateOf(record, "Created"), Modified = DateOf(record, "Modified"),
						Values = record.Elements("Value").Select(value => value.Value).ToArray()
					}).ToArray()
				};
			});
		}

		[Registers]
		void RegisterTools()
		{
			// The tools of the space whose tools URI is the target.
			Register(Ns("Tools") + "Read", request => SpaceElement(request.Path).Elements("Tool").Select(ToTool).ToArray());
			Register(Ns("Files") + "Read", request =>
			{
				XElement tool = ToolElement(request.Path, "Files");
				string dataURI = ToTool(tool).Data;
				var folders = new List<Files.Folder>
				{
					new Files.Folder { ID = (string)tool.Attribute("ID"), DisplayName = (string)tool.Attribute("Name"), ParentFolderID = "" }
				};
				var files = new List<Files.File>();
				AddFilesContent(tool, (string)tool.Attribute("ID"), dataURI, (bool)request.Args[0], folders, files);
				return new Files.FilesContent { Folders = folders.ToArray(), Files = files.ToArray() };
			});
			Register(Ns("Calendar") + "Read", request =>
			{
				XElement tool = ToolElement(request.Path, "Calendar");
				string dataURI = ToTool(tool).Data;
				return tool.Elements("Entry").Select(entry => new Calendar.CalendarEntry
				{
					URI = dataURI + "/" + (string)entry.Attribute("ID"),
					Description = (string)entry.Attribute("Description"), Details = entry.Value,
					Start = DateOf(entry, "Start"), End = DateOf(entry, "End"),
					Created = DateOf(entry, "Created"), CreatedBy = (string)entry.Attribute("CreatedBy"),
					Modified = DateOf(entry, "Modified"), ModifiedBy = (string)entry.Attribute("ModifiedBy")
				}).ToArray();
			});
			Register(Ns("Discussion") + "Read", request =>
			{
				XElement tool = ToolElement(request.Path, "Discussion");
				string dataURI = ToTool(tool).Data;
				return tool.Elements("Entry").Select(entry => new Discussion.DiscussionEntry
				{
					URI = dataURI + "/" + (string)entry.Attribute("ID"),
					Subject = (string)entry.Attribute("Subject"), Body = entry.Value,
					Created = DateOf(entry, "Created"), CreatedBy = (string)entry.Attribute("CreatedBy"),
					Modified = DateOf(entry, "Modified"), ModifiedBy = (string)entry.Attribute("ModifiedBy")
				}).ToArray();
			});
			RegisterForms("Forms");
			RegisterForms("Forms2");
		}
	}
}
