/*
 * Looks up weather for a city in a chain of steps. GetCityCode loads a remote XML city list and
 * takes the url attribute of the entry whose pyName equals the given name. GetWeatherInfo builds a
 * data URL from that value, and GetRequestData fetches the body with HTTP GET as UTF-8 text.
 * JsonSerializerHelper then turns the text into a WeatherJson, and its inner WeatherInfo is
 * returned. Inside GetWeatherInfo, any exception yields null instead of propagating.
 */
using System.Net;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.XPath;
using System;
using Weather.JsonSerializer;namespace Weather.Weathers
{
    public class WeatherHandler
    {
        /// <summary>
        /// ÏòÖ¸¶¨Á´½ÓÍ¨¹ýHTTP-GET·ÃÎÊ·þÎñÆ÷»ñÈ¡×ÊÔ´
        /// </summary>
        /// <param name="url">Ä¿±êÁ´½Ó»òÕßÊôÐÔURL</param>
        /// <returns>·þÎñÆ÷sºó¶ËÊä³ö</returns>
        public static string GetRequestData(string url)
        {
            //´´½¨ÇëÇóÁ´½Ó
            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(url);
            //ÉèÖÃÇëÇó·½Ê½
            req.Method = "GET";
            //½»»¥HTTPÏÞ¶¨Á˱ØÐëÊ¹ÓÃHttpWebResponseÀà
            HttpWebResponse response = (HttpWebResponse)req.GetResponse();
            // The finally closes the response even when reading the stream throws.
            try
            {
                //»ñÈ¡ÏìÓ¦Á÷
                Stream stream = response.GetResponseStream();
                // The body is decoded as UTF-8 whatever charset the server declares.
                Encoding encoding = Encoding.GetEncoding("utf-8");
                StreamReader sr = new StreamReader(stream, encoding);
                //¶ÁÈ¡Êä³öÁ÷
                string weatherJson = sr.ReadToEnd();
                sr.Close();
                return weatherJson;
            }
            finally
            {
                response.Close();
            }
        }
        /// <summary>
        /// ¸ù¾Ý³ÇÊÐÎÄ¼þÃû³éÈ¡³ÇÊÐ×âÁÞ³µ³ÌÐòÉú³ÉµÄ³ÇÊÐIDÒÔ¼°³ÇÊÐ´úÂë
        /// </summary>
        /// <param name="cityName">ÊÐÃû£¬ÒªÇóÊÇ´óÐ´ÌìÆøÊÐÅÐ¶ÏµÄÃû³Æ</param>
        /// <returns>ÊÐ¶ÔÓ¦µÄÊÐIDÒÔ¼°³ÇÊÐ´úÂë</returns>
        public static string GetCityCode(string cityName)
        {
            string strUrl = "http://flash.weather.com.cn/wmaps/xml/fujian.xml";
            XmlDocument doc = new XmlDocument();
            XmlTextReader reader = new XmlTextReader(strUrl);
            // DTD declarations in the downloaded list are ignored rather than processed, so a
            // DOCTYPE does not stop Load.
            reader.DtdProcessing = DtdProcessing.Ignore;
            doc.Load(reader);
            reader.Close();
            string url = null;
            // The search covers the top-level nodes and their direct children only; deeper nodes
            // are not examined.
            if (doc.HasChildNodes)
            {
                foreach (XmlNode node in doc.ChildNodes)
                {
                    if (node.HasChildNodes)
                    {
                        foreach (XmlNode xn in node.ChildNodes)
                        {
                            // Each child examined is expected to carry pyName and url attributes.
                            // The match is an exact, case-sensitive string comparison.
                            if (xn.Attributes["pyName"].Value == cityName)
                            {
                                url = xn.Attributes["url"].Value;
                                break;
                            }
                        }
                    }
                }
            }
            // When no element matches, null is returned.
            return url;

        }
        /// <summary>
        /// »ñÈ¡Ä³Ò»³ÇÊÐÖÜµÄÌìÆøÇé¿ö
        /// </summary>
        /// <param name="cityName">³ÇÊÐÃû</param>
        /// <returns>¸Ã³ÇÊÐÌìÆøÇé¿öÏêÏ¸ÐÅÏ¢</returns>
        public static WeatherInfo GetWeatherInfo(string cityName)
        {

            // wInfo stays null unless every step below succeeds, so callers must check the result
            // for null.
            WeatherInfo wInfo = null;
            try
            {
                string cityUrl = GetCityCode(cityName);
                // The value from GetCityCode becomes a path segment; for example, a url attribute
                // of abc gives data/abc.html on the service host.
                string url = "http://m.weather.com.cn/data/" + cityUrl + ".html";
                string weatherJson = GetRequestData(url);
                WeatherJson json = JsonSerializerHelper.FromJsonTo<WeatherJson>(weatherJson);
                // The service wraps the fields in a weatherinfo object, and WeatherJson unwraps it
                // here.
                wInfo = json.WeatherInfo;
            }
            catch (Exception)
            { }
            return wInfo;

        }
    }
}
