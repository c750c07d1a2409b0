using System;
using System.Windows.Forms;

namespace AccuWeather
{
	static class Program
	{
		// The Today item starts the program with -update to refresh its slots and close.
		[STAThread]
		static void Main(string[] args)
		{
			WeatherForm form = new WeatherForm();
			form.UpdateTodayItems = args.Length > 0 && args[0] == "-update";
			Application.Run(form);
		}
	}
}
