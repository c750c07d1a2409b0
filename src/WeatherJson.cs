/*
 * Wraps the response's top-level weatherinfo object, so the whole JSON reads into a WeatherInfo in
 * one call.
 */
using System;
using System.Runtime.Serialization;namespace Weather.Weathers
{
    [Serializable]
    [DataContract]
    public class WeatherJson
    {
        private WeatherInfo item;
        [DataMember(Name = "weatherinfo")]
        public WeatherInfo WeatherInfo
        {
            get { return item; }
            set { item = value; }
        }

    }
}
