/*
 * Drives the main form's buttons, tray icon, tray menu and close handling, and checks what each
 * leaves behind on the form, the clipboard, the per-user Run registry key and the settings file.
 * Each test first deletes the settings so the form starts on its defaults, then opens it with
 * StartBehindTheGate. Field and Call reach controls and handlers by their names as strings, so a
 * renamed member is caught only when the tests run.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
using QuateVia;
using Xunit;
using static TopMostKing.Tests.TestState;

namespace TopMostKing.Tests
{
    public class ButtonAndTrayTests
    {
        [Fact]
        public void ButtonsTopMostHideClearAndAutoStart()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                // The button toggles, so the first click sets TopMost and the second clears it;
                // the asserts rely on the form starting not topmost.
                Field<Button>(fm, "btnTopMost").PerformClick();
                Assert.True(fm.TopMost);
                Field<Button>(fm, "btnTopMost").PerformClick();
                Assert.False(fm.TopMost);

                // Both the system clipboard and the form's own paste queue are filled, so the
                // clear button is seen to empty each of them and not just one.
                Clipboard.SetText("copied");
                fm.pasteQueue.Enqueue("queued");
                Field<Button>(fm, "btnClearCB").PerformClick();
                Assert.False(Clipboard.ContainsText());
                Assert.Empty(fm.pasteQueue);

                var autoStart = Field<CheckBox>(fm, "chkAutoStart");
                autoStart.Checked = true;
                // Checking the box writes the quoted executable path under the value name
                // TopMostKing in the current user's Run key. Unchecking it removes that value, so
                // GetValue then returns null.
                using (RegistryKey run = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Run"))
                    Assert.Equal("\"" + Application.ExecutablePath + "\"", run.GetValue("TopMostKing"));
                autoStart.Checked = false;
                using (RegistryKey run = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Run"))
                    Assert.Null(run.GetValue("TopMostKing"));

                Field<Button>(fm, "btnHide2Tray").PerformClick();
                Assert.False(fm.Visible);
            }
        }

        [Fact]
        public void TrayShowsTheWindowTheCloseBoxHidesItAndTheMenuWorks()
        {
            DeleteSettings();
            // There is no using block here because the close box must leave the form alive; the
            // tray Exit item at the end disposes it.
            FormMain fm = StartBehindTheGate();
            fm.Close();   // the close box
            Assert.False(fm.Visible);
            Assert.False(fm.IsDisposed);
            // A left click on the tray icon brings the hidden window back.
            Call(fm, "notifyIcon1_MouseClick", fm, new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
            Assert.True(fm.Visible);

            var login = Field<ToolStripMenuItem>(fm, "tsmiLidLogin");
            // The login item flips its caption on each click, so two clicks bring back the
            // starting text.
            login.PerformClick();
            Assert.Equal("退出登录", login.Text);
            login.PerformClick();
            Assert.Equal("登录", login.Text);

            var menu = Field<ContextMenuStrip>(fm, "cmsNotifyIcon");
            menu.Show(0, 0);
            Assert.False(Field<ToolStripMenuItem>(fm, "tsmiSetup").Enabled);   // the window is shown
            var version = Field<ToolStripMenuItem>(fm, "tsmiVersion");
            version.ShowDropDown();
            Assert.Equal("版本 1.0.0", version.Text);
            menu.Close();

            // DialogCloser collects the dialogs opened in its scope. Forms gives their types in
            // the order they opened, so the register dialog must come before the about box.
            using (var closer = new DialogCloser())
            {
                Field<ToolStripMenuItem>(fm, "tsmiRegister").PerformClick();
                Field<ToolStripMenuItem>(fm, "tsmiAbout").PerformClick();
                Assert.Equal(new[] { typeof(FormRegister), typeof(AboutForm) }, closer.Forms);
            }

            // A setting changed just before Exit is found in the settings file afterwards, so Exit
            // saves the settings before the form is disposed.
            Field<CheckBox>(fm, "chkCopyOn").Checked = true;
            Field<ToolStripMenuItem>(fm, "tsmiExit").PerformClick();
            Assert.True(fm.IsDisposed);
            Assert.Equal("true", System.Xml.Linq.XElement.Load(MruPath).Element("chkCopyOn").Value);
            TakeUpPendingQuit();
        }
    

        [Fact]
        public void ClosedWritesTheSettingsAndTakesTheTrayIconTheHookThePointerTheGifAndTheApertureAway()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            {
                Field<CheckBox>(fm, "chkAudioOn").Checked = true;
                Field<CheckBox>(fm, "chkApertureOn").Checked = true;
                Field<ComboBox>(fm, "cboIcons").SelectedIndex = 1;
                Field<CheckBox>(fm, "chkIconOn").Checked = true;
                var aperture = Field<ScreenClickHighlighter>(fm, "aperture");
                IntPtr hook = Field<IntPtr>(fm, "mouseHook");
                // The closed handler is called directly with ApplicationExitCall as the reason.
                // Each check below looks at one thing it gives back: the tray icon, the mouse
                // hook, the aperture, the system pointer, the GIF player and the settings.
                Call(fm, "FormMain_FormClosed", fm, new FormClosedEventArgs(CloseReason.ApplicationExitCall));
                Assert.False(Field<NotifyIcon>(fm, "notifyIcon1").Visible);
                // Unhooking a handle that is already unhooked returns false, which is how the test
                // sees that the handler released the hook.
                Assert.False(Win32.UnhookWindowsHookEx(hook));   // already taken away
                Assert.True(Field<bool>(aperture, "_disposed"));
                Assert.Equal(0, StubCursor("id"));   // the system pointers are back
                Assert.True(Field<FormGifPlayer>(fm, "fgp").IsDisposed);
                Assert.Equal("true", System.Xml.Linq.XElement.Load(MruPath).Element("chkAudioOn").Value);
            }
        }
    }
}
