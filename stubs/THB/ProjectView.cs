// Stand-in for the THB imaging component: the view's project loading and the factories it uses.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;

namespace THB
{
    /// <summary>
    /// A view project (.thbvp) is plain text, one entry a line, fields separated by ';', '#' starts a comment:
    ///   provider;GDI | GDIPLUS | DIRECTX
    ///   picture;name;file;left;top;right;bottom      a picture spread over that world rectangle
    ///   shapes;name;file;pen width;#RRGGBB pen;#RRGGBB fill   an ESRI shapefile
    /// Files are relative to the project's file or URL.
    /// </summary>
    public partial class THBView
    {
        private string projectFile_;

        public THBImageFactory THBImageFactory { get; set; }
        public THBVectorFactory THBVectorFactory { get; set; }
        public THBGeoImageFactory THBGeoImageFactory { get; set; }
        public THBGeoVectorFactory THBGeoVectorFactory { get; set; }
        public THBUtilsFactory THBUtilsFactory { get; set; }
        public THBWebRequest THBWebRequest { get; set; }

        /// <summary>Reads a view project (a file path or an http URL fetched through wr) and replaces the view's layers with its own.</summary>
        public void LoadProject(string file, THBWebRequest wr)
        {
            if (string.IsNullOrEmpty(file)) throw new ArgumentException("LoadProject: no project file given.");
            bool web = file.StartsWith("http://", StringComparison.OrdinalIgnoreCase) || file.StartsWith("https://", StringComparison.OrdinalIgnoreCase);
            if (web && wr == null) throw new ArgumentNullException("wr", "LoadProject: a web project needs a THBWebRequest.");
            string local = web ? null : Paths.Fix(file);
            string text = web ? new StreamReader(new MemoryStream(wr.Get(file))).ReadToEnd() : File.ReadAllText(local);
            Func<string, string> at = rel => web ? new Uri(new Uri(file), rel).AbsoluteUri : Path.Combine(Path.GetDirectoryName(local), Paths.Fix(rel));

            var layers = new List<THBViewLayer>();
            string provider = null;
            string[] lines = text.Split('\n');
            for (int n = 0; n < lines.Length; n++)
            {
                string line = lines[n].Trim();
                if (line.Length == 0 || line[0] == '#') continue;
                string[] f = line.Split(';');
                try
                {
                    switch (f[0].Trim().ToLowerInvariant())
                    {
                        case "provider":
                            provider = Field(f, 1).ToUpperInvariant();
                            if (provider != "GDI" && provider != "GDIPLUS" && provider != "DIRECTX") throw new FormatException("unknown provider '" + provider + "'");
                            break;
                        case "picture":
                            if (THBGeoImageFactory == null) throw new InvalidOperationException("THBGeoImageFactory is not set on the view");
                            layers.Add(THBGeoImageFactory.CreateLayer(Field(f, 1), at(Field(f, 2)), web ? wr : null,
                                new THBRectd { Left = Number(f, 3), Top = Number(f, 4), Right = Number(f, 5), Bottom = Number(f, 6) }));
                            break;
                        case "shapes":
                            if (THBGeoVectorFactory == null) throw new InvalidOperationException("THBGeoVectorFactory is not set on the view");
                            if (web) throw new NotSupportedException("shapefile layers are read from local projects only");
                            layers.Add(THBGeoVectorFactory.CreateLayer(Field(f, 1), at(Field(f, 2)), Number(f, 3), Colour(f, 4), Colour(f, 5)));
                            break;
                        default:
                            throw new FormatException("unknown entry '" + f[0] + "'");
                    }
                }
                catch (Exception ex)
                {
                    throw new InvalidDataException(file + ", line " + (n + 1) + ": " + ex.Message, ex);
                }
            }
            if (layers.Count == 0) throw new InvalidDataException(file + " holds no layers.");

            if (provider == "DIRECTX") Options.HardwareProvider = thbHardwareProvider.thbDirectX;
            else if (provider != null)
            {
                Options.HardwareProvider = thbHardwareProvider.thbGDI;
                Options.DrawingProvider = provider == "GDI" ? thbDrawingProvider.thbAPI : thbDrawingProvider.thbGDIP;
            }
            Layers.ClearAndAdd(layers[0]);
            for (int i = 1; i < layers.Count; i++) Layers.Add(layers[i]);
            projectFile_ = local;
            Zoom.Fit();
        }

        /// <summary>The projects button: picks another project file and loads it.</summary>
        internal void PickProject()
        {
            using (var dialog = new OpenFileDialog { Filter = "View projects (*.thbvp)|*.thbvp|All files|*.*" })
            {
                if (projectFile_ != null) dialog.InitialDirectory = Path.GetDirectoryName(Path.GetFullPath(projectFile_));
                if (dialog.ShowDialog(this) != DialogResult.OK) return;
                try { LoadProject(dialog.FileName, THBWebRequest); }
                catch (Exception ex) { MessageBox.Show(this, ex.Message); }
            }
        }

        private static string Field(string[] f, int i)
        {
            if (i >= f.Length || f[i].Trim().Length == 0) throw new FormatException("field " + (i + 1) + " is missing");
            return f[i].Trim();
        }

        private static double Number(string[] f, int i)
        {
            double v;
            if (!double.TryParse(Field(f, i), NumberStyles.Float, CultureInfo.InvariantCulture, out v)) throw new FormatException("field " + (i + 1) + " is not a number: " + f[i]);
            return v;
        }

        /// <summary>#RRGGBB as a THB colour (red in the low byte, opaque).</summary>
        private static int Colour(string[] f, int i)
        {
            Color c = ColorTranslator.FromHtml(Field(f, i));
            return unchecked((int)0xFF000000) | c.R | (c.G << 8) | (c.B << 16);
        }
    }
}
