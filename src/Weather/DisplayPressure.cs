/*
 * Receives weather readings pushed by a Subject and prints the pressure to the console.
 * Registration happens inside the constructor, so the instance is notified from its creation until
 * DeleteSubject is called. Each notification stores all three readings and then prints the stored
 * pressure.
 */
using System;

namespace Weather
{
    /// <summary>
    /// 天气显示_压强显示
    /// </summary>
    public class DisplayPressure : Observer,Display
    {
        /// <summary>
        /// Kept so that DeleteSubject unregisters from the same subject the constructor registered
        /// with.
        /// </summary>
        private Subject _Subject;
        private double _Tempature;
        private double _Humidity;
        private double _Pressure;

        /// <summary>
        /// 构造函数
        /// </summary>
        /// <param name="subject">执行观察者的被观察者</param>
        public DisplayPressure(Subject subject)
        {
            _Subject = subject;
            RegisterSubjcet();
        }

        /// <summary>
        /// 向被观察者进行注册
        /// </summary>
        public void RegisterSubjcet()
        {
            _Subject.RegisterObserver(this);
        }

        /// <summary>
        /// 向被观察者取消注册
        /// </summary>
        public void DeleteSubject()
        {
            _Subject.DeleteObserver(this);
        }

        /// <summary>
        /// 更新状态
        /// </summary>
        /// <param name="tempature">温度</param>
        /// <param name="humidity">湿度</param>
        /// <param name="pressure">压强</param>
        public void UpateWether(double tempature, double humidity, double pressure)
        {
            _Tempature = tempature;
            _Humidity = humidity;
            _Pressure = pressure;
            // The fields are assigned first so that WeatherDisplay prints the value from this
            // update, not the previous one.
            WeatherDisplay();
        }

        /// <summary>
        /// 显示状态
        /// </summary>
        public void WeatherDisplay()
        {
            Console.WriteLine("更新了状态，DisplayPressure显示,压强为：" + _Pressure);
        }
    }
}
