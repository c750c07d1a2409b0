/*
 * Runs a small weather viewer for Windows CE devices, built around a saved list of cities. The
 * list lives in cities.dat: a default-city line, then a name, a location code and a settings
 * number for each city. Selecting or updating a city downloads the weather service's XML into a
 * per-city cache file, and CityData parses it into the current-conditions fields and ten half-day
 * forecast slots. CurrentBtn_Click and ShowOtherData copy those fields to the labels. Summary
 * values also go into the Today item's registry key, and a posted window message tells the Today
 * item to redraw.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using Microsoft.Win32;

namespace AccuWeather
{
	public class WeatherForm : System.Windows.Forms.Form
	{
		
		#region Private Members

		/// <summary>
		/// Unit suffixes come from the "units" element, and UnitTemp gets a leading degree sign.
		/// Every formatted value appends these, so values parsed before the "units" element keep
		/// the suffixes left by the previous parse.
		/// </summary>
		private string UnitTemp;
		private string UnitDist;
		private string UnitSpeed;
		private string UnitPres;
		private string UnitPrec;

		/// <summary>
		/// Current-condition strings, already prefixed with their captions and suffixed with units
		/// by CityData. CTime also gets the first forecast day's date prepended.
		/// </summary>
		private string CTime;
		private string CIcon;
		private string CTemp;
		private string CRF;
		private string CText;
		private string CPres;
		private string CWind;
		private string CGust;
		private string CVis;
		private string CHum;
		private string CPrec;
		private string CUV;
		/// <summary>
		/// Links read from the last parsed XML and opened in the browser by the Menu items.
		/// </summary>
		private string CurrentURL;
		private string HourlyURL;
		private string RadarURL;
		private string ForecastURL;
		private string Forecast15URL;

		/// <summary>
		/// Indexed by month number minus one in FormatDate.
		/// </summary>
		private string[] MonthNames = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"};
		/// <summary>
		/// Ten forecast slots: forecast day n (1 to 5) fills slot (n-1)*2 for daytime and the next
		/// slot for nighttime. This matches the Tag values 0 to 9 on the small icon picture boxes.
		/// </summary>
		private string[] DTime = new string[10];
		private string[] DURL = new string[10];
		private string[] DText = new string[10];
		private string[] DTextL = new string[10];
		private string[] DIcon = new string[10];
		private string[] DTemp = new string[10];
		private string[] DRF = new string[10];
		private string[] DWind = new string[10];
		private string[] DGust = new string[10];
		private string[] DUV = new string[10];
		private string[] DRain = new string[10];
		private string[] DSnow = new string[10];
		private string[] DPrec = new string[10];

		/// <summary>
		/// Display name of the default city, stored as the first line of cities.dat and selected at
		/// startup.
		/// </summary>
		private string DefaultCity = "";

        private string ProgPath;

		/// <summary>
		/// Location codes from the last search, parallel to CityList items by index.
		/// </summary>
		private ArrayList SrchLocations = new ArrayList();
		/// <summary>
		/// CityLocations, CitySettings and CityDataLoaded run parallel to CityCombo.Items, so every
		/// add or remove must touch all four at the same index. In CitySettings, bit 1 selects
		/// English units (the request is sent with metric=0) and bit 2 shows the city on Today.
		/// CityDataLoaded marks cities whose cache file was refreshed in this session.
		/// </summary>
		private ArrayList CityLocations = new ArrayList();
		private ArrayList CitySettings = new ArrayList();
		private ArrayList CityDataLoaded = new ArrayList();
		/// <summary>
		/// Index in SetCityList whose settings the checkboxes currently show. -1 means there is
		/// nothing to write back.
		/// </summary>
		private int LastSelectedCity = -1;
		private int OtherDataIndex;

		/// <summary>
		/// When set before the form is activated, the Activated handler refreshes the Today
		/// registry values and closes without showing the form.
		/// </summary>
		public bool UpdateTodayItems = false;
		/// <summary>
		/// Today-item values that CityData fills and WriteTodayToRegistry stores. They are blanked,
		/// and TSTime becomes "old data", when the data came from a cache file with SaveTo "".
		/// </summary>
		private string TTemp;
		private string TRF;
		private string THum;
		private string TUV;
		private string TSTime;
		private string THTemp1;
		private string TLTemp1;
		private string THTemp2;
		private string TLTemp2;
		/// <summary>
		/// TIco1 holds the current icon, TIco2 today's daytime icon and TIco3 today's nighttime
		/// icon, each folded by ToTodayIcon. A value of 0 means none was found.
		/// </summary>
		private int TIco1;
		private int TIco2;
		private int TIco3;

		#endregion

		#region Components

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.MainMenu MainMn;
		private System.Windows.Forms.ComboBox CityCombo;
		private System.Windows.Forms.Label CityCmbLbl;
		private System.Windows.Forms.Panel SrchBtnPanel;
		private System.Windows.Forms.PictureBox SrchBtn;
		private System.Windows.Forms.Label STimeLbl;
		private System.Windows.Forms.Label CoordinateLbl;
		private System.Windows.Forms.Label Line1Lbl;
		private System.Windows.Forms.PictureBox IconImg;
		private System.Windows.Forms.Label Line2Lbl;
		private System.Windows.Forms.Label TempLbl;
		private System.Windows.Forms.Label RFTempLbl;
		private System.Windows.Forms.Label TxtLbl;
		private System.Windows.Forms.Label PresLbl;
		private System.Windows.Forms.Label WindLbl;
		private System.Windows.Forms.Label VisLbl;
		private System.Windows.Forms.Label HumLbl;
		private System.Windows.Forms.Label UVLbl;
		private System.Windows.Forms.Label PrecLbl;
		private System.Windows.Forms.Label GustLbl;
		private System.Windows.Forms.PictureBox OtherImgD1;
		private System.Windows.Forms.PictureBox OtherImgN1;
		private System.Windows.Forms.PictureBox OtherImgD2;
		private System.Windows.Forms.PictureBox OtherImgN2;
		private System.Windows.Forms.PictureBox OtherImgD3;
		private System.Windows.Forms.PictureBox OtherImgN3;
		private System.Windows.Forms.PictureBox OtherImgD4;
		private System.Windows.Forms.PictureBox OtherImgN4;
		private System.Windows.Forms.PictureBox OtherImgD5;
		private System.Windows.Forms.PictureBox OtherImgN5;
		private System.Windows.Forms.LinkLabel OtherLbl1;
		private System.Windows.Forms.LinkLabel OtherLbl2;
		private System.Windows.Forms.LinkLabel OtherLbl3;
		private System.Windows.Forms.LinkLabel OtherLbl4;
		private System.Windows.Forms.LinkLabel OtherLbl5;
		private System.Windows.Forms.Panel CurrentBtnPanel;
		private System.Windows.Forms.PictureBox CurrentBtn;
		private System.Windows.Forms.PictureBox DayIndImg;
		private System.Windows.Forms.Panel SearchPanel;
		private System.Windows.Forms.ListBox CityList;
		private System.Windows.Forms.CheckBox TodayChk;
		private System.Windows.Forms.CheckBox DefaultChk;
		private System.Windows.Forms.CheckBox SaveChk;
		private System.Windows.Forms.CheckBox UnitChk;
		private System.Windows.Forms.MainMenu SearchMenu;
		private System.Windows.Forms.MenuItem SrchOKMn;
		private System.Windows.Forms.MenuItem SrchCancelMn;
		private System.Windows.Forms.MenuItem UpdateMn;
		private System.Windows.Forms.MenuItem MenuMn;
		private System.Windows.Forms.Panel SettingsPanel;
		private System.Windows.Forms.Button DeleteBtn;
		private System.Windows.Forms.CheckBox SetTodayCombo;
		private System.Windows.Forms.CheckBox SetDefaultCombo;
		private System.Windows.Forms.CheckBox SetUnitCombo;
		private System.Windows.Forms.ListBox SetCityList;
		private System.Windows.Forms.MainMenu SettingsMenu;
		private System.Windows.Forms.MenuItem SetOkMn;
		private System.Windows.Forms.Label SetLbl1;
		private System.Windows.Forms.ComboBox UpdateEveryCombo;
		private System.Windows.Forms.MenuItem MnLine;
		private System.Windows.Forms.MenuItem MnSettings;
		private System.Windows.Forms.MenuItem MnAbout;
		private System.Windows.Forms.MenuItem MnClose;
		private System.Windows.Forms.MenuItem UpdateAllMn;
		private System.Windows.Forms.MenuItem UpdateCityMn;
		private System.Windows.Forms.Panel MainPanel;
		private System.Windows.Forms.PictureBox AccuImg;
		private System.Windows.Forms.LinkLabel EMailLbl;
		private System.Windows.Forms.LinkLabel SiteLbl;
		private System.Windows.Forms.Label MyNameLbl;
		private System.Windows.Forms.Label DateLbl;
		private System.Windows.Forms.Label ProNameLbl;
		private System.Windows.Forms.LinkLabel AccuLbl;
		private System.Windows.Forms.MenuItem WeatherMn;
		private System.Windows.Forms.MenuItem HourMn;
		private System.Windows.Forms.MenuItem MapsMn;
		private System.Windows.Forms.MenuItem ForecaseMn;
		private System.Windows.Forms.MenuItem Forecast15Mn;
		private System.Windows.Forms.Label SetLbl3;
		private System.Windows.Forms.Label SetLbl2;
		private System.Windows.Forms.NumericUpDown RefTimeMUD;
		private System.Windows.Forms.NumericUpDown RefTimeHUD;
		#endregion

		#region WIN32 CODE
		/// <summary>
		/// Native Windows CE calls that SendUpdateMsg uses to find the Today item's window and post
		/// it a message.
		/// </summary>
		[System.Runtime.InteropServices.DllImport("coredll.dll", SetLastError = true)]
		private static extern bool PostMessage(IntPtr hWnd, UInt32 Msg, Int64 wParam, Int64 lParam);
		[System.Runtime.InteropServices.DllImport("coredll.dll", SetLastError = true)]
		private static extern IntPtr FindWindow(String lpszClass, String lpszWindow);
		[System.Runtime.InteropServices.DllImport("coredll.dll", SetLastError = true)]
		private static extern IntPtr GetWindow(IntPtr hWnd, UInt32 uCmd);
		[System.Runtime.InteropServices.DllImport("coredll.dll", SetLastError = true)]
		private static extern int GetWindowText(IntPtr hWnd, StringBuilder lpString, int nMaxCount);
		#endregion

		#region Form Proc

		public WeatherForm()
		{
			InitializeComponent();
            // CodeBase gives the address of the assembly; its local path's directory with a trailing
            // separator is kept. All images, cities.dat and the per-city cache files are resolved
            // against it.
            ProgPath = new Uri(this.GetType().Assembly.GetName().CodeBase).LocalPath;
            ProgPath = Path.GetDirectoryName(ProgPath) + Path.DirectorySeparatorChar;

            SrchBtn.Image = new Bitmap(ProgPath + "Images" + Path.DirectorySeparatorChar + "Search.png");
            CurrentBtn.Image = new Bitmap(ProgPath + "Images" + Path.DirectorySeparatorChar + "Back.png");
            DayIndImg.Image = new Bitmap(ProgPath + "Images" + Path.DirectorySeparatorChar + "Indicator.png");
            AccuImg.Image = new Bitmap(ProgPath + "Images" + Path.DirectorySeparatorChar + "AccuWeather.png");
            
			// Format: the default city, then three lines per city. A failure to open the file
			// leaves the list empty.
			StreamReader SR = null;
			try
			{
                SR = new StreamReader(ProgPath + "cities.dat", Encoding.ASCII);
				DefaultCity = SR.ReadLine();
				while(!SR.EndOfStream)
				{
					try
					{
						CityCombo.Items.Add(SR.ReadLine());
						CityLocations.Add(SR.ReadLine());
						// int.Parse throws on a missing or non-numeric settings line, and the
						// inner catch then ends the loop.
						CitySettings.Add(int.Parse(SR.ReadLine()));
						CityDataLoaded.Add(false);
					}
					catch
					{
						break;
					}
				}
			}
			catch
			{
			}
			if(SR != null)
			{
				SR.Close();
			}
			// The selection is set before the handler is attached, so startup does no download. If
			// the default name is not in the list, IndexOf gives -1 and nothing is selected.
			CityCombo.SelectedIndex = CityCombo.Items.IndexOf(DefaultCity);
			CityCombo.SelectedIndexChanged += new System.EventHandler(this.CityCombo_SelectedIndexChanged);
		}

		#endregion

		#region Normal Procs

		/// <summary>
		/// Returns true only for a non-empty name with no directory part that is not "." or "..".
		/// For example, "12" passes and "..\x" fails. It keeps icon names and cache file names
		/// inside the program directory.
		/// </summary>
		private bool IsPlainFileName(string Name)
		{
			return Name.Length > 0 && Path.GetFileName(Name) == Name && Name != "." && Name != "..";
		}

		/// <summary>
		/// Loads Images\&lt;Index&gt;.png into Dest and disposes the old image first. The clone
		/// lets the bitmap read from the file be disposed at once.
		/// </summary>
		private void LoadIconL(string Index, PictureBox Dest)
		{
			if(!IsPlainFileName(Index))
			{
				throw new ArgumentException("Index");
			}
			Bitmap B = new Bitmap(ProgPath + "Images" + Path.DirectorySeparatorChar + Index + ".png");
			if(Dest.Image != null)
			{
				Dest.Image.Dispose();
			}
			Dest.Image = (Image)B.Clone();
			B.Dispose();
		}

		/// <summary>
		/// Small-icon variant that loads "&lt;Index&gt;S.png". Dest 0 to 9 picks OtherImgD1,
		/// OtherImgN1, OtherImgD2 and so on in day/night pairs. Any other Dest leaves CIcon null,
		/// and the next line throws.
		/// </summary>
		private void LoadIconS(string Index, int Dest)
		{
			if(!IsPlainFileName(Index))
			{
				throw new ArgumentException("Index");
			}
			Bitmap B = new Bitmap(ProgPath + "Images" + Path.DirectorySeparatorChar + Index + "S.png");
			PictureBox CIcon = null;
			if(Dest == 0){CIcon = OtherImgD1;}
			if(Dest == 1){CIcon = OtherImgN1;}
			if(Dest == 2){CIcon = OtherImgD2;}
			if(Dest == 3){CIcon = OtherImgN2;}
			if(Dest == 4){CIcon = OtherImgD3;}
			if(Dest == 5){CIcon = OtherImgN3;}
			if(Dest == 6){CIcon = OtherImgD4;}
			if(Dest == 7){CIcon = OtherImgN4;}
			if(Dest == 8){CIcon = OtherImgD5;}
			if(Dest == 9){CIcon = OtherImgN5;}
			if(CIcon.Image != null)
			{
				CIcon.Image.Dispose();
			}
			CIcon.Image = (Image)B.Clone();
			B.Dispose();
		}

		/// <summary>
		/// Turns "M/D/Y" into a short label. For example, "11/05/yyyy" gives "Nov 5, yyyy", or "Nov
		/// 5" without the year. The day loses its leading zero through int.Parse, and the year is
		/// copied as it stands. A missing slash or a month outside 1 to 12 throws.
		/// </summary>
		private string FormatDate(string V, bool IncludeYear)
		{
			int P;
			string R;
			string R1;
			string R2;
			string R3;

			P = V.IndexOf('/');
			R1 = V.Substring(0, P);
			R3 = V.Substring(P + 1);
			P = R3.IndexOf('/');
			R2 = R3.Substring(0, P);
			R3 = R3.Substring(P + 1);
			
			R1 = MonthNames[int.Parse(R1) - 1];
			R2 = int.Parse(R2).ToString();
			if(IncludeYear)
			{
				R = R1 + ' ' + R2 + ", " + R3;
			}
			else
			{
				R = R1 + ' ' + R2;
			}
			return R;
		}

		/// <summary>
		/// Parses the same "M/D/Y" form and is true only when it names D's calendar day.
		/// </summary>
		private bool CompareDate(string V, DateTime D)
		{
			int P, M, D1, Y1;
			string R;
			P = V.IndexOf('/');
			M = int.Parse(V.Substring(0, P));
			R = V.Substring(P + 1);
			P = R.IndexOf('/');
			D1 = int.Parse(R.Substring(0, P));
			Y1 = int.Parse(R.Substring(P + 1));
			return (D.Year == Y1) && (D.Month == M) && (D.Day == D1);
		}

		/// <summary>
		/// Index 1 to 5 selects a forecast label. Clear replaces its text, otherwise Txt is
		/// appended. CityData builds "Wed\r\nhigh/low" in three calls: the weekday with Clear, then
		/// "\r\nhigh", then "/low".
		/// </summary>
		private void ChangeOtherLblText(int Index, string Txt, bool Clear)
		{
			string R = "";
			if(!Clear)
			{
				if(Index == 1) {R = OtherLbl1.Text;}
				if(Index == 2) {R = OtherLbl2.Text;}
				if(Index == 3) {R = OtherLbl3.Text;}
				if(Index == 4) {R = OtherLbl4.Text;}
				if(Index == 5) {R = OtherLbl5.Text;}
			}
			R += Txt;
			if(Index == 1){OtherLbl1.Text = R;}
			if(Index == 2){OtherLbl2.Text = R;}
			if(Index == 3){OtherLbl3.Text = R;}
			if(Index == 4){OtherLbl4.Text = R;}
			if(Index == 5){OtherLbl5.Text = R;}
		}

		/// <summary>
		/// Folds some icon numbers into a neighbour for the Today item, for example 3 and 4 into 2
		/// and 36 into 34. Other numbers pass through unchanged. A non-numeric string throws.
		/// </summary>
		private int ToTodayIcon(string Ico)
		{
			int R = int.Parse(Ico);
			if(R == 3){R = 2;}
			if(R == 4){R = 2;}
			if(R == 8){R = 7;}
			if(R == 14){R = 13;}
			if(R == 17){R = 16;}
			if(R == 21){R = 20;}
			if(R == 35){R = 34;}
			if(R == 36){R = 34;}
			if(R == 40){R = 39;}
			if(R == 42){R = 41;}
			return R;
		}

		/// <summary>
		/// XML is either a URL or a cache path, because XmlDocument.Load takes both. SaveTo ""
		/// marks cached data and blanks the Today values. "1" keeps the Today values but saves
		/// nothing. Any other value is a cache path to save to. Any exception, such as a missing
		/// attribute, makes the result false. Labels and small icons may already be partly updated
		/// by then.
		/// </summary>
		private bool CityData(string XML, string SaveTo)
		{
			XmlDocument X = new XmlDocument();
			// With no resolver, no DTD or external entity is fetched while loading.
			X.XmlResolver = null;
			int i, j, k;
			XmlNode RootNode, ChildNode, ChildNode1, ChildNode2, ChildNode3;
			bool Flag1 = false, Flag2 = false;
			string s, LLat, LLon;
			bool R;

			try
			{
				X.Load(XML);
				// Uses the first adc_database element. If there is none, the indexer gives null,
				// the next line throws, and the result is false.
				RootNode = X.GetElementsByTagName("adc_database")[0];
				for(i = 0; i < RootNode.ChildNodes.Count; i++)
				{
					ChildNode = RootNode.ChildNodes[i];
					if(ChildNode.LocalName == "units")
					{
						UnitTemp = '°' + ChildNode.Attributes["temp"].InnerText;
						UnitDist = ChildNode.Attributes["dist"].InnerText;
						UnitSpeed = ChildNode.Attributes["speed"].InnerText;
						UnitPres = ChildNode.Attributes["pres"].InnerText;
						UnitPrec = ChildNode.Attributes["prec"].InnerText;
					}
					if(ChildNode.LocalName == "local")
					{
						s = ChildNode.Attributes["lat"].InnerText;
						// The sign is swapped for a hemisphere letter, so "-33.9" becomes "33.9S"
						// and "151.2" becomes "151.2E". An empty attribute makes ToCharArray()[0]
						// throw.
						if(s.ToCharArray()[0] == '-')
						{
							LLat = s.Substring(1) + 'S';
						}
						else
						{
							LLat = s + 'N';
						}
						s = ChildNode.Attributes["lon"].InnerText;
						if(s.ToCharArray()[0] == '-')
						{
							LLon = s.Substring(1) + 'W';
						}
						else
						{
							LLon = s + 'E';
						}
						CoordinateLbl.Text = LLat + ' ' + LLon;
						CTime = ChildNode.Attributes["time"].InnerText;
						if(SaveTo == "")
						{
							TSTime = "old data";
						}
						else
						{
							TSTime = CTime;
						}
					}
					if(ChildNode.LocalName == "currentconditions")
					{
						for(j = 0; j < ChildNode.ChildNodes.Count; j++)
						{
							ChildNode1 = ChildNode.ChildNodes[j];
							if(ChildNode1.LocalName == "url")
							{
								CurrentURL = ChildNode1.InnerText;
							}
							if(ChildNode1.LocalName == "hourlyurl")
							{
								HourlyURL = ChildNode1.InnerText;
							}
							if(ChildNode1.LocalName == "radurl")
							{
								RadarURL = ChildNode1.InnerText;
							}
							if(ChildNode1.LocalName == "wxc")
							{
								CIcon = ChildNode1.Attributes["icon"].InnerText;
								CTemp = ChildNode1.Attributes["temp"].InnerText + UnitTemp;
								CRF = "Real Feel " + '®' + ": " + ChildNode1.Attributes["rft"].InnerText + UnitTemp;
								CText = ChildNode1.Attributes["text"].InnerText;
								CPres = "Pressure: " + ChildNode1.Attributes["pres"].InnerText + UnitPres + " " + ChildNode1.Attributes["ptend"].InnerText;
								CWind = "Winds: " + ChildNode1.Attributes["wdir"].InnerText + " " + ChildNode1.Attributes["wspd"].InnerText + UnitSpeed;
								CGust = "Gusts: " + ChildNode1.Attributes["wgus"].InnerText + UnitSpeed;
								CVis = "Visibility: " + ChildNode1.Attributes["vis"].InnerText + UnitDist;
								CHum = "Humidity: " + ChildNode1.Attributes["hum"].InnerText + '%';
								CPrec = "Precipitation: " + ChildNode1.Attributes["prec"].InnerText + UnitPrec;
								CUV = "UV: " + ChildNode1.Attributes["uvi"].InnerText + " " + ChildNode1.Attributes["uvt"].InnerText;
								// Cached data is not current, so nothing from it is offered to the
								// Today item.
								if(SaveTo == "")
								{
									TTemp = "";
									TRF = "";
									THum = "";
									TUV = "";
									TIco1 = 0;
								}
								else
								{
									TTemp = CTemp;
									TRF = "RF " + ChildNode1.Attributes["rft"].InnerText;
									THum = "H " + ChildNode1.Attributes["hum"].InnerText + '%';
									TUV = "UV " + ChildNode1.Attributes["uvi"].InnerText;
									TIco1 = ToTodayIcon(CIcon);
								}
							}
						}
					}
					if(ChildNode.LocalName == "forecast")
					{
						for(j = 0; j < ChildNode.ChildNodes.Count; j++)
						{
							ChildNode1 = ChildNode.ChildNodes[j];
							if(ChildNode1.LocalName == "url")
							{
								ForecastURL = ChildNode1.InnerText;
							}
							if(ChildNode1.LocalName == "url15")
							{
								Forecast15URL = ChildNode1.InnerText;
							}
							if(ChildNode1.LocalName == "day")
							{
								// Only day 1 prepends its date to the observation time. The day
								// number then becomes a slot, so day 3 fills slots 4 and 5. A day
								// number above 5 goes past the ten slots and throws.
								k = int.Parse(ChildNode1.Attributes["number"].InnerText);
								if(k == 1)
								{
									CTime = FormatDate(ChildNode1.Attributes["date"].InnerText, false) + ", " + CTime;
								}
								// Substring(0, 3) needs a weekday name of at least three
								// characters.
								ChangeOtherLblText(k, ChildNode1.Attributes["wday"].InnerText.Substring(0, 3), true);
								k = (k - 1) * 2;
								DTime[k] = FormatDate(ChildNode1.Attributes["date"].InnerText, true);
								// The night label is built from the bare date before " Day" is
								// added to the day label.
								DTime[k + 1] = DTime[k] + " Night";
								DTime[k] = DTime[k] + " Day";
								for(int p = 0; p < ChildNode1.ChildNodes.Count; p++)
								{
									ChildNode2 = ChildNode1.ChildNodes[p];
									if(ChildNode2.LocalName == "url")
									{
										DURL[k] = ChildNode2.InnerText;
										DURL[k + 1] = DURL[k];
									}
									if(ChildNode2.LocalName == "daytime")
									{
										for(int m = 0; m < ChildNode2.ChildNodes.Count; m++)
										{
											ChildNode3 = ChildNode2.ChildNodes[m];
											if(ChildNode3.LocalName == "txtshort")
											{
												DText[k] = ChildNode3.InnerText;
											}
											if(ChildNode3.LocalName == "txtlong")
											{
												DTextL[k] = ChildNode3.InnerText;
											}
											if(ChildNode3.LocalName == "wxf")
											{
												DIcon[k] = ChildNode3.Attributes["icon"].InnerText;
												LoadIconS(DIcon[k], k);
												// Stored as "high/low" with the temperature unit,
												// for example "25/14°C".
												DTemp[k] = ChildNode3.Attributes["htmp"].InnerText + '/' + ChildNode3.Attributes["ltmp"].InnerText + UnitTemp;
												ChangeOtherLblText(k / 2 + 1, "\r\n" + ChildNode3.Attributes["htmp"].InnerText , false);
												DRF[k] = "Real Feel " + '®' + ": " + ChildNode3.Attributes["rfh"].InnerText + '/' + ChildNode3.Attributes["rfl"].InnerText + UnitTemp;
												DWind[k] = "Winds: " + ChildNode3.Attributes["wdir"].InnerText + " " + ChildNode3.Attributes["wspd"].InnerText + UnitSpeed;
												DGust[k] = "Gusts: " + ChildNode3.Attributes["wgus"].InnerText + UnitSpeed;
												DUV[k] = "Max UV: " + ChildNode3.Attributes["mxuv"].InnerText;
												DRain[k] = "Rain: " + ChildNode3.Attributes["rain"].InnerText + UnitPrec;
												DSnow[k] = "Snow: " + ChildNode3.Attributes["snow"].InnerText + UnitPrec;
												DPrec[k] = "Precipitation: " + ChildNode3.Attributes["prec"].InnerText + UnitPrec;
												// When this forecast day is today's local date, its
												// high, low and icon go to the Today fields.
												if(CompareDate(ChildNode1.Attributes["date"].InnerText, DateTime.Now))
												{
													TLTemp1 = ChildNode3.Attributes["ltmp"].InnerText;
													THTemp1 = ChildNode3.Attributes["htmp"].InnerText;
													TIco2 = ToTodayIcon(DIcon[k]);
													Flag1 = true;
												}
											}
										}
									}
									if(ChildNode2.LocalName == "nighttime")
									{
										for(int m = 0; m < ChildNode2.ChildNodes.Count; m++)
										{
											ChildNode3 = ChildNode2.ChildNodes[m];
											if(ChildNode3.LocalName == "txtshort")
											{
												DText[k + 1] = ChildNode3.InnerText;
											}
											if(ChildNode3.LocalName == "txtlong")
											{
												DTextL[k + 1] = ChildNode3.InnerText;
											}
											if(ChildNode3.LocalName == "wxf")
											{
												DIcon[k + 1] = ChildNode3.Attributes["icon"].InnerText;
												LoadIconS(DIcon[k + 1], k + 1);
												DTemp[k + 1] = ChildNode3.Attributes["htmp"].InnerText + '/' + ChildNode3.Attributes["ltmp"].InnerText + UnitTemp;
												ChangeOtherLblText(k / 2 + 1, '/' + ChildNode3.Attributes["ltmp"].InnerText, false);
												DRF[k + 1] = "Real Feel " + '®' + ": " + ChildNode3.Attributes["rfh"].InnerText + '/' + ChildNode3.Attributes["rfl"].InnerText + UnitTemp;
												DWind[k + 1] = "Winds: " + ChildNode3.Attributes["wdir"].InnerText + " " + ChildNode3.Attributes["wspd"].InnerText + UnitSpeed;
												DGust[k + 1] = "Gusts: " + ChildNode3.Attributes["wgus"].InnerText + UnitSpeed;
												DRain[k + 1] = "Rain: " + ChildNode3.Attributes["rain"].InnerText + UnitPrec;
												DSnow[k + 1] = "Snow: " + ChildNode3.Attributes["snow"].InnerText + UnitPrec;
												DPrec[k + 1] = "Precipitation: " + ChildNode3.Attributes["prec"].InnerText + UnitPrec;
												// Nighttime has no UV value, so the UV label shows
												// empty for odd slots.
												DUV[k + 1] = "";
												if(CompareDate(ChildNode1.Attributes["date"].InnerText, DateTime.Now))
												{
													TLTemp2 = ChildNode3.Attributes["ltmp"].InnerText;
													THTemp2 = ChildNode3.Attributes["htmp"].InnerText;
													TIco3 = ToTodayIcon(DIcon[k + 1]);
													Flag2 = true;
												}
											}
										}
									}
								}
							}
						}
					}
				}
				// When no forecast day matches today, the Today highs and lows stay empty and the
				// icons stay 0.
				if(!Flag1)
				{
					TLTemp1 = "";
					THTemp1 = "";
					TIco2 = 0;
				}
				if(!Flag2)
				{
					TLTemp2 = "";
					THTemp2 = "";
					TIco3 = 0;
				}
				R = true;
				// A cache file is written only when its path starts with the program directory and
				// the rest is a plain file name, so a city name containing a separator is not
				// saved. R then reports the save test as well.
				if(SaveTo != "" && SaveTo != "1")
				{
					R = SaveTo.StartsWith(ProgPath) && IsPlainFileName(SaveTo.Substring(ProgPath.Length));
					if(R)
					{
						X.Save(SaveTo);
					}
				}
			}
			catch
			{
				R = false;
			}
			return R;
		}

		/// <summary>
		/// Rewrites cities.dat in the same layout the constructor reads. The count comes from
		/// CityLocations while names come from CityCombo, so the lists must be the same length.
		/// Write errors are ignored.
		/// </summary>
		private void SaveCityInfo()
		{
			StreamWriter SW = null;
			try
			{
                SW = new StreamWriter(ProgPath + "cities.dat", false, Encoding.ASCII);
				SW.WriteLine(DefaultCity);
				for(int i = 0; i < CityLocations.Count; i++)
				{
					SW.WriteLine(CityCombo.Items[i].ToString());
					SW.WriteLine(CityLocations[i].ToString());
					SW.WriteLine(CitySettings[i].ToString());
				}
			}
			catch
			{
			}
			if(SW != null)
			{
				SW.Close();
			}
		}

		#endregion

		#region Form Events

		/// <summary>
		/// Copies the current-condition fields to the labels. It also hides the back button, the
		/// day indicator and the about panel. Other handlers call it with null arguments after a
		/// successful parse.
		/// </summary>
		private void CurrentBtn_Click(object sender, System.EventArgs e)
		{
			STimeLbl.Text = CTime;
			LoadIconL(CIcon, IconImg);
			TempLbl.Text = CTemp;
			RFTempLbl.Text = CRF;
			TxtLbl.Text = CText;
			PresLbl.Text = CPres;
			WindLbl.Text = CWind;
			GustLbl.Text = CGust;
			VisLbl.Text = CVis;
			HumLbl.Text = CHum;
			PrecLbl.Text = CPrec;
			UVLbl.Text = CUV;
			CurrentBtnPanel.Hide();
			DayIndImg.Hide();
			MainPanel.Hide();
		}

		/// <summary>
		/// Shows forecast slot i (0 to 9) in the same labels. PresLbl carries the long text, VisLbl
		/// rain and HumLbl snow.
		/// </summary>
		private void ShowOtherData(int i)
		{
			OtherDataIndex = i;
			STimeLbl.Text = DTime[i];
			LoadIconL(DIcon[i], IconImg);
			TempLbl.Text = DTemp[i];
			RFTempLbl.Text = DRF[i];
			TxtLbl.Text = DText[i];
			PresLbl.Text = DTextL[i];
			WindLbl.Text = DWind[i];
			GustLbl.Text = DGust[i];
			VisLbl.Text = DRain[i];
			HumLbl.Text = DSnow[i];
			PrecLbl.Text = DPrec[i];
			UVLbl.Text = DUV[i];
			CurrentBtnPanel.Show();
			// Centres the indicator under the day pair, then shifts it half a small icon left for
			// day or right for night. With the designer sizes (left 10, widths 32, 16 and 10, pair
			// spacing 47), i=3 gives 10+16-5+47 = 68, then 68+8 = 76. i=2 gives 68-8 = 60.
			DayIndImg.Left = OtherImgD1.Left + OtherImgN1.Width / 2 - DayIndImg.Width / 2 + ((OtherImgD2.Left - OtherImgD1.Left) * (i / 2));
			DayIndImg.Left += ((i % 2) * 2 - 1) * OtherImgD1.Width / 2;
			DayIndImg.Show();
		}

		/// <summary>
		/// The picture box Tag holds its slot. The labels carry even tags, so clicking a label
		/// shows the daytime slot.
		/// </summary>
		private void OtherImgD1_Click(object sender, System.EventArgs e)
		{
			ShowOtherData(int.Parse(((PictureBox)sender).Tag.ToString()));
		}

		private void OtherLbl1_Click(object sender, System.EventArgs e)
		{
			ShowOtherData(int.Parse(((LinkLabel)sender).Tag.ToString()));
		}

		/// <summary>
		/// Searches the weather service for the typed name and fills CityList with "City, State"
		/// entries, keeping each location code in SrchLocations.
		/// </summary>
		private void SrchBtn_Click(object sender, System.EventArgs e)
		{
			string XML = null;
			string NM, S, L;
			// The typed name is escaped for the query string, its spaces as "+".
			string URL = "http://vwidget.accuweather.com/widget/vista2/locate_city.asp?location=" + Uri.EscapeDataString(CityCombo.Text).Replace("%20", "+");
			WebResponse Res = null;
			StreamReader SR = null;
			Cursor.Current = Cursors.WaitCursor;
			CityList.Items.Clear();
			SrchLocations.Clear();
			try
			{
				HttpWebRequest Req = (HttpWebRequest)WebRequest.Create(URL);
				Req.Method = "GET";
				Res = Req.GetResponse();
				SR = new StreamReader(Res.GetResponseStream(), Encoding.UTF8);

				XML = SR.ReadToEnd();
				// The response is scanned as text, not parsed as XML. The offsets 16, 7 and 10 are
				// each marker's length plus its opening quote. "<location city=" is 15 characters
				// plus the quote.
				int P = XML.IndexOf("<location city=");
				while (P != -1)
				{
					P += 16;
					int N = XML.IndexOf('"', P);
					NM = XML.Substring(P, N - P);
					P = XML.IndexOf("state=", N);
					P += 7;
					N = XML.IndexOf('"', P);
					S = XML.Substring(P, N - P);
					P = XML.IndexOf("location=", N);
					P += 10;
					N = XML.IndexOf('"', P);
					L = XML.Substring(P, N - P);
					P = XML.IndexOf("<location city=", N);
					CityList.Items.Add(NM + ", " + S);
					SrchLocations.Add(L);
				}

				// When there are no matches, setting index 0 throws, so an empty result ends in
				// the error message.
				CityList.SelectedIndex = 0;
				UnitChk.Checked = false;
				SaveChk.Checked = true;
				DefaultChk.Checked = false;
				TodayChk.Checked = false;
				SearchPanel.Show();
				Menu = this.SearchMenu;
			}
			catch
			{
				Cursor.Current = Cursors.Default;
				MessageBox.Show("Could not search for the city.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1);
			}
			// The cursor is reset and the response closed on both the success and failure paths.
			Cursor.Current = Cursors.Default;
			if(SR != null)
			{
				SR.Close();
			}
			if(Res != null)
			{
				Res.Close();
			}
		}

		/// <summary>
		/// Default and Today only apply to a saved city, so unchecking Save clears and disables
		/// them.
		/// </summary>
		private void SaveChk_CheckStateChanged(object sender, System.EventArgs e)
		{
			DefaultChk.Enabled = SaveChk.Checked;
			TodayChk.Enabled = SaveChk.Checked;
			if(!SaveChk.Checked)
			{
				DefaultChk.Checked = false;
				TodayChk.Checked = false;
			}
		}

		/// <summary>
		/// With Save checked, the city is rejected if its display name is already listed. Otherwise
		/// its code and settings bits are appended, then its name. The first city ever saved also
		/// becomes the default. Without Save, the weather is fetched once with SaveTo "", so no
		/// cache file is written and no Today values are kept.
		/// </summary>
		private void SrchOKMn_Click(object sender, System.EventArgs e)
		{
			string S = CityList.SelectedItem.ToString();
			if(SaveChk.Checked)
			{
				if(CityCombo.Items.IndexOf(S) == -1)
				{
					CityLocations.Add(SrchLocations[CityList.SelectedIndex].ToString());
					int SInt = 0;
					if(UnitChk.Checked)
					{
						SInt ++;
					}
					if(TodayChk.Checked)
					{
						SInt += 2;
					}
					if(DefaultChk.Checked)
					{
						DefaultCity = S;
					}
					CitySettings.Add(SInt);
					if(CityCombo.Items.Count == 0)
					{
						DefaultCity = S;
					}
					// The parallel lists are already extended before SelectedIndex is set, because
					// that raises the selection handler, which indexes them and downloads the new
					// city.
					int i = CityCombo.Items.Add(S);
					CityDataLoaded.Add(false);
					SaveCityInfo();
					CityCombo.SelectedIndex = i;
					Menu = this.MainMn;
					SearchPanel.Hide();
				}
				else
				{
					MessageBox.Show("City already exists.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1);
				}
			}
			else
			{
				CityCombo.Text = S;
				// English units send metric=0, otherwise metric=1.
				S = "http://vwidget.accuweather.com/widget/vista2/weather_data_v2.asp?location=" + SrchLocations[CityList.SelectedIndex].ToString() + "&metric=";
				if (UnitChk.Checked)
				{
					S += '0';
				}
				else
				{
					S += '1';
				}
				if (CityData(S, ""))
				{
					CurrentBtn_Click(this, null);
				}
				else
				{
					MessageBox.Show("Could not get weather data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1);
				}
				Menu = this.MainMn;
				SearchPanel.Hide();
			}
		}

		private void SrchCancelMn_Click(object sender, System.EventArgs e)
		{
			Menu = this.MainMn;
			SearchPanel.Hide();
		}

		/// <summary>
		/// Does nothing while Settings is open (Delete changes the selection) or when nothing is
		/// selected. The cache file is the program directory plus the display name. A city already
		/// fetched in this session is re-read from that file. Otherwise it is downloaded, cached
		/// and written to the Today registry entry. On failure, an existing cache file is shown
		/// instead.
		/// </summary>
		private void CityCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (SettingsPanel.Visible)
			{
				return;
			}
			if (CityCombo.SelectedIndex == -1)
			{
				return;
			}
            string XML = ProgPath + CityCombo.Items[CityCombo.SelectedIndex].ToString();
			if((bool)CityDataLoaded[CityCombo.SelectedIndex])
			{
				CityData(XML, "");
				CurrentBtn_Click(this, null);
			}
			else
			{
				string URL = "http://vwidget.accuweather.com/widget/vista2/weather_data_v2.asp?location=" + CityLocations[CityCombo.SelectedIndex].ToString() + "&metric=";
				if(((int)CitySettings[CityCombo.SelectedIndex] & 1) == 1)
				{
					URL += '0';
				}
				else
				{
					URL += '1';
				}
				Cursor.Current = Cursors.WaitCursor;
				bool A = CityData(URL, XML);
				Cursor.Current = Cursors.Default;
				if(A)
				{
					CurrentBtn_Click(this, null);
					CityDataLoaded[CityCombo.SelectedIndex] = true;
					WriteTodayToRegistry(null, true, CityCombo.Items[CityCombo.SelectedIndex].ToString(), -1);
				}
				else
				{
					MessageBox.Show("Could not get weather data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1);
					if(File.Exists(XML))
					{
						CityData(XML, "");
						CurrentBtn_Click(this, null);
					}
				}
			}
		}

		private void MnClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Opens Settings. LastSelectedCity is reset before index 0 is selected, so the list
		/// handler loads city 0's settings instead of writing old checkbox states onto it.
		/// </summary>
		private void MnSettings_Click(object sender, System.EventArgs e)
		{
			SetCityList.Items.Clear();
			LastSelectedCity = -1;
			if(CityCombo.Items.Count != 0)
			{
				for(int i = 0; i < CityCombo.Items.Count; i++)
				{
					SetCityList.Items.Add(CityCombo.Items[i].ToString());
				}
				SetCityList.SelectedIndex = 0;
			}
			// Without the Today item's key, the refresh schedule cannot be edited.
			RegistryKey HK = Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\Today\\Items\\pelrodor Weather");
			if(HK != null)
			{
				SetLbl1.Enabled = ((int)HK.GetValue("Enabled") == 1);
				SetLbl2.Enabled = SetLbl1.Enabled;
				SetLbl3.Enabled = SetLbl1.Enabled;
				UpdateEveryCombo.Enabled = SetLbl1.Enabled;
				RefTimeHUD.Enabled = SetLbl1.Enabled;
				RefTimeMUD.Enabled = SetLbl1.Enabled;
				int F = (int)HK.GetValue("Flags");
				HK.Close();
				// The hour maximum is restored to 23 before the stored hour is assigned, because
				// the interval handler may have lowered it earlier.
				RefTimeHUD.Maximum = 23;
				// Flags packs (day of month * 10000 + minutes after midnight) << 3, with the
				// interval index in the low three bits. For example, 450 minutes with index 2
				// shows 7:30 and "3 hours".
				int MN = F >> 3;
				MN = MN % 10000;
				RefTimeHUD.Value = MN / 60;
				RefTimeMUD.Value = MN % 60;
				UpdateEveryCombo.SelectedIndex = F & 7;
				// Called directly because setting an unchanged SelectedIndex raises no event. It
				// folds the hour into the interval.
				UpdateEveryCombo_SelectedIndexChanged(this, null);
			}
			else
			{
				UpdateEveryCombo.Enabled = false;
			}
			SettingsPanel.Show();
			Menu = this.SettingsMenu;
		}

		/// <summary>
		/// Flushes the shown city's checkboxes, saves cities.dat, and stores the next refresh time
		/// before refreshing the Today values.
		/// </summary>
		private void SetOkMn_Click(object sender, System.EventArgs e)
		{
			SetCityList_SelectedIndexChanged(this, null);
			SaveCityInfo();
			if(UpdateEveryCombo.Enabled)
			{
				RegistryKey HK = Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\Today\\Items\\pelrodor Weather", true);
				if(HK != null)
				{
					int HourSet = 0;
					int T1 = (int)RefTimeHUD.Value * 60 + (int)RefTimeMUD.Value;
					int T2 = DateTime.Now.Hour * 60 + DateTime.Now.Minute;
					int h = UpdateEveryCombo.SelectedIndex;
					if(h == 0){HourSet = 60;}	// 1 hour
					if(h == 1){HourSet = 120;}	// 2 hour
					if(h == 2){HourSet = 180;}	// 3 hour
					if(h == 3){HourSet = 360;}	// 6 hour
					if(h == 4){HourSet = 720;}	// 12 hour
					if(h == 5){HourSet = 1440;}	// 1 day
					// Advances the reference time by the interval until it passes now, then wraps
					// it into one day. For reference 450, 180-minute steps and now 840: 450, 630,
					// 810, 990. The day part written here is today's day of month.
					while(T1 <= T2)
					{
						T1 = T1 + HourSet;
					}
					while(T1 >= 1440)
					{
						T1 = T1 - 1440;
					}
					HK.SetValue("Flags", (DateTime.Now.Day * 10000 + T1) << 3 | h);
					HK.Close();
				}
				UpadteTodayRegValues();
			}
			SettingsPanel.Hide();
			Menu = this.MainMn;
			// The Closing handler passes the form itself as sender. In that case no city is
			// reloaded.
			if(sender != (object)this)
			{
				CityCombo_SelectedIndexChanged(this, null);
			}
		}

		/// <summary>
		/// Closing with Settings open commits the settings as OK does.
		/// </summary>
		private void WeatherForm_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			if(SettingsPanel.Visible)
			{
				SetOkMn_Click(this, null);
			}
		}

		/// <summary>
		/// First writes the checkboxes back to the previously shown city, then loads the newly
		/// selected one. Unchecking Default does not change DefaultCity.
		/// </summary>
		private void SetCityList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if(LastSelectedCity != -1)
			{
				int F = 0;
				if(SetUnitCombo.Checked)
				{
					F ++;
				}
				if(SetTodayCombo.Checked)
				{
					F += 2;
				}
				CitySettings[LastSelectedCity] = F;
				if(SetDefaultCombo.Checked)
				{
					DefaultCity = SetCityList.Items[LastSelectedCity].ToString();
				}
			}
			if(SetCityList.SelectedIndex != -1)
			{
				int F = (int)CitySettings[SetCityList.SelectedIndex];
				SetUnitCombo.Checked = ((F & 1) == 1);
				SetTodayCombo.Checked = ((F & 2) == 2);
				SetDefaultCombo.Checked = (SetCityList.Items.IndexOf(DefaultCity) == SetCityList.SelectedIndex);
				LastSelectedCity = SetCityList.SelectedIndex;
			}
		}

		/// <summary>
		/// Removes the city at the same index from all parallel lists. LastSelectedCity is cleared
		/// first so the following selection change does not write checkbox states into a shifted
		/// entry. The same position is reselected, or the last one, or -1 when the list is empty.
		/// </summary>
		private void DeleteBtn_Click(object sender, System.EventArgs e)
		{
			LastSelectedCity = -1;
			int i = SetCityList.SelectedIndex;
			if(i == -1)
			{
				return;
			}
			CityCombo.Items.RemoveAt(i);				
			CitySettings.RemoveAt(i);
			CityLocations.RemoveAt(i);
			CityDataLoaded.RemoveAt(i);
			SetCityList.Items.RemoveAt(i);
			if(i >= CityCombo.Items.Count)
			{
				i = CityCombo.Items.Count - 1;
			}
			CityCombo.SelectedIndex = i;
			SetCityList.SelectedIndex = i;
		}

		/// <summary>
		/// Like the selection handler, except it always downloads, even when the city was fetched
		/// in this session.
		/// </summary>
		private void UpdateCityMn_Click(object sender, System.EventArgs e)
		{
			if (CityCombo.SelectedIndex == -1)
			{
				return;
			}
            string XML = ProgPath + CityCombo.Items[CityCombo.SelectedIndex].ToString();
			string URL = "http://vwidget.accuweather.com/widget/vista2/weather_data_v2.asp?location=" + CityLocations[CityCombo.SelectedIndex].ToString() + "&metric=";
			if(((int)CitySettings[CityCombo.SelectedIndex] & 1) == 1)
			{
				URL += '0';
			}
			else
			{
				URL += '1';
			}
			Cursor.Current = Cursors.WaitCursor;
			bool A = CityData(URL, XML);
			Cursor.Current = Cursors.Default;
			if(A)
			{
				CurrentBtn_Click(this, null);
				CityDataLoaded[CityCombo.SelectedIndex] = true;
				WriteTodayToRegistry(null, true, CityCombo.Items[CityCombo.SelectedIndex].ToString(), -1);
			}
			else
			{
				MessageBox.Show("Could not get weather data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1);
				if(File.Exists(XML))
				{
					CityData(XML, "");
					CurrentBtn_Click(this, null);
				}
			}
		}

		/// <summary>
		/// Downloads every saved city. Flag records any success and Flag1 any failure. Failures
		/// fall back to the cache so the Today entries still get values.
		/// </summary>
		private void UpdateAllMn_Click(object sender, System.EventArgs e)
		{
			bool Flag1 = false, Flag = false;
            string XML;
			string URL;
			Cursor.Current = Cursors.WaitCursor;
			for(int i = 0; i < CityCombo.Items.Count; i++)
			{
                XML = ProgPath + CityCombo.Items[i].ToString();
				URL = "http://vwidget.accuweather.com/widget/vista2/weather_data_v2.asp?location=" + CityLocations[i].ToString() + "&metric=";
				if(((int)CitySettings[i] & 1) == 1)
				{
					URL += '0';
				}
				else
				{
					URL += '1';
				}
				if(CityData(URL, XML))
				{
					CityDataLoaded[i] = true;
					Flag = true;
					// Each Today entry is written without a message, and a single message goes
					// after the loop.
					WriteTodayToRegistry(null, false, CityCombo.Items[i].ToString(), -1);
				}
				else
				{
					Flag1 = true;
					if(File.Exists(XML))
					{
						CityData(XML, "");
					}
				}
			}
			SendUpdateMsg();
			Cursor.Current = Cursors.Default;
			// Partial failure and total failure get different messages. With no cities, neither is
			// shown.
			if(Flag1)
			{
				if(Flag)
				{
					MessageBox.Show("Could not get all cities weather data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1);
				}
			}
			if(Flag1 && !Flag)
			{
				MessageBox.Show("Could not get weather data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1);
			}
			// The form fields now hold the last city parsed, so the selected city is shown again
			// from its cache.
			CityCombo_SelectedIndexChanged(this, null);
		}

		private void MnAbout_Click(object sender, System.EventArgs e)
		{
			MainPanel.Show();
		}

		private void EMailLbl_Click(object sender, System.EventArgs e)
		{
			Process.Start("\\Windows\\tmail.exe", "-to \"author@weatherapp.example\"");	
		}

		private void SiteLbl_Click(object sender, System.EventArgs e)
		{
			Process.Start("\\Windows\\iexplore.exe", "http://www.weatherapp.example/");
		}

		private void AccuLbl_Click(object sender, System.EventArgs e)
		{
			Process.Start("\\Windows\\iexplore.exe", "http://www.accuweather.com/");
		}

		/// <summary>
		/// Link menu items do nothing while the about panel is visible.
		/// </summary>
		private void WeatherMn_Click(object sender, System.EventArgs e)
		{
			if(MainPanel.Visible)
			{
				return;
			}
			Process.Start("\\Windows\\iexplore.exe", CurrentURL);
		}

		private void HourMn_Click(object sender, System.EventArgs e)
		{
			if(MainPanel.Visible)
			{
				return;
			}
			Process.Start("\\Windows\\iexplore.exe", HourlyURL);
		}

		private void MapsMn_Click(object sender, System.EventArgs e)
		{
			if(MainPanel.Visible)
			{
				return;
			}
			Process.Start("\\Windows\\iexplore.exe", RadarURL);
		}

		private void ForecaseMn_Click(object sender, System.EventArgs e)
		{
			if(MainPanel.Visible)
			{
				return;
			}
			Process.Start("\\Windows\\iexplore.exe", ForecastURL);
		}

		private void Forecast15Mn_Click(object sender, System.EventArgs e)
		{
			if(MainPanel.Visible)
			{
				return;
			}
			Process.Start("\\Windows\\iexplore.exe", Forecast15URL);
		}

		/// <summary>
		/// Used when the form is started only to refresh the Today item.
		/// </summary>
		private void WeatherForm_Activated(object sender, System.EventArgs e)
		{
			if(UpdateTodayItems)
			{
				this.Hide();
				UpadteTodayRegValues();
				Close();
			}
		}

		// Funcs & Procs for Update Today Items
		
		private void UpadteTodayRegValues()
		{
			// Moves the stored refresh time forward and rewrites the Today entries for every city
			// with bit 2 set. The default city is always entry 0, then the rest follow in list
			// order. Errors are ignored and the update message is sent anyway.
			try
			{
				RegistryKey HK = Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\Today\\Items\\pelrodor Weather", true);
				if(HK != null)
				{

					// Decodes Flags: the day part is dropped, leaving minutes after midnight, and
					// the low bits give the interval index.
					int Y = (int)HK.GetValue("Flags");
					int T2 = Y >> 3;
					T2 = T2 % 10000;
					Y = Y & 7;
					int HourSet = 0;
					if(Y == 0){HourSet = 60;}	// 1 hour
					if(Y == 1){HourSet = 120;}	// 2 hour
					if(Y == 2){HourSet = 180;}	// 3 hour
					if(Y == 3){HourSet = 360;}	// 6 hour
					if(Y == 4){HourSet = 720;}	// 12 hour
					if(Y == 5){HourSet = 1440;}	// 1 day
					int T1 = DateTime.Now.Hour * 60 + DateTime.Now.Minute;
					// For stored 450, a 180-minute interval and now 840, the next time is 990
					// today. A result of 1440 or more wraps and takes tomorrow's day of month.
					while(T2 <= T1)
					{
						T2 = T2 + HourSet;
					}
					if(T2 >= 1440)
					{
						T2 = T2 - 1440;
						HK.SetValue("Flags", (DateTime.Now.AddDays(1).Day * 10000 + T2) << 3 | Y);
					}
					else
					{
						HK.SetValue("Flags", (DateTime.Now.Day * 10000 + T2) << 3 | Y);
					}
					// Y is reused as the count of entries written, which also gives each entry's
					// index.
					Y = 0;
					int i;
                    String XML;
					string URL;
					string S;
					for(i = 0; i < CityCombo.Items.Count; i++)
					{
						if(((int)CitySettings[i] & 2) == 2)
						{
							if(CityCombo.Items[i].ToString() == this.DefaultCity)
							{
								XML = ProgPath + CityCombo.Items[i].ToString();
								URL = "http://vwidget.accuweather.com/widget/vista2/weather_data_v2.asp?location=" + CityLocations[i].ToString() + "&metric=";
								if(((int)CitySettings[i] & 1) == 1)
								{
									URL += '0';
								}
								else
								{
									URL += '1';
								}
								// "1" reuses this session's cache file while keeping its Today
								// values. A fresh download saves the cache, and a failed one falls
								// back to the cache with blank Today values.
								if((bool)CityDataLoaded[i])
								{
									CityData(XML, "1");
								}
								else
								{
									if(!CityData(URL, XML))
									{
										if(File.Exists(XML))
										{
											CityData(XML, "");
										}
									}
								}
								S = CityCombo.Items[i].ToString();
								// Names over 49 characters are cut to 46 plus "..." (49 in all).
								if(S.Length > 49)
								{
									S = S.Substring(0, 46) + "...";
								}
								WriteTodayToRegistry(HK, false, S, Y);
								Y ++;
							}
						}
					}
					for(i = 0; i < CityCombo.Items.Count; i++)
					{
						if(((int)CitySettings[i] & 2) == 2)
						{
							if(CityCombo.Items[i].ToString() != this.DefaultCity)
							{
								XML = ProgPath + CityCombo.Items[i].ToString();
								URL = "http://vwidget.accuweather.com/widget/vista2/weather_data_v2.asp?location=" + CityLocations[i].ToString() + "&metric=";
								if(((int)CitySettings[i] & 1) == 1)
								{
									URL += '0';
								}
								else
								{
									URL += '1';
								}
								if((bool)CityDataLoaded[i])
								{
									CityData(XML, "1");
								}
								else
								{
									if(!CityData(URL, XML))
									{
										if(File.Exists(XML))
										{
											CityData(XML, "");
										}
									}
								}
								S = CityCombo.Items[i].ToString();
								if(S.Length > 49)
								{
									S = S.Substring(0, 46) + "...";
								}
								WriteTodayToRegistry(HK, false, S, Y);
								Y ++;
							}
						}
					}
					// CityCount tells the Today item how many City<n> value groups to read.
					HK.SetValue("CityCount", Y);
					HK.Close();
				}
			}
			catch
			{
			}
			SendUpdateMsg();
		}

		/// <summary>
		/// With Key null, it opens the Today key itself and closes it after. Index -1 looks up the
		/// entry whose City&lt;n&gt;Name equals CityName among CityCount entries and writes nothing
		/// if none matches. Any other Index writes the name into that entry first. All values come
		/// from the T fields set by the last CityData call.
		/// </summary>
		private void WriteTodayToRegistry(RegistryKey Key, bool SendMsg, string CityName, int Index)
		{
			int i, c;
			RegistryKey HK;
			if(Key == null)
			{
				HK = Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\Today\\Items\\pelrodor Weather", true);
			}
			else
			{
				HK = Key;
			}
			if(HK == null)
			{
				return;
			}
			i = Index;
			if(i == -1)
			{
				c = (int)HK.GetValue("CityCount");
				for(i = 0; i < c; i++)
				{
					if((string)HK.GetValue("City" + i.ToString() + "Name") == CityName)
					{
						break;
					}
				}
				if(i == c)
				{
					i = -1;
				}
			}
			else
			{
				HK.SetValue("City" + i.ToString() + "Name", CityName);
			}
			if(i != -1)
			{
				HK.SetValue("City" + i.ToString() + "Temp", this.TTemp);
				HK.SetValue("City" + i.ToString() + "RF", this.TRF);
				HK.SetValue("City" + i.ToString() + "Hum", this.THum);
				HK.SetValue("City" + i.ToString() + "UV", this.TUV);
				HK.SetValue("City" + i.ToString() + "STime", this.TSTime);
				HK.SetValue("City" + i.ToString() + "HTemp1", this.THTemp1);
				HK.SetValue("City" + i.ToString() + "LTemp1", this.TLTemp1);
				HK.SetValue("City" + i.ToString() + "HTemp2", this.THTemp2);
				HK.SetValue("City" + i.ToString() + "LTemp2", this.TLTemp2);
				HK.SetValue("City" + i.ToString() + "Icon0", this.TIco1);
				HK.SetValue("City" + i.ToString() + "Icon1", this.TIco2);
				HK.SetValue("City" + i.ToString() + "Icon2", this.TIco3);
				if(SendMsg)
				{
					SendUpdateMsg();
				}
			}
			if(Key == null)
			{
				HK.Close();
			}
		}

		// Win32 used funcs & procs for communicating with taskbar app

		private string GetWndText(System.IntPtr hWnd)
		{
			// GetWindowText counts the terminator in nMaxCount, so at most 27 characters come
			// back.
			StringBuilder s = new StringBuilder(28);
			GetWindowText(hWnd, s, s.Capacity);
			return s.ToString();
		}
		
		/// <summary>
		/// GetWindow with 5 gets the first child, and 0 moves to the first sibling, 1 to the last
		/// and 2 to the next. The loop compares window texts from first to last sibling and returns
		/// zero when none matches.
		/// </summary>
		private System.IntPtr FindChildWindow(System.IntPtr hParent, string sText)
		{
			System.IntPtr hChild = GetWindow(hParent, 5);
			hChild = GetWindow(hChild, 0);
			System.IntPtr hEnd = GetWindow(hChild, 1);
			if (GetWndText(hChild) == sText) 
			{
				return hChild;
			}
			do
			{
				hChild = GetWindow(hChild, 2);
				if (GetWndText(hChild) == sText)
				{
					return hChild;
				}
			}
			while (hChild != hEnd);
			return System.IntPtr.Zero;
		}
		
		/// <summary>
		/// Walks from the desktop window through two untitled children and the next sibling to the
		/// Today item's window, then posts it WM_USER (0x0400) so it rereads the registry.
		/// </summary>
		private void SendUpdateMsg()
		{
			System.IntPtr d = FindWindow("DesktopExplorerWindow" , "Desktop");
			d = FindChildWindow(d, "");
			d = FindChildWindow(d, "");
			d = GetWindow(d, 2);
			d = FindChildWindow(d, "pelrodor Weather Today");
			PostMessage(d, 0x0400, 0, 0);
		}
		#endregion

		/// <summary>
		/// Maps the interval index to hours: 0→1, 1→2, 2→3, 3→6, 4→12, 5→24. The reference hour is
		/// reduced modulo the interval and its maximum becomes interval minus one. For example,
		/// hour 14 with 6 hours becomes 2, with maximum 5.
		/// </summary>
		private void UpdateEveryCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			int i, HourSet;
			HourSet = UpdateEveryCombo.SelectedIndex + 1;
			if(HourSet == 6){HourSet = 24;}
			if(HourSet == 5){HourSet = 12;}
			if(HourSet == 4){HourSet = 6;}
			i = (int)RefTimeHUD.Value;
			while(i >= HourSet)
			{
				i = i - HourSet;
			}
			RefTimeHUD.Value = i;
			RefTimeHUD.Maximum = HourSet - 1;
		}

		/// <summary>
		/// Disposes the designer's component container along with the form.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.MainMn = new System.Windows.Forms.MainMenu();
			this.UpdateMn = new System.Windows.Forms.MenuItem();
			this.UpdateAllMn = new System.Windows.Forms.MenuItem();
			this.UpdateCityMn = new System.Windows.Forms.MenuItem();
			this.MenuMn = new System.Windows.Forms.MenuItem();
			this.WeatherMn = new System.Windows.Forms.MenuItem();
			this.HourMn = new System.Windows.Forms.MenuItem();
			this.MapsMn = new System.Windows.Forms.MenuItem();
			this.ForecaseMn = new System.Windows.Forms.MenuItem();
			this.Forecast15Mn = new System.Windows.Forms.MenuItem();
			this.MnLine = new System.Windows.Forms.MenuItem();
			this.MnSettings = new System.Windows.Forms.MenuItem();
			this.MnAbout = new System.Windows.Forms.MenuItem();
			this.MnClose = new System.Windows.Forms.MenuItem();
			this.CityCombo = new System.Windows.Forms.ComboBox();
			this.CityCmbLbl = new System.Windows.Forms.Label();
			this.SrchBtnPanel = new System.Windows.Forms.Panel();
			this.SrchBtn = new System.Windows.Forms.PictureBox();
			this.STimeLbl = new System.Windows.Forms.Label();
			this.CoordinateLbl = new System.Windows.Forms.Label();
			this.Line1Lbl = new System.Windows.Forms.Label();
			this.IconImg = new System.Windows.Forms.PictureBox();
			this.Line2Lbl = new System.Windows.Forms.Label();
			this.TempLbl = new System.Windows.Forms.Label();
			this.RFTempLbl = new System.Windows.Forms.Label();
			this.TxtLbl = new System.Windows.Forms.Label();
			this.PresLbl = new System.Windows.Forms.Label();
			this.WindLbl = new System.Windows.Forms.Label();
			this.VisLbl = new System.Windows.Forms.Label();
			this.HumLbl = new System.Windows.Forms.Label();
			this.UVLbl = new System.Windows.Forms.Label();
			this.PrecLbl = new System.Windows.Forms.Label();
			this.GustLbl = new System.Windows.Forms.Label();
			this.OtherImgD1 = new System.Windows.Forms.PictureBox();
			this.OtherImgN1 = new System.Windows.Forms.PictureBox();
			this.OtherImgD2 = new System.Windows.Forms.PictureBox();
			this.OtherImgN2 = new System.Windows.Forms.PictureBox();
			this.OtherImgD3 = new System.Windows.Forms.PictureBox();
			this.OtherImgN3 = new System.Windows.Forms.PictureBox();
			this.OtherImgD4 = new System.Windows.Forms.PictureBox();
			this.OtherImgN4 = new System.Windows.Forms.PictureBox();
			this.OtherImgD5 = new System.Windows.Forms.PictureBox();
			this.OtherImgN5 = new System.Windows.Forms.PictureBox();
			this.OtherLbl1 = new System.Windows.Forms.LinkLabel();
			this.OtherLbl2 = new System.Windows.Forms.LinkLabel();
			this.OtherLbl3 = new System.Windows.Forms.LinkLabel();
			this.OtherLbl4 = new System.Windows.Forms.LinkLabel();
			this.OtherLbl5 = new System.Windows.Forms.LinkLabel();
			this.CurrentBtnPanel = new System.Windows.Forms.Panel();
			this.CurrentBtn = new System.Windows.Forms.PictureBox();
			this.DayIndImg = new System.Windows.Forms.PictureBox();
			this.SearchPanel = new System.Windows.Forms.Panel();
			this.TodayChk = new System.Windows.Forms.CheckBox();
			this.DefaultChk = new System.Windows.Forms.CheckBox();
			this.SaveChk = new System.Windows.Forms.CheckBox();
			this.UnitChk = new System.Windows.Forms.CheckBox();
			this.CityList = new System.Windows.Forms.ListBox();
			this.SearchMenu = new System.Windows.Forms.MainMenu();
			this.SrchOKMn = new System.Windows.Forms.MenuItem();
			this.SrchCancelMn = new System.Windows.Forms.MenuItem();
			this.SettingsPanel = new System.Windows.Forms.Panel();
			this.RefTimeMUD = new System.Windows.Forms.NumericUpDown();
			this.RefTimeHUD = new System.Windows.Forms.NumericUpDown();
			this.SetLbl3 = new System.Windows.Forms.Label();
			this.SetLbl2 = new System.Windows.Forms.Label();
			this.SetLbl1 = new System.Windows.Forms.Label();
			this.UpdateEveryCombo = new System.Windows.Forms.ComboBox();
			this.DeleteBtn = new System.Windows.Forms.Button();
			this.SetTodayCombo = new System.Windows.Forms.CheckBox();
			this.SetDefaultCombo = new System.Windows.Forms.CheckBox();
			this.SetUnitCombo = new System.Windows.Forms.CheckBox();
			this.SetCityList = new System.Windows.Forms.ListBox();
			this.SettingsMenu = new System.Windows.Forms.MainMenu();
			this.SetOkMn = new System.Windows.Forms.MenuItem();
			this.MainPanel = new System.Windows.Forms.Panel();
			this.AccuLbl = new System.Windows.Forms.LinkLabel();
			this.EMailLbl = new System.Windows.Forms.LinkLabel();
			this.SiteLbl = new System.Windows.Forms.LinkLabel();
			this.MyNameLbl = new System.Windows.Forms.Label();
			this.DateLbl = new System.Windows.Forms.Label();
			this.ProNameLbl = new System.Windows.Forms.Label();
			this.AccuImg = new System.Windows.Forms.PictureBox();
			this.SrchBtnPanel.SuspendLayout();
			this.CurrentBtnPanel.SuspendLayout();
			this.SearchPanel.SuspendLayout();
			this.SettingsPanel.SuspendLayout();
			this.MainPanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// MainMn
			// 
			this.MainMn.MenuItems.Add(this.UpdateMn);
			this.MainMn.MenuItems.Add(this.MenuMn);
			// 
			// UpdateMn
			// 
			this.UpdateMn.MenuItems.Add(this.UpdateAllMn);
			this.UpdateMn.MenuItems.Add(this.UpdateCityMn);
			this.UpdateMn.Text = "Update Now";
			// 
			// UpdateAllMn
			// 
			this.UpdateAllMn.Text = "&All";
			this.UpdateAllMn.Click += new System.EventHandler(this.UpdateAllMn_Click);
			// 
			// UpdateCityMn
			// 
			this.UpdateCityMn.Text = "&City";
			this.UpdateCityMn.Click += new System.EventHandler(this.UpdateCityMn_Click);
			// 
			// MenuMn
			// 
			this.MenuMn.MenuItems.Add(this.WeatherMn);
			this.MenuMn.MenuItems.Add(this.HourMn);
			this.MenuMn.MenuItems.Add(this.MapsMn);
			this.MenuMn.MenuItems.Add(this.ForecaseMn);
			this.MenuMn.MenuItems.Add(this.Forecast15Mn);
			this.MenuMn.MenuItems.Add(this.MnLine);
			this.MenuMn.MenuItems.Add(this.MnSettings);
			this.MenuMn.MenuItems.Add(this.MnAbout);
			this.MenuMn.MenuItems.Add(this.MnClose);
			this.MenuMn.Text = "&Menu";
			// 
			// WeatherMn
			// 
			this.WeatherMn.Text = "&Weather";
			this.WeatherMn.Click += new System.EventHandler(this.WeatherMn_Click);
			// 
			// HourMn
			// 
			this.HourMn.Text = "&Hourly Weather Forecast";
			this.HourMn.Click += new System.EventHandler(this.HourMn_Click);
			// 
			// MapsMn
			// 
			this.MapsMn.Text = "Weather &Maps";
			this.MapsMn.Click += new System.EventHandler(this.MapsMn_Click);
			// 
			// ForecaseMn
			// 
			this.ForecaseMn.Text = "Weather &Forecast";
			this.ForecaseMn.Click += new System.EventHandler(this.ForecaseMn_Click);
			// 
			// Forecast15Mn
			// 
			this.Forecast15Mn.Text = "15 &Day Weather Forecast";
			this.Forecast15Mn.Click += new System.EventHandler(this.Forecast15Mn_Click);
			// 
			// MnLine
			// 
			this.MnLine.Text = "-";
			// 
			// MnSettings
			// 
			this.MnSettings.Text = "&Settings";
			this.MnSettings.Click += new System.EventHandler(this.MnSettings_Click);
			// 
			// MnAbout
			// 
			this.MnAbout.Text = "&About...";
			this.MnAbout.Click += new System.EventHandler(this.MnAbout_Click);
			// 
			// MnClose
			// 
			this.MnClose.Text = "&Close";
			this.MnClose.Click += new System.EventHandler(this.MnClose_Click);
			// 
			// CityCombo
			// 
			this.CityCombo.BackColor = System.Drawing.Color.White;
			this.CityCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown;
			this.CityCombo.ForeColor = System.Drawing.Color.Black;
			this.CityCombo.Location = new System.Drawing.Point(44, 5);
			this.CityCombo.Name = "CityCombo";
			this.CityCombo.Size = new System.Drawing.Size(156, 22);
			this.CityCombo.TabIndex = 0;
			// 
			// CityCmbLbl
			// 
			this.CityCmbLbl.ForeColor = System.Drawing.Color.Black;
			this.CityCmbLbl.Location = new System.Drawing.Point(5, 6);
			this.CityCmbLbl.Name = "CityCmbLbl";
			this.CityCmbLbl.Size = new System.Drawing.Size(37, 17);
			this.CityCmbLbl.Text = "City:";
			// 
			// SrchBtnPanel
			// 
			this.SrchBtnPanel.BackColor = System.Drawing.Color.White;
			this.SrchBtnPanel.Controls.Add(this.SrchBtn);
			this.SrchBtnPanel.Location = new System.Drawing.Point(206, 4);
			this.SrchBtnPanel.Name = "SrchBtnPanel";
			this.SrchBtnPanel.Size = new System.Drawing.Size(24, 24);
			// 
			// SrchBtn
			// 
			this.SrchBtn.Dock = System.Windows.Forms.DockStyle.Fill;
			this.SrchBtn.Location = new System.Drawing.Point(0, 0);
			this.SrchBtn.Name = "SrchBtn";
			this.SrchBtn.Size = new System.Drawing.Size(24, 24);
			this.SrchBtn.Click += new System.EventHandler(this.SrchBtn_Click);
			// 
			// STimeLbl
			// 
			this.STimeLbl.ForeColor = System.Drawing.Color.Black;
			this.STimeLbl.Location = new System.Drawing.Point(121, 31);
			this.STimeLbl.Name = "STimeLbl";
			this.STimeLbl.Size = new System.Drawing.Size(114, 17);
			this.STimeLbl.Text = "DATE TIME";
			this.STimeLbl.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// CoordinateLbl
			// 
			this.CoordinateLbl.ForeColor = System.Drawing.Color.Black;
			this.CoordinateLbl.Location = new System.Drawing.Point(5, 31);
			this.CoordinateLbl.Name = "CoordinateLbl";
			this.CoordinateLbl.Size = new System.Drawing.Size(114, 17);
			this.CoordinateLbl.Text = "COORDINATES";
			// 
			// Line1Lbl
			// 
			this.Line1Lbl.BackColor = System.Drawing.Color.Black;
			this.Line1Lbl.ForeColor = System.Drawing.Color.Black;
			this.Line1Lbl.Location = new System.Drawing.Point(5, 53);
			this.Line1Lbl.Name = "Line1Lbl";
			this.Line1Lbl.Size = new System.Drawing.Size(230, 1);
			// 
			// IconImg
			// 
			this.IconImg.Location = new System.Drawing.Point(5, 59);
			this.IconImg.Name = "IconImg";
			this.IconImg.Size = new System.Drawing.Size(64, 64);
			// 
			// Line2Lbl
			// 
			this.Line2Lbl.BackColor = System.Drawing.Color.Black;
			this.Line2Lbl.ForeColor = System.Drawing.Color.Black;
			this.Line2Lbl.Location = new System.Drawing.Point(5, 202);
			this.Line2Lbl.Name = "Line2Lbl";
			this.Line2Lbl.Size = new System.Drawing.Size(230, 1);
			// 
			// TempLbl
			// 
			this.TempLbl.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold);
			this.TempLbl.ForeColor = System.Drawing.Color.Black;
			this.TempLbl.Location = new System.Drawing.Point(75, 59);
			this.TempLbl.Name = "TempLbl";
			this.TempLbl.Size = new System.Drawing.Size(100, 20);
			this.TempLbl.Text = "TEMP";
			// 
			// RFTempLbl
			// 
			this.RFTempLbl.ForeColor = System.Drawing.Color.Black;
			this.RFTempLbl.Location = new System.Drawing.Point(75, 84);
			this.RFTempLbl.Name = "RFTempLbl";
			this.RFTempLbl.Size = new System.Drawing.Size(160, 17);
			this.RFTempLbl.Text = "REAL FEEL";
			// 
			// TxtLbl
			// 
			this.TxtLbl.ForeColor = System.Drawing.Color.Black;
			this.TxtLbl.Location = new System.Drawing.Point(75, 103);
			this.TxtLbl.Name = "TxtLbl";
			this.TxtLbl.Size = new System.Drawing.Size(160, 16);
			this.TxtLbl.Text = "TEXT / TEXT_SHORT";
			// 
			// PresLbl
			// 
			this.PresLbl.ForeColor = System.Drawing.Color.Black;
			this.PresLbl.Location = new System.Drawing.Point(5, 124);
			this.PresLbl.Name = "PresLbl";
			this.PresLbl.Size = new System.Drawing.Size(230, 16);
			this.PresLbl.Text = "PRESSURE / TEXT_LONG";
			// 
			// WindLbl
			// 
			this.WindLbl.ForeColor = System.Drawing.Color.Black;
			this.WindLbl.Location = new System.Drawing.Point(5, 143);
			this.WindLbl.Name = "WindLbl";
			this.WindLbl.Size = new System.Drawing.Size(125, 17);
			this.WindLbl.Text = "WINDS";
			// 
			// VisLbl
			// 
			this.VisLbl.ForeColor = System.Drawing.Color.Black;
			this.VisLbl.Location = new System.Drawing.Point(5, 162);
			this.VisLbl.Name = "VisLbl";
			this.VisLbl.Size = new System.Drawing.Size(125, 17);
			this.VisLbl.Text = "VISIBILITY / RAIN";
			// 
			// HumLbl
			// 
			this.HumLbl.ForeColor = System.Drawing.Color.Black;
			this.HumLbl.Location = new System.Drawing.Point(136, 162);
			this.HumLbl.Name = "HumLbl";
			this.HumLbl.Size = new System.Drawing.Size(99, 17);
			this.HumLbl.Text = "HUMIDITY/SNOW";
			// 
			// UVLbl
			// 
			this.UVLbl.ForeColor = System.Drawing.Color.Black;
			this.UVLbl.Location = new System.Drawing.Point(136, 181);
			this.UVLbl.Name = "UVLbl";
			this.UVLbl.Size = new System.Drawing.Size(99, 17);
			this.UVLbl.Text = "UV";
			// 
			// PrecLbl
			// 
			this.PrecLbl.ForeColor = System.Drawing.Color.Black;
			this.PrecLbl.Location = new System.Drawing.Point(5, 181);
			this.PrecLbl.Name = "PrecLbl";
			this.PrecLbl.Size = new System.Drawing.Size(125, 17);
			this.PrecLbl.Text = "PRECIPITATION";
			// 
			// GustLbl
			// 
			this.GustLbl.ForeColor = System.Drawing.Color.Black;
			this.GustLbl.Location = new System.Drawing.Point(136, 143);
			this.GustLbl.Name = "GustLbl";
			this.GustLbl.Size = new System.Drawing.Size(99, 17);
			this.GustLbl.Text = "GUSTS";
			// 
			// OtherImgD1
			// 
			this.OtherImgD1.Location = new System.Drawing.Point(10, 206);
			this.OtherImgD1.Name = "OtherImgD1";
			this.OtherImgD1.Size = new System.Drawing.Size(16, 32);
			this.OtherImgD1.Tag = "0";
			this.OtherImgD1.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgN1
			// 
			this.OtherImgN1.Location = new System.Drawing.Point(10, 206);
			this.OtherImgN1.Name = "OtherImgN1";
			this.OtherImgN1.Size = new System.Drawing.Size(32, 32);
			this.OtherImgN1.Tag = "1";
			this.OtherImgN1.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgD2
			// 
			this.OtherImgD2.Location = new System.Drawing.Point(57, 206);
			this.OtherImgD2.Name = "OtherImgD2";
			this.OtherImgD2.Size = new System.Drawing.Size(16, 32);
			this.OtherImgD2.Tag = "2";
			this.OtherImgD2.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgN2
			// 
			this.OtherImgN2.Location = new System.Drawing.Point(57, 206);
			this.OtherImgN2.Name = "OtherImgN2";
			this.OtherImgN2.Size = new System.Drawing.Size(32, 32);
			this.OtherImgN2.Tag = "3";
			this.OtherImgN2.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgD3
			// 
			this.OtherImgD3.Location = new System.Drawing.Point(104, 206);
			this.OtherImgD3.Name = "OtherImgD3";
			this.OtherImgD3.Size = new System.Drawing.Size(16, 32);
			this.OtherImgD3.Tag = "4";
			this.OtherImgD3.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgN3
			// 
			this.OtherImgN3.Location = new System.Drawing.Point(104, 206);
			this.OtherImgN3.Name = "OtherImgN3";
			this.OtherImgN3.Size = new System.Drawing.Size(32, 32);
			this.OtherImgN3.Tag = "5";
			this.OtherImgN3.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgD4
			// 
			this.OtherImgD4.Location = new System.Drawing.Point(151, 206);
			this.OtherImgD4.Name = "OtherImgD4";
			this.OtherImgD4.Size = new System.Drawing.Size(16, 32);
			this.OtherImgD4.Tag = "6";
			this.OtherImgD4.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgN4
			// 
			this.OtherImgN4.Location = new System.Drawing.Point(151, 206);
			this.OtherImgN4.Name = "OtherImgN4";
			this.OtherImgN4.Size = new System.Drawing.Size(32, 32);
			this.OtherImgN4.Tag = "7";
			this.OtherImgN4.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgD5
			// 
			this.OtherImgD5.Location = new System.Drawing.Point(198, 206);
			this.OtherImgD5.Name = "OtherImgD5";
			this.OtherImgD5.Size = new System.Drawing.Size(16, 32);
			this.OtherImgD5.Tag = "8";
			this.OtherImgD5.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherImgN5
			// 
			this.OtherImgN5.Location = new System.Drawing.Point(198, 206);
			this.OtherImgN5.Name = "OtherImgN5";
			this.OtherImgN5.Size = new System.Drawing.Size(32, 32);
			this.OtherImgN5.Tag = "9";
			this.OtherImgN5.Click += new System.EventHandler(this.OtherImgD1_Click);
			// 
			// OtherLbl1
			// 
			this.OtherLbl1.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.OtherLbl1.ForeColor = System.Drawing.Color.Black;
			this.OtherLbl1.Location = new System.Drawing.Point(5, 240);
			this.OtherLbl1.Name = "OtherLbl1";
			this.OtherLbl1.Size = new System.Drawing.Size(42, 26);
			this.OtherLbl1.TabIndex = 1;
			this.OtherLbl1.Tag = "0";
			this.OtherLbl1.Text = "DAY\r\nMAX/MIN";
			this.OtherLbl1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.OtherLbl1.Click += new System.EventHandler(this.OtherLbl1_Click);
			// 
			// OtherLbl2
			// 
			this.OtherLbl2.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.OtherLbl2.ForeColor = System.Drawing.Color.Black;
			this.OtherLbl2.Location = new System.Drawing.Point(52, 240);
			this.OtherLbl2.Name = "OtherLbl2";
			this.OtherLbl2.Size = new System.Drawing.Size(42, 26);
			this.OtherLbl2.TabIndex = 2;
			this.OtherLbl2.Tag = "2";
			this.OtherLbl2.Text = "DAY\r\nMAX/MIN";
			this.OtherLbl2.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.OtherLbl2.Click += new System.EventHandler(this.OtherLbl1_Click);
			// 
			// OtherLbl3
			// 
			this.OtherLbl3.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.OtherLbl3.ForeColor = System.Drawing.Color.Black;
			this.OtherLbl3.Location = new System.Drawing.Point(99, 240);
			this.OtherLbl3.Name = "OtherLbl3";
			this.OtherLbl3.Size = new System.Drawing.Size(42, 26);
			this.OtherLbl3.TabIndex = 3;
			this.OtherLbl3.Tag = "4";
			this.OtherLbl3.Text = "DAY\r\nMAX/MIN";
			this.OtherLbl3.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.OtherLbl3.Click += new System.EventHandler(this.OtherLbl1_Click);
			// 
			// OtherLbl4
			// 
			this.OtherLbl4.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.OtherLbl4.ForeColor = System.Drawing.Color.Black;
			this.OtherLbl4.Location = new System.Drawing.Point(146, 240);
			this.OtherLbl4.Name = "OtherLbl4";
			this.OtherLbl4.Size = new System.Drawing.Size(42, 26);
			this.OtherLbl4.TabIndex = 4;
			this.OtherLbl4.Tag = "6";
			this.OtherLbl4.Text = "DAY\r\nMAX/MIN";
			this.OtherLbl4.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.OtherLbl4.Click += new System.EventHandler(this.OtherLbl1_Click);
			// 
			// OtherLbl5
			// 
			this.OtherLbl5.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.OtherLbl5.ForeColor = System.Drawing.Color.Black;
			this.OtherLbl5.Location = new System.Drawing.Point(193, 240);
			this.OtherLbl5.Name = "OtherLbl5";
			this.OtherLbl5.Size = new System.Drawing.Size(42, 26);
			this.OtherLbl5.TabIndex = 5;
			this.OtherLbl5.Tag = "8";
			this.OtherLbl5.Text = "DAY\r\nMAX/MIN";
			this.OtherLbl5.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.OtherLbl5.Click += new System.EventHandler(this.OtherLbl1_Click);
			// 
			// CurrentBtnPanel
			// 
			this.CurrentBtnPanel.BackColor = System.Drawing.Color.White;
			this.CurrentBtnPanel.Controls.Add(this.CurrentBtn);
			this.CurrentBtnPanel.Location = new System.Drawing.Point(211, 57);
			this.CurrentBtnPanel.Name = "CurrentBtnPanel";
			this.CurrentBtnPanel.Size = new System.Drawing.Size(24, 24);
			this.CurrentBtnPanel.Visible = false;
			// 
			// CurrentBtn
			// 
			this.CurrentBtn.Dock = System.Windows.Forms.DockStyle.Fill;
			this.CurrentBtn.Location = new System.Drawing.Point(0, 0);
			this.CurrentBtn.Name = "CurrentBtn";
			this.CurrentBtn.Size = new System.Drawing.Size(24, 24);
			this.CurrentBtn.Click += new System.EventHandler(this.CurrentBtn_Click);
			// 
			// DayIndImg
			// 
			this.DayIndImg.BackColor = System.Drawing.Color.White;
			this.DayIndImg.Location = new System.Drawing.Point(209, 198);
			this.DayIndImg.Name = "DayIndImg";
			this.DayIndImg.Size = new System.Drawing.Size(10, 10);
			this.DayIndImg.Visible = false;
			// 
			// SearchPanel
			// 
			this.SearchPanel.BackColor = System.Drawing.Color.White;
			this.SearchPanel.Controls.Add(this.TodayChk);
			this.SearchPanel.Controls.Add(this.DefaultChk);
			this.SearchPanel.Controls.Add(this.SaveChk);
			this.SearchPanel.Controls.Add(this.UnitChk);
			this.SearchPanel.Controls.Add(this.CityList);
			this.SearchPanel.Location = new System.Drawing.Point(5, 29);
			this.SearchPanel.Name = "SearchPanel";
			this.SearchPanel.Size = new System.Drawing.Size(230, 237);
			this.SearchPanel.Visible = false;
			// 
			// TodayChk
			// 
			this.TodayChk.ForeColor = System.Drawing.Color.Black;
			this.TodayChk.Location = new System.Drawing.Point(5, 210);
			this.TodayChk.Name = "TodayChk";
			this.TodayChk.Size = new System.Drawing.Size(220, 20);
			this.TodayChk.TabIndex = 4;
			this.TodayChk.Text = "Show on Today";
			// 
			// DefaultChk
			// 
			this.DefaultChk.ForeColor = System.Drawing.Color.Black;
			this.DefaultChk.Location = new System.Drawing.Point(5, 186);
			this.DefaultChk.Name = "DefaultChk";
			this.DefaultChk.Size = new System.Drawing.Size(220, 20);
			this.DefaultChk.TabIndex = 3;
			this.DefaultChk.Text = "Default City";
			// 
			// SaveChk
			// 
			this.SaveChk.Checked = true;
			this.SaveChk.CheckState = System.Windows.Forms.CheckState.Checked;
			this.SaveChk.ForeColor = System.Drawing.Color.Black;
			this.SaveChk.Location = new System.Drawing.Point(5, 162);
			this.SaveChk.Name = "SaveChk";
			this.SaveChk.Size = new System.Drawing.Size(220, 20);
			this.SaveChk.TabIndex = 2;
			this.SaveChk.Text = "Save City";
			this.SaveChk.CheckStateChanged += new System.EventHandler(this.SaveChk_CheckStateChanged);
			// 
			// UnitChk
			// 
			this.UnitChk.ForeColor = System.Drawing.Color.Black;
			this.UnitChk.Location = new System.Drawing.Point(5, 138);
			this.UnitChk.Name = "UnitChk";
			this.UnitChk.Size = new System.Drawing.Size(220, 20);
			this.UnitChk.TabIndex = 1;
			this.UnitChk.Text = "English Units";
			// 
			// CityList
			// 
			this.CityList.BackColor = System.Drawing.Color.White;
			this.CityList.ForeColor = System.Drawing.Color.Black;
			this.CityList.Location = new System.Drawing.Point(5, 5);
			this.CityList.Name = "CityList";
			this.CityList.Size = new System.Drawing.Size(220, 128);
			this.CityList.TabIndex = 0;
			// 
			// SearchMenu
			// 
			this.SearchMenu.MenuItems.Add(this.SrchOKMn);
			this.SearchMenu.MenuItems.Add(this.SrchCancelMn);
			// 
			// SrchOKMn
			// 
			this.SrchOKMn.Text = "&OK";
			this.SrchOKMn.Click += new System.EventHandler(this.SrchOKMn_Click);
			// 
			// SrchCancelMn
			// 
			this.SrchCancelMn.Text = "&Cancel";
			this.SrchCancelMn.Click += new System.EventHandler(this.SrchCancelMn_Click);
			// 
			// SettingsPanel
			// 
			this.SettingsPanel.BackColor = System.Drawing.Color.White;
			this.SettingsPanel.Controls.Add(this.RefTimeMUD);
			this.SettingsPanel.Controls.Add(this.RefTimeHUD);
			this.SettingsPanel.Controls.Add(this.SetLbl3);
			this.SettingsPanel.Controls.Add(this.SetLbl2);
			this.SettingsPanel.Controls.Add(this.SetLbl1);
			this.SettingsPanel.Controls.Add(this.UpdateEveryCombo);
			this.SettingsPanel.Controls.Add(this.DeleteBtn);
			this.SettingsPanel.Controls.Add(this.SetTodayCombo);
			this.SettingsPanel.Controls.Add(this.SetDefaultCombo);
			this.SettingsPanel.Controls.Add(this.SetUnitCombo);
			this.SettingsPanel.Controls.Add(this.SetCityList);
			this.SettingsPanel.Location = new System.Drawing.Point(5, 3);
			this.SettingsPanel.Name = "SettingsPanel";
			this.SettingsPanel.Size = new System.Drawing.Size(230, 263);
			this.SettingsPanel.Visible = false;
			// 
			// RefTimeMUD
			// 
			this.RefTimeMUD.BackColor = System.Drawing.Color.White;
			this.RefTimeMUD.ForeColor = System.Drawing.Color.Black;
			this.RefTimeMUD.Location = new System.Drawing.Point(172, 31);
			this.RefTimeMUD.Maximum = new System.Decimal(new int[] {
																	   59,
																	   0,
																	   0,
																	   0});
			this.RefTimeMUD.Name = "RefTimeMUD";
			this.RefTimeMUD.Size = new System.Drawing.Size(53, 22);
			this.RefTimeMUD.TabIndex = 2;
			// 
			// RefTimeHUD
			// 
			this.RefTimeHUD.BackColor = System.Drawing.Color.White;
			this.RefTimeHUD.ForeColor = System.Drawing.Color.Black;
			this.RefTimeHUD.Location = new System.Drawing.Point(109, 31);
			this.RefTimeHUD.Maximum = new System.Decimal(new int[] {
																	   23,
																	   0,
																	   0,
																	   0});
			this.RefTimeHUD.Name = "RefTimeHUD";
			this.RefTimeHUD.Size = new System.Drawing.Size(53, 22);
			this.RefTimeHUD.TabIndex = 1;
			// 
			// SetLbl3
			// 
			this.SetLbl3.ForeColor = System.Drawing.Color.Black;
			this.SetLbl3.Location = new System.Drawing.Point(163, 33);
			this.SetLbl3.Name = "SetLbl3";
			this.SetLbl3.Size = new System.Drawing.Size(11, 17);
			this.SetLbl3.Text = ":";
			// 
			// SetLbl2
			// 
			this.SetLbl2.ForeColor = System.Drawing.Color.Black;
			this.SetLbl2.Location = new System.Drawing.Point(5, 33);
			this.SetLbl2.Name = "SetLbl2";
			this.SetLbl2.Size = new System.Drawing.Size(98, 17);
			this.SetLbl2.Text = "Reference Time:";
			// 
			// SetLbl1
			// 
			this.SetLbl1.ForeColor = System.Drawing.Color.Black;
			this.SetLbl1.Location = new System.Drawing.Point(5, 5);
			this.SetLbl1.Name = "SetLbl1";
			this.SetLbl1.Size = new System.Drawing.Size(98, 17);
			this.SetLbl1.Text = "Update Every:";
			// 
			// UpdateEveryCombo
			// 
			this.UpdateEveryCombo.BackColor = System.Drawing.Color.White;
			this.UpdateEveryCombo.ForeColor = System.Drawing.Color.Black;
			this.UpdateEveryCombo.Items.Add("1 hour");
			this.UpdateEveryCombo.Items.Add("2 hours");
			this.UpdateEveryCombo.Items.Add("3 hourse");
			this.UpdateEveryCombo.Items.Add("6 hourse");
			this.UpdateEveryCombo.Items.Add("12 hourse");
			this.UpdateEveryCombo.Items.Add("1 day");
			this.UpdateEveryCombo.Location = new System.Drawing.Point(109, 4);
			this.UpdateEveryCombo.Name = "UpdateEveryCombo";
			this.UpdateEveryCombo.Size = new System.Drawing.Size(116, 22);
			this.UpdateEveryCombo.TabIndex = 0;
			this.UpdateEveryCombo.SelectedIndexChanged += new System.EventHandler(this.UpdateEveryCombo_SelectedIndexChanged);
			// 
			// DeleteBtn
			// 
			this.DeleteBtn.ForeColor = System.Drawing.Color.Black;
			this.DeleteBtn.Location = new System.Drawing.Point(5, 164);
			this.DeleteBtn.Name = "DeleteBtn";
			this.DeleteBtn.Size = new System.Drawing.Size(220, 19);
			this.DeleteBtn.TabIndex = 4;
			this.DeleteBtn.Text = "Delete City";
			this.DeleteBtn.Click += new System.EventHandler(this.DeleteBtn_Click);
			// 
			// SetTodayCombo
			// 
			this.SetTodayCombo.ForeColor = System.Drawing.Color.Black;
			this.SetTodayCombo.Location = new System.Drawing.Point(5, 235);
			this.SetTodayCombo.Name = "SetTodayCombo";
			this.SetTodayCombo.Size = new System.Drawing.Size(220, 20);
			this.SetTodayCombo.TabIndex = 7;
			this.SetTodayCombo.Text = "Show on Today";
			// 
			// SetDefaultCombo
			// 
			this.SetDefaultCombo.ForeColor = System.Drawing.Color.Black;
			this.SetDefaultCombo.Location = new System.Drawing.Point(5, 211);
			this.SetDefaultCombo.Name = "SetDefaultCombo";
			this.SetDefaultCombo.Size = new System.Drawing.Size(220, 20);
			this.SetDefaultCombo.TabIndex = 6;
			this.SetDefaultCombo.Text = "Default City";
			// 
			// SetUnitCombo
			// 
			this.SetUnitCombo.ForeColor = System.Drawing.Color.Black;
			this.SetUnitCombo.Location = new System.Drawing.Point(5, 187);
			this.SetUnitCombo.Name = "SetUnitCombo";
			this.SetUnitCombo.Size = new System.Drawing.Size(220, 20);
			this.SetUnitCombo.TabIndex = 5;
			this.SetUnitCombo.Text = "English Units";
			// 
			// SetCityList
			// 
			this.SetCityList.BackColor = System.Drawing.Color.White;
			this.SetCityList.ForeColor = System.Drawing.Color.Black;
			this.SetCityList.Location = new System.Drawing.Point(5, 58);
			this.SetCityList.Name = "SetCityList";
			this.SetCityList.Size = new System.Drawing.Size(220, 100);
			this.SetCityList.TabIndex = 3;
			this.SetCityList.SelectedIndexChanged += new System.EventHandler(this.SetCityList_SelectedIndexChanged);
			// 
			// SettingsMenu
			// 
			this.SettingsMenu.MenuItems.Add(this.SetOkMn);
			// 
			// SetOkMn
			// 
			this.SetOkMn.Text = "&OK";
			this.SetOkMn.Click += new System.EventHandler(this.SetOkMn_Click);
			// 
			// MainPanel
			// 
			this.MainPanel.BackColor = System.Drawing.Color.White;
			this.MainPanel.Controls.Add(this.AccuLbl);
			this.MainPanel.Controls.Add(this.EMailLbl);
			this.MainPanel.Controls.Add(this.SiteLbl);
			this.MainPanel.Controls.Add(this.MyNameLbl);
			this.MainPanel.Controls.Add(this.DateLbl);
			this.MainPanel.Controls.Add(this.ProNameLbl);
			this.MainPanel.Controls.Add(this.AccuImg);
			this.MainPanel.Location = new System.Drawing.Point(5, 29);
			this.MainPanel.Name = "MainPanel";
			this.MainPanel.Size = new System.Drawing.Size(230, 237);
			// 
			// AccuLbl
			// 
			this.AccuLbl.Location = new System.Drawing.Point(5, 182);
			this.AccuLbl.Name = "AccuLbl";
			this.AccuLbl.Size = new System.Drawing.Size(220, 20);
			this.AccuLbl.TabIndex = 0;
			this.AccuLbl.Text = "http://www.accuweather.com/";
			this.AccuLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.AccuLbl.Click += new System.EventHandler(this.AccuLbl_Click);
			// 
			// EMailLbl
			// 
			this.EMailLbl.Location = new System.Drawing.Point(5, 118);
			this.EMailLbl.Name = "EMailLbl";
			this.EMailLbl.Size = new System.Drawing.Size(220, 20);
			this.EMailLbl.TabIndex = 1;
			this.EMailLbl.Text = "author@weatherapp.example";
			this.EMailLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.EMailLbl.Click += new System.EventHandler(this.EMailLbl_Click);
			// 
			// SiteLbl
			// 
			this.SiteLbl.Location = new System.Drawing.Point(5, 94);
			this.SiteLbl.Name = "SiteLbl";
			this.SiteLbl.Size = new System.Drawing.Size(220, 20);
			this.SiteLbl.TabIndex = 2;
			this.SiteLbl.Text = "http://www.weatherapp.example/";
			this.SiteLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.SiteLbl.Click += new System.EventHandler(this.SiteLbl_Click);
			// 
			// MyNameLbl
			// 
			this.MyNameLbl.ForeColor = System.Drawing.Color.Black;
			this.MyNameLbl.Location = new System.Drawing.Point(5, 70);
			this.MyNameLbl.Name = "MyNameLbl";
			this.MyNameLbl.Size = new System.Drawing.Size(220, 20);
			this.MyNameLbl.Text = "By Sam Porter";
			this.MyNameLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// DateLbl
			// 
			this.DateLbl.ForeColor = System.Drawing.Color.Black;
			this.DateLbl.Location = new System.Drawing.Point(5, 46);
			this.DateLbl.Name = "DateLbl";
			this.DateLbl.Size = new System.Drawing.Size(220, 20);
			this.DateLbl.Text = "July 2012";
			this.DateLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// ProNameLbl
			// 
			this.ProNameLbl.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
			this.ProNameLbl.ForeColor = System.Drawing.Color.Black;
			this.ProNameLbl.Location = new System.Drawing.Point(5, 21);
			this.ProNameLbl.Name = "ProNameLbl";
			this.ProNameLbl.Size = new System.Drawing.Size(220, 20);
			this.ProNameLbl.Text = "Weather for Pocket PC v1.0.1";
			this.ProNameLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// AccuImg
			// 
			this.AccuImg.Location = new System.Drawing.Point(88, 147);
			this.AccuImg.Name = "AccuImg";
			this.AccuImg.Size = new System.Drawing.Size(48, 29);
			this.AccuImg.Click += new System.EventHandler(this.AccuLbl_Click);
			// 
			// WeatherForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(240, 268);
			this.Controls.Add(this.SettingsPanel);
			this.Controls.Add(this.SearchPanel);
			this.Controls.Add(this.MainPanel);
			this.Controls.Add(this.DayIndImg);
			this.Controls.Add(this.CurrentBtnPanel);
			this.Controls.Add(this.OtherLbl5);
			this.Controls.Add(this.OtherLbl4);
			this.Controls.Add(this.OtherLbl3);
			this.Controls.Add(this.OtherLbl2);
			this.Controls.Add(this.OtherLbl1);
			this.Controls.Add(this.OtherImgD5);
			this.Controls.Add(this.OtherImgN5);
			this.Controls.Add(this.OtherImgD4);
			this.Controls.Add(this.OtherImgN4);
			this.Controls.Add(this.OtherImgD3);
			this.Controls.Add(this.OtherImgN3);
			this.Controls.Add(this.OtherImgD2);
			this.Controls.Add(this.OtherImgD1);
			this.Controls.Add(this.OtherImgN2);
			this.Controls.Add(this.OtherImgN1);
			this.Controls.Add(this.UVLbl);
			this.Controls.Add(this.PrecLbl);
			this.Controls.Add(this.HumLbl);
			this.Controls.Add(this.VisLbl);
			this.Controls.Add(this.GustLbl);
			this.Controls.Add(this.WindLbl);
			this.Controls.Add(this.PresLbl);
			this.Controls.Add(this.TxtLbl);
			this.Controls.Add(this.RFTempLbl);
			this.Controls.Add(this.TempLbl);
			this.Controls.Add(this.Line2Lbl);
			this.Controls.Add(this.IconImg);
			this.Controls.Add(this.Line1Lbl);
			this.Controls.Add(this.STimeLbl);
			this.Controls.Add(this.CoordinateLbl);
			this.Controls.Add(this.SrchBtnPanel);
			this.Controls.Add(this.CityCombo);
			this.Controls.Add(this.CityCmbLbl);
			this.ForeColor = System.Drawing.Color.Black;
			this.Menu = this.MainMn;
			this.MinimizeBox = false;
			this.Name = "WeatherForm";
			this.Text = "Weather";
			this.Activated += new System.EventHandler(this.WeatherForm_Activated);
			this.Closing += new System.ComponentModel.CancelEventHandler(this.WeatherForm_Closing);
			this.SrchBtnPanel.ResumeLayout(false);
			this.CurrentBtnPanel.ResumeLayout(false);
			this.SearchPanel.ResumeLayout(false);
			this.SettingsPanel.ResumeLayout(false);
			this.MainPanel.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
