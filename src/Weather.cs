/*
 * Downloads a weather page from an address in the application settings, extracts table-cell text
 * from it with regular expressions, and shows today's or tomorrow's forecast in a message box.
 * Main calls InitFromUrl, then an Analyse method, then the matching Show method. These steps share
 * the data, cityname and detaildata fields. If data is empty, the Analyse step returns early and
 * leaves detaildata null, so the Show step also does nothing.
 */
using System;
using System.Text;
using System.Text.RegularExpressions;
using System.Collections;
using System.Net;
using System.IO;
using System.Configuration;
using System.Windows.Forms;

public class Weather
{
	public static void Main(string[] args)
	{
		if (args.Length == 0)
		{
			return;
		}
		
		Weather weather = new Weather();
		// The first argument picks the key: argument 0 reads Address0. Every asterisk in that
		// address is replaced by the CityNo setting.
		string address = ConfigurationManager.AppSettings["Address" + args[0]];
		string cityno = ConfigurationManager.AppSettings["CityNo"];
		weather.InitFromUrl(address.Replace("*", cityno));
		// Only the exact argument "0" takes the today path; any other value shows tomorrow's
		// forecast.
		if (args[0]=="0")
		{
			weather.AnalyseToday();
			weather.ShowTodayWeather();
			if (args.Length > 1 && args[1] == "ExportCity") weather.ExportCityInfo();
		}
		else
		{
			weather.AnalyseTomorrow();
			weather.ShowTomorrowWeather();
		}
	}

    private string data = "";
    private string cityname = "";
    /// <summary>
    /// Stays null until an Analyse method runs on non-empty data. The Show methods index into it
    /// without checking its count.
    /// </summary>
    private ArrayList detaildata = null;

    public void InitFromFile(string filename)
    {
        StringBuilder strBuild = new StringBuilder();

        using (StreamReader reader = new StreamReader(filename,Encoding.Default))
        {
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                // Each line is ended with a single newline, so the patterns see the same layout
                // whatever line endings the file used.
                strBuild.Append(line + "\n");
            }
        }
        data = strBuild.ToString();
    }

    public void InitFromUrl(string address)
    {
        try
        {
            WebClient client = new WebClient();
            data = client.DownloadString(address);
        }
        catch (Exception e)
        {
            // On failure data keeps its previous value, which is empty on a fresh instance, so the
            // later steps return early.
            Console.WriteLine(e.Message);
        }
    }

    public void ExportCityInfo()
    {
        if (data == "") return;

        // Captures a one- to three-digit option value and its text. Each match becomes a line such
        // as 12===>name.
        Regex regex = new Regex(@"value=""(\d{1,3})"">([^<]*)</option>",RegexOptions.IgnoreCase);
        Match match = regex.Match(data);

        detaildata = new ArrayList();

        StringBuilder strBuild = new StringBuilder();

        while (match.Success)
        {
            strBuild.Append(match.Groups[1].ToString().Trim() + "===>" + match.Groups[2].ToString().Trim() + "\n");
            match = match.NextMatch();
        }

        // Overwrites cityinfo.txt in the working directory on every call.
        StreamWriter writer = new StreamWriter("cityinfo.txt", false, Encoding.Default);
        writer.Write(strBuild.ToString());
        writer.Close();
    }

    public void AnalyseTomorrow()
    {
        if (data == "") return;

        Regex regex = new Regex("align=\"center\">([^<]*)</td>", RegexOptions.IgnoreCase);
        Match match = regex.Match(data);

        detaildata = new ArrayList();

        int i = 0;
        while (match.Success)
        {
            Group group = match.Groups[1];
            // Keeps only the captures at zero-based positions 5, 6 and 7. detaildata therefore
            // holds at most three entries, which ShowTomorrowWeather reads as indices 0 to 2.
            if (i > 4 && i < 8) detaildata.Add(group.ToString().Trim());
            match = match.NextMatch();
            i++;
        }
        FindCityInfoTomorrow();
    }
    private void FindCityInfoTomorrow()
    {
        if (data == "") return;

        // The first cell text after a non-breaking space entity becomes the city name. With no
        // match, cityname keeps its previous value.
        Regex regex = new Regex("&#160;([^<]*)</td>", RegexOptions.IgnoreCase);
        Match match = regex.Match(data);
        if (match.Success)
        {
            Group group = match.Groups[1];
            cityname = group.ToString().Trim();
        }
    }

    public void AnalyseToday()
    {
        if (data == "") return;

        Regex regex = new Regex("align=\"center\">([^<]*)</td>", RegexOptions.IgnoreCase);
        Match match = regex.Match(data);

        detaildata = new ArrayList();

        // Keeps every capture in page order; ShowTodayWeather reads only the first four.
        while (match.Success)
        {
            Group group = match.Groups[1];
            detaildata.Add(group.ToString().Trim());
            match = match.NextMatch();
        }
        FindCityInfoToday();
    }
    private void FindCityInfoToday()
    {
        if (data == "") return;

        // The city name is the first cell with class rb12. With no match, cityname is left
        // unchanged.
        Regex regex = new Regex("class=\"rb12\">([^<]*)</td>", RegexOptions.IgnoreCase);
        Match match = regex.Match(data);
        if (match.Success)
        {
            Group group = match.Groups[1];
            cityname = group.ToString().Trim();
        }
    }

    public void ShowTodayWeather()
    {
        if (detaildata == null) return;

        DateTime now = DateTime.Now;
        string info = "今天：" + now.Year + "年" + now.Month + "月" + now.Day + "日" + cityname + "的天气预报：\n";
        info += "-------------------------------------------\n";
        info += "天  气:" + detaildata[0] + "\n";
        info += "风  力:" + detaildata[1] + "\n";
        info += "紫外线:" + detaildata[2] + "\n";
        info += "空  气:" + detaildata[3] + "\n";
        info += "-------------------------------------------\n";
        info += ConfigurationManager.AppSettings["Author"] + now.ToString();
        MessageBox.Show(info, "天气预报[" + cityname + "]", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
    }

    public void ShowTomorrowWeather()
    {
        if (detaildata == null) return;

        DateTime now = DateTime.Now;
        // The shifted date is used in the heading; the timestamp at the bottom is the time of the report.
        now = now.AddDays(1);
        // AddDays rolls the month and year over, so on December 31 the heading shows January 1 of
        // the next year.
        string info = "明天：" + now.Year + "年" + now.Month + "月" + now.Day + "日" + cityname + "的天气预报：\n";
        info += "-------------------------------------------\n";
        info += "天  气:" + detaildata[0] + "\n";
        info += "风  力:" + detaildata[1] + "\n";
        info += "紫外线:" + detaildata[2] + "\n";
        info += "-------------------------------------------\n";
        info += ConfigurationManager.AppSettings["Author"] + DateTime.Now.ToString();
        MessageBox.Show(info, "天气预报[" + cityname + "]", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
    }
}
