// Stand-in for the THB imaging component: TWAIN scanning (THBTwain, THBImageTwain and the ranges),
// driven by the scanner stand-in of TwainScanner.cs.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace THB
{
    /// <summary>
    /// Imitates TWAIN scanning with a built-in scanner whose pages come from files that
    /// TwainScanner.PageFiles lists. Init must come before nearly every call, and capabilities need
    /// an open source, which Open gives. Acquire builds a list of steps: one that starts the
    /// acquisition, one per page, and one that ends it. Modal mode runs them all before returning;
    /// modeless mode posts one per message to a hidden control, and Stop halts the rest. Each page
    /// is scanned, raises its transfer events, and is copied in 64-row strips when buffered or
    /// written as a TARGA file when a file name is given. Events fire only while MsgNotify is set,
    /// with 0 passed by reference.
    /// </summary>
    public class THBTwain : THBObject
    {
        public delegate void AcquireCancelledHandler(ref int nRet);
        public delegate void AcquireDoneHandler(ref int nRet);
        public delegate void AcquireFailedHandler(ref int nRet);
        public delegate void AcquirePageDoneHandler(ref int nRet);
        public delegate void AcquireStartedHandler(ref int nRet);
        public delegate void AcquireTerminatedHandler(ref int nRet);
        public delegate void FilepageSaveErrorHandler(ref int nRet);
        public delegate void FilepageSaveOkHandler(ref int nRet);
        public delegate void FilesaveCancelledHandler(ref int nRet);
        public delegate void FilesaveErrorHandler(ref int nRet);
        public delegate void FilesaveOkHandler(ref int nRet);
        public delegate void InvalidImageFormatHandler(ref int nRet);
        public delegate void PageCancelledHandler(ref int nRet);
        public delegate void PageContinueHandler(ref int nRet);
        public delegate void PageFailedHandler(ref int nRet);
        public delegate void ProcessedDibHandler(ref int nRet);
        public delegate void ProcessedDibFinalHandler(ref int nRet);
        public delegate void TransferDoneHandler(ref int nRet);
        public delegate void TransferReadyHandler(ref int nRet);
        public delegate void TransferStripDoneHandler(ref int nRet);
        public delegate void TransferStripReadyHandler(ref int nRet);
        public delegate void UIClosedHandler(ref int nRet);
        public delegate void UIClosingHandler(ref int nRet);
        public delegate void UIOpenedHandler(ref int nRet);

        public event AcquireCancelledHandler AcquireCancelled;
        public event AcquireDoneHandler AcquireDone;
        public event AcquireFailedHandler AcquireFailed;
        public event AcquirePageDoneHandler AcquirePageDone;
        public event AcquireStartedHandler AcquireStarted;
        public event AcquireTerminatedHandler AcquireTerminated;
        public event FilepageSaveErrorHandler FilepageSaveError;
        public event FilepageSaveOkHandler FilepageSaveOk;
        public event FilesaveCancelledHandler FilesaveCancelled;
        public event FilesaveErrorHandler FilesaveError;
        public event FilesaveOkHandler FilesaveOk;
        public event InvalidImageFormatHandler InvalidImageFormat;
        public event PageCancelledHandler PageCancelled;
        public event PageContinueHandler PageContinue;
        public event PageFailedHandler PageFailed;
        public event ProcessedDibHandler ProcessedDib;
        public event ProcessedDibFinalHandler ProcessedDibFinal;
        public event TransferDoneHandler TransferDone;
        public event TransferReadyHandler TransferReady;
        public event TransferStripDoneHandler TransferStripDone;
        public event TransferStripReadyHandler TransferStripReady;
        public event UIClosedHandler UIClosed;
        public event UIClosingHandler UIClosing;
        public event UIOpenedHandler UIOpened;

        public bool MsgNotify { get; set; }
        public void SetMsgNotify(bool notify) { MsgNotify = notify; }
        /// <summary>True: an acquire call returns with every page in. False: it returns at once and the
        /// pages arrive one by one through the message loop.</summary>
        public bool TwainModeModal { get; set; } = true;
        public void SetTwainModeModal(bool modal) { TwainModeModal = modal; }

        private enum Transfer { Native, Buffered, File }
        private const int StripRows = 64;
        private readonly TwainScanner scanner_ = new TwainScanner();
        private readonly List<List<Bitmap>> acquisitions_ = new List<List<Bitmap>>();
        private bool init_, open_, busy_, stopped_;
        private Bitmap current_, transfer_;
        private Form shown_;   // the source's dialog of a modeless acquire while it is open
        private int[] strip_;

        public void Init() { init_ = true; }

        /// <summary>The application's identity; the stand-in's source makes no use of it.</summary>
        public void AppInfoSet(string version, string manufacturer, string productFamily, string productName, thbDTWAIN_Language language, thbDTWAIN_Country country) { Ready(); }

        /// <summary>The stand-in's one source needs no source manager to be loaded.</summary>
        public void StartSession(IntPtr window, string dllPath) { Ready(); }

        public THBArrayString EnumSources()
        {
            Ready();
            var sources = new THBArrayString();
            sources.Add(TwainScanner.SourceName);
            return sources;
        }

        /// <summary>The source manager's dialog to pick a source among EnumSources.</summary>
        public void SelectByType(bool showDefault)
        {
            Ready();
            using (var f = new Form { Text = "Select Source", FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ClientSize = new Size(300, 140), StartPosition = FormStartPosition.CenterScreen, ShowInTaskbar = false })
            {
                var list = new ListBox { Location = new Point(12, 12), Size = new Size(276, 80) };
                THBArrayString sources = EnumSources();
                for (int i = 0; i < sources.Size; i++) list.Items.Add(sources.GetAt(i));
                list.SelectedIndex = 0;
                var ok = new Button { Text = "Select", DialogResult = DialogResult.OK, Location = new Point(132, 104) };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(213, 104) };
                f.Controls.AddRange(new Control[] { list, ok, cancel });
                f.AcceptButton = ok;
                f.CancelButton = cancel;
                f.ShowDialog();   // the one source stays the selected one, whichever button closes it
            }
        }

        /// <summary>Opens the source with its default settings; an open source stays as it is.</summary>
        public void Open()
        {
            Ready();
            if (open_) return;
            scanner_.Reset();
            open_ = true;
        }

        public bool IsOpen { get { return open_; } }

        /// <summary>The part of the platen to scan, in inches from its top left corner.</summary>
        public void AcquireAreaSet(thbDTWAIN_Area unit, double left, double top, double right, double bottom)
        {
            Opened();
            if (right <= left || bottom <= top) throw new ArgumentException("The acquire area " + left + ", " + top + ", " + right + ", " + bottom + " is empty.");
            scanner_.Area = RectangleF.FromLTRB((float)left, (float)top, (float)right, (float)bottom);
        }

        public void AcquireNative(thbDTWAIN_PixelType pixelType, int maxPages, bool showUI, bool closeSource)
        {
            Acquire(Transfer.Native, pixelType, maxPages, showUI, closeSource, null);
        }

        public void AcquireBuffered(thbDTWAIN_PixelType pixelType, int maxPages, thbDTWAIN_Compression compression, bool showUI, bool closeSource)
        {
            Acquire(Transfer.Buffered, pixelType, maxPages, showUI, closeSource, null);
        }

        /// <summary>Writes the pages as TARGA files: the first to fileName, each further one to the name
        /// with its number counted on (File1.tga, File2.tga, ...).</summary>
        public void AcquireFiles(string fileName, thbDTWAIN_Filetransfer format, thbDTWAIN_FileAcquireFlags flags, thbDTWAIN_PixelType pixelType, int maxPages, bool showUI, bool closeSource)
        {
            if (format != thbDTWAIN_Filetransfer.thbFT_TARGA) throw new NotSupportedException("The stand-in writes TARGA files only.");
            Acquire(Transfer.File, pixelType, maxPages, showUI, closeSource, Paths.Fix(fileName));
        }

        /// <summary>The source's own dialog without a scan.</summary>
        public void ShowUIOnly()
        {
            Open();
            SourceDialog("OK", ok => { Raise(UIClosing); Raise(UIClosed); });
        }

        public bool IsCapSupported(thbDTWAIN_Capabilities cap) { Ready(); return scanner_.Caps.ContainsKey(cap); }
        public void SetBrightness(double value) { SetCap(thbDTWAIN_Capabilities.ICAP_BRIGHTNESS, value); }
        public void SetContrast(double value) { SetCap(thbDTWAIN_Capabilities.ICAP_CONTRAST, value); }

        public void SetResolution(double value)
        {
            SetCap(thbDTWAIN_Capabilities.ICAP_XRESOLUTION, value);
            SetCap(thbDTWAIN_Capabilities.ICAP_YRESOLUTION, value);
        }

        public bool GetUIControllable() { return Cap((int)thbDTWAIN_Capabilities.CAP_UICONTROLLABLE).Current != 0; }

        /// <summary>Acquisitions of the last acquire call (one per scan started from the source).</summary>
        public int GetNumAcquisitions() { return acquisitions_.Count; }
        public int GetNumAcquiredImages(int acquisition) { return Acquisition(acquisition).Count; }

        /// <summary>The values of the page in transfer (from TransferReady to TransferDone).</summary>
        public void ImageInfoGet(ref double xResolution, ref double yResolution, ref int width, ref int length, ref int samplesPerPixel, THBArrayLong bitsPerSample, ref int bitsPerPixel, ref bool planar, ref thbDTWAIN_PixelType pixelType, ref thbDTWAIN_Compression compression)
        {
            if (transfer_ == null) throw new InvalidOperationException("No page is in transfer.");
            bool rgb = transfer_.PixelFormat == PixelFormat.Format24bppRgb;
            xResolution = transfer_.HorizontalResolution;
            yResolution = transfer_.VerticalResolution;
            width = transfer_.Width;
            length = transfer_.Height;
            samplesPerPixel = rgb ? 3 : 1;
            bitsPerPixel = TwainScanner.BitsPerPixel(transfer_);
            bitsPerSample.SetSize(0);
            for (int i = 0; i < samplesPerPixel; i++) bitsPerSample.Add(bitsPerPixel / samplesPerPixel);
            planar = false;
            pixelType = rgb ? thbDTWAIN_PixelType.thbPT_RGB : bitsPerPixel == 8 ? thbDTWAIN_PixelType.thbPT_GRAY : thbDTWAIN_PixelType.thbPT_BW;
            compression = thbDTWAIN_Compression.thbCT_NONE;
        }

        /// <summary>The values of the strip in transfer of a buffered acquire.</summary>
        public void AcquireStripDataGet(ref int compression, ref int bytesPerRow, ref int columns, ref int rows, ref int xOffset, ref int yOffset, ref int bytesWritten)
        {
            if (strip_ == null) throw new InvalidOperationException("No strip is in transfer.");
            compression = strip_[0]; bytesPerRow = strip_[1]; columns = strip_[2]; rows = strip_[3];
            xOffset = strip_[4]; yOffset = strip_[5]; bytesWritten = strip_[6];
        }

        public THBArrayLong EnumSupportedCaps(thbDTWAIN_Caps which)
        {
            Opened();
            var caps = new THBArrayLong();
            foreach (var id in scanner_.Caps.Keys.OrderBy(k => k)) caps.Add((int)id);
            return caps;
        }

        public string GetNameFromCap(int cap)
        {
            return Enum.IsDefined(typeof(thbDTWAIN_Capabilities), cap) ? ((thbDTWAIN_Capabilities)cap).ToString() : "";
        }

        public thbDTWAIN_CapType GetCapOperations(int cap)
        {
            var ops = thbDTWAIN_CapType.thbDTWAIN_CAPGET | thbDTWAIN_CapType.thbDTWAIN_CAPGETCURRENT;
            return Cap(cap).ReadOnly ? ops : ops | thbDTWAIN_CapType.thbDTWAIN_CAPSET;
        }

        /// <summary>The container a get operation returns: the capability's own for CAPGET, one value otherwise.</summary>
        public thbDTWAIN_ContainerType GetCapContainer(int cap, thbDTWAIN_CapType operation)
        {
            TwainScanner.Cap c = Cap(cap);
            return operation == thbDTWAIN_CapType.thbDTWAIN_CAPGET ? c.Container : thbDTWAIN_ContainerType.thbDTWAIN_CONTONEVALUE;
        }

        /// <summary>CAPGETCURRENT: the current value; CAPGET: all values, or min, max, step, default, current of a range.</summary>
        public THBArrayAny CapValuesGet(int cap, thbDTWAIN_CapType operation, thbDTWAIN_ContainerType container)
        {
            TwainScanner.Cap c = Cap(cap);
            double[] values;
            if (operation == thbDTWAIN_CapType.thbDTWAIN_CAPGETCURRENT) values = new[] { c.Current };
            else if (operation != thbDTWAIN_CapType.thbDTWAIN_CAPGET) throw new ArgumentException("CapValuesGet takes a get operation, not " + operation + ".");
            else if (c.Container == thbDTWAIN_ContainerType.thbDTWAIN_CONTRANGE) values = new[] { c.Min, c.Max, c.Step, c.Default, c.Current };
            else values = c.Values;
            var result = new THBArrayAny { DataType = c.Type };
            foreach (double v in values) result.Add(c.Type == thbArrayDataType.thbTwainArrayLong ? (object)(int)v : v);
            return result;
        }

        public void CapValuesSet(int cap, thbDTWAIN_CapType operation, THBArrayAny values, thbDTWAIN_ContainerType container)
        {
            if (operation != thbDTWAIN_CapType.thbDTWAIN_CAPSET) throw new ArgumentException("CapValuesSet takes thbDTWAIN_CAPSET, not " + operation + ".");
            if (values.Size != 1) throw new ArgumentException("A capability is set to one value.");
            SetCap((thbDTWAIN_Capabilities)cap, values.GetDoubleAt(0));
        }

        /// <summary>Ends a modeless acquire of a disposed owner: its dialog closes, its pages stop coming.</summary>
        internal void Stop()
        {
            stopped_ = true;
            shown_?.Close();
        }

        internal Bitmap Acquired(int acquisition, int page)
        {
            List<Bitmap> pages = Acquisition(acquisition);
            if (page < 0 || page >= pages.Count) throw new ArgumentOutOfRangeException(nameof(page), "Acquisition " + acquisition + " has no page " + page + ".");
            return pages[page];
        }

        internal Bitmap Current
        {
            get { return current_ ?? throw new InvalidOperationException("No page has been acquired yet."); }
        }

        private List<Bitmap> Acquisition(int acquisition)
        {
            if (acquisition < 0 || acquisition >= acquisitions_.Count) throw new ArgumentOutOfRangeException(nameof(acquisition), "There is no acquisition " + acquisition + ".");
            return acquisitions_[acquisition];
        }

        private void Ready()
        {
            if (!init_) throw new InvalidOperationException("THBTwain.Init has not been called.");
        }

        private void Opened()
        {
            Ready();
            if (!open_) throw new InvalidOperationException("The source is not open.");
        }

        private TwainScanner.Cap Cap(int cap)
        {
            Opened();
            if (!scanner_.Caps.TryGetValue((thbDTWAIN_Capabilities)cap, out TwainScanner.Cap c))
                throw new NotSupportedException("The source does not support the capability " + cap + ".");
            return c;
        }

        private void SetCap(thbDTWAIN_Capabilities cap, double value)
        {
            TwainScanner.Cap c = Cap((int)cap);
            if (c.ReadOnly) throw new InvalidOperationException(cap + " can only be read.");
            c.Current = c.Nearest(value);
        }

        private void Raise(Delegate handler)
        {
            if (!MsgNotify || handler == null) return;
            try { handler.DynamicInvoke(new object[] { 0 }); }
            catch (TargetInvocationException ex) { ExceptionDispatchInfo.Capture(ex.InnerException).Throw(); }
        }

        /// <summary>The source's own dialog; done gets true for its OK/Scan button. Modal or shown, as TwainModeModal says.</summary>
        private void SourceDialog(string okText, Action<bool> done)
        {
            Form dlg = TwainScanner.Dialog(okText);
            Raise(UIOpened);
            if (TwainModeModal)
            {
                bool ok;
                using (dlg) ok = dlg.ShowDialog() == DialogResult.OK;
                done(ok);
            }
            else
            {
                dlg.FormClosed += (s, e) => { shown_ = null; done(dlg.DialogResult == DialogResult.OK); };
                shown_ = dlg;
                dlg.Show();
            }
        }

        private void Acquire(Transfer transfer, thbDTWAIN_PixelType pixelType, int maxPages, bool showUI, bool closeSource, string file)
        {
            Ready();
            if (busy_) throw new InvalidOperationException("An acquisition is already running.");
            Open();
            List<string> pages;
            try
            {
                if (pixelType != thbDTWAIN_PixelType.thbPT_DEFAULT) SetCap(thbDTWAIN_Capabilities.ICAP_PIXELTYPE, (int)pixelType);
                pages = TwainScanner.PageFiles(maxPages);
            }
            catch
            {
                Raise(AcquireFailed);
                if (closeSource) open_ = false;
                throw;
            }
            acquisitions_.Clear();
            busy_ = true;
            stopped_ = false;
            var scanned = new List<Bitmap>();
            var saveErrors = new List<string>();
            var steps = new List<Action> { () => { acquisitions_.Add(scanned); Raise(AcquireStarted); } };
            for (int i = 0; i < pages.Count; i++)
            {
                string page = pages[i], target = file == null ? null : PageFileName(file, i);
                steps.Add(() => Page(page, transfer, scanned, target, saveErrors));
            }
            steps.Add(() =>
            {
                busy_ = false;
                if (closeSource) open_ = false;
                if (file != null) Raise(saveErrors.Count == 0 ? (Delegate)FilesaveOk : FilesaveError);
                Raise(scanned.Count > 0 ? (Delegate)AcquireDone : AcquireFailed);
                if (showUI) { Raise(UIClosing); Raise(UIClosed); }
                Raise(AcquireTerminated);
                if (!TwainModeModal) return;
                if (scanned.Count == 0) throw new InvalidOperationException("None of the pages in '" + TwainScanner.PageFolder + "' could be scanned.");
                if (saveErrors.Count > 0) throw new IOException(string.Join(Environment.NewLine, saveErrors));
            });
            if (!showUI) { Run(steps); return; }
            SourceDialog("Scan", ok =>
            {
                if (ok) { Run(steps); return; }
                busy_ = false;
                if (closeSource) open_ = false;
                Raise(UIClosing);
                Raise(UIClosed);
                if (file != null) Raise(FilesaveCancelled);
                Raise(AcquireCancelled);
                Raise(AcquireTerminated);
            });
        }

        /// <summary>Modal: every step now. Modeless: one step per message of the loop.</summary>
        private void Run(List<Action> steps)
        {
            if (TwainModeModal)
            {
                try { foreach (Action step in steps) step(); }
                finally { busy_ = false; }
                return;
            }
            var loop = new Control();   // its handle lives on this thread: each step is a message of its loop
            loop.CreateControl();
            int next = 0;
            Action run = null;
            run = () =>
            {
                bool more = false;
                try
                {
                    if (stopped_) return;
                    steps[next++]();
                    more = next < steps.Count;
                }
                finally
                {
                    if (more) loop.BeginInvoke(run);
                    else { busy_ = false; loop.Dispose(); }
                }
            };
            loop.BeginInvoke(run);
        }

        /// <summary>Scans and transfers one page, raising its events in transfer order.</summary>
        private void Page(string file, Transfer transfer, List<Bitmap> scanned, string target, List<string> saveErrors)
        {
            Bitmap page;
            try { page = scanner_.Scan(file); }
            catch (IOException) { Raise(PageFailed); return; }
            catch (UnauthorizedAccessException) { Raise(PageFailed); return; }
            catch (Exception) { Raise(InvalidImageFormat); return; }
            if (page == null) { Raise(PageFailed); return; }   // the acquire area misses the page
            transfer_ = page;
            try
            {
                Raise(TransferReady);
                if (transfer == Transfer.Buffered) page = Strips(page);
            }
            finally { transfer_ = null; strip_ = null; }
            Raise(TransferDone);
            scanned.Add(page);
            current_ = page;
            Raise(ProcessedDib);
            Raise(ProcessedDibFinal);
            if (target != null)
            {
                try
                {
                    TwainScanner.SaveTarga(page, target);
                    Raise(FilepageSaveOk);
                }
                catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is InvalidOperationException)
                {
                    saveErrors.Add("The page could not be written to '" + target + "': " + ex.Message);
                    Raise(FilepageSaveError);
                }
            }
            Raise(AcquirePageDone);
        }

        /// <summary>A buffered transfer: the page arrives in strips of rows, each reported by its events.</summary>
        private Bitmap Strips(Bitmap page)
        {
            int w = page.Width, h = page.Height, bytesPerRow = (w * TwainScanner.BitsPerPixel(page) + 7) / 8;
            var result = new Bitmap(w, h, page.PixelFormat);
            if (page.PixelFormat != PixelFormat.Format24bppRgb) result.Palette = page.Palette;
            result.SetResolution(page.HorizontalResolution, page.VerticalResolution);
            byte[] bits = TwainScanner.Bits(page, page.PixelFormat, out int stride);
            for (int y = 0; y < h; y += StripRows)
            {
                var band = new Rectangle(0, y, w, Math.Min(StripRows, h - y));
                BitmapData d = result.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadWrite, page.PixelFormat);
                for (int i = band.Top; i < band.Bottom; i++) Marshal.Copy(bits, i * stride, d.Scan0 + i * d.Stride, bytesPerRow);
                result.UnlockBits(d);
                strip_ = new[] { (int)thbDTWAIN_Compression.thbCT_NONE, bytesPerRow, w, band.Height, 0, y, bytesPerRow * band.Height };
                Raise(TransferStripReady);
                Raise(TransferStripDone);
            }
            page.Dispose();
            return result;
        }

        /// <summary>Page 0 goes to the name itself; page i counts the name's last number on by i, or adds i + 1.</summary>
        private static string PageFileName(string file, int page)
        {
            if (page == 0) return file;
            string dir = Path.GetDirectoryName(file), name = Path.GetFileNameWithoutExtension(file), ext = Path.GetExtension(file);
            int digits = name.Length - name.TrimEnd("0123456789".ToCharArray()).Length;
            string numbered = digits > 0
                ? name.Substring(0, name.Length - digits) + (long.Parse(name.Substring(name.Length - digits)) + page)
                : name + (page + 1);
            return Path.Combine(dir, numbered + ext);
        }
    }

    /// <summary>An image source fed by TWAIN: its pages come back as THBImageEdit pictures.</summary>
    public class THBImageTwain : THBObject
    {
        private readonly THBTwain twain_ = new THBTwain();
        public THBTwain InterfaceITHBTwain { get { return twain_; } }
        public THBImageEdit GetAcquiredImage(int acquisition, int page) { return Picture(twain_.Acquired(acquisition, page)); }
        public THBImageEdit GetCurrentAcquiredImage() { return Picture(twain_.Current); }
        /// <summary>Stops the pages of a modeless acquisition that have not arrived yet.</summary>
        public override void Dispose() { twain_.Stop(); }
        private static THBImageEdit Picture(Bitmap page) { return new THBImageEdit { Bitmap = (Bitmap)page.Clone() }; }
    }

    /// <summary>A TWAIN range of whole numbers, read from the array min, max, step, default, current.</summary>
    public class THBTwainRangeLong : THBObject
    {
        private double[] r_;
        public void FromArray(THBArrayLong values) { r_ = TwainRange.Read(values.Items.Select(v => (double)v).ToList()); }
        public int GetMin() { return (int)TwainRange.Get(r_, 0); }
        public int GetMax() { return (int)TwainRange.Get(r_, 1); }
        public int GetStepValue() { return (int)TwainRange.Get(r_, 2); }
        public int GetCurrent() { return (int)TwainRange.Get(r_, 4); }
        public int GetNearestValue(int value, thbDTWAIN_Roundtype round) { return (int)TwainRange.Nearest(r_, value); }
    }

    /// <summary>A TWAIN range of real numbers, read from the array min, max, step, default, current.</summary>
    public class THBTwainRangeDouble : THBObject
    {
        private double[] r_;
        public void FromArray(THBArrayDouble values) { r_ = TwainRange.Read(values.Items); }
        public double GetMin() { return TwainRange.Get(r_, 0); }
        public double GetMax() { return TwainRange.Get(r_, 1); }
        public double GetStepValue() { return TwainRange.Get(r_, 2); }
        public double GetCurrent() { return TwainRange.Get(r_, 4); }
        public double GetNearestValue(double value, thbDTWAIN_Roundtype round) { return TwainRange.Nearest(r_, value); }
    }

    internal static class TwainRange
    {
        internal static double[] Read(List<double> values)
        {
            if (values.Count != 5) throw new ArgumentException("A range array holds min, max, step, default and current, not " + values.Count + " values.");
            return values.ToArray();
        }

        internal static double Get(double[] r, int i)
        {
            if (r == null) throw new InvalidOperationException("The range is empty: FromArray has not been called.");
            return r[i];
        }

        /// <summary>The step of the range nearest to value.</summary>
        internal static double Nearest(double[] r, double value)
        {
            double min = Get(r, 0), max = r[1], step = r[2];
            double v = Math.Max(min, Math.Min(max, value));
            return step > 0 ? Math.Min(max, min + Math.Round((v - min) / step, MidpointRounding.AwayFromZero) * step) : v;
        }
    }
}
