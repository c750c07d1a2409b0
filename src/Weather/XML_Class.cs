/*
 * Parses the weather XML text into a flat record of display strings for the city, current
 * conditions and up to four forecast days. Xml_Read parses the text once and walks fixed paths
 * under the root's weather child to read each element's data attribute. Temperatures are suffixed
 * with " ℃", and the wind value falls back to a fixed message when it cannot be read. Forecast
 * entries are mapped by document order onto the First through Fourth fields. Every field starts as
 * an empty string, so a value the reader never sets displays as blank.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using System.Xml.Linq;

namespace Weather
{
    public class XML_Value_Class//存储天气数据
    {
        /// <summary>
        /// Empty-string defaults let the page assign these fields to Text without null checks when
        /// a forecast day is absent.
        /// </summary>
        public String CityInfo = "";
        public String PostalCodeData = "";
        public String TodayConditionData = "";
        public String TodayTempData = "";
        public String TodayHumidity = "";
        public String TodayWindConditionData = "";

        public String FirstDayInfo = "";
        public String FirstDayLowData = "";
        public String FirstDayHighData = "";
        public String FirstDayCondition = "";

        public String SecondDayInfo = "";
        public String SecondDayLowData = "";
        public String SecondDayHighData = "";
        public String SecondDayCondition = "";

        public String ThirdDayInfo = "";
        public String ThirdDayLowData = "";
        public String ThirdDayHighData = "";
        public String ThirdDayCondition = "";

        public String FourthDayInfo = "";
        public String FourthDayLowData = "";
        public String FourthDayHighData = "";
        public String FourthDayCondition = "";
    }

    public class XML_Read_Class//查询天气XML接口
    {
        /// <summary>
        /// Expects the XML text to already be cleaned; it returns a new record on each call and
        /// shares no state between calls.
        /// </summary>
        public static XML_Value_Class Xml_Read(string filestream)
        {
            // Malformed XML makes Parse throw, and nothing in this method catches it.
            XElement root = XElement.Parse(filestream);

            XML_Value_Class xmlvalue = new XML_Value_Class();//获取对象

            XAttribute City_Info;
            XAttribute PostalCodeInfo = null;
            XAttribute TodayCondition = null;
            XAttribute TodayTemp = null;
            XAttribute TodayHumidity = null;
            XAttribute WindConditionInfo = null;
            XAttribute ForeCast_day_Info = null;
            XAttribute ForeCast_low_Info = null;
            XAttribute ForeCast_high_Info = null;
            XAttribute ForeCast_condition_Info = null;

            // Element returns null for a missing child, so if any step in these chains is absent,
            // the next call throws and the exception leaves Xml_Read.
            City_Info = root.Element("weather").Element("forecast_information").Element("city").Attribute("data");
            PostalCodeInfo = root.Element("weather").Element("forecast_information").Element("postal_code").Attribute("data");
            TodayCondition = root.Element("weather").Element("current_conditions").Element("condition").Attribute("data");
            TodayTemp = root.Element("weather").Element("current_conditions").Element("temp_c").Attribute("data");//今天温度
            TodayHumidity = root.Element("weather").Element("current_conditions").Element("humidity").Attribute("data");


            // Only the wind lookup is guarded; if it fails, WindConditionInfo stays null.
            try
            {
                WindConditionInfo = root.Element("weather").Element("current_conditions").Element("wind_condition").Attribute("data");
            }
            catch
            {

            }

            xmlvalue.CityInfo = City_Info.Value;//将xml数据传递给Xmlvalue类
            xmlvalue.PostalCodeData = PostalCodeInfo.Value;
            xmlvalue.TodayConditionData = TodayCondition.Value;
            // The Celsius reading gets a unit suffix, so "25" becomes "25 ℃".
            xmlvalue.TodayTempData = TodayTemp.Value + " ℃";
            xmlvalue.TodayHumidity = TodayHumidity.Value;//塞入湿度情况
            // A null WindConditionInfo makes .Value throw, and the catch substitutes the
            // no-wind-direction message.
            try
            {
                xmlvalue.TodayWindConditionData = WindConditionInfo.Value;
            }
            catch
            {
                xmlvalue.TodayWindConditionData = "没有风向数据";
            }

            // i counts forecast_conditions elements from 1 to pick the target day's fields.
            int i = 0;//循环未来四天数据

            // Elements are visited in document order; with fewer than four, the later days keep
            // their empty defaults.
            foreach (XElement xelts in root.Element("weather").Elements("forecast_conditions"))
            {
                i = i + 1;
                // Each forecast element must contain day_of_week, low, high and condition, or the
                // access throws.
                ForeCast_day_Info = xelts.Element("day_of_week").Attribute("data");
                ForeCast_low_Info = xelts.Element("low").Attribute("data");
                ForeCast_high_Info = xelts.Element("high").Attribute("data");
                ForeCast_condition_Info = xelts.Element("condition").Attribute("data");

                // A fifth or later element matches no case, so it is read but discarded.
                switch (i)
                {
                    case 1:
                        xmlvalue.FirstDayInfo = ForeCast_day_Info.Value;//将xml数据传递给Xmlvalue类
                        xmlvalue.FirstDayLowData = ForeCast_low_Info.Value + " ℃";
                        xmlvalue.FirstDayHighData = ForeCast_high_Info.Value + " ℃";
                        xmlvalue.FirstDayCondition = ForeCast_condition_Info.Value;
                        break;
                    case 2:
                        xmlvalue.SecondDayInfo = ForeCast_day_Info.Value;//将xml数据传递给Xmlvalue类
                        xmlvalue.SecondDayLowData = ForeCast_low_Info.Value + " ℃";
                        xmlvalue.SecondDayHighData = ForeCast_high_Info.Value + " ℃";
                        xmlvalue.SecondDayCondition = ForeCast_condition_Info.Value;
                        break;
                    case 3:
                        xmlvalue.ThirdDayInfo = ForeCast_day_Info.Value;//将xml数据传递给Xmlvalue类
                        xmlvalue.ThirdDayLowData = ForeCast_low_Info.Value + " ℃";
                        xmlvalue.ThirdDayHighData = ForeCast_high_Info.Value + " ℃";
                        xmlvalue.ThirdDayCondition = ForeCast_condition_Info.Value;
                        break;
                    case 4:
                        xmlvalue.FourthDayInfo = ForeCast_day_Info.Value;//将xml数据传递给Xmlvalue类
                        xmlvalue.FourthDayLowData = ForeCast_low_Info.Value + " ℃";
                        xmlvalue.FourthDayHighData = ForeCast_high_Info.Value + " ℃";
                        xmlvalue.FourthDayCondition = ForeCast_condition_Info.Value;
                        break;
                }
            }
               // The returned record is fully populated except for any forecast days that did not
               // appear.
               return xmlvalue;//返回xmlvalue
        }
    }
}
