using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;
using static AccuWeather.Tests.FormHelper;

namespace AccuWeather.Tests
{
	public class WeatherFormTests : IDisposable
	{
		/// <summary>
		/// Each is a name line and a location code line; a triple in cities.dat adds a bits line
		/// after them.
		/// </summary>
		const string NSW = "Newcastle, NSW\nOCN|AU|NSW|NEWCASTLE\n", ENG = "Newcastle, England\nEUR|UK|UK241|NEWCASTLE\n";
		/// <summary>
		/// The server's FileFor writes the '|' of a query as '_', so a query naming the code
		/// OCN|AU|NSW|NEWCASTLE is answered from this file.
		/// </summary>
		const string NswFeed = "weather_data_v2.asp@location=OCN_AU_NSW_NEWCASTLE&metric=1";
		WeatherForm F;

		/// <summary>
		/// xUnit builds a new instance for each test, so every test starts with no cities.dat and
		/// no cache files.
		/// </summary>
		public WeatherFormTests() { Clean(); }

		public void Dispose()
		{
			if (F != null) { F.Close(); F.Dispose(); }
			Clean();
		}

		/// <summary>Starts the form on a cities.dat of the default city's name and "name\ncode\nbits" triples.</summary>
		WeatherForm With(string Cities)
		{
			File.WriteAllText(ProgPath + "cities.dat", Cities);
			return F = Open();
		}

		string Text(string Control) { return Get<Control>(F, Control).Text; }

		ComboBox Combo { get { return Get<ComboBox>(F, "CityCombo"); } }

		void Search(string Name)
		{
			Combo.Text = Name;
			Call(F, "SrchBtn_Click");
		}

		[Fact]
		public void PickingCityShowsFeedAndWritesCache()
		{
			// An empty default line and one city with bits 0; selecting it fetches the metric
			// feed.
			With("\n" + NSW + "0\n");
			Combo.SelectedIndex = 0;
			Assert.Equal("26°C", Text("TempLbl"));
			Assert.Equal("Real Feel ®: 28°C", Text("RFTempLbl"));
			Assert.Equal("Humidity: 60%", Text("HumLbl"));
			Assert.Equal("Winds: NE 19km/h", Text("WindLbl"));
			Assert.Equal("32.93S 151.78E", Text("CoordinateLbl"));
			Assert.Equal("Dec 15, 2:00 PM", Text("STimeLbl"));
			Assert.Equal("Tue\r\n28/19", Text("OtherLbl1"));
			Assert.Equal("Sat\r\n29/20", Text("OtherLbl5"));
			Assert.NotNull(Get<PictureBox>(F, "IconImg").Image);
			Assert.NotNull(Get<PictureBox>(F, "OtherImgN5").Image);
			Assert.Contains("temp=\"26\"", File.ReadAllText(ProgPath + "Newcastle, NSW"));
		}

		[Fact]
		public void FailedFetchFallsBackToCache()
		{
			// The cache's latitude is changed to 12.5, so the coordinate label shows the cache was
			// used; NONE has no server file, so the fetch gets a 404.
			File.WriteAllText(ProgPath + "Nowhere, XX", Sample(NswFeed).Replace("-32.93", "12.5"));
			With("\nNowhere, XX\nNONE\n0\n");
			Assert.Equal(new[] { "Could not get weather data." }, Boxes(() => Combo.SelectedIndex = 0));
			Assert.Equal("26°C", Text("TempLbl"));
			Assert.Equal("12.5N 151.78E", Text("CoordinateLbl"));
		}

		[Fact]
		public void DayAndNightDetailAndBack()
		{
			With("\n" + NSW + "0\n");
			Combo.SelectedIndex = 0;
			// The sender, not the handler's name, picks the day: OtherLbl2 opens the second
			// forecast day, Dec 16.
			Call(F, "OtherLbl1_Click", Get<LinkLabel>(F, "OtherLbl2"), EventArgs.Empty);
			Assert.Equal("Dec 16, 2026 Day", Text("STimeLbl"));
			Assert.Equal("27/20°C", Text("TempLbl"));
			Assert.Equal("Partly sunny and humid", Text("PresLbl"));
			Assert.Equal("Max UV: 10", Text("UVLbl"));
			PictureBox Ind = Get<PictureBox>(F, "DayIndImg"), N2 = Get<PictureBox>(F, "OtherImgN2");
			int DayLeft = Ind.Left;
			// Likewise OtherImgN2 as sender opens that day's night, which has no UV line.
			Call(F, "OtherImgD1_Click", N2, EventArgs.Empty);
			Assert.Equal("Dec 16, 2026 Night", Text("STimeLbl"));
			Assert.Equal("Partly cloudy", Text("TxtLbl"));
			Assert.Equal("Rain: 0.0mm", Text("VisLbl"));
			Assert.Equal("", Text("UVLbl"));
			Assert.True(Ind.Visible && Ind.Left > DayLeft && Get<Panel>(F, "CurrentBtnPanel").Visible);
			Call(F, "CurrentBtn_Click");
			Assert.Equal("Dec 15, 2:00 PM", Text("STimeLbl"));
			Assert.Equal("26°C", Text("TempLbl"));
			Assert.False(Ind.Visible || Get<Panel>(F, "CurrentBtnPanel").Visible);
		}

		[Fact]
		public void SearchListsResultsOrShowsError()
		{
			F = Open();
			Search("Newcastle");
			ListBox List = Get<ListBox>(F, "CityList");
			Assert.Equal(new ArrayList { "Newcastle, NSW", "Newcastle, England" }, new ArrayList(List.Items));
			Assert.Equal(0, List.SelectedIndex);
			Assert.True(Get<Panel>(F, "SearchPanel").Visible);
			Assert.Same(Get<MainMenu>(F, "SearchMenu"), F.Menu);
			Call(F, "SrchCancelMn_Click");
			// A city list with no entries makes the search fail, so the box shows and the results
			// list is cleared.
			Put("locate_city.asp@location=Atlantis", "<adc_database><citylist us=\"0\" intl=\"0\"></citylist></adc_database>");
			Assert.Equal(new[] { "Could not search for the city." }, Boxes(() => Search("Atlantis")));
			Assert.Empty(List.Items);
			Assert.False(Get<Panel>(F, "SearchPanel").Visible);
		}

		[Fact]
		public void OkSavesShowsOnceOrRefuses()
		{
			F = Open();
			Search("Newcastle");
			// Second result with both boxes checked: cities.dat gets bits 3 and the feed is shown
			// in °F.
			Get<ListBox>(F, "CityList").SelectedIndex = 1;
			Get<CheckBox>(F, "UnitChk").Checked = true;
			Get<CheckBox>(F, "TodayChk").Checked = true;
			Call(F, "SrchOKMn_Click");
			Assert.Equal("Newcastle, England\n" + ENG + "3\n", File.ReadAllText(ProgPath + "cities.dat").Replace("\r", ""));
			Assert.Equal("43°F", Text("TempLbl"));
			Assert.True(File.Exists(ProgPath + "Newcastle, England"));
			Assert.False(Get<Panel>(F, "SearchPanel").Visible);

			Search("Newcastle");
			// Unsaved, the city is shown but neither added to the combo nor cached.
			Get<CheckBox>(F, "SaveChk").Checked = false;
			Call(F, "SrchOKMn_Click");
			Assert.Equal("26°C", Text("TempLbl"));
			Assert.Equal("Newcastle, NSW", Combo.Text);
			Assert.Single(Combo.Items);
			Assert.False(File.Exists(ProgPath + "Newcastle, NSW"));

			Search("Newcastle");
			// England is already saved, so OK is refused and the search panel stays open.
			Get<ListBox>(F, "CityList").SelectedIndex = 1;
			Assert.Equal(new[] { "City already exists." }, Boxes(() => Call(F, "SrchOKMn_Click")));
			Assert.Single(Combo.Items);
			Assert.True(Get<Panel>(F, "SearchPanel").Visible);
		}

		[Fact]
		public void UpdateCityAndUpdateAll()
		{
			// The sample is kept so finally can restore it, because Site is shared by every test
			// in the process.
			string Feed = Sample(NswFeed);
			With("\n" + NSW + "0\n" + ENG + "1\n");
			Combo.SelectedIndex = 0;
			try
			{
				Put(NswFeed, Feed.Replace("temp=\"26\"", "temp=\"27\""));
				Call(F, "UpdateCityMn_Click");
				Assert.Equal("27°C", Text("TempLbl"));
				Assert.Contains("temp=\"27\"", File.ReadAllText(ProgPath + "Newcastle, NSW"));
				// England's bits 1 fetch the °F feed, hence temp 43 in its cache, while the shown
				// city keeps its refreshed 27°C.
				Assert.Empty(Boxes(() => Call(F, "UpdateAllMn_Click")));
				Assert.Contains("temp=\"43\"", File.ReadAllText(ProgPath + "Newcastle, England"));
				Assert.Equal(new ArrayList { true, true }, Get<ArrayList>(F, "CityDataLoaded"));
				Assert.Equal("27°C", Text("TempLbl"));
			}
			finally { Put(NswFeed, Feed); }
		}

		[Fact]
		public void UpdateAllReportsPartialAndTotalFailure()
		{
			With("\n" + NSW + "0\nNowhere, XX\nNONE\n0\n");
			Assert.Equal(new[] { "Could not get all cities weather data." }, Boxes(() => Call(F, "UpdateAllMn_Click")));
			// The first form is closed here because With replaces F and Dispose closes only the
			// last one.
			F.Close();
			F.Dispose();
			With("\nNowhere, XX\nNONE\n0\n");
			Assert.Equal(new[] { "Could not get weather data." }, Boxes(() => Call(F, "UpdateAllMn_Click")));
		}

		[Fact]
		public void SettingsBitsDefaultAndDelete()
		{
			// Default NSW with bits 0, England with 3 (unit and Today) and Nowhere with 1 (unit
			// only).
			With("Newcastle, NSW\n" + NSW + "0\n" + ENG + "3\nNowhere, XX\nNONE\n1\n");
			Call(F, "MnSettings_Click");
			ListBox L = Get<ListBox>(F, "SetCityList");
			CheckBox Unit = Get<CheckBox>(F, "SetUnitCombo"), Today = Get<CheckBox>(F, "SetTodayCombo"), Def = Get<CheckBox>(F, "SetDefaultCombo");
			Assert.True(Def.Checked && !Unit.Checked && !Today.Checked);
			L.SelectedIndex = 1;
			Assert.True(Unit.Checked && Today.Checked && !Def.Checked);
			Unit.Checked = false;
			Def.Checked = true;
			// Switching cities keeps the unsaved edits: England becomes default with bits 2, so
			// NSW loses its default mark.
			L.SelectedIndex = 0;
			Assert.False(Def.Checked);
			Call(F, "DeleteBtn_Click");
			Assert.Equal(new ArrayList { "Newcastle, England", "Nowhere, XX" }, new ArrayList(L.Items));
			Assert.Equal(new ArrayList(L.Items), new ArrayList(Combo.Items));
			Assert.Equal(new ArrayList { "EUR|UK|UK241|NEWCASTLE", "NONE" }, Get<ArrayList>(F, "CityLocations"));
			Assert.Equal(new ArrayList { 2, 1 }, Get<ArrayList>(F, "CitySettings"));
			Assert.Equal(2, Get<ArrayList>(F, "CityDataLoaded").Count);
			Assert.True(Def.Checked && Today.Checked && !Unit.Checked);
			Call(F, "SetOkMn_Click");
			Assert.Equal("Newcastle, England\n" + ENG + "2\nNowhere, XX\nNONE\n1\n", File.ReadAllText(ProgPath + "cities.dat").Replace("\r", ""));
			// England, now the default with its unit bit cleared, shows its metric reading.
			Assert.Equal("6°C", Text("TempLbl"));
		}

		[Fact]
		public void SettingsTodayRefreshFlags()
		{
			// Flags packs day*10000 + hour*60 + minute above three low bits holding the interval
			// index: (150000 + 840 + 30) << 3 | 2 = 1206962.
			using (RegistryKey K = CreateTodayKey())
				K.SetValue("Flags", ((15 * 10000 + 14 * 60 + 30) << 3) | 2);
			try
			{
				With("\n" + NSW + "0\n");
				Call(F, "MnSettings_Click");
				ComboBox Every = Get<ComboBox>(F, "UpdateEveryCombo");
				NumericUpDown H = Get<NumericUpDown>(F, "RefTimeHUD"), M = Get<NumericUpDown>(F, "RefTimeMUD");
				Assert.True(Every.Enabled);
				Assert.Equal(2, Every.SelectedIndex);
				// Hours top out at 2 and 14:30 reads back as 2:30, its offset on a three-hour
				// grid: 870 minutes % 180 = 150.
				Assert.Equal(new[] { 2m, 2m, 30m }, new[] { H.Value, H.Maximum, M.Value });
				// A reference three hours from now on a six hour grid: the next refresh is then.
				DateTime Next = DateTime.Now.AddHours(3);
				// E.g. at 10:20, Next is 13:20 and 800 % 360 = 80, so the reference is 1:20; the
				// grid 1:20, 7:20, 13:20 then puts the next refresh at Next.
				int Ref = (Next.Hour * 60 + Next.Minute) % 360;
				Every.SelectedIndex = 3;
				H.Value = Ref / 60;
				M.Value = Ref % 60;
				Call(F, "SetOkMn_Click");
				using (RegistryKey K = Registry.LocalMachine.OpenSubKey(TodayKey))
					Assert.Equal(((Next.Day * 10000 + Next.Hour * 60 + Next.Minute) << 3) | 3, (int)K.GetValue("Flags"));
			}
			finally { DeleteTodayKey(); }
		}
	}
}
