/*
 * Covers the pointer, sound and GIF schemes. These are built-in and user .tmk schemes that set
 * icon files, hotspots, sounds and the GIF. The tests also cover the switch that installs a scheme
 * icon as the system pointer, hotspot editing on the icons, cursor and animated-cursor files made
 * from PNG and GIF, and showing the GIF at clicks. Generated files are looked for either in the
 * mru folder or beside temp copies of built-in files. CurImages and the byte offsets below read
 * the cursor and RIFF animated-cursor layouts directly.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Media;
using System.Reflection;
using System.Windows.Forms;
using Xunit;
using static TopMostKing.Tests.HookTests;
using static TopMostKing.Tests.TestState;

namespace TopMostKing.Tests
{
    /// <summary>The pointer, sound and GIF tabs: schemes, the system pointer, icons and hotspots, sounds and the GIF pointer.</summary>
    public class PointerTests
    {
        /// <summary>A copy of a built-in file in a folder of its own, for the files that the code writes beside it.</summary>
        private static string CopyOfBuiltIn(string file)
        {
            // A fresh GUID-named folder is made for each copy, so files generated beside one copy
            // never meet another test's.
            string dir = Path.Combine(Path.GetTempPath(), "tmk-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            string copy = Path.Combine(dir, Path.GetFileName(file));
            File.Copy(Path.Combine(BinDir, file), copy);
            return copy;
        }

        /// <summary>Opens the control's context menu as a right click on it does (Mono keeps the control so).</summary>
        private static void OpenMenu(ContextMenuStrip menu, Control on)
        {
            // SetSourceControl is not public. Calling it makes the given control the menu's
            // source, so handlers that look at the source see the box or picture it was opened on.
            typeof(ContextMenuStrip).GetMethod("SetSourceControl", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(menu, new object[] { on });
            menu.Show(on, Point.Empty);
        }

        private static DragEventArgs Drop(string format, object data)
        {
            return new DragEventArgs(new DataObject(format, data), 0, 0, 0, DragDropEffects.All, DragDropEffects.None);
        }

        /// <summary>Adds a user scheme, typing the name into the box that asks for it.</summary>
        private static void AddUserMP(FormMain fm, string name)
        {
            // The closer's callback is given the name prompt. It fills the prompt's single text
            // box and clicks the button marked OK by its result or its text.
            using (new DialogCloser(box =>
            {
                box.Controls.OfType<TextBox>().Single().Text = name;
                box.Controls.OfType<Button>().First(b => b.DialogResult == DialogResult.OK || b.Text == "OK").PerformClick();
                return false;
            }))
                Call(fm, "btnAddUserMP_Click", fm, EventArgs.Empty);
        }

        /// <summary>A cursor file's images: width, height and hotspot of each (a width of 0 is 256).</summary>
        private static int[][] CurImages(byte[] cur, int at = 0)
        {
            // The image count is the 16-bit value at offset 4. The 16-byte entries start 6 bytes
            // in, each with width and height as bytes 0 and 1 and the hotspot x and y as 16-bit
            // values at 4 and 6. For four images the entries sit at 6, 22, 38 and 54.
            return Enumerable.Range(0, BitConverter.ToUInt16(cur, at + 4)).Select(i => at + 6 + 16 * i)
                .Select(e => new int[] { cur[e], cur[e + 1], BitConverter.ToUInt16(cur, e + 4), BitConverter.ToUInt16(cur, e + 6) }).ToArray();
        }

        [Fact]
        public void ABuiltInSchemeLoadsItsIconsHotSpotsSoundAndGifAndTheListsMatch()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                var cboIcons = Field<ComboBox>(fm, "cboIcons");
                // The GIF list holds the three built-in schemes, and both sound lists hold the
                // same items.
                Assert.Equal(new object[] { "经典", "醒目", "卡通" }, Field<ComboBox>(fm, "cboGifs").Items.Cast<object>());
                Assert.Equal(Field<ComboBox>(fm, "cboAudios").Items.Cast<object>(), Field<ComboBox>(fm, "cboAudios2").Items.Cast<object>());
                // Choosing the second scheme also selects it in the GIF list. It fills the paths,
                // four icons of 32 to 256 px, y hotspots 4, 8, 16 and 32, the sound and the GIF.
                cboIcons.SelectedIndex = 1;
                Assert.Equal(1, Field<ComboBox>(fm, "cboGifs").SelectedIndex);
                Assert.Equal(Path.Combine(BinDir, "Cursors/醒目_256.png"), Field<TextBox>(fm, "txtIconPath4").Text);
                Assert.Equal(new[] { 32, 64, 128, 256 }, Field<Image[]>(fm, "icons").Select(icon => icon.Width));
                Assert.Equal(new[] { 4m, 8, 16, 32 }, new[] { "nudYicon1", "nudYicon2", "nudYicon3", "nudYicon4" }.Select(n => Field<NumericUpDown>(fm, n).Value));
                Assert.Equal(Path.Combine(BinDir, "Audios/叮咚.wav"), Field<TextBox>(fm, "txtAudioPath").Text);
                Assert.Equal(24, Field<NumericUpDown>(fm, "nudGifOffsetX").Value);
                Assert.Equal(32, Field<FormGifPlayer>(fm, "fgp").Gif.Width);
            }
        }

        [Fact]
        public void SchemeValuesChangedByHandAreKeptOverTheSchemeAtStartAndDefaultPutsTheFirstSchemeBack()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // The third scheme is chosen, then two hotspot values and one icon path are
                // changed by hand before saving.
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 2;
                Field<NumericUpDown>(fm, "nudXicon1").Value = 20;
                Field<NumericUpDown>(fm, "nudYicon4").Value = 200;
                Field<TextBox>(fm, "txtIconPath2").Text = Path.Combine(BinDir, "Cursors/醒目_64.png");
                fm.mruObj.Save();
            }
            using (FormMain fm = StartBehindTheGate())
            {
                // At the next start the scheme is still the third, but the hand-set 20 and 200 win
                // over the scheme's values. The untouched 16 and 128 still come from the scheme.
                Assert.Equal(2, Field<ComboBox>(fm, "cboIcons").SelectedIndex);
                Assert.Equal(new[] { 20m, 16, 128, 200 }, new[] { "nudXicon1", "nudYicon1", "nudXicon4", "nudYicon4" }.Select(n => Field<NumericUpDown>(fm, n).Value));
                Assert.EndsWith("卡通_32.png", Field<TextBox>(fm, "txtIconPath").Text);
                Assert.EndsWith("醒目_64.png", Field<TextBox>(fm, "txtIconPath2").Text);
                // Default goes back to the first scheme, with its icon paths and an x hotspot of
                // 0.
                Call(fm, "btnDefault_Click", fm, EventArgs.Empty);
                Assert.Equal(0, Field<NumericUpDown>(fm, "nudXicon1").Value);
                Assert.EndsWith("经典_32.png", Field<TextBox>(fm, "txtIconPath").Text);
            }
        }

        [Fact]
        public void AUserSchemeIsSavedUnderTheNameAskedImportedListedAgainAtStartAndDeleted()
        {
            DeleteSettings();
            // The copy is renamed because the imported scheme takes its name from the file name,
            // which must differ from the built-in it came from.
            string imported = CopyOfBuiltIn("Cursors/醒目.tmk");
            File.Move(imported, imported = Path.Combine(Path.GetDirectoryName(imported), "别人的.tmk"));
            using (FormMain fm = StartBehindTheGate())
            {
                // The answer typed into the name prompt becomes a .tmk file in the mru folder and
                // the selected scheme.
                AddUserMP(fm, "我的");
                Assert.True(File.Exists(Path.Combine(MruDir, "我的.tmk")));
                Assert.Equal("我的", Field<ComboBox>(fm, "cboIcons").SelectedItem);
                // The drop handler is called with a FileDrop holding the one path, as a drop onto
                // the import button would do.
                Call(fm, "btnImportUserMP_DragDrop", fm, Drop(DataFormats.FileDrop, new[] { imported }));
                Assert.Equal("别人的", Field<ComboBox>(fm, "cboGifs").SelectedItem);   // in its sorted place, before 我的
                Assert.Equal(3, Field<ComboBox>(fm, "cboIcons").SelectedIndex);
                Assert.Equal(8, Field<NumericUpDown>(fm, "nudXicon2").Value);   // the imported scheme's
                fm.mruObj.Save();
            }
            using (FormMain fm = StartBehindTheGate())
            {
                var cboIcons = Field<ComboBox>(fm, "cboIcons");
                // The next start lists the user schemes from the mru folder after the built-ins.
                Assert.Equal(new object[] { "经典", "醒目", "卡通", "别人的", "我的" }, cboIcons.Items.Cast<object>());
                Assert.Equal("别人的", cboIcons.SelectedItem);   // the one chosen at exit
                cboIcons.SelectedIndex = 1;
                Call(fm, "btnDelUserMP_Click", fm, EventArgs.Empty);   // a built-in scheme stays
                Assert.Equal(5, cboIcons.Items.Count);
                // Deleting a user scheme removes its file and goes back to the first scheme; the
                // GIF list drops the deleted scheme, leaving four.
                cboIcons.SelectedIndex = 4;
                Call(fm, "btnDelUserMP_Click", fm, EventArgs.Empty);
                Assert.False(File.Exists(Path.Combine(MruDir, "我的.tmk")));
                Assert.Equal(0, cboIcons.SelectedIndex);
                Assert.Equal(4, Field<ComboBox>(fm, "cboGifs").Items.Count);
            }
        }

        [Fact]
        public void ATmkFileKeepsEveryValueOfTheSchemeAndAFileNotInItsFormatIsRefused()
        {
            DeleteSettings();
            string notTmk = CopyOfBuiltIn("Audios/啵.wav"), png = CopyOfBuiltIn("Cursors/卡通_64.png");
            using (FormMain fm = StartBehindTheGate())
            {
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 1;
                // Nine numeric values are set, all different and one negative, so a value mixed up
                // with another would show when the scheme is reloaded.
                string[] names = { "nudXicon1", "nudYicon2", "nudXicon3", "nudYicon4", "nudGifLag", "nudGifScale", "nudGifOpacity", "nudGifOffsetX", "nudGifOffsetY" };
                decimal[] values = { 1, 2, 3, 4, 500, 50, 100, -10, 10 };
                for (int i = 0; i < names.Length; i++)
                    Field<NumericUpDown>(fm, names[i]).Value = values[i];
                Field<TextBox>(fm, "txtIconPath2").Text = png;
                // The path box keeps whatever file it is given; this wav is also used below as a
                // file not in tmk format.
                Field<TextBox>(fm, "txtAudioPath").Text = notTmk;
                Field<ComboBox>(fm, "cboGifShowMethods").SelectedIndex = 3;
                AddUserMP(fm, "全部");
                // Switching away and back reloads the new scheme from its file, so the checks read
                // what the file kept.
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 0;
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 3;
                Assert.Equal(values, names.Select(n => Field<NumericUpDown>(fm, n).Value));
                Assert.Equal(png, Field<TextBox>(fm, "txtIconPath2").Text);
                Assert.Equal(notTmk, Field<TextBox>(fm, "txtAudioPath").Text);
                Assert.Equal(3, Field<ComboBox>(fm, "cboGifShowMethods").SelectedIndex);

                using (var closer = new DialogCloser())
                {
                    // A wav dropped on import is refused with the not-in-format message, and the
                    // scheme count stays at four. The message may come after the call returns, so
                    // Pump waits for it.
                    Call(fm, "btnImportUserMP_DragDrop", fm, Drop(DataFormats.FileDrop, new[] { notTmk }));
                    Assert.True(Pump(() => closer.Messages.Count > 0));
                    Assert.Equal(new[] { TmkStrings.msgFileNotInTmkFormat }, closer.Messages);
                }
                Assert.Equal(4, Field<ComboBox>(fm, "cboIcons").Items.Count);
            }
        }

        [Fact]
        public void TheIconSwitchSetsTheSchemeForTheChosenPointerAtTheChosenSizeAndTakesItBack()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 1;
                // The second pointer type, a size step of 2 and the switch on install the I-beam
                // pointer at 64 px from TopMostKing.cur in the mru folder; a step of 0 uses the
                // system size of 32.
                Field<ComboBox>(fm, "cboIconTypes").SelectedIndex = 1;
                Field<TrackBar>(fm, "tbIconDist").Value = 2;
                Field<CheckBox>(fm, "chkIconOn").Checked = true;
                Assert.Equal(new[] { (int)Win32.OCR_IBEAM, 64, 0 }, new[] { StubCursor("id"), StubCursor("size"), StubCursor("blank") });
                int[][] images = CurImages(File.ReadAllBytes(Path.Combine(MruDir, "TopMostKing.cur")));
                // The file holds all four images with their hotspots; the 256-px image has width
                // and height 0, as the format stores 256 that way.
                Assert.Equal(new[] { new[] { 32, 32, 4, 4 }, new[] { 64, 64, 8, 8 }, new[] { 128, 128, 16, 16 }, new[] { 0, 0, 32, 32 } }, images);
                Field<TrackBar>(fm, "tbIconDist").Value = 0;
                Assert.Equal(32, StubCursor("size"));   // the system's size
                // The third type installs the hand pointer, and turning the switch off gives back
                // the system pointers, seen as an id of 0.
                Field<ComboBox>(fm, "cboIconTypes").SelectedIndex = 2;
                Assert.Equal((int)Win32.OCR_HAND, StubCursor("id"));
                Field<CheckBox>(fm, "chkIconOn").Checked = false;
                Assert.Equal(0, StubCursor("id"));
            }
        }

        [Fact]
        public void AClickOnAnIconSetsItsHotSpotShownByTheCrossThatCancelPutsBackAndApplySets()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                var pic = Field<PictureBox>(fm, "picIcon4");
                var x = Field<NumericUpDown>(fm, "nudXicon4");
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 2;   // hotspot 128, 128 of 256 px
                Field<CheckBox>(fm, "chkIconOn").Checked = true;
                Field<CheckBox>(fm, "chkShowHotSpots").Checked = true;
                Size box = pic.ClientSize;
                Call(fm, "picIcon4_MouseClick", pic, new MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0));
                Assert.Equal(128, x.Value);   // only the left button sets it
                // A left click maps box coordinates to image pixels by x * 256 / width. For a box
                // 128 px wide, a click at 32 gives 32 * 256 / 128 = 64, and the bottom edge maps
                // to 256, which is held to 255.
                Call(fm, "picIcon4_MouseClick", pic, new MouseEventArgs(MouseButtons.Left, 1, box.Width / 4, box.Height, 0));
                Assert.Equal(box.Width / 4 * 256 / box.Width, x.Value);
                Assert.Equal(255, Field<NumericUpDown>(fm, "nudYicon4").Value);   // the bottom edge, at most 255

                // With hotspots shown, painting draws a red cross through the hotspot. The pixel
                // two rows above the bottom, at the hotspot's x scaled back to the box, must be
                // red.
                using (var drawn = new Bitmap(box.Width, box.Height))
                {
                    using (Graphics g = Graphics.FromImage(drawn))
                        Call(fm, "picIcon4_Paint", pic, new PaintEventArgs(g, new Rectangle(Point.Empty, box)));
                    Assert.Equal(Color.Red.ToArgb(), drawn.GetPixel((int)(x.Value * box.Width / 256), box.Height - 2).ToArgb());
                }

                // Before applying, the menu offers to cancel the adjustment. The enlarge item
                // opens a form whose background is the fourth icon object itself.
                var menu = Field<ContextMenuStrip>(fm, "cmsEnlargeIcon");
                OpenMenu(menu, pic);
                Assert.True(Field<ToolStripMenuItem>(fm, "tsmiCancelHsAdjustment").Enabled);
                Image enlarged = null;
                using (new DialogCloser(f => (enlarged = f.BackgroundImage) != null))
                    Call(fm, "tsmiEnlargeIcon_Click", fm, EventArgs.Empty);
                Assert.Same(Field<Image[]>(fm, "icons")[3], enlarged);
                menu.Close();
                // Cancel puts the hotspot back to the scheme's 128, 128.
                Call(fm, "tsmiCancelHsAdjustment_Click", fm, EventArgs.Empty);
                Assert.Equal(new[] { 128m, 128 }, new[] { x.Value, Field<NumericUpDown>(fm, "nudYicon4").Value });

                // A click at 0, 0 followed by apply writes hotspot 0, 0 into the fourth image of
                // the cur file, after which there is nothing to cancel.
                Call(fm, "picIcon4_MouseClick", pic, new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
                Call(fm, "btnApplyHotSpots_Click", fm, EventArgs.Empty);
                Assert.Equal(new[] { 0, 0, 0, 0 }, CurImages(File.ReadAllBytes(Path.Combine(MruDir, "TopMostKing.cur")))[3]);
                OpenMenu(menu, pic);
                Assert.False(Field<ToolStripMenuItem>(fm, "tsmiCancelHsAdjustment").Enabled);   // applied: nothing to put back
                menu.Close();
            }
        }

        [Fact]
        public void APathBoxTakesADroppedFileAndMakesACurFromAPngAndAnAniFromAGif()
        {
            DeleteSettings();
            string png = CopyOfBuiltIn("Cursors/醒目_64.png"), gif = CopyOfBuiltIn("Gifs/卡通.gif");
            using (FormMain fm = StartBehindTheGate())
            {
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 1;   // hotspots 8, 8 of 64 px and 16, 16 of 128 px
                // The path box accepts only dropped files; text gets None.
                DragEventArgs text = Drop(DataFormats.Text, "x"), file = Drop(DataFormats.FileDrop, new[] { png });
                Call(fm, "txtIconPath2_DragEnter", fm, text);
                Call(fm, "txtIconPath2_DragEnter", fm, file);
                Assert.Equal(new[] { DragDropEffects.None, DragDropEffects.Copy }, new[] { text.Effect, file.Effect });
                Call(fm, "txtIconPath2_DragDrop", fm, file);
                Call(fm, "txtGifPath_DragDrop", fm, Drop(DataFormats.FileDrop, new[] { gif }));
                Assert.Equal(png, Field<TextBox>(fm, "txtIconPath2").Text);

                var menu = Field<ContextMenuStrip>(fm, "cmsTxtIconPath");
                var generate = Field<ToolStripMenuItem>(fm, "tsmiGenerateCurFile");
                // Generating is enabled for the icon and GIF boxes but not for the sound box.
                // Clicking it makes a .cur beside the PNG and a .ani beside the GIF.
                foreach (string box in new[] { "txtIconPath2", "txtGifPath", "txtAudioPath" })
                {
                    OpenMenu(menu, Field<TextBox>(fm, box));
                    Assert.Equal(box != "txtAudioPath", generate.Enabled);
                    generate.PerformClick();
                    menu.Close();
                }
                byte[] cur = File.ReadAllBytes(Path.ChangeExtension(png, ".cur"));
                Assert.Equal(new[] { new[] { 0, 0, 32, 32 } }, CurImages(cur));
                // One 256-px image takes 270376 bytes: a 40-byte bitmap header, 256 * 256 * 4 =
                // 262144 bytes of 32-bit pixels, and a 1-bit mask of 256 rows of 32 bytes, 8192.
                // It starts at 22, after the 6-byte header and one 16-byte entry, and the file
                // ends right after it.
                int image = 40 + 256 * 256 * 4 + 256 * 32;   // a 256-px image with its mask
                // Offsets 14 and 18 are the entry's data size and data offset.
                Assert.Equal(new[] { image, 22, 22 + image }, new[] { BitConverter.ToInt32(cur, 14), BitConverter.ToInt32(cur, 18), cur.Length });
                byte[] ani = File.ReadAllBytes(Path.ChangeExtension(gif, ".ani"));
                // The file starts with RIFF at 0, the ACON form type at 8 and the anih chunk at
                // 12.
                Assert.Equal("RIFFACONanih", string.Concat(new[] { 0, 8, 12 }.Select(i => System.Text.Encoding.ASCII.GetString(ani, i, 4))));
                // Offset 24 is the frame count inside the anih header.
                Assert.Equal(2, BitConverter.ToInt32(ani, 24));   // the GIF's two frames
                int rate = Enumerable.Range(0, ani.Length - 4).First(i => System.Text.Encoding.ASCII.GetString(ani, i, 4) == "rate");
                // Offset 48 is the header's default rate; it and both entries of the rate chunk
                // are 6 jiffies of 1/60 s each, so 100 ms per frame.
                Assert.Equal(new[] { 6, 6, 6 }, new[] { 48, rate + 8, rate + 12 }.Select(i => BitConverter.ToInt32(ani, i)));   // 10/100 s in jiffies
                int fram = Enumerable.Range(0, ani.Length - 4).First(i => System.Text.Encoding.ASCII.GetString(ani, i, 4) == "fram");
                // Each frame is a whole cursor file of 67646 bytes: 22 bytes of header and entry,
                // a 40-byte bitmap header, 128 * 128 * 4 = 65536 pixel bytes, and 128 mask rows of
                // 16 bytes, 2048.
                int frame = 22 + 40 + 128 * 128 * 4 + 128 * 16;   // a 128-px cursor with its mask
                // The first icon chunk starts 4 bytes after the fram id; the second follows after
                // that chunk's 8-byte head and one frame.
                foreach (int icon in new[] { fram + 4, fram + 12 + frame })
                {
                    Assert.Equal("icon", System.Text.Encoding.ASCII.GetString(ani, icon, 4));
                    Assert.Equal(frame, BitConverter.ToInt32(ani, icon + 4));
                    Assert.Equal(new[] { new[] { 128, 128, 16, 16 } }, CurImages(ani, icon + 8));
                }
            }
        }

        [Fact]
        public void TheSoundListsSetTheTwoSoundsAndAButtonPlaysItsOwn()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // Each sound list sets its own path box, and the second sound's play button gives
                // the player that path.
                Field<ComboBox>(fm, "cboAudios2").SelectedIndex = 2;
                Assert.Equal(Path.Combine(BinDir, "Audios", "水滴.wav"), Field<TextBox>(fm, "txtAudioPath2").Text);
                Call(fm, "btnPlayAudio2_Click", fm, EventArgs.Empty);
                Assert.Equal(Field<TextBox>(fm, "txtAudioPath2").Text, Field<SoundPlayer>(fm, "player").SoundLocation);
                Field<ComboBox>(fm, "cboAudios").SelectedIndex = 3;
                Assert.Equal(Path.Combine(BinDir, "Audios", "啵.wav"), Field<TextBox>(fm, "txtAudioPath").Text);
            }
        }

        [Fact]
        public void TheGifShowsAtTheClickScaledHidesThePointerAndGoesAfterTheLag()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                var fgp = Field<FormGifPlayer>(fm, "fgp");
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 1;   // a GIF of 32 px, offset 24, 24
                Field<ComboBox>(fm, "cboGifShowMethods").SelectedIndex = 2;
                Field<NumericUpDown>(fm, "nudGifScale").Value = 50;
                Field<NumericUpDown>(fm, "nudGifLag").Value = 300;
                // At 100, 50 with an offset of 24, 24, the GIF's corner lands at 124, 74, and a
                // scale of 50 halves the 32-px GIF to 16.
                Mouse(fm, Win32.WM_LBUTTONDOWN, 100, 50);
                Assert.Equal(new Rectangle(124, 74, 16, 16), fgp.Bounds);
                Assert.True(fgp.Visible);
                // While the GIF shows, the system pointer is blanked; after the 300 ms lag the GIF
                // hides and the pointer comes back.
                Assert.True(Pump(() => StubCursor("blank") == 1));
                Mouse(fm, Win32.WM_MOUSEMOVE, 110, 50);
                Assert.Equal(134, fgp.Left);   // it follows the pointer
                Assert.True(Pump(() => !fgp.Visible));
                Assert.True(Pump(() => StubCursor("id") == 0));   // the system pointer is back

                // The play button shows the GIF without any click, and it hides after the lag just
                // the same.
                Call(fm, "btnPlayGif_Click", fm, EventArgs.Empty);
                Assert.True(fgp.Visible);
                Assert.True(Pump(() => !fgp.Visible));
            }
        }

        [Fact]
        public void EachShowMethodShowsTheGifOnItsOwnEventsOnly()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                var fgp = Field<FormGifPlayer>(fm, "fgp");
                var methods = Field<ComboBox>(fm, "cboGifShowMethods");
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 1;
                int[] events = { Win32.WM_LBUTTONDOWN, Win32.WM_RBUTTONDOWN, Win32.WM_MBUTTONDOWN, Win32.WM_MOUSEMOVE };
                // There is one pattern per show method, in the order left, right and middle press,
                // then move. A letter marks an event that showed the GIF and a dot one that did
                // not; method 5, for example, shows on all three presses but not on moves.
                var shows = new[] { "....", "", "L...", ".R..", "..M.", "LRM.", "...V" };
                for (int method = 0; method < 7; method++)
                {
                    methods.SelectedIndex = method;
                    if (method == 1)
                    {
                        Assert.True(fgp.Visible);   // always, from the choice on
                        continue;
                    }
                    string shown = "";
                    for (int i = 0; i < events.Length; i++)
                    {
                        // The GIF is hidden before each event, so each visibility check sees only
                        // that event's effect.
                        Call(fm, "HideGif");
                        Mouse(fm, events[i]);
                        shown += fgp.Visible ? "LRMV"[i] : '.';
                    }
                    Assert.Equal(shows[method], shown);
                }
                // The test ends on the first method, which shows the GIF on none of these events.
                methods.SelectedIndex = 0;
            }
        }
    }
}
