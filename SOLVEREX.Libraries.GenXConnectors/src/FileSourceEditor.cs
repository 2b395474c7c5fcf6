/*
 * Edits a FileSource in a modal dialog. The constructor keeps the caller's own object, and BuildUI
 * copies its path and headers into the controls. Only the OK handler writes the text box and
 * header rows back into that same object, so Cancel leaves it untouched. Typing or browsing raises
 * TextChanged, which decides whether OK and the header controls are enabled. When the dialog opens
 * without a path, the Shown handler starts the file browser at once.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public partial class FileSourceEditor
    {

        private bool _autoFileBrowse;

        private FileSource _fileSource = default;

        public FileSourceEditor(FileSource fileSource, string fileTypeDescription, string fileTypeMask)
        {
            InitializeComponent();
            // This is computed from the argument before a new FileSource replaces a null one, so
            // it records whether the caller supplied a usable path.
            _autoFileBrowse = fileSource == default || string.IsNullOrEmpty(fileSource.Path);
            _fileSource = fileSource;
            if (_fileSource == default)
                _fileSource = new FileSource();

            FileTypeDescription = fileTypeDescription;
            FileTypeMask = fileTypeMask;

            BuildUI();

        }

        private void BuildUI()
        {
            // A non-empty path changes the text and raises txtFileName_TextChanged, which sets OK
            // and the header controls before the dialog shows. An empty path leaves the text
            // unchanged, so OK stays disabled as InitializeComponent leaves it.
            txtFileName.Text = _fileSource.Path;

            var headers = _fileSource.Headers;
            if (headers != default)
            {
                foreach (var header in headers)
                {
                    // Each row is keyed by the header name, which lnkAdd_LinkClicked uses to find
                    // duplicates. The value goes in sub-item 1, where cmdFinish_Click and the
                    // selection handler read it back.
                    var ui = lvHeaders.Items.Add(header.Key, header.Key, 0);
                    ui.SubItems.Add(header.Value);
                }
            }

        }

        private string FileTypeDescription { get; set; }
        private string FileTypeMask { get; set; }

        public FileSource FileSource
        {
            get
            {
                return _fileSource;
            }
        }
        private void FileSourceEditor_Shown(object sender, EventArgs e)
        {
            if (_autoFileBrowse == true)
            {
                cmdBrowse.PerformClick();
            }
        }

        private void cmdBrowse_Click(object sender, EventArgs e)
        {
            using (var fdlg = new OpenFileDialog())
            {
                // With description "LAS" and mask "las" this gives "LAS files (*.las)|*.las|All
                // files (*.*)|*.*".
                fdlg.Filter = FileTypeDescription + " files (*." + FileTypeMask + ")|*." + FileTypeMask + "|All files (*.*)|*.*";
                fdlg.Title = "Select the " + FileTypeDescription + " File you wish to open.";

                if (fdlg.ShowDialog() == DialogResult.OK)
                {
                    txtFileName.Text = fdlg.FileName;
                }
            }

        }

        private void txtFileName_TextChanged(object sender, EventArgs e)
        {

            Uri url;

            // Only absolute URIs enable OK. "C:\data\a.las" parses as a file URI and disables the
            // headers, an http address enables them, and a relative name such as "a.las" fails to
            // parse and disables OK.
            if (Uri.TryCreate(txtFileName.Text, UriKind.Absolute, out url))
            {
                //If it's a file, disable the headers.
                if (url.IsFile)
                {
                    grpHeaders.Enabled = false;
                    lnkShowAdvanced.Enabled = false;
                }
                else
                {
                    grpHeaders.Enabled = true;
                    lnkShowAdvanced.Enabled = true;
                }
                cmdFinish.Enabled = !string.IsNullOrEmpty(txtFileName.Text);
            }
            else
            {
                cmdFinish.Enabled = false;
            }

        }

        private void cmdFinish_Click(object sender, EventArgs e)
        {
            var hdrs = new List<Header>();
            // Headers are rebuilt from the list rows in display order and replace any list the
            // FileSource held.
            foreach (ListViewItem item in lvHeaders.Items)
                hdrs.Add(new Header() { Key = item.Text, Value = item.SubItems[1].Text });
            _fileSource.Path = txtFileName.Text;
            _fileSource.Headers = hdrs;
            this.DialogResult = DialogResult.OK;
        }

        private void txtKey_TextChanged(object sender, EventArgs e)
        {
            lnkAdd.Enabled = !string.IsNullOrEmpty(txtKey.Text) && !string.IsNullOrEmpty(txtValue.Text);
        }

        private void txtValue_TextChanged(object sender, EventArgs e)
        {
            lnkAdd.Enabled = !string.IsNullOrEmpty(txtKey.Text) && !string.IsNullOrEmpty(txtValue.Text);
        }

        private void lvHeaders_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Remove is enabled only for a single selection, which is why lnkRemove_LinkClicked
            // can take index 0. The selected row is copied into the boxes so that pressing Add
            // updates it.
            if (lvHeaders.SelectedIndices.Count == 1)
            {
                txtKey.Text = lvHeaders.SelectedItems[0].Text;
                txtValue.Text = lvHeaders.SelectedItems[0].SubItems[1].Text;
                lnkRemove.Enabled = true;
            }
            else
            {
                lnkRemove.Enabled = false;
            }
        }

        private void lnkAdd_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // ListView key lookups ignore case, so entering "accept" when "Accept" exists
            // overwrites that row's value instead of adding a second row.
            if (!lvHeaders.Items.ContainsKey(txtKey.Text))
            {
                var ui = lvHeaders.Items.Add(txtKey.Text, txtKey.Text, 0);
                ui.SubItems.Add(txtValue.Text);
            }
            else
            {
                var ui = lvHeaders.Items.Find(txtKey.Text, false).First();
                ui.SubItems[1].Text = txtValue.Text;
            }
        }

        private void lnkRemove_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            lvHeaders.Items.RemoveAt(lvHeaders.SelectedIndices[0]);
        }

        private void lnkShowAdvanced_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Toggles the header group and switches the form between two fixed heights to make
            // room for it.
            grpHeaders.Visible = !grpHeaders.Visible;

            if (!grpHeaders.Visible)
            {
                Height = 157;
                lnkShowAdvanced.Text = "Show Advanced Properties";
            }
            else
            {
                Height = 354;
                lnkShowAdvanced.Text = "Hide Advanced Properties";
            }

        }
    }
}
