/*
 * Turns a relative application path from a binding into a WPF image of that file's associated
 * icon, resolving it against AscentInfo.ExePath first. A path whose file does not exist yields
 * null, so the bound image simply stays empty. ConvertBack always returns null, so the converter
 * only works in the source-to-target direction.
 */
using System;
using System.IO;
using System.Windows.Data;
using System.Windows.Interop;
using System.Windows.Media;
using System.Globalization;
using System.Windows;
using System.Windows.Media.Imaging;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.Capture
{
  // Value converter to dynamically translate the application key of the module's unattended app into a wpf icon image object.
  [ValueConversion(typeof(string), typeof(BitmapSource))]
  public class CaptureApplicationIconConverter : IValueConverter
  {
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
      string appPath = (string)value;
      appPath = Path.Combine(AscentInfo.ExePath, appPath);
      if (!File.Exists(appPath))
      {
        return null;
      }
      var myIcon = System.Drawing.Icon.ExtractAssociatedIcon(appPath);
      return Imaging.CreateBitmapSourceFromHIcon(
                    myIcon.Handle,
                    Int32Rect.Empty,
                    BitmapSizeOptions.FromEmptyOptions());
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
      return null;
    }
  }
}
