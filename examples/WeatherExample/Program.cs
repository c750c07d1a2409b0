// The library as a caller uses it: the observer displays, the weather.com.cn client (reached
// through http_proxy) and the weather feed parser.
// Usage: mono WeatherExample.exe FEEDFILE
using System;
using System.IO;
using System.Reflection;
using Weather;
using Weather.JsonSerializer;
using Weather.Weathers;

namespace WeatherExample
{
    class Program
    {
        static void Main(string[] args)
        {
            Subject subject = new Subject();
            DisplayTempture tempture = new DisplayTempture(subject);
            new DisplayHumidity(subject);
            new DisplayPressure(subject);
            subject.SetSubjectState(25, 60, 1013);
            tempture.DeleteSubject();
            subject.SetSubjectState(27, 55, 1009);

            WeatherInfo info = WeatherHandler.GetWeatherInfo("fuzhou");
            Console.WriteLine(info == null ? "No weather for fuzhou" : JsonSerializerHelper.ToJsJson(info));

            XML_Value_Class feed = XML_Read_Class.Xml_Read(File.ReadAllText(args[0]));
            foreach (FieldInfo field in typeof(XML_Value_Class).GetFields())
                Console.WriteLine(field.Name + ": " + field.GetValue(feed));
        }
    }
}
