// Stand-in for the practice's online booking web service (SOAP 1.1, document/literal, namespace
// http://tempuri.org/wsTLSync/Service1), which can't be reached here. It answers every operation
// that the proxy 002_TLSyncClient/src/wsTLSync/svc_tlsync.vb calls, at any path ending in .asmx,
// and serves the sync document schema at <path>/xml/syncTL.xsd.
// Practices, users and appointments come from a data file and are kept in memory while it runs.
//   mono wsTLSyncStub.exe PORT DATAFILE SCHEMAFILE
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using System.Xml.Linq;

static class Program
{
	static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
	static readonly XNamespace Ns = "http://tempuri.org/wsTLSync/Service1";
	static readonly XNamespace Doc = "syncTL";

	static XElement data;
	static string schemaFile;
	static readonly Random random = new Random();
	static readonly Dictionary<int, int> seeds = new Dictionary<int, int>();
	static readonly Dictionary<string, string> lastSession = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
	static int nextCode = 1000, nextSession = 1;

	static void Main(string[] args)
	{
		data = XElement.Load(args[1]);
		schemaFile = args[2];
		var listener = new HttpListener();
		listener.Prefixes.Add("http://127.0.0.1:" + args[0] + "/");
		listener.Start();
		Console.WriteLine("wsTLSync stand-in listening on http://127.0.0.1:" + args[0] + "/");
		while (true)
		{
			HttpListenerContext ctx = listener.GetContext();
			try
			{
				Handle(ctx);
			}
			catch (Exception ex)
			{
				Console.WriteLine(ex);
				Reply(ctx, 500, "text/xml", Envelope(new XElement(Soap + "Fault",
					new XElement("faultcode", "soap:Server"), new XElement("faultstring", ex.Message))));
			}
		}
	}

	static void Handle(HttpListenerContext ctx)
	{
		string path = ctx.Request.Url.AbsolutePath;
		if (ctx.Request.HttpMethod == "GET")
		{
			if (path.EndsWith("/xml/syncTL.xsd", StringComparison.OrdinalIgnoreCase))
				Reply(ctx, 200, "text/xml", File.ReadAllText(schemaFile));
			else
				Reply(ctx, 404, "text/plain", "not found");
			return;
		}
		XElement body = XDocument.Load(ctx.Request.InputStream).Root.Element(Soap + "Body").Elements().First();
		string op = body.Name.LocalName;
		Console.WriteLine(op);
		Func<string, string> arg = n => (string)body.Elements().FirstOrDefault(e => e.Name.LocalName == n);
		object result;
		switch (op)
		{
			case "GetSessionCode":
				int code = nextCode++, seed = random.Next(1, 100000);
				seeds[code] = seed;
				result = new[] { new XElement(Ns + "int", code), new XElement(Ns + "int", seed) };
				break;
			case "ReadMandantNr":
				XElement p = data.Elements("Practice").FirstOrDefault(e => string.Equals((string)e.Attribute("SystemName"), arg("pSystemName"), StringComparison.OrdinalIgnoreCase));
				result = p == null ? -1 : (long)p.Attribute("MandantNr");
				break;
			case "MandantURI":
				p = Practice(arg("pMandantNr"));
				result = p == null ? "" : "webservices/" + (string)p.Attribute("SystemName") + "/tlsync";
				break;
			case "LastSessionId":
				string last;
				result = lastSession.TryGetValue(arg("pSyncTarget") ?? "", out last) ? last : "";
				break;
			case "TestSyncRequest":
				result = Request(data.Elements("Practice").First(), "", "", XmlConvert.ToDateTime(arg("pStartDate"), XmlDateTimeSerializationMode.RoundtripKind));
				break;
			default:
				p = Login(body.Parent.Parent.Element(Soap + "Header"));
				if (p == null)
					result = StatusDocument("", 0, new[] { Status(1, 0, 0, op, 403, "Anmeldung fehlgeschlagen") });
				else if (op == "TestLogin")
					result = StatusDocument("", 0, new[] { Status(1, 0, 0, op, 200, "Anmeldung erfolgreich") });
				else if (op == "SyncRequest")
					result = Request(p, arg("pSessionPrefix"), arg("pSyncTarget"), DateTime.MinValue);
				else if (op == "SyncRequestWithDate")
					result = Request(p, arg("pSessionPrefix"), arg("pSyncTarget"), XmlConvert.ToDateTime(arg("pTerminStart"), XmlDateTimeSerializationMode.RoundtripKind).Date);
				else if (op == "SyncReply")
					result = Apply(p, XElement.Parse(arg("pXMLString")));
				else
					throw new InvalidOperationException("Unbekannte Operation " + op);
				break;
		}
		Reply(ctx, 200, "text/xml", Envelope(new XElement(Ns + (op + "Response"), new XElement(Ns + (op + "Result"), result))));
	}

	static XElement Practice(string mandantNr)
	{
		return data.Elements("Practice").FirstOrDefault(e => (string)e.Attribute("MandantNr") == mandantNr);
	}

	/// The practice whose user passed the check of the auth header: Mandant Nr, login in any case, a
	/// session code handed out once, and MD5(stored MD5 + seed) as clsConfig.EncodeMD5Password.
	static XElement Login(XElement header)
	{
		XElement auth = header == null ? null : header.Elements().FirstOrDefault(e => e.Name.LocalName == "clsSvcAuthHeader");
		if (auth == null)
			return null;
		Func<string, string> value = n => (string)auth.Elements().FirstOrDefault(e => e.Name.LocalName == n) ?? "";
		int code, seed;
		if (!int.TryParse(value("Code"), out code) || !seeds.TryGetValue(code, out seed))
			return null;
		seeds.Remove(code);
		XElement p = Practice(value("MandantNr"));
		XElement user = p == null ? null : p.Elements("User").FirstOrDefault(u => string.Equals((string)u.Attribute("Login"), value("Login"), StringComparison.OrdinalIgnoreCase));
		return user != null && Md5((string)user.Attribute("Password") + seed) == value("Password") ? p : null;
	}

	static string Md5(string text)
	{
		using (MD5 md5 = MD5.Create())
			return string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(text)).Select(b => b.ToString("x2")));
	}

	/// A sync request: a new session with the practice's appointments from the given date on in an
	/// Add command; with none, a status-only document.
	static string Request(XElement practice, string prefix, string target, DateTime from)
	{
		var events = practice.Elements("VEvent").Where(e => DateTime.Parse((string)e.Element("DTStart")) >= from).ToList();
		if (events.Count == 0)
			return StatusDocument("", 0, new[] { Status(1, 0, 0, "Sync", 200, "Keine Termine zu senden") });
		string session = prefix + nextSession++;
		lastSession[target] = session;
		return Document(session, 1, target, new XElement(Doc + "Add", new XElement(Doc + "CmdID", 1), events.Select(InDoc)));
	}

	/// Applies the uploaded Add, Replace and Delete of appointments and answers a status for each.
	static string Apply(XElement practice, XElement upload)
	{
		XElement hdr = upload.Elements().First(e => e.Name.LocalName == "SyncHdr");
		string msgId = (string)hdr.Elements().FirstOrDefault(e => e.Name.LocalName == "MsgID") ?? "0";
		var statuses = new List<XElement>();
		foreach (XElement cmd in upload.Elements().First(e => e.Name.LocalName == "SyncBody").Elements())
		{
			string name = cmd.Name.LocalName;
			if (name != "Add" && name != "Replace" && name != "Delete")
				continue;
			int data = name == "Add" ? 201 : 200;
			var uids = new List<string>();
			foreach (XElement ev in cmd.Elements().Where(e => e.Name.LocalName == "VEvent"))
			{
				XElement plain = Plain(ev);
				string uid = (string)plain.Element("UID");
				uids.Add(uid);
				XElement old = practice.Elements("VEvent").FirstOrDefault(e => (string)e.Element("UID") == uid);
				if (old != null)
					old.Remove();
				else if (name == "Replace")
					data = 404;
				else if (name == "Delete")
					data = 211;
				if (name != "Delete" && (old != null || name == "Add"))
					practice.Add(plain);
			}
			string cmdId = (string)cmd.Elements().FirstOrDefault(e => e.Name.LocalName == "CmdID") ?? "0";
			statuses.Add(Status(statuses.Count + 1, long.Parse(msgId), long.Parse(cmdId), name, data, string.Join(", ", uids)));
		}
		if (statuses.Count == 0)
			statuses.Add(Status(1, long.Parse(msgId), 0, "SyncBody", 200, "Keine Befehle"));
		return StatusDocument((string)hdr.Elements().FirstOrDefault(e => e.Name.LocalName == "SessionID") ?? "", 0, statuses);
	}

	static XElement Plain(XElement e)
	{
		return new XElement(e.Name.LocalName, e.HasElements ? (object)e.Elements().Select(Plain) : e.Value);
	}

	static XElement InDoc(XElement e)
	{
		return new XElement(Doc + e.Name.LocalName, e.HasElements ? (object)e.Elements().Select(InDoc) : e.Value);
	}

	static XElement Status(int cmdId, long msgRef, long cmdRef, string cmd, int data, string text)
	{
		return new XElement(Doc + "Status", new XElement(Doc + "CmdID", cmdId), new XElement(Doc + "MsgRef", msgRef),
			new XElement(Doc + "CmdRef", cmdRef), new XElement(Doc + "Cmd", cmd), new XElement(Doc + "Data", data), new XElement(Doc + "Text", text));
	}

	static string StatusDocument(string session, long msgId, IEnumerable<XElement> statuses)
	{
		return Document(session, msgId, "", statuses);
	}

	static string Document(string session, long msgId, string target, object body)
	{
		return new XElement(Doc + "SyncML",
			new XElement(Doc + "SyncHdr", new XElement(Doc + "VerDTD", "1.1"), new XElement(Doc + "VerProto", "SyncML/1.1"),
				new XElement(Doc + "SessionID", session), new XElement(Doc + "MsgID", msgId),
				new XElement(Doc + "Target", new XElement(Doc + "LocURI", target), new XElement(Doc + "LocName", target)),
				new XElement(Doc + "Source", new XElement(Doc + "LocURI", "wsTLSync"), new XElement(Doc + "LocName", "wsTLSync"))),
			new XElement(Doc + "SyncBody", body)).ToString(SaveOptions.DisableFormatting);
	}

	static string Envelope(XElement content)
	{
		return new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap), new XElement(Soap + "Body", content))).ToString();
	}

	static void Reply(HttpListenerContext ctx, int status, string type, string text)
	{
		byte[] bytes = Encoding.UTF8.GetBytes(text);
		ctx.Response.StatusCode = status;
		ctx.Response.ContentType = type + "; charset=utf-8";
		ctx.Response.ContentLength64 = bytes.Length;
		ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
		ctx.Response.Close();
	}
}
