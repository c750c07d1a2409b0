/*
 * Tests the report program's Weather class. Each test serves the page below from a fresh temp
 * folder under the host weather.test and loads it by address or by file. After analysis it reads
 * the private detaildata and cityname fields by reflection.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using Xunit;

public class WeatherTests
{
	/// <summary>
	/// One rb12 city cell, one cell opening with &amp;#160;, nine centered cells and city options
	/// with mixed codes.
	/// </summary>
	const string Page = "<td class=\"rb12\">北京</td><td>&#160;上海</td>" +
		"<td align=\"center\">c1</td><td align=\"center\">c2</td><td align=\"center\">c3</td>" +
		"<td align=\"center\">c4</td><td align=\"center\">c5</td><td align=\"center\">c6</td>" +
		"<td align=\"center\">c7</td><td align=\"center\">c8</td><td align=\"center\">c9</td>\n" +
		"<option value=\"5\">天津</option><option value=\"57\">北京 </option><option value=\"125\">上海</option>\n" +
		"<option value=\"1234\">广州</option><option value=\"x1\">杭州</option>\n";

	readonly string Dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
	readonly WeatherServer.Server Server;

	public WeatherTests()
	{
		Directory.CreateDirectory(Path.Combine(Dir, "weather.test"));
		File.WriteAllText(Path.Combine(Dir, "weather.test", "p.html"), Page);
		// Port 0 lets the system pick a free port, which is read back through Server.Port.
		Server = new WeatherServer.Server(0, Dir);
		Server.Start();
		WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + Server.Port);
	}

	Weather FromUrl(string Name)
	{
		Weather W = new Weather();
		// Through the proxy this address is answered from Dir/weather.test/NAME.
		W.InitFromUrl("http://weather.test/" + Name);
		return W;
	}

	static object Field(Weather W, string Name)
	{
		return typeof(Weather).GetField(Name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(W);
	}

	static string[] Cells(Weather W)
	{
		return ((ArrayList)Field(W, "detaildata")).Cast<string>().ToArray();
	}

	[Fact]
	public void TodayTakesTheCellsAndTheCityOfRb12()
	{
		Weather W = FromUrl("p.html");
		W.AnalyseToday();
		Assert.Equal(new[] { "c1", "c2", "c3", "c4", "c5", "c6", "c7", "c8", "c9" }, Cells(W));
		Assert.Equal("北京", Field(W, "cityname"));
	}

	[Fact]
	public void TomorrowKeepsTheSixthToEighthCellsAndTheCityAfterNbsp()
	{
		Weather W = FromUrl("p.html");
		W.AnalyseTomorrow();
		Assert.Equal(new[] { "c6", "c7", "c8" }, Cells(W));
		Assert.Equal("上海", Field(W, "cityname"));
	}

	[Fact]
	public void ExportCityWritesOneToThreeDigitCodesOnly()
	{
		string Old = Environment.CurrentDirectory;
		// cityinfo.txt is written to the current directory, so that is pointed at Dir and restored
		// in finally.
		Environment.CurrentDirectory = Dir;
		try
		{
			FromUrl("p.html").ExportCityInfo();
			// 1234 and x1 are dropped and the space after 北京 is trimmed.
			Assert.Equal("5===>天津\n57===>北京\n125===>上海\n", File.ReadAllText(Path.Combine(Dir, "cityinfo.txt")));
		}
		finally { Environment.CurrentDirectory = Old; }
	}

	[Fact]
	public void EmptyDownloadLeavesNothingToShow()
	{
		// No none.html exists, so the server answers 404 and detaildata stays null after both
		// analyses.
		Weather W = FromUrl("none.html");
		W.AnalyseToday();
		W.AnalyseTomorrow();
		Assert.Null(Field(W, "detaildata"));
	}

	[Fact]
	public void FileGivesTheSameAnalysisAsTheServer()
	{
		Weather W = new Weather();
		W.InitFromFile(Path.Combine(Dir, "weather.test", "p.html"));
		W.AnalyseToday();
		Weather U = FromUrl("p.html");
		U.AnalyseToday();
		Assert.Equal(Cells(U), Cells(W));
		Assert.Equal(Field(U, "cityname"), Field(W, "cityname"));
	}

	[Fact]
	public void MainWithoutArgumentsWritesNothing()
	{
		StringWriter Out = new StringWriter();
		TextWriter Old = Console.Out;
		Console.SetOut(Out);
		try { Weather.Main(new string[0]); }
		finally { Console.SetOut(Old); }
		Assert.Equal("", Out.ToString());
	}
}
