// The Pocket PC form's Today slots and links with the stand-ins of stubs/: the Today key as
// stubs/TodayItem creates it, coredll.dll (libcoredll.so) and the /Windows browser and mail.
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;
using static AccuWeather.Tests.FormHelper;

namespace AccuWeather.Tests
{
	public class TodayTests : IDisposable
	{
		const string NswSlot = "Newcastle, NSW|26°C|RF 28|H 60%|UV 11|2:00 PM|28|19|28|19|2|2|34";
		const string EngSlot = "Newcastle, England|43°F|RF 36|H 87%|UV 0|3:00 AM|46|37|46|37|7|12|38";
		WeatherForm F;

		/// <summary>The Today key as the Today stand-in creates it, two Today cities (England the default) and one other.</summary>
		public TodayTests()
		{
			Clean();
			CreateTodayKey().Close();
			Put("weather_data_v2.asp@location=TNSW&metric=1", Today("OCN_AU_NSW_NEWCASTLE&metric=1"));
			Put("weather_data_v2.asp@location=TENG&metric=0", Today("EUR_UK_UK241_NEWCASTLE&metric=0"));
			Cities("TNSW");
		}

		public void Dispose()
		{
			if (F != null && !F.IsDisposed) { F.Close(); F.Dispose(); }
			DeleteTodayKey();
			Clean();
		}

		static void Cities(string NswCode)
		{
			File.WriteAllText(ProgPath + "cities.dat", "Newcastle, England\nNewcastle, NSW\n" + NswCode + "\n2\nNewcastle, England\nTENG\n3\nNowhere, XX\nNONE\n0\n");
		}

		/// <summary>A sample feed with its forecast days moved so that day 1 is today.</summary>
		static string Today(string Location)
		{
			return Regex.Replace(Sample("weather_data_v2.asp@location=" + Location), @"date=""12/(\d+)/2026""",
				M => "date=\"" + DateTime.Now.AddDays(int.Parse(M.Groups[1].Value) - 15).ToString("M/d/yyyy", CultureInfo.InvariantCulture) + "\"");
		}

		static object Value(string Name)
		{
			using (RegistryKey K = Registry.LocalMachine.OpenSubKey(TodayKey))
				return K.GetValue(Name);
		}

		static void SetValue(string Name, object V)
		{
			using (RegistryKey K = Registry.LocalMachine.OpenSubKey(TodayKey, true))
				K.SetValue(Name, V);
		}

		static string Slot(int i)
		{
			string[] Names = { "Name", "Temp", "RF", "Hum", "UV", "STime", "HTemp1", "LTemp1", "HTemp2", "LTemp2", "Icon0", "Icon1", "Icon2" };
			return string.Join("|", Names.Select(N => Value("City" + i + N)));
		}

		ComboBox Combo { get { return Get<ComboBox>(F, "CityCombo"); } }

		[Fact]
		public void FetchWritesOnlyItsOwnTodaySlot()
		{
			SetValue("CityCount", 1);
			SetValue("City0Name", "Newcastle, NSW");
			F = Open();
			Combo.SelectedIndex = 0;
			Assert.Equal(NswSlot, Slot(0));
			Combo.SelectedIndex = 1;
			Assert.Equal(NswSlot, Slot(0));
			Assert.Null(Value("City1Name"));
		}

		[Fact]
		public void SettingsOkWritesFlagsAndSlotsDefaultFirst()
		{
			F = Open();
			Call(F, "MnSettings_Click");
			Call(F, "SetOkMn_Click");
			Assert.Equal(2, Value("CityCount"));
			Assert.Equal(EngSlot, Slot(0));
			Assert.Equal(NswSlot, Slot(1));
			// Flags 0 is every hour from 00:00: the next refresh is the next full hour.
			DateTime Next = DateTime.Today.AddHours(DateTime.Now.Hour + 1);
			Assert.Equal((Next.Day * 10000 + Next.Hour * 60) << 3, Value("Flags"));
		}

		[Fact]
		public void UpdateModeRefreshesSlotsFromFeedOrCacheAndCloses()
		{
			Cities("NONE");
			File.WriteAllText(ProgPath + "Newcastle, NSW", Today("OCN_AU_NSW_NEWCASTLE&metric=1"));
			F = new WeatherForm { UpdateTodayItems = true };
			F.Show();
			// A window manager activates the shown form; a bare X server doesn't, so the test does.
			Call(F, "OnActivated", EventArgs.Empty);
			Assert.True(F.IsDisposed);
			Assert.Equal(2, Value("CityCount"));
			Assert.Equal(EngSlot, Slot(0));
			// The failed fetch falls back to the cache, which shows as old data with no current values.
			Assert.Equal("Newcastle, NSW|||||old data|28|19|28|19|0|2|34", Slot(1));
		}

		[Fact]
		public void LinksStartBrowserAndMail()
		{
			if (!File.Exists("/Windows/iexplore.exe"))
				Process.Start("ln", "-sfn " + Path.GetFullPath(ProgPath + "../../../../../stubs/Windows") + " /Windows").WaitForExit();
			string Log = Path.GetTempFileName();
			Environment.SetEnvironmentVariable("WINDOWS_STANDIN_LOG", Log);
			F = Open();
			Combo.SelectedIndex = 0;
			Call(F, "WeatherMn_Click");
			Call(F, "MnAbout_Click");
			Call(F, "HourMn_Click");	// does nothing while the About panel covers the form
			Call(F, "EMailLbl_Click");
			Call(F, "SiteLbl_Click");
			for (int i = 0; i < 50 && File.ReadAllLines(Log).Length < 3; i++)
				Thread.Sleep(100);
			Thread.Sleep(300);
			string[] Lines = File.ReadAllLines(Log);
			File.Delete(Log);
			Environment.SetEnvironmentVariable("WINDOWS_STANDIN_LOG", null);
			Array.Sort(Lines);
			Assert.Equal(new[] {
				"iexplore.exe http://www.accuweather.com/en/au/newcastle/12826/current-weather/12826",
				"iexplore.exe http://www.weatherapp.example/",
				"tmail.exe -to author@weatherapp.example" }, Lines);
		}
	}
}
