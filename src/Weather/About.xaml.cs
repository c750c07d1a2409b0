/*
 * Shows the about page by registering the GIF decoder and then loading the relative logo GIF into
 * an ExtendedImage that the imgGif control displays.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using Microsoft.Phone.Controls;
using Microsoft.Phone.Shell;
using ImageTools;
using ImageTools.Controls;
using ImageTools.IO;
using ImageTools.IO.Gif;

namespace Weather
{
    public partial class AboutPage : PhoneApplicationPage//关于界面
    {
        public AboutPage()
        {
            InitializeComponent();
            // The decoder is registered before the image source is set so the GIF can be decoded.
            Decoders.AddDecoder<GifDecoder>();//注册GIF解码器
            ExtendedImage image = new ExtendedImage();
            image.UriSource = new Uri("/images/logo.gif", UriKind.Relative);
            imgGif.Source = image;
        }
    }
}
