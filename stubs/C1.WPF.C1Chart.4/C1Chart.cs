// Stand-in for ComponentOne's C1.WPF.C1Chart: a chart control (draws nothing of its own) and the export of its rendered image to PNG or JPEG.
using System;
using System.IO;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace C1.WPF.C1Chart
{
    public class C1Chart : ContentControl { }
}

namespace C1.WPF.C1Chart.Extended
{
    public enum ImageFormat { Png, Jpeg, Bmp }

    public static class Export
    {
        /// <summary>Writes the chart as laid out on screen to the stream.</summary>
        public static void SaveImage(this C1.WPF.C1Chart.C1Chart chart, Stream stream, ImageFormat format)
        {
            int w = Math.Max(1, (int)Math.Ceiling(chart.ActualWidth)), h = Math.Max(1, (int)Math.Ceiling(chart.ActualHeight));
            var bitmap = new RenderTargetBitmap(w, h, 96, 96, PixelFormats.Pbgra32);
            bitmap.Render(chart);
            BitmapEncoder encoder = format == ImageFormat.Jpeg ? new JpegBitmapEncoder()
                                  : format == ImageFormat.Bmp ? (BitmapEncoder)new BmpBitmapEncoder() : new PngBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(bitmap));
            encoder.Save(stream);
            if (stream.CanSeek) stream.Position = 0;
        }
    }
}
