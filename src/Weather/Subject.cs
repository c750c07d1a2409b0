/*
 * Holds the latest temperature, humidity and pressure and pushes them to registered observers.
 * SetSubjectState stores all three values and then calls each observer's UpateWether in
 * registration order. The readings are zero until the first call.
 */
using System;
using System.Collections.Generic;

namespace Weather
{
    /// <summary>
    /// 天气
    /// </summary>
    public class Subject
    {
        // 观察者列表
        private List<Observer> _ObserverList;
        // 温度
        private double _Tempature;
        // 湿度
        private double _Humidity;
        // 压强
        private double _Pressure;

        /// <summary>
        /// 构造函数
        /// </summary>
        public Subject()
        {
            _ObserverList = new List<Observer>();
            _Tempature = 0;
            _Humidity = 0;
            _Pressure = 0;
        }

        /// <summary>
        /// 注册观察者，将观察者加入观察者列表
        /// </summary>
        /// <param name="observer">观察者</param>
        public void RegisterObserver(Observer observer)
        {
            // There is no duplicate check, so an observer added twice is notified twice per
            // update.
            _ObserverList.Add(observer);
        }

        /// <summary>
        /// 取消注册观察者，将观察者从观察者列表删除
        /// </summary>
        /// <param name="observer">观察者</param>
        public void DeleteObserver(Observer observer)
        {
            if (_ObserverList.Contains(observer))
            {
                // Remove drops only the first matching entry, so one call undoes one registration.
                _ObserverList.Remove(observer);
            }
        }

        /// <summary>
        /// 设置被观察者的状态
        /// </summary>
        /// <param name="tempature">温度</param>
        /// <param name="humidity">湿度</param>
        /// <param name="pressure">压强</param>
        public void SetSubjectState(double tempature, double humidity, double pressure)
        {
            _Tempature = tempature;
            _Humidity = humidity;
            _Pressure = pressure;
            // Notification runs after all three fields are set, so observers never receive a mix
            // of old and new readings.
            updateObserverSubject();
        }

        /// <summary>
        /// 通知观察者
        /// </summary>
        private void updateObserverSubject()
        {
            // Observers must not register or unregister during this loop, because changing a List
            // while foreach enumerates it throws InvalidOperationException.
            foreach (Observer observer in _ObserverList)
            {
                observer.UpateWether(_Tempature, _Humidity, _Pressure);
            }
        }
    }
}
