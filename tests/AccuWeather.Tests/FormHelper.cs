// Shared helpers of the Pocket PC form tests: the stand-in server in-process on a temp copy of the
// sample data, cleanup beside the exe, private access by reflection, closing of message boxes and
// the Today item's registry key as its installer (or the Today stand-in) creates it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;
using Microsoft.Win32;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace AccuWeather.Tests
{
	static class FormHelper
	{
		public const string TodayKey = "Software\\Microsoft\\Today\\Items\\pelrodor Weather";
		const BindingFlags Any = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

		/// <summary>The form's ProgPath: the test bin folder, where its assembly is built (the runner loads a shadow copy).</summary>
		public static readonly string ProgPath = Path.GetDirectoryName(new Uri(typeof(WeatherForm).Assembly.CodeBase).LocalPath) + Path.DirectorySeparatorChar;
		/// <summary>The data folder the server answers from, holding the sample data.</summary>
		public static readonly string Data = Path.Combine(Path.GetTempPath(), "accuweather-tests-" + Guid.NewGuid().ToString("N"));
		/// <summary>The folder of the widget service's files within Data.</summary>
		public static readonly string Site = Path.Combine(Data, "vwidget.accuweather.com", "widget", "vista2");

		static FormHelper()
		{
			string Sample = Path.GetFullPath(Path.Combine(ProgPath, "../../../../../stubs/WeatherServer/data/vwidget.accuweather.com/widget/vista2"));
			Directory.CreateDirectory(Site);
			foreach (string F in Directory.GetFiles(Sample))
				File.Copy(F, Path.Combine(Site, Path.GetFileName(F)));
			WeatherServer.Server S = new WeatherServer.Server(0, Data);
			S.Start();
			WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + S.Port);
		}

		/// <summary>Writes a file of the widget service, e.g. Put("locate_city.asp@location=X", xml).</summary>
		public static void Put(string Name, string Text) { File.WriteAllText(Path.Combine(Site, Name), Text); }

		public static string Sample(string Name) { return File.ReadAllText(Path.Combine(Site, Name)); }

		/// <summary>Deletes cities.dat and the city cache files ("City, ST") beside the exe.</summary>
		public static void Clean()
		{
			foreach (string F in Directory.GetFiles(ProgPath))
				if (Path.GetFileName(F) == "cities.dat" || Path.GetFileName(F).Contains(", "))
					File.Delete(F);
		}

		/// <summary>A new form, shown as the program shows it.</summary>
		public static WeatherForm Open()
		{
			WeatherForm F = new WeatherForm();
			F.Show();
			Application.DoEvents();
			return F;
		}

		public static T Get<T>(object O, string Name) { return (T)O.GetType().GetField(Name, Any).GetValue(O); }

		public static void Set(object O, string Name, object Value) { O.GetType().GetField(Name, Any).SetValue(O, Value); }

		/// <summary>Calls a private method; a handler gets (null, EventArgs.Empty) when given no arguments.</summary>
		public static object Call(object O, string Name, params object[] Args)
		{
			MethodInfo M = O.GetType().GetMethod(Name, Any);
			if (Args.Length == 0 && M.GetParameters().Length == 2)
				Args = new object[] { null, EventArgs.Empty };
			try { return M.Invoke(O, Args); }
			catch (TargetInvocationException E) { ExceptionDispatchInfo.Capture(E.InnerException).Throw(); throw; }
		}

		/// <summary>Runs Act, closing every message box it opens; returns their texts.</summary>
		public static List<string> Boxes(Action Act)
		{
			List<string> Texts = new List<string>();
			Timer T = new Timer { Interval = 100 };
			T.Tick += (s, e) =>
			{
				foreach (Form Box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
				{
					Texts.Add(Get<string>(Box, "msgbox_text"));
					Box.Close();
				}
			};
			T.Start();
			try { Act(); }
			finally { T.Stop(); T.Dispose(); }
			return Texts;
		}

		/// <summary>Creates the Today item's key as its installer does: Enabled=1, Flags=0, CityCount=0.</summary>
		public static RegistryKey CreateTodayKey()
		{
			DeleteTodayKey();
			RegistryKey K = Registry.LocalMachine.CreateSubKey(TodayKey);
			K.SetValue("Enabled", 1);
			K.SetValue("Flags", 0);
			K.SetValue("CityCount", 0);
			return K;
		}

		public static void DeleteTodayKey() { Registry.LocalMachine.DeleteSubKeyTree(TodayKey, false); }
	}
}
