/*
 * Feeds made-up low-level mouse events straight to the main form's hook procedure. It checks what
 * the hook does to the window under the pointer, the clipboard, the paste queue, the aperture and
 * the sound player. Mouse takes each event's time stamp from one shared counter, so its after
 * argument sets the gaps that the copy and paste gestures measure. Copying and pasting show up
 * only after the hook returns, so Pump runs the message loop until the outcome appears. Pressed is
 * called once to clear a key's bit and again to see whether the program sent that key.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Media;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Xunit;
using static TopMostKing.Tests.TestState;

namespace TopMostKing.Tests
{
    /// <summary>The global mouse hook, called as Windows calls it, with made-up mouse events.</summary>
    public class HookTests
    {
        /// <summary>
        /// This counter is shared by every event in every test and is only ever raised, so time
        /// stamps keep increasing across tests.
        /// </summary>
        private static uint time = 100000;

        /// <summary>Hands one mouse event to the program's hook; each event comes a second after the last unless told.</summary>
        internal static void Mouse(FormMain fm, int message, int x = 10, int y = 10, uint after = 1000)
        {
            // Each event's time is the previous one plus after. With the default 1000 events are a
            // second apart, and LeftClick passes held so the button-up comes held ms after the
            // down.
            var info = new Win32.MSLLHOOKSTRUCT { pt = new Win32.Point(x, y), time = time += after };
            // The struct is copied to unmanaged memory because the hook reads lParam as a pointer,
            // as it does for a real event. The finally block frees that memory even if the hook
            // throws.
            IntPtr lParam = Marshal.AllocHGlobal(Marshal.SizeOf(info));
            try
            {
                Marshal.StructureToPtr(info, lParam, false);
                // The arguments follow the low-level hook's order: a code of 0, the mouse message
                // as wParam, and the event pointer as lParam.
                Call(fm, "MouseHookProc", 0, (IntPtr)message, lParam);
            }
            finally
            {
                Marshal.FreeHGlobal(lParam);
            }
        }

        /// <summary>Runs the window's messages until the condition holds or a second passes.</summary>
        internal static bool Pump(Func<bool> condition)
        {
            var watch = Stopwatch.StartNew();
            bool met;
            // The condition is checked before each round of messages, so one that is already true
            // returns at once. Otherwise the last result is returned after a second, which lets a
            // test assert that nothing happened within that time.
            while (!(met = condition()) && watch.ElapsedMilliseconds < 1000)
                Application.DoEvents();
            return met;
        }

        /// <summary>Whether the key was pressed since the last look.</summary>
        private static bool Pressed(byte key)
        {
            // Bit 0 of GetAsyncKeyState is set if the key was pressed since the previous call, and
            // the call clears it, so each look both reads and resets.
            return (Win32.GetAsyncKeyState(key) & 1) != 0;
        }

        private static bool ScreenTopMost()
        {
            // Takes the top-level window at screen point 10, 10, the default position of every
            // Mouse event, and tests its WS_EX_TOPMOST extended style bit.
            IntPtr window = Win32.GetAncestor(Win32.WindowFromPoint(new Win32.Point(10, 10)), Win32.GA_ROOT);
            return (Win32.GetWindowLong(window, Win32.GWL_EXSTYLE) & Win32.WS_EX_TOPMOST) != 0;
        }

        private static void Hold(byte key, bool down)
        {
            // Sends a real key-down or key-up to the system, so the program's own key-state reads
            // see Ctrl, Shift or Alt as held. Each Hold with true is paired with a later false.
            Win32.keybd_event(key, 0, down ? 0 : Win32.KEYEVENTF_KEYUP, UIntPtr.Zero);
        }

        private static void LeftClick(FormMain fm, int toX = 10, uint held = 50)
        {
            // The button goes down at 10, 10 a second after the last event and comes up at toX
            // held ms later. A toX other than 10 makes the click a drag.
            Mouse(fm, Win32.WM_LBUTTONDOWN);
            Mouse(fm, Win32.WM_LBUTTONUP, toX, 10, held);
        }

        [Fact]
        public void TheHookIsInstalledBehindTheGateAndAMiddleClickTogglesTopMost()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // A nonzero handle shows that the hook is installed once the form starts behind
                // the gate.
                Assert.NotEqual(IntPtr.Zero, Field<IntPtr>(fm, "mouseHook"));
                Field<CheckBox>(fm, "chkApply2NoCaption").Checked = true;   // the stand-in's window has no caption
                // The topmost state is read first rather than assumed; two middle presses must
                // toggle it away and then back.
                bool before = ScreenTopMost();
                Mouse(fm, Win32.WM_MBUTTONDOWN);
                Assert.NotEqual(before, ScreenTopMost());
                Mouse(fm, Win32.WM_MBUTTONDOWN);
                Assert.Equal(before, ScreenTopMost());
            }
        }

        [Fact]
        public void TopMostNeedsTheOptionCtrlWhenAskedAndACaptionUnlessAllowed()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                bool before = ScreenTopMost();
                Mouse(fm, Win32.WM_MBUTTONDOWN);   // a window without caption, not allowed
                Assert.Equal(before, ScreenTopMost());

                Field<CheckBox>(fm, "chkApply2NoCaption").Checked = true;
                // With the main switch off a press changes nothing, even though windows without a
                // caption are allowed.
                Field<CheckBox>(fm, "chkTmkOn").Checked = false;
                Mouse(fm, Win32.WM_MBUTTONDOWN);
                Assert.Equal(before, ScreenTopMost());

                Field<CheckBox>(fm, "chkTmkOn").Checked = true;
                // With Ctrl required, a plain press does nothing and a press made while Ctrl is
                // held toggles.
                Field<CheckBox>(fm, "chkCtrlMMB").Checked = true;
                Mouse(fm, Win32.WM_MBUTTONDOWN);
                Assert.Equal(before, ScreenTopMost());
                Hold(Win32.VK_CONTROL, true);
                Mouse(fm, Win32.WM_MBUTTONDOWN);
                Hold(Win32.VK_CONTROL, false);
                Assert.NotEqual(before, ScreenTopMost());
                Mouse(fm, Win32.WM_MBUTTONDOWN);   // Ctrl let go
                // The state stays changed, which shows the press without Ctrl was ignored rather
                // than toggling back.
                Assert.NotEqual(before, ScreenTopMost());
            }
        }

        [Fact]
        public void ADragSelectCopiesThenTheTextOptionsRewriteTheClipboard()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                Field<CheckBox>(fm, "chkCopyOn").Checked = true;
                Field<CheckBox>(fm, "chkCopyEsc").Checked = true;
                Field<CheckBox>(fm, "chkRemoveSpaces").Checked = true;
                Field<CheckBox>(fm, "chkRemoveNewLines").Checked = true;
                Clipboard.SetText("a b\r\nc d");   // what the window under the pointer copies
                // These two calls clear the pressed bits of C and Esc, so the checks after the
                // drag see only keys the program sent.
                Pressed(Win32.VK_C);
                Pressed(Win32.VK_ESCAPE);
                // Pressing at x 10 and releasing at x 200 is a drag-select, which sets off the
                // copy.
                LeftClick(fm, 200);
                // The copied a b, line break, c d comes back as abcd, with spaces and the line
                // break removed, once the copy has run on the message loop.
                Assert.True(Pump(() => Clipboard.GetText() == "abcd"));
                // Both C and Esc were sent: the copy keystroke, and also Esc because chkCopyEsc is
                // on.
                Assert.True(Pressed(Win32.VK_C));
                Assert.True(Pressed(Win32.VK_ESCAPE));
            }
        }

        [Fact]
        public void CopyFollowsTheChosenGestureAndTheSwitchKey()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                Field<CheckBox>(fm, "chkCopyOn").Checked = true;
                Pressed(Win32.VK_C);
                LeftClick(fm);   // drag-select: a click without moving copies nothing
                Assert.False(Pump(() => Pressed(Win32.VK_C)));

                Field<ComboBox>(fm, "cboCopy").SelectedIndex = 1;   // double click
                // A drag in double-click mode copies nothing.
                LeftClick(fm, 200);
                Assert.False(Pump(() => Pressed(Win32.VK_C)));
                // The button goes down 100 ms after the drag's release and up 50 ms later; a
                // second click this soon after the first counts as a double click and copies.
                Mouse(fm, Win32.WM_LBUTTONDOWN, 10, 10, 100);
                Mouse(fm, Win32.WM_LBUTTONUP, 10, 10, 50);
                Assert.True(Pump(() => Pressed(Win32.VK_C)));

                Field<ComboBox>(fm, "cboCopy").SelectedIndex = 2;   // held 200 ms
                // Holding for 150 ms falls short of the 200 ms this choice needs, so nothing is
                // copied; holding for 250 ms is enough.
                LeftClick(fm, 10, 150);
                Assert.False(Pump(() => Pressed(Win32.VK_C)));
                LeftClick(fm, 10, 250);
                Assert.True(Pump(() => Pressed(Win32.VK_C)));

                // With the switch key set to Shift, a click while Ctrl is held does not copy, and
                // a click while Shift is held does.
                Field<CheckBox>(fm, "chkCopySwitch").Checked = true;
                Field<ComboBox>(fm, "cboCopySwitch").SelectedIndex = 1;   // Shift
                Hold(Win32.VK_CONTROL, true);
                LeftClick(fm, 10, 250);
                Hold(Win32.VK_CONTROL, false);
                Assert.False(Pump(() => Pressed(Win32.VK_C)));
                Hold(Win32.VK_SHIFT, true);
                LeftClick(fm, 10, 250);
                Hold(Win32.VK_SHIFT, false);
                Assert.True(Pump(() => Pressed(Win32.VK_C)));
            }
        }

        [Fact]
        public void EachTextOptionRewritesTheCopiedText()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // With no option checked the text comes back unchanged.
                Assert.Equal("a b\r\nc", fm.RewriteText("a b\r\nc"));
                Field<CheckBox>(fm, "chkRemoveSpaces").Checked = true;
                Assert.Equal("ab\r\nc", fm.RewriteText("a b\r\nc"));
                Field<CheckBox>(fm, "chkAddSpaces").Checked = true;   // takes remove-spaces off
                Field<CheckBox>(fm, "chkRemoveNewLines").Checked = true;
                // Here the line break is dropped, joining b and c, the ideographic space stays and
                // one space is added at the end.
                Assert.Equal("a bc\u3000d ", fm.RewriteText("a b\nc\u3000d"));

                // The clipboard holds both HTML and plain text, so removing the format can be seen
                // as the HTML part going away while the text x stays.
                var data = new DataObject();
                data.SetData(DataFormats.Html, "<b>x</b>");
                data.SetData(DataFormats.UnicodeText, "x");
                Clipboard.SetDataObject(data, true);
                Field<CheckBox>(fm, "chkAddSpaces").Checked = false;
                Field<CheckBox>(fm, "chkRemoveNewLines").Checked = false;
                Field<CheckBox>(fm, "chkRemoveFormat").Checked = true;
                Field<CheckBox>(fm, "chkCopyOn").Checked = true;
                LeftClick(fm, 200);
                Assert.True(Pump(() => !Clipboard.ContainsData(DataFormats.Html)));
                Assert.Equal("x", Clipboard.GetText());
            }
        }

        [Fact]
        public void AMiddleClickPastesAfterEscOnlyWithCopyOn()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // Copy is still off, so a middle release sends no paste.
                Pressed(Win32.VK_V);
                Mouse(fm, Win32.WM_MBUTTONUP);
                Assert.False(Pump(() => Pressed(Win32.VK_V)));
                Field<CheckBox>(fm, "chkCopyOn").Checked = true;
                Field<CheckBox>(fm, "chkPasteEsc").Checked = true;
                // With copy on and chkPasteEsc checked, the middle release sends both V and Esc.
                Pressed(Win32.VK_ESCAPE);
                Mouse(fm, Win32.WM_MBUTTONUP);
                Assert.True(Pump(() => Pressed(Win32.VK_V)));
                Assert.True(Pressed(Win32.VK_ESCAPE));
            }
        }

        [Fact]
        public void PasteFollowsTheChosenGestureAndTheSwitchKey()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                Field<CheckBox>(fm, "chkCopyOn").Checked = true;
                Field<ComboBox>(fm, "cboPaste").SelectedIndex = 1;   // right click
                Pressed(Win32.VK_V);
                // Once right click is chosen, the middle button no longer pastes.
                Mouse(fm, Win32.WM_MBUTTONUP);
                Assert.False(Pump(() => Pressed(Win32.VK_V)));
                Mouse(fm, Win32.WM_RBUTTONUP);
                Assert.True(Pump(() => Pressed(Win32.VK_V)));

                Field<ComboBox>(fm, "cboPaste").SelectedIndex = 2;   // held 1000 ms
                // Holding for 900 ms is under the 1000 ms needed, so nothing is pasted. With the
                // Alt switch on, 1100 ms is long enough but still pastes only while Alt is held.
                LeftClick(fm, 10, 900);
                Assert.False(Pump(() => Pressed(Win32.VK_V)));
                Field<CheckBox>(fm, "chkPasteSwitch").Checked = true;
                Field<ComboBox>(fm, "cboPasteSwitch").SelectedIndex = 2;   // Alt
                LeftClick(fm, 10, 1100);
                Assert.False(Pump(() => Pressed(Win32.VK_V)));
                Hold(Win32.VK_MENU, true);
                LeftClick(fm, 10, 1100);
                Hold(Win32.VK_MENU, false);
                Assert.True(Pump(() => Pressed(Win32.VK_V)));
            }
        }

        [Fact]
        public void OneByOnePastesTheCopiedTextsInTheirOrder()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                Field<CheckBox>(fm, "chkCopyOn").Checked = true;
                // In one-by-one mode each copied text is added to the paste queue in the order it
                // was copied.
                Field<CheckBox>(fm, "chkPasteOneByOne").Checked = true;
                foreach (string copied in new[] { "one", "two" })
                {
                    Clipboard.SetText(copied);
                    LeftClick(fm, 200);
                    Assert.True(Pump(() => fm.pasteQueue.Contains(copied)));
                }
                // The clipboard now holds other, yet each middle release puts the queue's oldest
                // text on it, first one and then two, taking it off the queue until the queue is
                // empty.
                Clipboard.SetText("other");
                Mouse(fm, Win32.WM_MBUTTONUP);
                Assert.True(Pump(() => Clipboard.GetText() == "one"));
                Mouse(fm, Win32.WM_MBUTTONUP);
                Assert.True(Pump(() => Clipboard.GetText() == "two"));
                Assert.Empty(fm.pasteQueue);
            }
        }

        [Fact]
        public void TheApertureRingsAtEachPressWithItsButtonsColour()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // Checking the box creates the aperture, and unchecking it sets the field back to
                // null, as checked at the end.
                Field<CheckBox>(fm, "chkApertureOn").Checked = true;
                var aperture = Field<ScreenClickHighlighter>(fm, "aperture");
                Mouse(fm, Win32.WM_LBUTTONDOWN, 30, 40);
                // The effect's type is not named here, so its Position and Color are read by
                // property name through reflection.
                object ring = Field<object>(aperture, "_currentEffect");
                Assert.Equal(new Point(30, 40), ring.GetType().GetProperty("Position").GetValue(ring));
                Assert.Equal(aperture.LmbEffectColor, ring.GetType().GetProperty("Color").GetValue(ring));
                Mouse(fm, Win32.WM_RBUTTONDOWN, 50, 60);
                ring = Field<object>(aperture, "_currentEffect");
                Assert.Equal(aperture.RmbEffectColor, ring.GetType().GetProperty("Color").GetValue(ring));
                Field<CheckBox>(fm, "chkApertureOn").Checked = false;
                Assert.Null(Field<ScreenClickHighlighter>(fm, "aperture"));
            }
        }

        [Fact]
        public void EachPressPlaysItsButtonsSound()
        {
            DeleteSettings();
            // Two separate files are used, so the player's location shows which button's sound was
            // chosen.
            string left = Path.Combine(Path.GetTempPath(), "tmk_left.wav"), right = Path.Combine(Path.GetTempPath(), "tmk_right.wav");
            foreach (string wav in new[] { left, right })   // a valid, silent WAV: a header and no samples
                File.WriteAllBytes(wav, Convert.FromBase64String("UklGRiQAAABXQVZFZm10IBAAAAABAAEAQB8AAIA+AAACABAAZGF0YQAAAAA="));
            using (FormMain fm = StartBehindTheGate())
            {
                Field<TextBox>(fm, "txtAudioPath").Text = left;
                Field<TextBox>(fm, "txtAudioPath2").Text = right;
                var player = Field<SoundPlayer>(fm, "player");
                Mouse(fm, Win32.WM_LBUTTONDOWN);
                // With sounds off no location is ever set, so it stays empty.
                Assert.Equal("", player.SoundLocation);   // sounds off
                Field<CheckBox>(fm, "chkAudioOn").Checked = true;
                Mouse(fm, Win32.WM_LBUTTONDOWN);
                Assert.Equal(left, player.SoundLocation);
                Mouse(fm, Win32.WM_RBUTTONDOWN);
                Assert.Equal(right, player.SoundLocation);
            }
        }

        [Fact]
        public void TheHookReactsToNothingWhileTheTrayMenuIsOpen()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // While the tray menu is open the middle press leaves the window as it was; after
                // the menu is closed the same press toggles.
                Field<CheckBox>(fm, "chkApply2NoCaption").Checked = true;
                bool before = ScreenTopMost();
                var menu = Field<ContextMenuStrip>(fm, "cmsNotifyIcon");
                menu.Show(0, 0);
                Mouse(fm, Win32.WM_MBUTTONDOWN);
                Assert.Equal(before, ScreenTopMost());
                menu.Close();
                Mouse(fm, Win32.WM_MBUTTONDOWN);
                Assert.NotEqual(before, ScreenTopMost());
            }
        }
    }
}
