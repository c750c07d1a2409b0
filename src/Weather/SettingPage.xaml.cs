/*
 * Shows the saved city name when the page opens and, on Save, stores the text box under the
 * "cityname" key of the isolated storage settings, writes them to storage and goes back to the
 * previous page.
 */
using System.IO.IsolatedStorage;
using System.Windows;
using Microsoft.Phone.Controls;

namespace Weather
{
    public partial class SettingPage : PhoneApplicationPage//设置界面
    {
        public SettingPage()
        {
            InitializeComponent();
            string cityName;
            if (IsolatedStorageSettings.ApplicationSettings.TryGetValue("cityname", out cityName))
                CityTextBox.Text = cityName;
        }

        //保存城市，回到天气界面
        private void SaveButton_Click(object sender, RoutedEventArgs e)
        {
            IsolatedStorageSettings.ApplicationSettings["cityname"] = CityTextBox.Text;
            IsolatedStorageSettings.ApplicationSettings.Save();
            NavigationService.GoBack();
        }
    }
}
