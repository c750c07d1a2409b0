/*
 * Loads the saved city name when the page loads, requests that city's weather XML over HTTP, and
 * fills the panorama with the result. The completion handler reads the whole response, decodes it
 * as GB2312, strips unwanted characters with CleanInvalidXmlChars, and passes the text to
 * XML_Read_Class.Xml_Read. The XML_Value_Class it returns is copied into the today block and the
 * four forecast items. If no city is stored, the user is told to open settings and no request is
 * made. A failed download leaves the page unchanged. Two handlers navigate to the about and
 * settings pages.
 */
using System;
using System.Net;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Navigation;
using Microsoft.Phone.Controls;
using Microsoft.Phone.Shell;
using Microsoft.Phone.Tasks;
using Microsoft.Phone.BackgroundTransfer;
using System.IO.IsolatedStorage;
using System.Text.RegularExpressions;
using Weather;

namespace Weather
{
    public partial class PanoramaPage1 : PhoneApplicationPage//Weather Cast界面
    {
        // Constructor
        public PanoramaPage1()
        {
            InitializeComponent();
        }

        //查询XML接口

        private void PhoneApplicationPage_Loaded(object sender, RoutedEventArgs e)
        {
            string key = "cityname";
            String cityName = "";
            try
            {
                // Indexing a missing key throws, so the catch is how the no-city case is detected.
                cityName = IsolatedStorageSettings.ApplicationSettings[key] as String;
            }
            catch
            {
                MessageBox.Show("没有城市信息，请进入设置页面设置。");
                return;
            }

            //创建城市天气预报API接口
            String str = "http://www.google.com/ig/api?weather=" + cityName + "&hl=zh-cn";
            // The city name is concatenated into the query string as stored, with no escaping.
            WebClient wc = new WebClient();
            Uri uri = new Uri(str);


            // The string passed as user state is not read by the completion handler.
            wc.OpenReadAsync(uri, "api.xml");//调用XML接口
            wc.OpenReadCompleted += new OpenReadCompletedEventHandler(wc_OpenReadCompleted);//清理XML从接口读取到的内容
        }
        //清理XML从接口读取到的内容
        void wc_OpenReadCompleted(object sender, OpenReadCompletedEventArgs e)
        {
            // On a failed request the handler returns before touching any control, so the page
            // keeps its previous text.
            if (e.Error != null)
                return;

            var stream = e.Result;

            // The response is read in reads of up to 10 * 1024 = 10240 bytes, appended in order,
            // and decoded as GB2312 once whole, so no character is split between two reads.
            var bytestorage = new byte[10 * 1024];
            var numberofBytes = 0;
            var bytes = new System.IO.MemoryStream();

            var gb2312Encoding = new HtmlExtractor.Gb2312Encoding();
            var str = "";

            while ((numberofBytes = stream.Read(bytestorage, 0, 10 * 1024)) > 0)
            {
                bytes.Write(bytestorage, 0, numberofBytes);
            }
            stream.Close();
            // Decoding once over the whole buffer, with its full length, yields the complete
            // response text.
            str = gb2312Encoding.GetString(bytes.ToArray(), 0, (int)bytes.Length);

            //Xml文件流
            XML_Value_Class XmlValue = new XML_Value_Class();//新建数据类
            // Control characters are removed here before parsing, because they can make
            // XElement.Parse throw.
            String ss = CleanInvalidXmlChars(str);//清理数据
            // Parse errors and missing elements in Xml_Read are not caught here, so they escape
            // this handler.
            XmlValue = XML_Read_Class.Xml_Read(ss);//拆解XML数据

            CityTextBlock.Text = XmlValue.CityInfo;

            //今天情况
            item1.Header= XmlValue.FirstDayInfo;
            TodayConditionTextBlock.Text = XmlValue.TodayConditionData;
            TodayTempTextBlock.Text = XmlValue.TodayTempData;
            TodayaHumidityTextBlock.Text = XmlValue.TodayHumidity;
            TodayWindTextBlock.Text = XmlValue.TodayWindConditionData;
            //Item1 UI初始化
            Item1HighTempTextBlock.Text = XmlValue.FirstDayHighData;
            Item1LowTempTextBlock.Text = XmlValue.FirstDayLowData;
            Item1ConditionTextBlock.Text = XmlValue.FirstDayCondition;
            //Item2 UI初始化
            item2.Header  = XmlValue.SecondDayInfo;
            Item2HighTempTextBlock.Text = XmlValue.SecondDayHighData;
            Item2LowTempTextBlock.Text = XmlValue.SecondDayLowData;
            Item2ConditionTextBlock.Text = XmlValue.SecondDayCondition;
            //Item3 UI初始化
            item3.Header = XmlValue.ThirdDayInfo;
            Item3HighTempTextBlock.Text = XmlValue.ThirdDayHighData;
            Item3LowTempTextBlock.Text = XmlValue.ThirdDayLowData;
            Item3ConditionTextBlock.Text = XmlValue.ThirdDayCondition;
            //Item4 UI初始化
            item4.Header  = XmlValue.FourthDayInfo;
            Item4HighTempTextBlock.Text = XmlValue.FourthDayHighData;
            Item4LowTempTextBlock.Text = XmlValue.FourthDayLowData;
            Item4ConditionTextBlock.Text = XmlValue.FourthDayCondition;

        }


        public string CleanInvalidXmlChars(string text)
        {
            // The kept ranges together cover U+000D and U+0020 through U+FFFD, so only other
            // control characters (tab and line feed included) and U+FFFE/U+FFFF are removed; for
            // example "a\tb\nc" becomes "abc".
            string re = @"[^\u000D\u0020-\uD7FF\uE000-\uFFFD\uD800-\uDFFF\u4e00-\u9fa5]";
            return Regex.Replace(text, re, "");
        }

        //界面跳转
        private void MenuItemHelp_Click(object sender, EventArgs e)
        {
            // Both targets are relative page URIs inside the app package.
            this.NavigationService.Navigate(new Uri("/AboutPage.xaml", UriKind.Relative));         
        }

        private void SettingButton_Click(object sender, EventArgs e)
        {
            this.NavigationService.Navigate(new Uri("/SettingPage.xaml", UriKind.Relative)); 
        }   
    }
}
