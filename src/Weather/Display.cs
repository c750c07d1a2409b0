namespace Weather
{
    /// <summary>
    /// 天气显示
    /// </summary>
    public interface Display
    {
        /// <summary>
        /// Called after each update to print the reading this display shows.
        /// </summary>
        void WeatherDisplay();
    }
}
