// Stand-in for the Pocket PC's Today item "pelrodor Weather", which shows the slots the Pocket PC
// form (src/AccuWeather) writes. On the device its installer creates the item's registry key; run
// by Mono (which keeps the registry in files), this creates it when absent with Enabled=1, Flags=0
// and CityCount=0, then prints the key's values and the City<n> values the item would show.
using System;
using Microsoft.Win32;

static class TodayItem
{
	static readonly string[] Names = {"Name", "Temp", "RF", "Hum", "UV", "STime", "HTemp1", "LTemp1", "HTemp2", "LTemp2", "Icon0", "Icon1", "Icon2"};

	static void Main()
	{
		RegistryKey HK = Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\Today\\Items\\pelrodor Weather");
		if(HK == null)
		{
			HK = Registry.LocalMachine.CreateSubKey("Software\\Microsoft\\Today\\Items\\pelrodor Weather");
			HK.SetValue("Enabled", 1);
			HK.SetValue("Flags", 0);
			HK.SetValue("CityCount", 0);
		}
		int Count = (int)HK.GetValue("CityCount");
		Console.WriteLine("Enabled={0} Flags={1} CityCount={2}", HK.GetValue("Enabled"), HK.GetValue("Flags"), Count);
		for(int i = 0; i < Count; i++)
		{
			foreach(string N in Names)
			{
				Console.WriteLine("City{0}{1}={2}", i, N, HK.GetValue("City" + i + N));
			}
		}
		HK.Close();
	}
}
