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

        internal const string Up = "[..]";

        /// <summary>Lists the names of the folder's entries in the box (after an up entry where asked); "" lists nothing.
        /// Returns the folder's full path.</summary>
        internal static string Fill(ListBox box, string folder, bool up, Func<string, IEnumerable<string>> entries)
        {
            string p = Paths.Fix(folder ?? "");
            if (p.Length > 0)
            {
                p = System.IO.Path.GetFullPath(p);
                if (!Directory.Exists(p)) throw new DirectoryNotFoundException("The folder '" + folder + "' does not exist.");
            }
            box.BeginUpdate();
            try
            {
                box.Items.Clear();
                if (p.Length == 0) return p;
                if (up && Directory.GetParent(p) != null) box.Items.Add(Up);
                string[] names;
                try { names = entries(p).ToArray(); }
                catch (UnauthorizedAccessException) { names = new string[0]; }
                foreach (string n in names.OrderBy(n => n, StringComparer.OrdinalIgnoreCase)) box.Items.Add(System.IO.Path.GetFileName(n));
            }
            finally { box.EndUpdate(); }
            return p;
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
        private string path_ = "";

        public event EventHandler ClickFolder;

        /// <summary>The listed folder; setting it lists its sub-folders ("" lists nothing).</summary>
        public string Path
        {
            get { return path_; }
            set { path_ = BrowseUtil.Fill(this, value, true, Directory.GetDirectories); }
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (SelectedIndex < 0 || path_.Length == 0) return;
            string item = (string)Items[SelectedIndex];
            string target = item == BrowseUtil.Up ? Directory.GetParent(path_).FullName : System.IO.Path.Combine(path_, item);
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
        private string path_ = "";
        private bool filling_;

        /// <summary>Adds a ".." entry that moves Path to the parent folder.</summary>
        public bool AddUpDirEntry { get; set; }

        public string Path
        {
            get { return path_; }
            set
            {
                filling_ = true;
                try { path_ = BrowseUtil.Fill(this, value, AddUpDirEntry, d => Directory.GetFiles(d).Where(BrowseUtil.IsPicture)); }
                finally { filling_ = false; }
            }
        }

        /// <summary>The selected file's full path ("" when none is selected).</summary>
        public string FileNameAndPath
        {
            get
            {
                if (SelectedIndex < 0 || (string)Items[SelectedIndex] == BrowseUtil.Up) return "";
                return System.IO.Path.Combine(path_, (string)Items[SelectedIndex]);
            }
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            if (filling_ || SelectedIndex < 0) return;
            if ((string)Items[SelectedIndex] == BrowseUtil.Up)
            {
                Path = Directory.GetParent(path_).FullName;
                return;
            }
            base.OnSelectedIndexChanged(e);
        }
    }
}
