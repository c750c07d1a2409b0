using System;
using System.IO;
using System.Net;
using Weather;
using Weather.JsonSerializer;
using Weather.Weathers;
using Xunit;

// One class: the display tests capture Console.Out, which must not race with other tests.
public class LibraryTests
{
    /// <summary>
    /// Console.Out is restored in finally even if act throws, and empty entries are dropped so the
    /// trailing newline adds no element.
    /// </summary>
    static string[] Lines(Action act)
    {
        TextWriter old = Console.Out;
        StringWriter sw = new StringWriter();
        Console.SetOut(sw);
        try { act(); } finally { Console.SetOut(old); }
        return sw.ToString().Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
    }

    [Fact]
    public void EachDisplayPrintsItsValue()
    {
        Subject s = new Subject();
        new DisplayTempture(s); new DisplayHumidity(s); new DisplayPressure(s);
        // The lines must come in the order the displays were constructed, one for each display.
        Assert.Equal(new[] { "更新了状态，DisplayTempture显示,温度为：25", "更新了状态，DisplayHumidity显示,湿度为为：60",
            "更新了状态，DisplayPressure显示,压强为：1013" }, Lines(() => s.SetSubjectState(25, 60, 1013)));
    }

    [Fact]
    public void DeletedDisplayPrintsNothingMore()
    {
        Subject s = new Subject();
        DisplayTempture t = new DisplayTempture(s); new DisplayHumidity(s);
        t.DeleteSubject();
        t.DeleteSubject(); // no longer registered: changes nothing
        // Only the humidity display remains, so one line.
        Assert.Equal(new[] { "更新了状态，DisplayHumidity显示,湿度为为：55" }, Lines(() => s.SetSubjectState(27, 55, 1009)));
    }

    [Fact]
    public void GetWeatherInfoReadsTheCityJson()
    {
        // The data folder is reached from the test bin folder; the default proxy sends the
        // library's request to this server.
        var server = new WeatherServer.Server(0, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/WeatherServer/data"));
        server.Start();
        WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + server.Port);
        WeatherInfo info = null;
        // Lines here only keeps any printing out of the test output.
        Lines(() => info = WeatherHandler.GetWeatherInfo("fuzhou"));
        Assert.Equal("福州", info.City);
        Assert.Equal(new[] { "30℃~22℃", "29℃~21℃", "27℃~20℃", "1", "2", "7" }, new[] { info.TodayTemperature,
            info.TomorrowTemperature, info.FutureTemperature, info.TodayImageCode, info.TomorrowImageCode, info.FutureImageCode });
        // No file matches nowhere, so the server answers 404 and the result is null.
        Lines(() => info = WeatherHandler.GetWeatherInfo("nowhere"));
        Assert.Null(info);
    }

    [Fact]
    public void JsonRoundTripUsesDataMemberNames()
    {
        // The JSON keys are not the property names: CityEn is written as city_en and
        // TodayWindForce as fl1.
        string json = JsonSerializerHelper.ToJsJson(new WeatherInfo { City = "福州", CityEn = "fuzhou", TodayWindForce = "3级" });
        Assert.Contains("\"city_en\":\"fuzhou\"", json);
        Assert.Contains("\"fl1\":\"3级\"", json);
        WeatherInfo back = JsonSerializerHelper.FromJsonTo<WeatherInfo>(json);
        Assert.Equal(new[] { "福州", "fuzhou", "3级" }, new[] { back.City, back.CityEn, back.TodayWindForce });
    }

    /// <summary>
    /// current goes inside current_conditions and days after it; Day is one forecast block.
    /// </summary>
    static string Feed(string current, string days)
    {
        return "<xml_api_reply><weather><forecast_information><city data=\"Fuzhou\"/><postal_code data=\"350000\"/>" +
            "</forecast_information><current_conditions><condition data=\"Rain\"/><temp_c data=\"26\"/>" + current +
            "</current_conditions>" + days + "</weather></xml_api_reply>";
    }

    const string Day = "<forecast_conditions><day_of_week data=\"Mon\"/><low data=\"22\"/><high data=\"30\"/><condition data=\"Sunny\"/></forecast_conditions>";

    [Fact]
    public void XmlReadFillsFieldsAndDefaults()
    {
        // Two forecast blocks fill only the SecondDay fields. The Third and Fourth fields stay
        // empty strings, temperatures get a " ℃" suffix and a missing wind_condition gives a fixed
        // default text.
        XML_Value_Class v = XML_Read_Class.Xml_Read(Feed("<humidity data=\"70%\"/>", Day + Day));
        Assert.Equal(new[] { "Fuzhou", "350000", "Rain", "26 ℃", "70%", "没有风向数据" }, new[] { v.CityInfo, v.PostalCodeData,
            v.TodayConditionData, v.TodayTempData, v.TodayHumidity, v.TodayWindConditionData });
        Assert.Equal(new[] { "Mon", "22 ℃", "30 ℃", "Sunny", "", "", "", "" }, new[] { v.SecondDayInfo, v.SecondDayLowData,
            v.SecondDayHighData, v.SecondDayCondition, v.ThirdDayInfo, v.ThirdDayLowData, v.FourthDayHighData, v.FourthDayCondition });
        Assert.Equal("Wind: N", XML_Read_Class.Xml_Read(Feed("<humidity data=\"70%\"/><wind_condition data=\"Wind: N\"/>", "")).TodayWindConditionData);
        // A feed without humidity makes the reader throw.
        Assert.ThrowsAny<Exception>(() => XML_Read_Class.Xml_Read(Feed("", Day)));
    }
}
