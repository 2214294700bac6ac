using System;
using System.IO;
using System.Windows.Forms;
using QuateVia;

namespace TopMostKing
{
    public partial class FormMain : Form
    {
        // 主页面系列 ***********************************************************

        private void cboGifs_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Keeps cboIcons on the same index as cboGifs; the two lists are assumed to line up
            // item for item.
            cboIcons.SelectedIndex = cboGifs.SelectedIndex;
        }

        private void nudGifOffsetX_ValueChanged(object sender, EventArgs e)
        {
            nudGifOffsetXValueUpdate();
        }

        private void nudGifOffsetY_ValueChanged(object sender, EventArgs e)
        {
            nudGifOffsetYValueUpdate();
        }

        private void btnImportUserMP_Click(object sender, EventArgs e)
        {
            string exFilter;
            string exAll;
            string exFbTitle;
            if (enVersion)
            {
                exFilter = "Layout Files";
                exAll    = "All Files";
                exFbTitle = "Import User Mouse Icons";
            }
            else
            {
                exFilter = "格式文件";
                exAll    = "所有文件";
                exFbTitle = "导入鼠标指针图标";
            }

            OpenFileDialog tmpp = openFileDialog1;

            tmpp.Filter = exFilter + " (*.tmk)|*.tmk|" + exAll + " (*.*)|*.*";
            // An empty fdDir means nothing has been imported yet, so the dialog opens in the
            // install's Cursors folder.
            tmpp.InitialDirectory = fdDir == "" ? Path.Combine(instDir, "Cursors") : fdDir;
            tmpp.FileName = "";
            tmpp.Title = exFbTitle;

            if (DialogResult.OK == tmpp.ShowDialog()) //OK do
            {
                ImportUserMP(tmpp.FileName);
                // The folder is remembered only after a confirmed import so the next dialog
                // reopens there.
                fdDir = Path.GetDirectoryName(tmpp.FileName);
            }
        }

        private void btnImportUserMP_DragEnter(object sender, DragEventArgs e)
        {
            // Text drags are accepted here too, but the drop handler reads only FileDrop data, so
            // a text drop yields null and returns without effect.
            if (e.Data.GetDataPresent(DataFormats.FileDrop) || e.Data.GetDataPresent(DataFormats.Text))
            {
                e.Effect = DragDropEffects.Copy;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        private void btnImportUserMP_DragDrop(object sender, DragEventArgs e)
        {
            var fileList = (string[])e.Data.GetData(DataFormats.FileDrop, false);
            if (fileList == null || fileList.Length == 0)
                return;

            // Only the first dropped file is imported; any further files in the drop are ignored.
            if (!IsFileInTmkFormat(fileList[0]))
            {
                MessageBox.Show(this, TmkStrings.msgFileNotInTmkFormat, TmkStrings.msgInfo,
                                MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else ImportUserMP(fileList[0]);
        }

        private void timerCursorHideLag_Tick(object sender, EventArgs e)
        {
            // The timer is stopped first so the delayed hide runs once per start instead of
            // repeating every interval.
            timerCursorHideLag.Stop();
            // Cursors are hidden only if fgp is still visible when the delay ends.
            if (fgp.Visible)
            {
                HideGlobalCursors();
            }
        }

        private void timerCursorShowLag_Tick(object sender, EventArgs e)
        {
            timerCursorShowLag.Stop();
            SetGlobalCursors();
        }

        private void cboGifShowMethods_SelectedIndexChanged(object sender, EventArgs e)
        {
            cboGifShowMethodsValueUpdate();
        }

        private void chkRemoveSpaces_CheckedChanged(object sender, EventArgs e)
        {
            // The assignment stores the checkbox state in RemoveSpaces and the branch runs only
            // when it is now on; clearing the box just records false.
            if (RemoveSpaces = chkRemoveSpaces.Checked)
            {
                // Remove-spaces and add-spaces are kept mutually exclusive: unchecking
                // chkAddSpaces raises its own handler, which sets AddSpaces to false.
                if (RemoveSpaces && AddSpaces)
                    chkAddSpaces.Checked = false;
            }
        }

        private void chkRemoveNewLines_CheckedChanged(object sender, EventArgs e)
        {
            RemoveNewLines = chkRemoveNewLines.Checked;
        }

        private void chkAddSpaces_CheckedChanged(object sender, EventArgs e)
        {
            // Mirrors the remove-spaces handler: only a newly checked box can clear the opposite
            // option, so the two never end up on together.
            if (AddSpaces = chkAddSpaces.Checked)
            {
                if (RemoveSpaces && AddSpaces)
                    chkRemoveSpaces.Checked = false;
            }
        }

        private void chkPasteOneByOne_CheckedChanged(object sender, EventArgs e)
        {
            // One-by-one pasting switches off both the copy switch and the paste switch; each
            // uncheck goes through that checkbox's own handler.
            if (chkPasteOneByOne.Checked)
            {
                PasteOneByOne = true;
                if (CopySwitch){chkCopySwitch.Checked = false;}
                if (PasteSwitch){chkPasteSwitch.Checked = false;}
            }
            else
                PasteOneByOne = false;
        }

        // 主页面系列 以上 *********************************************************

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
