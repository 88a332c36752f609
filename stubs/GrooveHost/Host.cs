// Stand-in for the collaboration client (Groove) and its local SOAP web services; not the real
// product. It serves the calls of the GrooveWebServicesV12Helpers proxies on 127.0.0.1 from a data
// file kept in memory, logs every call and publishes its port and request key in the registry.
//
// Adding an area: a file Host.<Area>.cs with `partial class Host` and an instance method marked
// [Registers] that calls Register(Ns("<Service>") + "<Operation>", request => result). Handlers
// run one at a time under lock(Data) and must not block; throw to answer with a soap:Fault.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Web.Services.Protocols;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using Microsoft.Win32;

namespace GrooveHost
{
	/// <summary>One SOAP call as a handler sees it.</summary>
	public class Request
	{
		/// <summary>Target URL path, e.g. /GWS/Groove/2.0/Spaces/grooveTelespace/&lt;id&gt;.</summary>
		public string Path;
		/// <summary>GrooveIdentityURL of the request header.</summary>
		public string IdentityURL;
		/// <summary>The parameters, typed as the proxy method declares them.</summary>
		public object[] Args;
	}

	/// <summary>Marks a Host method that registers the handlers of one area.</summary>
	[AttributeUsage(AttributeTargets.Method)]
	public class RegistersAttribute : Attribute { }

	public partial class Host
	{
		public static string Ns(string i_Service) { return "http://webservices.groove.net/Groove/2.0/" + i_Service + "/"; }

		const string RegistryKeyPath = @"Software\Groove\WebServices";
		const string SoapNs = "http://schemas.xmlsoap.org/soap/envelope/";

		static Dictionary<string, MethodInfo> s_Methods;
		readonly Dictionary<string, Func<Request, object>> m_Handlers = new Dictionary<string, Func<Request, object>>();
		readonly Dictionary<MethodInfo, XmlSerializer[]> m_Serializers = new Dictionary<MethodInfo, XmlSerializer[]>();
		readonly List<string> m_Log = new List<string>();
		HttpListener m_Listener;

		/// <summary>The data file as loaded, changed by the calls; lock it while reading or changing.</summary>
		public XDocument Data { get; private set; }
		public int Port { get; private set; }
		public string RequestKey { get; private set; }
		public string[] Log { get { lock (m_Log) return m_Log.ToArray(); } }

		Host(string i_DataFile)
		{
			Data = XDocument.Load(i_DataFile);
			foreach (MethodInfo method in GetType().GetMethods(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public))
				if (method.IsDefined(typeof(RegistersAttribute), false))
					method.Invoke(this, null);
		}

		protected void Register(string i_Action, Func<Request, object> i_Handler)
		{
			m_Handlers[i_Action] = i_Handler;
		}

		public static Host Start(string i_DataFile, int i_Port)
		{
			Host host = new Host(i_DataFile);
			host.Port = i_Port != 0 ? i_Port : FreePort();
			host.RequestKey = Guid.NewGuid().ToString("N");
			host.m_Listener = new HttpListener();
			host.m_Listener.Prefixes.Add("http://127.0.0.1:" + host.Port + "/");
			host.m_Listener.Start();
			new Thread(host.Listen) { IsBackground = true, Name = "GrooveHost" }.Start();
			RegistryKey key = Registry.CurrentUser.CreateSubKey(RegistryKeyPath);
			key.SetValue("LocalHTTPPort", host.Port.ToString());
			key.SetValue("LocalRequestKey", host.RequestKey);
			key.Close();
			return host;
		}

		public void Stop()
		{
			if (m_Listener == null) return;
			using (RegistryKey key = Registry.CurrentUser.OpenSubKey(RegistryKeyPath, true))
			{
				if (key != null && RequestKey.Equals(key.GetValue("LocalRequestKey")))
				{
					key.DeleteValue("LocalHTTPPort", false);
					key.DeleteValue("LocalRequestKey", false);
				}
			}
			try { m_Listener.Close(); } catch (ObjectDisposedException) { }
			m_Listener = null;
		}

		static int FreePort()
		{
			TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
			probe.Start();
			int port = ((IPEndPoint)probe.LocalEndpoint).Port;
			probe.Stop();
			return port;
		}

		public void AddLog(string i_Entry)
		{
			lock (m_Log) m_Log.Add(i_Entry);
			Console.WriteLine(i_Entry);
		}

		#region Server and dispatch

		void Listen()
		{
			HttpListener listener = m_Listener;
			while (listener.IsListening)
			{
				HttpListenerContext context;
				try { context = listener.GetContext(); }
				catch (Exception) { break; }
				ThreadPool.QueueUserWorkItem(_ => Answer(context));
			}
		}

		void Answer(HttpListenerContext i_Context)
		{
			string response;
			int status = 200;
			try
			{
				response = Dispatch(i_Context.Request);
			}
			catch (Exception e)
			{
				if (e is TargetInvocationException && e.InnerException != null) e = e.InnerException;
				status = 500;
				response = "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"" + SoapNs + "\"><soap:Body><soap:Fault>"
					+ "<faultcode>soap:Server</faultcode><faultstring>" + SecurityElement(e.Message) + "</faultstring>"
					+ "<detail/></soap:Fault></soap:Body></soap:Envelope>";
			}
			try
			{
				byte[] bytes = Encoding.UTF8.GetBytes(response);
				i_Context.Response.StatusCode = status;
				i_Context.Response.ContentType = "text/xml; charset=utf-8";
				i_Context.Response.ContentLength64 = bytes.Length;
				i_Context.Response.OutputStream.Write(bytes, 0, bytes.Length);
				i_Context.Response.Close();
			}
			catch (Exception) { }
		}

		static string SecurityElement(string i_Text)
		{
			return System.Security.SecurityElement.Escape(i_Text ?? "");
		}

		string Dispatch(HttpListenerRequest i_HttpRequest)
		{
			string action = (i_HttpRequest.Headers["SOAPAction"] ?? "").Trim().Trim('"');
			XmlDocument envelope = new XmlDocument();
			using (StreamReader reader = new StreamReader(i_HttpRequest.InputStream, Encoding.UTF8))
				envelope.LoadXml(reader.ReadToEnd());
			XmlNamespaceManager nsm = new XmlNamespaceManager(envelope.NameTable);
			nsm.AddNamespace("soap", SoapNs);
			XmlElement body = (XmlElement)envelope.SelectSingleNode("/soap:Envelope/soap:Body", nsm);
			XmlElement header = (XmlElement)envelope.SelectSingleNode("/soap:Envelope/soap:Header/*[local-name()='GrooveRequestHeader']", nsm);

			string path = i_HttpRequest.Url.AbsolutePath;
			MethodInfo method;
			Func<Request, object> handler;
			if (!Methods.TryGetValue(action, out method) || !m_Handlers.TryGetValue(action, out handler))
			{
				AddLog("Unknown " + path + " " + action);
				throw new Exception("Unknown SOAPAction '" + action + "'");
			}
			string key = header == null ? null : ChildText(header, "GrooveRequestKey");
			if (key != RequestKey)
			{
				AddLog(method.Name + " " + path + " (rejected: wrong request key)");
				throw new Exception("Invalid request key");
			}

			XmlSerializer[] serializers = SerializersOf(method);
			XmlElement wrapper = body.ChildNodes.OfType<XmlElement>().First();
			object[] args = (object[])serializers[0].Deserialize(new XmlNodeReader(wrapper));
			Request request = new Request
			{
				Path = Uri.UnescapeDataString(path), IdentityURL = ChildText(header, "GrooveIdentityURL"), Args = args
			};
			AddLog(method.Name + " " + request.Path + (args.Length > 0 ? " " + string.Join(" ", args.Select(FormatArg)) : ""));
			object result;
			lock (Data) result = handler(request);

			StringBuilder text = new StringBuilder();
			using (XmlWriter writer = XmlWriter.Create(text, new XmlWriterSettings { Encoding = Encoding.UTF8 }))
			{
				writer.WriteStartElement("soap", "Envelope", SoapNs);
				writer.WriteAttributeString("xmlns", "xsi", null, System.Xml.Schema.XmlSchema.InstanceNamespace);
				writer.WriteAttributeString("xmlns", "xsd", null, System.Xml.Schema.XmlSchema.Namespace);
				writer.WriteStartElement("soap", "Body", SoapNs);
				serializers[1].Serialize(writer, method.ReturnType == typeof(void) ? new object[0] : new object[] { result });
				writer.WriteEndElement();
				writer.WriteEndElement();
			}
			return text.ToString();
		}

		static string ChildText(XmlElement i_Parent, string i_Name)
		{
			if (i_Parent == null) return null;
			XmlElement child = i_Parent.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.LocalName == i_Name);
			return child == null ? null : child.InnerText;
		}

		static string FormatArg(object i_Arg)
		{
			if (i_Arg == null) return "-";
			if (i_Arg is string) return (string)i_Arg == "" ? "\"\"" : (string)i_Arg;
			if (i_Arg is byte[]) return "<" + ((byte[])i_Arg).Length + " bytes>";
			if (i_Arg is Array) return "[" + string.Join(",", ((Array)i_Arg).Cast<object>().Select(FormatArg)) + "]";
			if (i_Arg.GetType().IsPrimitive || i_Arg is Enum) return i_Arg.ToString();
			MemberInfo name = i_Arg.GetType().GetMember("Name").FirstOrDefault();
			object value = name is FieldInfo ? ((FieldInfo)name).GetValue(i_Arg) : name is PropertyInfo ? ((PropertyInfo)name).GetValue(i_Arg, null) : null;
			return i_Arg.GetType().Name + (value != null ? "(" + value + ")" : "");
		}

		/// <summary>Every [SoapDocumentMethod] of the helper library's proxies, by SOAPAction.</summary>
		static Dictionary<string, MethodInfo> Methods
		{
			get
			{
				lock (typeof(Host))
				{
					if (s_Methods == null)
					{
						s_Methods = new Dictionary<string, MethodInfo>();
						foreach (Type type in typeof(GrooveWebServicesV12Helpers.Context).Assembly.GetTypes())
						{
							if (!typeof(SoapHttpClientProtocol).IsAssignableFrom(type)) continue;
							foreach (MethodInfo method in type.GetMethods(BindingFlags.Instance | BindingFlags.Public | BindingFlags.DeclaredOnly))
							{
								SoapDocumentMethodAttribute soap = (SoapDocumentMethodAttribute)Attribute.GetCustomAttribute(method, typeof(SoapDocumentMethodAttribute));
								if (soap == null) continue;
								if (s_Methods.ContainsKey(soap.Action))
									Console.WriteLine("GrooveHost: SOAPAction " + soap.Action + " of " + type.FullName + " is not unique");
								else
									s_Methods.Add(soap.Action, method);
							}
						}
					}
					return s_Methods;
				}
			}
		}

		/// <summary>Request (parameters) and response (result) serializers of a proxy method.</summary>
		XmlSerializer[] SerializersOf(MethodInfo i_Method)
		{
			lock (m_Serializers)
			{
				XmlSerializer[] serializers;
				if (m_Serializers.TryGetValue(i_Method, out serializers)) return serializers;
				SoapDocumentMethodAttribute soap = (SoapDocumentMethodAttribute)Attribute.GetCustomAttribute(i_Method, typeof(SoapDocumentMethodAttribute));
				XmlReflectionImporter importer = new XmlReflectionImporter();
				XmlReflectionMember[] parameters = i_Method.GetParameters().Select(p => new XmlReflectionMember
				{
					MemberName = p.Name, MemberType = p.ParameterType, XmlAttributes = new XmlAttributes(p)
				}).ToArray();
				XmlReflectionMember[] results = i_Method.ReturnType == typeof(void) ? new XmlReflectionMember[0] : new[] { new XmlReflectionMember
				{
					MemberName = i_Method.Name + "Result", MemberType = i_Method.ReturnType, XmlAttributes = new XmlAttributes(i_Method.ReturnTypeCustomAttributes)
				} };
				XmlMembersMapping request = importer.ImportMembersMapping(string.IsNullOrEmpty(soap.RequestElementName) ? i_Method.Name : soap.RequestElementName, soap.RequestNamespace, parameters, true);
				XmlMembersMapping response = importer.ImportMembersMapping(string.IsNullOrEmpty(soap.ResponseElementName) ? i_Method.Name + "Response" : soap.ResponseElementName, soap.ResponseNamespace, results, true);
				// One mapping per call: Mono keys the generated methods by the member types only.
				serializers = new[] { XmlSerializer.FromMappings(new XmlMapping[] { request })[0], XmlSerializer.FromMappings(new XmlMapping[] { response })[0] };
				m_Serializers[i_Method] = serializers;
				return serializers;
			}
		}

		#endregion

		#region Data helpers shared by the areas

		/// <summary>The Identity element with this URI, or a fault.</summary>
		public XElement IdentityElement(string i_IdentityURL)
		{
			XElement identity = Data.Descendants("Identity").FirstOrDefault(e => (string)e.Attribute("URI") == i_IdentityURL);
			if (identity == null) throw new Exception("Unknown identity '" + i_IdentityURL + "'");
			return identity;
		}

		/// <summary>The Space element whose ID is the last segment of the path (or the ID itself), or a fault.</summary>
		public XElement SpaceElement(string i_PathOrID)
		{
			string id = LastSegment(i_PathOrID);
			XElement space = Data.Descendants("Space").FirstOrDefault(e => string.Equals((string)e.Attribute("ID"), id, StringComparison.OrdinalIgnoreCase));
			if (space == null) throw new Exception("Unknown space '" + i_PathOrID + "'");
			return space;
		}

		public static string LastSegment(string i_Path)
		{
			string path = i_Path.TrimEnd('/');
			return path.Substring(path.LastIndexOf('/') + 1);
		}

		#endregion
	}
}
