/*
 * Contract a Subject uses to push each new set of readings.
 */
namespace Weather
{
    /// <summary>
    /// 观察者
    /// </summary>
    public interface Observer
    {
        void UpateWether(double tempature,double humidity,double pressure);
    }
}
