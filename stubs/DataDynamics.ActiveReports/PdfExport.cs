// Stand-in for the ActiveReports PDF export: writes each laid-out page as a JPEG image XObject of a minimal PDF; not the vendor's code.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;

namespace DataDynamics.ActiveReports.Export.Pdf
{
    public enum ImageQuality { Lowest, Medium, High }

    public class PdfExport
    {
        public ImageQuality ImageQuality { get; set; } = ImageQuality.Medium;

        public void Export(global::DataDynamics.ActiveReports.Document.Document document, string filePath)
        {
            // Every page becomes one JPEG, so ImageQuality sets the resolution of the whole page
            // (High 150, Medium 110, Lowest 72 dpi) and the JPEG quality, whereas ActiveReports
            // keeps text as text and applies it only to images.
            float dpi = ImageQuality == ImageQuality.High ? 150 : ImageQuality == ImageQuality.Medium ? 110 : 72;
            var jpeg = ImageCodecInfo.GetImageEncoders().First(c => c.FormatID == ImageFormat.Jpeg.Guid);
            var quality = new EncoderParameters(1);
            quality.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, ImageQuality == ImageQuality.High ? 90L : 75L);
            int n = document.Pages.Count;
            // Objects: 1 catalog, 2 pages, then per page i: page 3+3i, contents 4+3i, image 5+3i.
            var offsets = new List<long>();
            using (var file = new FileStream(filePath, FileMode.Create))
            {
                System.Action<string> write = s => { byte[] b = Encoding.ASCII.GetBytes(s); file.Write(b, 0, b.Length); };
                System.Action<int, string> obj = (id, body) => { offsets.Add(file.Position); write(id + " 0 obj\n" + body + "\nendobj\n"); };
                write("%PDF-1.4\n");
                obj(1, "<< /Type /Catalog /Pages 2 0 R >>");
                obj(2, "<< /Type /Pages /Count " + n + " /Kids [" + string.Join(" ", Enumerable.Range(0, n).Select(i => (3 + 3 * i) + " 0 R")) + "] >>");
                string w = (document.Width * 72).ToString("0.##", System.Globalization.CultureInfo.InvariantCulture);
                string h = (document.Height * 72).ToString("0.##", System.Globalization.CultureInfo.InvariantCulture);
                for (int i = 0; i < n; i++)
                {
                    int id = 3 + 3 * i;
                    byte[] data;
                    Size size;
                    using (Bitmap bmp = document.Pages[i].Render(document.Width, document.Height, dpi, document.BaseStyle))
                    using (var ms = new MemoryStream())
                    {
                        bmp.Save(ms, jpeg, quality);
                        data = ms.ToArray();
                        size = bmp.Size;
                    }
                    obj(id, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + w + " " + h + "] /Resources << /XObject << /Im0 " + (id + 2) + " 0 R >> >> /Contents " + (id + 1) + " 0 R >>");
                    string content = "q " + w + " 0 0 " + h + " 0 0 cm /Im0 Do Q";
                    obj(id + 1, "<< /Length " + content.Length + " >>\nstream\n" + content + "\nendstream");
                    offsets.Add(file.Position);
                    write((id + 2) + " 0 obj\n<< /Type /XObject /Subtype /Image /Width " + size.Width + " /Height " + size.Height
                        + " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " + data.Length + " >>\nstream\n");
                    file.Write(data, 0, data.Length);
                    write("\nendstream\nendobj\n");
                }
                long xref = file.Position;
                var table = new StringBuilder("xref\n0 " + (offsets.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long o in offsets) table.Append(o.ToString("D10") + " 00000 n \n");
                write(table + "trailer\n<< /Size " + (offsets.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            }
        }
    }
}
