/*
 * Holds one city's forecast as received from the weather service. DataMember names map each short
 * JSON key onto a descriptive property, and DataContractJsonSerializer fills the private backing
 * fields through the setters when a WeatherJson is read. Every field is a string, including
 * temperatures and dates, so nothing is parsed here and callers convert values as needed.
 */
using System;
using System.Runtime.Serialization;namespace Weather.Weathers
{
    /// <summary>
    /// Serializable concerns formatter-based serialization and is separate from DataContract; it
    /// does not change the JSON key names.
    /// </summary>
    [Serializable]
    [DataContract]
    public class WeatherInfo
    {
        private string city;
        private string cityEn;
        private string dateY;
        private string week;
        private string cityId;
        private string todayTemperature;
        private string tomorrowTemperature;
        private string futureTemperature;
        private string todayImageTitle;
        private string todayWind;
        private string todayWindForce;
        private string todayImageCode;
        private string tomorrowImageCode;
        private string futureImageCode;
        /// <summary>
        /// Keys are matched by each DataMember Name, not by the property name. Renaming a property
        /// leaves the JSON unchanged, while changing a Name stops that key from being read. No
        /// member is marked IsRequired, so a key absent from the response leaves its property null.
        /// </summary>
        [DataMember(Name = "city")]
        public string City
        {
            get { return city; }
            set { city = value; }
        }
        [DataMember(Name = "city_en")]
        public string CityEn
        {
            get { return cityEn; }
            set { cityEn = value; }
        }
        [DataMember(Name = "date_y")]
        public string DateY
        {
            get { return dateY; }
            set { dateY = value; }
        }
        [DataMember(Name = "week")]
        public string Week
        {
            get { return week; }
            set { week = value; }
        }
        [DataMember(Name = "cityid")]
        public string CityId
        {
            get { return cityId; }
            set { cityId = value; }
        }
        /// <summary>
        /// Keys ending in 1, 2 and 3 map to the Today, Tomorrow and Future properties respectively.
        /// The temp and img keys follow this pattern for all three days.
        /// </summary>
        [DataMember(Name = "temp1")]
        public string TodayTemperature
        {
            get { return todayTemperature; }
            set { todayTemperature = value; }
        }
        [DataMember(Name = "temp2")]
        public string TomorrowTemperature
        {
            get { return tomorrowTemperature; }
            set { tomorrowTemperature = value; }
        }
        [DataMember(Name = "temp3")]
        public string FutureTemperature
        {
            get { return futureTemperature; }
            set { futureTemperature = value; }
        }
        /// <summary>
        /// Only the first day's image title, wind and wind force (img_title1, wind1, fl1) are read;
        /// any other numbered versions in the response are dropped.
        /// </summary>
        [DataMember(Name = "img_title1")]
        public string TodayImageTitle
        {
            get { return todayImageTitle; }
            set { todayImageTitle = value; }
        }
        [DataMember(Name = "wind1")]
        public string TodayWind
        {
            get { return todayWind; }
            set { todayWind = value; }
        }
        [DataMember(Name = "fl1")]
        public string TodayWindForce
        {
            get { return todayWindForce; }
            set { todayWindForce = value; }
        }
        [DataMember(Name = "img1")]
        public string TodayImageCode
        {
            get { return todayImageCode; }
            set { todayImageCode = value; }
        }
        [DataMember(Name = "img2")]
        public string TomorrowImageCode
        {
            get { return tomorrowImageCode; }
            set { tomorrowImageCode = value; }
        }
        [DataMember(Name = "img3")]
        public string FutureImageCode
        {
            get { return futureImageCode; }
            set { futureImageCode = value; }
        }

    }
}
