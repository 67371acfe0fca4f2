// Stand-in for the THB imaging component: the drive, folder and file lists of the browser dialogs.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace THB
{
    internal static class BrowseUtil
    {
        /// <summary>The picture files the lists and thumbnails offer.</summary>
        internal static readonly string[] PictureExtensions =
            { ".bmp", ".dib", ".gif", ".jpg", ".jpeg", ".jpe", ".png", ".tif", ".tiff", ".ico", ".psd", ".pcx", ".tga", ".wmf", ".emf" };

        internal static bool IsPicture(string file)
        {
            return PictureExtensions.Contains(System.IO.Path.GetExtension(file).ToLowerInvariant());
        }

        internal static void DrawItem(Control c, DrawItemEventArgs e, System.Collections.IList items)
        {
            e.DrawBackground();
            if (e.Index >= 0)
                TextRenderer.DrawText(e.Graphics, items[e.Index].ToString(), e.Font ?? c.Font, e.Bounds, e.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix);
            e.DrawFocusRectangle();
        }
    }

    /// <summary>Lists the machine's drives (the mounted roots on Linux, "/" first).</summary>
    public class THBDriveCombo : ComboBox
    {
        public THBDriveCombo()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            foreach (string r in DriveInfo.GetDrives().Where(d => d.DriveType != DriveType.NoRootDirectory).Select(d => d.Name)
                .OrderBy(n => n == "/" ? 0 : 1).ThenBy(n => n, StringComparer.OrdinalIgnoreCase))
                Items.Add(r);
        }

        /// <summary>The first drive is selected once the control is shown, so the form's handler hears of it.</summary>
        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (SelectedIndex < 0 && Items.Count > 0) SelectedIndex = 0;
        }

        /// <summary>The selected drive's root folder ("" before one is selected).</summary>
        public string Drive
        {
            get { return SelectedItem as string ?? ""; }
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            BrowseUtil.DrawItem(this, e, Items);
            base.OnDrawItem(e);
        }
    }

    /// <summary>Lists the sub-folders of Path (with ".." to go up); a click moves into the folder and raises ClickFolder.</summary>
    public class THBFolderListBox : ListBox
    {
        private const string Up = "[..]";
        private string path_ = "";

        public event EventHandler ClickFolder;

        /// <summary>The listed folder; setting it lists its sub-folders ("" lists nothing).</summary>
        public string Path
        {
            get { return path_; }
            set
            {
                string p = Paths.Fix(value ?? "");
                if (p.Length > 0)
                {
                    p = System.IO.Path.GetFullPath(p);
                    if (!Directory.Exists(p)) throw new DirectoryNotFoundException("The folder '" + value + "' does not exist.");
                }
                path_ = p;
                BeginUpdate();
                try
                {
                    Items.Clear();
                    if (p.Length == 0) return;
                    if (Directory.GetParent(p) != null) Items.Add(Up);
                    string[] dirs;
                    try { dirs = Directory.GetDirectories(p); }
                    catch (UnauthorizedAccessException) { dirs = new string[0]; }
                    foreach (string d in dirs.OrderBy(d => d, StringComparer.OrdinalIgnoreCase))
                        Items.Add(System.IO.Path.GetFileName(d));
                }
                finally { EndUpdate(); }
            }
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (SelectedIndex < 0 || path_.Length == 0) return;
            string item = (string)Items[SelectedIndex];
            string target = item == Up ? Directory.GetParent(path_).FullName : System.IO.Path.Combine(path_, item);
            try { Path = target; }
            catch (Exception ex) { MessageBox.Show(ex.Message); return; }
            ClickFolder?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            BrowseUtil.DrawItem(this, e, Items);
            base.OnDrawItem(e);
        }
    }

    /// <summary>Lists the picture files of Path; picking one raises SelectedIndexChanged.</summary>
    public class THBFileListBox : ListBox
    {
        private const string Up = "[..]";
        private string path_ = "";
        private bool filling_;

        /// <summary>Adds a ".." entry that moves Path to the parent folder.</summary>
        public bool AddUpDirEntry { get; set; }

        public string Path
        {
            get { return path_; }
            set
            {
                string p = Paths.Fix(value ?? "");
                if (p.Length > 0)
                {
                    p = System.IO.Path.GetFullPath(p);
                    if (!Directory.Exists(p)) throw new DirectoryNotFoundException("The folder '" + value + "' does not exist.");
                }
                path_ = p;
                filling_ = true;
                BeginUpdate();
                try
                {
                    Items.Clear();
                    if (p.Length == 0) return;
                    if (AddUpDirEntry && Directory.GetParent(p) != null) Items.Add(Up);
                    string[] files;
                    try { files = Directory.GetFiles(p); }
                    catch (UnauthorizedAccessException) { files = new string[0]; }
                    foreach (string f in files.Where(BrowseUtil.IsPicture).OrderBy(f => f, StringComparer.OrdinalIgnoreCase))
                        Items.Add(System.IO.Path.GetFileName(f));
                }
                finally { EndUpdate(); filling_ = false; }
            }
        }

        /// <summary>The selected file's full path ("" when none is selected).</summary>
        public string FileNameAndPath
        {
            get
            {
                if (SelectedIndex < 0 || (string)Items[SelectedIndex] == Up) return "";
                return System.IO.Path.Combine(path_, (string)Items[SelectedIndex]);
            }
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            if (filling_ || SelectedIndex < 0) return;
            if ((string)Items[SelectedIndex] == Up)
            {
                Path = Directory.GetParent(path_).FullName;
                return;
            }
            base.OnSelectedIndexChanged(e);
        }
    }
}
