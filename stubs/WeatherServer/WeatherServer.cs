// Stand-in for the weather web sites that can't be reached here (the AccuWeather widget service,
// flash.weather.com.cn, m.weather.com.cn and the report program's pages). It holds no weather of
// its own: every GET is answered with a file of the data folder it is given, chosen by the
// request's host, path and query, and 404 when there is none. It takes proxy-style requests
// (absolute address in the request line), so the programs reach it through http_proxy.
//
// Usage: mono WeatherServer.exe PORT DATAFOLDER
// A request for http://HOST/PATH?QUERY is answered with DATAFOLDER/HOST/PATH@QUERY (the "@QUERY"
// part only when there is a query), where each character of the query other than a letter, a
// digit or one of . - = & is written as '_'.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace WeatherServer
{
	public class Server
	{
		private readonly TcpListener Listener;
		private readonly string DataPath;

		public Server(int Port, string DataFolder)
		{
			DataPath = Path.GetFullPath(DataFolder);
			Listener = new TcpListener(IPAddress.Loopback, Port);
			Listener.Start();
		}

		public int Port { get { return ((IPEndPoint)Listener.LocalEndpoint).Port; } }

		public static void Main(string[] args)
		{
			Server S = new Server(int.Parse(args[0]), args[1]);
			Console.WriteLine("Serving " + S.DataPath + " on 127.0.0.1:" + S.Port);
			S.Run();
		}

		public void Run()
		{
			while (true)
			{
				TcpClient Client = Listener.AcceptTcpClient();
				new Thread(() => Answer(Client)) { IsBackground = true }.Start();
			}
		}

		/// <summary>Starts answering on a background thread, for a caller in the same process.</summary>
		public void Start()
		{
			new Thread(Run) { IsBackground = true }.Start();
		}

		private string FileFor(Uri Address)
		{
			string Name = Address.Host + Uri.UnescapeDataString(Address.AbsolutePath);
			string Query = Uri.UnescapeDataString(Address.Query.TrimStart('?'));
			if (Query.Length > 0)
			{
				StringBuilder SB = new StringBuilder("@");
				foreach (char C in Query)
					SB.Append(char.IsLetterOrDigit(C) || ".-=&".IndexOf(C) >= 0 ? C : '_');
				Name += SB.ToString();
			}
			return Path.Combine(DataPath, Name);
		}

		private void Answer(TcpClient Client)
		{
			try
			{
				using (Client)
				{
					NetworkStream NS = Client.GetStream();
					StreamReader Reader = new StreamReader(NS, Encoding.ASCII);
					string[] RequestLine = (Reader.ReadLine() ?? "").Split(' ');
					string Host = "localhost";
					string Line;
					while (!string.IsNullOrEmpty(Line = Reader.ReadLine()))
					{
						if (Line.StartsWith("Host:", StringComparison.OrdinalIgnoreCase))
							Host = Line.Substring(5).Trim();
					}
					string Target = RequestLine.Length > 1 ? RequestLine[1] : "/";
					// An origin-form target ("/path") is taken relative to the Host header.
					Uri Address = new Uri(Target.StartsWith("/") ? "http://" + Host + Target : Target);
					string FileName = FileFor(Address);
					bool Found = RequestLine[0] == "GET" && File.Exists(FileName);
					byte[] Body = Found ? File.ReadAllBytes(FileName) : Encoding.ASCII.GetBytes("Not found\n");
					string Head = (Found ? "HTTP/1.0 200 OK" : "HTTP/1.0 404 Not Found") + "\r\n" +
						"Content-Type: " + (Found ? TypeOf(FileName) : "text/plain") + "\r\n" +
						"Content-Length: " + Body.Length + "\r\nConnection: close\r\n\r\n";
					Console.WriteLine(RequestLine[0] + " " + Address + (Found ? " -> " + FileName : " -> 404"));
					byte[] HeadBytes = Encoding.ASCII.GetBytes(Head);
					NS.Write(HeadBytes, 0, HeadBytes.Length);
					NS.Write(Body, 0, Body.Length);
				}
			}
			catch (Exception e)
			{
				Console.Error.WriteLine(e.Message);
			}
		}

		private static string TypeOf(string FileName)
		{
			string Name = FileName.Split('@')[0];
			if (Name.EndsWith(".xml")) return "text/xml";
			if (Name.EndsWith(".html") || Name.EndsWith(".htm") || Name.EndsWith(".asp")) return "text/html";
			return "text/plain";
		}
	}
}
