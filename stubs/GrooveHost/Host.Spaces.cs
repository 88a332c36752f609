// Stand-in for the collaboration client (Groove): the Spaces service of the stand-in host.
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using GrooveWebServicesV12Helpers.GrooveEventsWebService;
using GrooveWebServicesV12Helpers.GrooveSpacesWebService;

namespace GrooveHost
{
	public partial class Host
	{
		const string GenericSpaceType = "urn:groove.net:Groove.Core.Tools.System.TelespaceTypes.Generic";
		const string FileSharingSpaceType = "urn:groove.net:Groove.Core.Tools.System.TelespaceTypes.FileSharing";

		public static string SpaceURIOf(XElement i_Space)
		{
			return "/GWS/Groove/2.0/Spaces/grooveTelespace/" + (string)i_Space.Attribute("ID");
		}

		public static Space ToSpace(XElement i_Space)
		{
			return new Space
			{
				URI = SpaceURIOf(i_Space),
				Name = (string)i_Space.Attribute("Name"),
				Description = (string)i_Space.Attribute("Description"),
				ToolsURI = "/GWS/Groove/2.0/Tools/grooveTelespace/" + (string)i_Space.Attribute("ID")
			};
		}

		/// <summary>Adds a space to the identity, queues its event and returns its URI.</summary>
		string AddSpace(string i_IdentityURL, string i_Name, string i_Description, string i_Type)
		{
			if (string.IsNullOrEmpty(i_Name)) throw new Exception("A space needs a name");
			XElement identity = IdentityElement(i_IdentityURL);
			XElement space = new XElement("Space", new XAttribute("ID", Guid.NewGuid().ToString()), new XAttribute("Name", i_Name),
				new XAttribute("Description", i_Description ?? ""),
				new XAttribute("Type", string.IsNullOrEmpty(i_Type) ? GenericSpaceType : i_Type));
			identity.Add(space);
			QueueEvent("urn:groove-net:Space2Event", SpacesURIOf(identity), "SpaceAddEventData", new GrooveSpaceAddEventData { Space = ToSpace(space) });
			return SpaceURIOf(space);
		}

		/// <summary>Removes the space (named by its path or ID) and queues its event.</summary>
		object DeleteSpace(string i_PathOrID)
		{
			XElement space = SpaceElement(i_PathOrID);
			XElement identity = space.Parent;
			space.Remove();
			QueueEvent("urn:groove-net:Space2Event", SpacesURIOf(identity), "SpaceDeleteEventData", new GrooveSpaceDeleteEventData { SpaceURI = SpaceURIOf(space) });
			return null;
		}

		[Registers]
		void RegisterSpaces()
		{
			string ns = Ns("Spaces");
			Register(ns + "Read", request =>
			{
				string type = (string)request.Args[0];
				return IdentityElement(request.IdentityURL).Elements("Space")
					.Where(space => string.IsNullOrEmpty(type) ? (string)space.Attribute("Type") != FileSharingSpaceType : (string)space.Attribute("Type") == type)
					.Select(ToSpace).ToArray();
			});
			Register(ns + "ReadSpace", request => ToSpace(SpaceElement(request.Path)));
			Register(ns + "Create", request =>
			{
				Space space = (Space)request.Args[0];
				if (space == null) throw new Exception("No space given");
				return AddSpace(request.IdentityURL, space.Name, space.Description, (string)request.Args[1]);
			});
			Register(ns + "CreateFromGSAByRef", request =>
			{
				string path = (string)request.Args[0];
				// The archive file is only checked for existence and is never read. The new space
				// has only a name and a description, whereas the real service builds the space
				// from the archive's contents.
				if (!File.Exists(path)) throw new Exception("Cannot read the space archive '" + path + "'");
				return AddSpace(request.IdentityURL, (string)request.Args[1], "Created from " + Path.GetFileName(path), null);
			});
			Register(ns + "CreateFromGSA", request =>
			{
				byte[] contents = (byte[])request.Args[0];
				// Here too the archive bytes are only counted, and none of their contents goes
				// into the new space.
				if (contents == null || contents.Length == 0) throw new Exception("The space archive is empty");
				return AddSpace(request.IdentityURL, (string)request.Args[1], "Created from an archive of " + contents.Length + " bytes", null);
			});
			Register(ns + "CreateGrooveFileSharingSpace", request =>
			{
				string folder = (string)request.Args[0];
				if (!Directory.Exists(folder)) throw new Exception("No folder '" + folder + "'");
				return AddSpace(request.IdentityURL, (string)request.Args[1], folder, FileSharingSpaceType);
			});
			Register(ns + "CreateInvitationFile", request =>
			{
				XElement space = SpaceElement(request.Path);
				return new XElement("InvitationFile", new XAttribute("SpaceURI", SpaceURIOf(space)), new XAttribute("SpaceName", (string)space.Attribute("Name")),
					new XAttribute("Role", (string)request.Args[0] ?? ""), new XAttribute("Inviter", request.IdentityURL ?? "")).ToString();
			});
			Register(ns + "Delete", request => DeleteSpace(request.Path));
		}
	}
}
