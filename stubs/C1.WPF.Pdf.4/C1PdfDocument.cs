// Stand-in for ComponentOne's C1.WPF.Pdf.C1PdfDocument: draws images on one Letter page (units: points) and saves it as a real PDF file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace C1.WPF.Pdf
{
    public enum ContentAlignment { TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight }

    public class C1PdfDocument
    {
        private const double PageWidth = 612, PageHeight = 792;
        private readonly List<KeyValuePair<byte[], Rect>> images = new List<KeyValuePair<byte[], Rect>>();
        private readonly List<Size> pixelSizes = new List<Size>();

        public void DrawImage(BitmapSource image, Rect rect, ContentAlignment align, Stretch stretch)
        {
            double w = image.PixelWidth * 72.0 / image.DpiX, h = image.PixelHeight * 72.0 / image.DpiY;
            if (stretch == Stretch.Fill) { w = rect.Width; h = rect.Height; }
            else if (stretch != Stretch.None)
            {
                // Uniform and UniformToFill both scale by the smaller ratio here, so UniformToFill
                // keeps the whole image inside rect instead of filling it and cropping, as WPF's
                // Stretch.UniformToFill means.
                double s = Math.Min(rect.Width / w, rect.Height / h);
                w *= s; h *= s;
            }
            int col = (int)align % 3, row = (int)align / 3;
            double x = rect.X + (rect.Width - w) * col / 2.0, y = rect.Y + (rect.Height - h) * row / 2.0;

            // Flattened on white, as JPEG (PDF's DCTDecode).
            var visual = new DrawingVisual();
            using (var dc = visual.RenderOpen())
            {
                var area = new Rect(0, 0, image.PixelWidth, image.PixelHeight);
                dc.DrawRectangle(Brushes.White, null, area);
                dc.DrawImage(image, area);
            }
            var flat = new RenderTargetBitmap(image.PixelWidth, image.PixelHeight, 96, 96, PixelFormats.Pbgra32);
            flat.Render(visual);
            var encoder = new JpegBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(new FormatConvertedBitmap(flat, PixelFormats.Bgr24, null, 0)));
            using (var ms = new MemoryStream())
            {
                encoder.Save(ms);
                images.Add(new KeyValuePair<byte[], Rect>(ms.ToArray(), new Rect(x, y, w, h)));
            }
            pixelSizes.Add(new Size(image.PixelWidth, image.PixelHeight));
        }

        public void Save(string fileName)
        {
            var inv = CultureInfo.InvariantCulture;
            var content = new StringBuilder();
            var xobjects = new StringBuilder();
            for (int i = 0; i < images.Count; i++)
            {
                var r = images[i].Value;
                content.AppendFormat(inv, "q {0:0.###} 0 0 {1:0.###} {2:0.###} {3:0.###} cm /Im{4} Do Q\n", r.Width, r.Height, r.X, PageHeight - r.Y - r.Height, i);
                xobjects.AppendFormat(inv, "/Im{0} {1} 0 R ", i, 5 + i);
            }
            var objects = new List<byte[]>
            {
                Ascii("<< /Type /Catalog /Pages 2 0 R >>"),
                Ascii("<< /Type /Pages /Kids [3 0 R] /Count 1 >>"),
                Ascii(string.Format(inv, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0} {1}] /Resources << /XObject << {2}>> >> /Contents 4 0 R >>", PageWidth, PageHeight, xobjects)),
                Stream("", Ascii(content.ToString()))
            };
            for (int i = 0; i < images.Count; i++)
                objects.Add(Stream(string.Format(inv, "/Type /XObject /Subtype /Image /Width {0} /Height {1} /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode ",
                                                 pixelSizes[i].Width, pixelSizes[i].Height), images[i].Key));

            using (var file = new FileStream(fileName, FileMode.Create, FileAccess.Write))
            {
                var offsets = new List<long>();
                Write(file, Ascii("%PDF-1.4\n"));
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets.Add(file.Position);
                    Write(file, Ascii((i + 1) + " 0 obj\n"));
                    Write(file, objects[i]);
                    Write(file, Ascii("\nendobj\n"));
                }
                long xref = file.Position;
                var table = new StringBuilder("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (var o in offsets) table.Append(o.ToString("D10", inv)).Append(" 00000 n \n");
                table.Append("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                Write(file, Ascii(table.ToString()));
            }
        }

        private static byte[] Ascii(string s) { return Encoding.ASCII.GetBytes(s); }

        private static byte[] Stream(string dict, byte[] data)
        {
            var head = Ascii("<< " + dict + "/Length " + data.Length + " >>\nstream\n");
            var tail = Ascii("\nendstream");
            var all = new byte[head.Length + data.Length + tail.Length];
            Buffer.BlockCopy(head, 0, all, 0, head.Length);
            Buffer.BlockCopy(data, 0, all, head.Length, data.Length);
            Buffer.BlockCopy(tail, 0, all, head.Length + data.Length, tail.Length);
            return all;
        }

        private static void Write(Stream s, byte[] b) { s.Write(b, 0, b.Length); }
    }
}
