using System.Windows;
using Microsoft.Phone.Controls;

namespace Weather
{
    public partial class App : Application//程序入口
    {
        private PhoneApplicationFrame RootFrame;

        public App()
        {
            InitializeComponent();
            // The frame opens the manifest's first page (MainPanoramaPage.xaml), then is shown.
            RootFrame = new PhoneApplicationFrame();
            RootFrame.Navigated += delegate { if (RootVisual != RootFrame) RootVisual = RootFrame; };
        }
    }
}
