/*
 * Checks how the main form's options persist and constrain each other. Values are written to the
 * settings file when the form is deactivated, read back at the next start, and reset by the
 * default button; the reset values reach the file by the time the form is gone. Other tests cover
 * the pairs of options that turn each other off, and which dragged data the import button accepts.
 */
using System;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;
using static TopMostKing.Tests.TestState;

namespace TopMostKing.Tests
{
    public class OptionTests
    {
        private static void Deactivate(FormMain fm)
        {
            // OnDeactivate is protected on Form, so it is found with the NonPublic and Instance
            // flags and invoked with empty event args, as if the form lost focus.
            typeof(Form).GetMethod("OnDeactivate", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(fm, new object[] { EventArgs.Empty });
        }

        [Fact]
        public void OptionsAreWrittenOnDeactivateLoadedAtStartAndPutBackByDefault()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // After DeleteSettings the form starts on its defaults: the main switch checked
                // and the first paste choice.
                Assert.True(fm.TmkOn);   // the defaults at a first start
                Assert.Equal(0, Field<ComboBox>(fm, "cboPaste").SelectedIndex);
                Field<CheckBox>(fm, "chkTmkOn").Checked = false;
                Field<CheckBox>(fm, "chkCopyOn").Checked = true;
                Field<ComboBox>(fm, "cboPaste").SelectedIndex = 2;
                Field<NumericUpDown>(fm, "nudLmbLag").Value = 500;
                Field<CheckBox>(fm, "chkCopySwitch").Checked = true;
                Field<CheckBox>(fm, "chkCopyEsc").Checked = true;
                Field<CheckBox>(fm, "chkPasteEsc").Checked = true;
                Field<CheckBox>(fm, "chkRemoveNewLines").Checked = true;
                // Deactivating saves the settings, so the file read after the form is gone holds
                // the values changed above.
                Deactivate(fm);
            }
            XElement saved = XElement.Load(MruPath);
            // Booleans are stored as lowercase text and combo boxes by their selected index.
            Assert.Equal("false", saved.Element("chkTmkOn").Value);
            Assert.Equal("2", saved.Element("cboPaste").Value);

            // A second start reads the file back into both the controls and the form's public
            // properties.
            using (FormMain fm = StartBehindTheGate())
            {
                Assert.False(Field<CheckBox>(fm, "chkTmkOn").Checked);
                Assert.False(fm.TmkOn);
                Assert.True(fm.CopyOn);
                Assert.True(fm.CopySwitch && fm.CopyEsc && fm.PasteEsc);
                Assert.True(Field<CheckBox>(fm, "chkCopyEsc").Checked && Field<CheckBox>(fm, "chkPasteEsc").Checked);
                Assert.True(fm.RemoveNewLines);
                Assert.Equal(2, Field<ComboBox>(fm, "cboPaste").SelectedIndex);
                Assert.Equal(500, Field<NumericUpDown>(fm, "nudLmbLag").Value);

                // The default button puts back the first-start values, here 200 for the lag that
                // had been set to 500.
                Field<Button>(fm, "btnDefault").PerformClick();
                Assert.True(fm.TmkOn);
                Assert.False(fm.CopyOn || fm.CopySwitch || fm.CopyEsc || fm.PasteEsc || fm.RemoveNewLines);
                Assert.Equal(200, Field<NumericUpDown>(fm, "nudLmbLag").Value);
            }
            // There is no deactivate this time, yet the file holds the defaults, so they reached
            // it by the time the form was disposed.
            saved = XElement.Load(MruPath);
            Assert.Equal("true", saved.Element("chkTmkOn").Value);
            Assert.Equal("0", saved.Element("cboPaste").Value);
            Assert.Equal("200", saved.Element("nudLmbLag").Value);
        }

        [Fact]
        public void RemoveSpacesAndAddSpacesExcludeEachOther()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                var remove = Field<CheckBox>(fm, "chkRemoveSpaces");
                var add = Field<CheckBox>(fm, "chkAddSpaces");
                // Checking one box of the pair unchecks the other, in both directions, and the
                // form's properties follow.
                remove.Checked = true;
                add.Checked = true;
                Assert.False(remove.Checked);
                Assert.True(fm.AddSpaces && !fm.RemoveSpaces);
                remove.Checked = true;
                Assert.False(add.Checked);
                Assert.True(fm.RemoveSpaces && !fm.AddSpaces);
            }
        }

        [Fact]
        public void PasteOneByOneTurnsBothSwitchesOff()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                Field<CheckBox>(fm, "chkCopySwitch").Checked = true;
                Field<CheckBox>(fm, "chkPasteSwitch").Checked = true;
                // One-by-one mode clears both switch boxes and their properties.
                Field<CheckBox>(fm, "chkPasteOneByOne").Checked = true;
                Assert.True(fm.PasteOneByOne);
                Assert.False(fm.CopySwitch || fm.PasteSwitch);
                Assert.False(Field<CheckBox>(fm, "chkCopySwitch").Checked || Field<CheckBox>(fm, "chkPasteSwitch").Checked);
            }
        }

        [Fact]
        public void ImportTakesDroppedFilesAndTextOnly()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // Files and text are accepted with Copy, while a bitmap gets None, so its drop is
                // refused.
                foreach (var (format, effect) in new[] { (DataFormats.FileDrop, DragDropEffects.Copy), (DataFormats.Text, DragDropEffects.Copy), (DataFormats.Bitmap, DragDropEffects.None) })
                {
                    var e = new DragEventArgs(new DataObject(format, format == DataFormats.FileDrop ? (object)new[] { "a.tmk" } : "x"), 0, 0, 0, DragDropEffects.All, DragDropEffects.None);
                    Call(fm, "btnImportUserMP_DragEnter", fm, e);
                    Assert.Equal(effect, e.Effect);
                }
            }
        }
    }
}
