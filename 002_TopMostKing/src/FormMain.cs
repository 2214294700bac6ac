/*
 * Main settings window of a tray utility built around a global low-level mouse hook. A middle
 * press toggles the top-most state of the window under the pointer, and button gestures send
 * Ctrl+C and Ctrl+V. Copied text can be rewritten and queued for one-by-one pasting, and clicks
 * can play a sound, show a highlight or show a GIF near the pointer. Each option's change handler
 * copies the control's value into a field the hook reads and stores it in the Mru XML under the
 * control's name; LoadOptions replays the stored values through those handlers at start. Pointer
 * schemes (.tmk files, XML UserMP) carry four icons with hotspots, sounds and GIF settings, which
 * SetGlobalCursors turns into a replacement system pointer. Closing the window only hides it, and
 * FormClosed removes the hook and puts the system pointers back.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Media;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Xml.Linq;
using System.Xml.Serialization;
using Microsoft.Win32;
using QuateVia;

namespace TopMostKing
{
    public partial class FormMain : Form
    {
        /// <summary>
        /// Static language switch read by btnImportUserMP_Click to choose the English or Chinese
        /// dialog texts.
        /// </summary>
        public static bool enVersion = false;

        /// <summary>
        /// The gate for the custom pointer and the always-shown GIF: SetGlobalCursors and
        /// cboGifShowMethodsValueUpdate test it before acting.
        /// </summary>
        internal bool registered;
        internal string rc = "";
        /// <summary>
        /// Creation time of mru.xml as an invariant-culture string, set once in FormMain_Load.
        /// </summary>
        internal string xmlCt;
        internal string urlHome = "http://www.tmk-vendor.example";
        /// <summary>
        /// Per-user folder under ApplicationData holding mru.xml, the user schemes (*.tmk) and the
        /// generated TopMostKing.cur.
        /// </summary>
        internal string mruDir;
        internal Mru mruObj;
        internal string instDir;
        /// <summary>
        /// Folder of the last file imported through the dialog; empty until the first import, when
        /// the dialog opens in the program's Cursors folder instead.
        /// </summary>
        internal string fdDir = "";
        internal RegTry rt;
        private bool lidLoggedIn;
        /// <summary>
        /// The GIF player window, created with the form and disposed in FormMain_FormClosed.
        /// </summary>
        private readonly FormGifPlayer fgp = new FormGifPlayer();

        /// <summary>The copied texts that one-by-one pasting puts back in order.</summary>
        internal readonly Queue<string> pasteQueue = new Queue<string>();

        /// <summary>
        /// Mirrors of the check boxes, set by their CheckedChanged handlers, so the hook and the
        /// copy and paste steps read plain fields instead of controls.
        /// </summary>
        internal bool TmkOn, CtrlMMB, Apply2NoCaption, CopyOn, CopySwitch, CopyEsc, PasteSwitch, PasteEsc,
            PasteOneByOne, RemoveSpaces, AddSpaces, RemoveNewLines, RemoveFormat, ApertureOn, IconOn, AudioOn;

        private const string RunKey = @"Software\Microsoft\Windows\CurrentVersion\Run";

        public FormMain()
        {
            InitializeComponent();
        }

        // 启动与设置 ***********************************************************

        private void FormMain_Load(object sender, EventArgs e)
        {
            // The product texts and links are given to RegTry before its instance is created.
            RegTry.ProductName = "置顶王";
            RegTry.ProductVersion = Application.ProductVersion;
            RegTry.ProductSiteText = "www.tmk-vendor.example";
            RegTry.ProductSiteLink = urlHome;
            RegTry.ProductIntroductionLink = urlHome + "/prod_tmk/ch/intro.html";
            RegTry.ProductTutorialLink = urlHome + "/prod_tmk/ch/videos.html";
            rt = new RegTry();
            rt.OnLogin += rt_OnLogin;
            rt.OnLogout += rt_OnLogout;

            // instDir is the base for built-in schemes, audio files and the import dialog's first
            // folder.
            instDir = Application.StartupPath;
            mruDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TopMostKing");
            // CreateDirectory does nothing when the folder already exists, so every start can call
            // it.
            Directory.CreateDirectory(mruDir);
            string mruPath = Path.Combine(mruDir, "mru.xml");
            mruObj = new Mru(mruPath);
            // The invariant culture keeps this string the same whatever the user's regional
            // format.
            xmlCt = File.GetCreationTime(mruPath).ToString(CultureInfo.InvariantCulture);
            // Counted before the user schemes are appended, so indexes below builtInMPs are the
            // designer's built-in schemes.
            builtInMPs = cboIcons.Items.Count;
            string[] userMPs = Directory.GetFiles(mruDir, "*.tmk").Select(Path.GetFileNameWithoutExtension).OrderBy(n => n).ToArray();
            cboIcons.Items.AddRange(userMPs);
            // cboGifs gets the same items in the same order because cboIcons and cboGifs set each
            // other's SelectedIndex by number.
            cboGifs.Items.AddRange(cboIcons.Items.Cast<object>().ToArray());
            cboAudios2.Items.AddRange(cboAudios.Items.Cast<object>().ToArray());
            // Runs after both lists are filled, so a stored cboIcons index can point at a user
            // scheme.
            LoadOptions(false);
            // Setting chkAutoStart raises its handler, which rewrites the Run value with the
            // current executable path when it is checked.
            using (RegistryKey run = Registry.CurrentUser.OpenSubKey(RunKey))
                chkAutoStart.Checked = run != null && run.GetValue(Application.ProductName) != null;

            // FormRegister ends the program when it is closed unregistered.
            if (!registered)
                new FormRegister().ShowDialog();
            mouseProc = MouseHookProc;   // the field keeps the callback alive for as long as the hook
            // Thread id 0 with WH_MOUSE_LL makes the hook global; it is installed only after the
            // registration dialog has returned.
            mouseHook = Win32.SetWindowsHookEx(Win32.WH_MOUSE_LL, mouseProc, Win32.GetModuleHandle(null), 0);
            SetGlobalCursors();   // the pointer scheme and the GIF start only behind the gate
            // Applies the stored GIF show method now that the registered flag is known, showing
            // the GIF at once for the "always" method.
            cboGifShowMethodsValueUpdate();
            notifyIcon1.Visible = true;
        }

        /// <summary>
        /// Each option's control and its default; the option's Mru element has the control's name. A
        /// null default is the value that the pointer scheme chosen in cboIcons puts there.
        /// </summary>
        private Dictionary<Control, object> OptionDefaults()
        {
            // The defaults are typed to match the unboxing casts in LoadOptions: bool for check
            // boxes, int for combo boxes and the track bar, and decimal (200m, not 200) for
            // NumericUpDown, because unboxing a boxed int as decimal throws.
            return new Dictionary<Control, object>
            {
                { chkTmkOn, true }, { chkCtrlMMB, false }, { chkApply2NoCaption, false },
                { chkPasteOneByOne, false }, { chkCopyOn, false }, { cboCopy, 0 }, { nudLmbLag, 200m },
                { chkCopySwitch, false }, { cboCopySwitch, 0 }, { chkCopyEsc, false },
                { cboPaste, 0 }, { nudLmbLag2, 1000m }, { chkPasteSwitch, false }, { cboPasteSwitch, 0 }, { chkPasteEsc, false },
                { chkRemoveSpaces, false }, { chkAddSpaces, false }, { chkRemoveNewLines, false }, { chkRemoveFormat, false },
                { chkApertureOn, false }, { chkAudioOn, false },
                { cboIconTypes, 0 }, { tbIconDist, 0 }, { chkShowHotSpots, false }, { cboIcons, 0 },
                { txtIconPath, null }, { txtIconPath2, null }, { txtIconPath3, null }, { txtIconPath4, null },
                { nudXicon1, null }, { nudXicon2, null }, { nudXicon3, null }, { nudXicon4, null },
                { nudYicon1, null }, { nudYicon2, null }, { nudYicon3, null }, { nudYicon4, null },
                { txtAudioPath, null }, { txtAudioPath2, null }, { txtGifPath, null }, { nudGifLag, null }, { nudGifScale, null },
                { nudGifOpacity, null }, { nudGifOffsetX, null }, { nudGifOffsetY, null }, { cboGifShowMethods, null },
                { chkIconOn, false },
            };
        }

        /// <summary>
        /// Puts each option's stored value, or its default, into its control, whose handler takes it up.
        /// The stored values are all read first: a handler writes into the Mru elements of other options.
        /// </summary>
        private void LoadOptions(bool defaults)
        {
            // new XElement(XElement) makes a deep copy, so handlers that write into mruXElem
            // during the loop don't change what is read here.
            XElement saved = new XElement(mruObj.mruXElem);
            foreach (KeyValuePair<Control, object> option in OptionDefaults())
            {
                // With defaults true every stored value is ignored, so each control falls back to
                // its default, or keeps its value when that default is null.
                XElement stored = defaults ? null : saved.Element(option.Key.Name);
                // A null default with no stored value leaves the control as the chosen scheme
                // filled it.
                if (stored == null && option.Value == null)
                    continue;
                // The explicit XElement casts parse the element's text; a stored value that
                // doesn't parse as the control's type throws.
                if (option.Key is CheckBox chk)
                    chk.Checked = stored == null ? (bool)option.Value : (bool)stored;
                else if (option.Key is ComboBox cbo)
                    cbo.SelectedIndex = stored == null ? (int)option.Value : (int)stored;
                else if (option.Key is TrackBar tb)
                    tb.Value = stored == null ? (int)option.Value : (int)stored;
                else if (option.Key is TextBox txt)
                    txt.Text = stored == null ? (string)option.Value : (string)stored;
                else
                    ((NumericUpDown)option.Key).Value = stored == null ? (decimal)option.Value : (decimal)stored;
            }
        }

        /// <summary>
        /// Returns RijndaelSimple.Encrypt of rc with the fixed arguments written here.
        /// </summary>
        internal string CalcTmkId4mRc(string rc)
        {
            return RijndaelSimple.Encrypt(rc, "TopMostKing", "tmk.salt", 2, "@1B2c3D4e5F6g7H8", 256);
        }

        /// <summary>
        /// Opens a link or folder with its default handler; a failure is shown as a message instead
        /// of being thrown.
        /// </summary>
        private void OpenPage(string address)
        {
            try
            {
                _ = Process.Start(address);
            }
            catch (Exception ex)
            {
                _ = MessageBox.Show(this, ex.Message, TmkStrings.msgInfo, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Show alone would leave a minimized window minimized, so the state is set to Normal
        /// before activating.
        /// </summary>
        private void ShowSetup()
        {
            Show();
            WindowState = FormWindowState.Normal;
            Activate();
        }

        private void FormMain_Deactivate(object sender, EventArgs e)
        {
            // Saving on every loss of focus writes the options to disk even if the program is
            // later ended without Exit.
            mruObj.Save();
        }

        private void FormMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The close box only hides the window; the tray menu's Exit ends the program.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                Hide();
            }
        }

        /// <summary>
        /// Runs on Exit: saves, removes the tray icon, unhooks, and restores the system pointers
        /// with SPI_SETCURSORS before disposing the highlighter, GIF player and RegTry.
        /// </summary>
        private void FormMain_FormClosed(object sender, FormClosedEventArgs e)
        {
            mruObj.Save();
            notifyIcon1.Visible = false;
            // After the hook is removed, MouseHookProc is no longer called, so the aperture and
            // player it uses can be disposed.
            Win32.UnhookWindowsHookEx(mouseHook);
            Win32.SystemParametersInfo(Win32.SPI_SETCURSORS, 0, IntPtr.Zero, 0);
            aperture?.Dispose();
            fgp.Dispose();
            rt.Dispose();
            rt.LidClose();
        }

        // 选项 *****************************************************************

        private void chkTmkOn_CheckedChanged(object sender, EventArgs e)
        {
            TmkOn = chkTmkOn.Checked;
            mruObj.SetOption(chkTmkOn.Name, TmkOn);
        }

        private void chkCtrlMMB_CheckedChanged(object sender, EventArgs e)
        {
            CtrlMMB = chkCtrlMMB.Checked;
            mruObj.SetOption(chkCtrlMMB.Name, CtrlMMB);
        }

        private void chkApply2NoCaption_CheckedChanged(object sender, EventArgs e)
        {
            Apply2NoCaption = chkApply2NoCaption.Checked;
            mruObj.SetOption(chkApply2NoCaption.Name, Apply2NoCaption);
        }

        private void chkCopyOn_CheckedChanged(object sender, EventArgs e)
        {
            CopyOn = chkCopyOn.Checked;
            mruObj.SetOption(chkCopyOn.Name, CopyOn);
        }

        /// <summary>
        /// Copy gesture: 0 drag selection, 1 double click, 2 long press of at least nudLmbLag ms,
        /// as tested in MouseHookProc.
        /// </summary>
        private void cboCopy_SelectedIndexChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(cboCopy.Name, cboCopy.SelectedIndex);
        }

        /// <summary>
        /// Minimum left-button hold in milliseconds for copy gesture 2.
        /// </summary>
        private void nudLmbLag_ValueChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(nudLmbLag.Name, nudLmbLag.Value);
        }

        /// <summary>Shared by chkCopySwitch, chkCopyEsc and chkPasteEsc.</summary>
        private void chkCopySwitch_CheckedChanged(object sender, EventArgs e)
        {
            CopySwitch = chkCopySwitch.Checked;
            CopyEsc = chkCopyEsc.Checked;
            PasteEsc = chkPasteEsc.Checked;
            mruObj.SetOption(chkCopySwitch.Name, CopySwitch);
            mruObj.SetOption(chkCopyEsc.Name, CopyEsc);
            mruObj.SetOption(chkPasteEsc.Name, PasteEsc);
        }

        private void cboCopySwitch_SelectedIndexChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(cboCopySwitch.Name, cboCopySwitch.SelectedIndex);
        }

        /// <summary>
        /// Paste gesture: 0 middle release, 1 right release, 2 left release after at least
        /// nudLmbLag2 ms.
        /// </summary>
        private void cboPaste_SelectedIndexChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(cboPaste.Name, cboPaste.SelectedIndex);
        }

        private void nudLmbLag2_ValueChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(nudLmbLag2.Name, nudLmbLag2.Value);
        }

        private void chkPasteSwitch_CheckedChanged(object sender, EventArgs e)
        {
            PasteSwitch = chkPasteSwitch.Checked;
            mruObj.SetOption(chkPasteSwitch.Name, PasteSwitch);
        }

        private void cboPasteSwitch_SelectedIndexChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(cboPasteSwitch.Name, cboPasteSwitch.SelectedIndex);
        }

        private void chkRemoveFormat_CheckedChanged(object sender, EventArgs e)
        {
            RemoveFormat = chkRemoveFormat.Checked;
            mruObj.SetOption(chkRemoveFormat.Name, RemoveFormat);
        }

        private void chkApertureOn_CheckedChanged(object sender, EventArgs e)
        {
            // The flag is set before the highlighter is created, and the hook uses aperture only
            // while ApertureOn is true; both run on the UI thread.
            ApertureOn = chkApertureOn.Checked;
            mruObj.SetOption(chkApertureOn.Name, ApertureOn);
            if (ApertureOn && aperture == null)
                aperture = new ScreenClickHighlighter();
            else if (!ApertureOn && aperture != null)
            {
                aperture.Dispose();
                aperture = null;
            }
        }

        private void chkIconOn_CheckedChanged(object sender, EventArgs e)
        {
            // SetGlobalCursors always restores the system pointers first, so turning the option
            // off is enough to undo the custom pointer.
            IconOn = chkIconOn.Checked;
            mruObj.SetOption(chkIconOn.Name, IconOn);
            SetGlobalCursors();
        }

        private void chkAudioOn_CheckedChanged(object sender, EventArgs e)
        {
            AudioOn = chkAudioOn.Checked;
            mruObj.SetOption(chkAudioOn.Name, AudioOn);
        }

        private void chkAutoStart_CheckedChanged(object sender, EventArgs e)
        {
            // CreateSubKey opens the Run key, creating it when absent; the path is quoted so a
            // folder with spaces still starts.
            using (RegistryKey run = Registry.CurrentUser.CreateSubKey(RunKey))
            {
                if (chkAutoStart.Checked)
                    run.SetValue(Application.ProductName, "\"" + Application.ExecutablePath + "\"");
                else
                    run.DeleteValue(Application.ProductName, false);
            }
        }

        // 按钮 *****************************************************************

        private void btnHomePage_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_tmk/ch/index.html");
        }

        private void btnGuide_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_tmk/ch/guide.html");
        }

        private void btnDefault_Click(object sender, EventArgs e)
        {
            // Resets every control to its default through its handler, which also writes the
            // default into mruObj; the Save makes it lasting.
            LoadOptions(true);
            mruObj.Save();
        }

        private void btnClearCB_Click(object sender, EventArgs e)
        {
            // Clears the pending one-by-one texts too, so a later paste gesture cannot put back
            // text cleared from the clipboard.
            Clipboard.Clear();
            pasteQueue.Clear();
        }

        private void btnTopMost_Click(object sender, EventArgs e)
        {
            // Toggles only this settings window's own top-most state.
            TopMost = !TopMost;
        }

        private void btnHide2Tray_Click(object sender, EventArgs e)
        {
            Hide();
        }

        private void linkMoreIcons_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            OpenPage(urlHome + "/prod_tmk/ch/icons.html");
        }

        // 托盘 *****************************************************************

        private void notifyIcon1_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ShowSetup();
        }

        private void cmsNotifyIcon_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // "Setup" is only useful while the window is hidden.
            tsmiSetup.Enabled = !Visible;
        }

        /// <summary>
        /// The menu item toggles; lidLoggedIn and its text change only when RegTry raises OnLogin
        /// or OnLogout.
        /// </summary>
        private void tsmiLidLogin_Click(object sender, EventArgs e)
        {
            if (lidLoggedIn)
                rt.LidLogout();
            else
                rt.LidLogin(Handle);
        }

        private void rt_OnLogin(object sender, EventArgs e)
        {
            lidLoggedIn = true;
            tsmiLidLogin.Text = TmkStrings.strLogout;
        }

        private void rt_OnLogout(object sender, EventArgs e)
        {
            lidLoggedIn = false;
            tsmiLidLogin.Text = TmkStrings.strLogin;
        }

        private void tsmiSetup_Click(object sender, EventArgs e)
        {
            ShowSetup();
        }

        private void tsmiIntroTAD_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_tad/ch/intro.html");
        }

        private void tsmiIntroNIC_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_nic/ch/intro.html");
        }

        private void tsmiIntroPWS_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_pws/ch/intro.html");
        }

        private void tsmiOtherSolutions_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/solutions.html");
        }

        private void tsmiInstallDir_Click(object sender, EventArgs e)
        {
            OpenPage(instDir);
        }

        private void tsmiVersion_DropDownOpening(object sender, EventArgs e)
        {
            tsmiVersion.Text = string.Format(TmkStrings.strVersion, Application.ProductVersion);
        }

        private void tsmiCheckUpdate_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_tmk/ch/download.html");
        }

        private void tsmiReleaseNote_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_tmk/ch/release_note.html");
        }

        private void tsmiVideos_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_tmk/ch/videos.html");
        }

        private void tsmiRegister_Click(object sender, EventArgs e)
        {
            new FormRegister().ShowDialog();
        }

        private void tsmiAbout_Click(object sender, EventArgs e)
        {
            rt.ShowAboutForm();
        }

        private void tsmiExit_Click(object sender, EventArgs e)
        {
            // Application.Exit closes the form with a reason other than UserClosing, so
            // FormMain_FormClosing lets it close and FormMain_FormClosed runs.
            mruObj.Save();
            Application.Exit();
        }

        private void cmsNotifyIcon_Opened(object sender, EventArgs e)
        {
            // While the tray menu is open the hook ignores the buttons, so clicks on the menu
            // don't trigger gestures, GIFs or sounds.
            hookPaused = true;
        }

        private void cmsNotifyIcon_Closed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            hookPaused = false;
        }

        // 鼠标钩子 *************************************************************

        private Win32.LowLevelMouseProc mouseProc;
        /// <summary>
        /// The hook handle, kept for CallNextHookEx and for UnhookWindowsHookEx on close.
        /// </summary>
        private IntPtr mouseHook;
        private bool hookPaused;
        private ScreenClickHighlighter aperture;
        private readonly SoundPlayer player = new SoundPlayer();
        /// <summary>
        /// The press point and time of the last left press, compared on the next press for a double
        /// click and on release for drag and hold.
        /// </summary>
        private Point lmbDownPt;
        private uint lmbDownTime;
        /// <summary>
        /// Whether the last left press came within the system's double-click time and rectangle of
        /// the press before it.
        /// </summary>
        private bool lmbDoubleClick;

        /// <summary>The global mouse hook: reacts to the buttons by the options, then passes each event on.</summary>
        private IntPtr MouseHookProc(int nCode, IntPtr wParam, IntPtr lParam)
        {
            // A negative nCode must be passed on untouched; the event is always passed on, so the
            // hook never swallows a click.
            if (nCode >= 0 && !hookPaused)
            {
                var info = (Win32.MSLLHOOKSTRUCT)Marshal.PtrToStructure(lParam, typeof(Win32.MSLLHOOKSTRUCT));
                var pt = new Point(info.pt.x, info.pt.y);
                // wParam is the mouse message; lParam points at the MSLLHOOKSTRUCT with screen
                // coordinates and a millisecond time stamp.
                switch ((int)wParam)
                {
                    case Win32.WM_LBUTTONDOWN:
                        // Unsigned subtraction still gives the right gap when the time stamp
                        // wraps. Example: with a 500 ms double-click time, presses at 1000 and
                        // 1400 give 400 ≤ 500, a double click if the pointer stayed inside the
                        // double-click rectangle.
                        lmbDoubleClick = info.time - lmbDownTime <= SystemInformation.DoubleClickTime
                            && !Apart(pt, lmbDownPt, SystemInformation.DoubleClickSize);
                        lmbDownTime = info.time;
                        lmbDownPt = pt;
                        GifOn(2, pt);
                        if (ApertureOn)
                            aperture.AddLeftClickEffect(pt);
                        if (AudioOn)
                            PlayAudio(txtAudioPath.Text);
                        break;
                    case Win32.WM_LBUTTONUP:
                        // How long the left button was held; with presses at 1000 and release at
                        // 1250 this is 250, enough for copy gesture 2 at the default 200 ms.
                        uint held = info.time - lmbDownTime;
                        int copy = cboCopy.SelectedIndex;
                        // && binds tighter than ||, so exactly one of the three copy gestures is
                        // tested, according to cboCopy's index. Example: copy 0 with a DragSize of
                        // 4×4 fires when the release is more than 2 px from the press on either
                        // axis.
                        if (CopyOn && SwitchHeld(CopySwitch, cboCopySwitch) && (copy == 0 && Apart(pt, lmbDownPt, SystemInformation.DragSize)
                            || copy == 1 && lmbDoubleClick || copy == 2 && held >= nudLmbLag.Value))
                            BeginInvoke((Action)Copy);
                        // One-by-one pasting only fires on a left release held long enough; the
                        // other paste gestures are tested on their own releases below.
                        PasteOn(cboPaste.SelectedIndex == 2 && held >= nudLmbLag2.Value);
                        break;
                    case Win32.WM_RBUTTONDOWN:
                        GifOn(3, pt);
                        if (ApertureOn)
                            aperture.AddRightClickEffect(pt);
                        if (AudioOn)
                            PlayAudio(txtAudioPath2.Text);
                        break;
                    case Win32.WM_RBUTTONUP:
                        PasteOn(cboPaste.SelectedIndex == 1);
                        break;
                    case Win32.WM_MBUTTONDOWN:
                        GifOn(4, pt);
                        // With CtrlMMB the toggle needs Ctrl held at the moment of the middle
                        // press.
                        if (TmkOn && (!CtrlMMB || KeyHeld(Win32.VK_CONTROL)))
                            ToggleTopMost(info.pt);
                        break;
                    case Win32.WM_MBUTTONUP:
                        PasteOn(cboPaste.SelectedIndex == 0);
                        break;
                    case Win32.WM_MOUSEMOVE:
                        GifOn(6, pt);
                        break;
                }
            }
            return Win32.CallNextHookEx(mouseHook, nCode, wParam, lParam);
        }

        /// <summary>Whether b lies outside the rectangle of the given size centred on a.</summary>
        private static bool Apart(Point a, Point b, Size size)
        {
            // Integer halves of the size. Example: with a 4×4 size, points 3 px apart horizontally
            // are apart, 2 px apart are not.
            return Math.Abs(a.X - b.X) > size.Width / 2 || Math.Abs(a.Y - b.Y) > size.Height / 2;
        }

        private static bool KeyHeld(byte key)
        {
            // The high bit of GetAsyncKeyState is set while the key is down at the time of the
            // call.
            return (Win32.GetAsyncKeyState(key) & 0x8000) != 0;
        }

        /// <summary>True when the switch is off, or while its key (Ctrl, Shift, Alt in the list's order) is held.</summary>
        private static bool SwitchHeld(bool switchOn, ComboBox key)
        {
            // The combo index picks the key from this array; index 1, for example, means Shift.
            return !switchOn || KeyHeld(new[] { Win32.VK_CONTROL, Win32.VK_SHIFT, Win32.VK_MENU }[key.SelectedIndex]);
        }

        /// <summary>Presses the keys in order and lets them go in reverse order.</summary>
        private static void PressKeys(params byte[] keys)
        {
            // Sending the key-downs in order and the key-ups in reverse makes Ctrl+C reach the
            // target as a held Ctrl with C.
            foreach (byte key in keys)
                Win32.keybd_event(key, 0, 0, UIntPtr.Zero);
            for (int i = keys.Length - 1; i >= 0; i--)
                Win32.keybd_event(keys[i], 0, Win32.KEYEVENTF_KEYUP, UIntPtr.Zero);
        }

        /// <summary>Toggles the top-most state of the top-level window under the point.</summary>
        private void ToggleTopMost(Win32.Point pt)
        {
            // GA_ROOT climbs from the child control under the point to its top-level window.
            IntPtr hwnd = Win32.GetAncestor(Win32.WindowFromPoint(pt), Win32.GA_ROOT);
            // WS_CAPTION is two style bits, so both must be set for a window to count as
            // captioned; && binds tighter than ||, so an uncaptioned window is skipped only while
            // Apply2NoCaption is off.
            if (hwnd == IntPtr.Zero || (Win32.GetWindowLong(hwnd, Win32.GWL_STYLE) & Win32.WS_CAPTION) != Win32.WS_CAPTION && !Apply2NoCaption)
                return;
            bool topMost = (Win32.GetWindowLong(hwnd, Win32.GWL_EXSTYLE) & Win32.WS_EX_TOPMOST) != 0;
            // The flags change only the z-order: the window keeps its place and size and is not
            // activated.
            Win32.SetWindowPos(hwnd, topMost ? Win32.HWND_NOTOPMOST : Win32.HWND_TOPMOST, 0, 0, 0, 0,
                Win32.SWP_NOMOVE | Win32.SWP_NOSIZE | Win32.SWP_NOACTIVATE);
        }

        /// <summary>Copies the selection, then rewrites the copied text by the text options.</summary>
        private async void Copy()
        {
            // The keys go to whichever window has the keyboard focus at this moment.
            PressKeys(Win32.VK_CONTROL, Win32.VK_C);
            if (CopyEsc)
                PressKeys(Win32.VK_ESCAPE);
            // The await returns to the UI thread, which the Clipboard calls below need.
            await Task.Delay(100);   // time for the window under the pointer to fill the clipboard
            if (!Clipboard.ContainsText())
                return;
            // Clipboard text that rewrites to nothing is neither put back nor queued.
            string text = RewriteText(Clipboard.GetText());
            if (text == "")
                return;
            // SetText replaces all clipboard formats with plain text, which is how RemoveFormat
            // drops the formatting even when no text option changed the text.
            if (RemoveSpaces || AddSpaces || RemoveNewLines || RemoveFormat)
                Clipboard.SetText(text);   // plain text only
            if (PasteOneByOne)
                pasteQueue.Enqueue(text);
        }

        /// <summary>
        /// Rewrites in a fixed order: remove spaces, remove line breaks, then add one trailing
        /// space. Example: "a b\r\nc" with RemoveNewLines and AddSpaces gives "a bc "; with
        /// RemoveSpaces and RemoveNewLines it gives "abc". Only the space character is removed, not
        /// tabs.
        /// </summary>
        internal string RewriteText(string text)
        {
            if (RemoveSpaces)
                text = text.Replace(" ", "");
            // "\r\n" goes first so a Windows line break is removed as one pair, then any lone "\n"
            // or "\r".
            if (RemoveNewLines)
                text = text.Replace("\r\n", "").Replace("\n", "").Replace("\r", "");
            if (AddSpaces)
                text += " ";
            return text;
        }

        /// <summary>Pastes after the paste gesture, when the copy and paste options allow it.</summary>
        private void PasteOn(bool gesture)
        {
            // Pasting needs CopyOn as well as the paste gesture, and the paste switch key when
            // that switch is on.
            if (CopyOn && gesture && SwitchHeld(PasteSwitch, cboPasteSwitch))
                BeginInvoke((Action)Paste);
        }

        private void Paste()
        {
            if (PasteEsc)
                PressKeys(Win32.VK_ESCAPE);
            // With an empty queue nothing is taken, and Ctrl+V pastes whatever the clipboard
            // holds.
            if (PasteOneByOne && pasteQueue.Count > 0)
                Clipboard.SetText(pasteQueue.Dequeue());
            PressKeys(Win32.VK_CONTROL, Win32.VK_V);
        }

        private void PlayAudio(string path)
        {
            // A missing or empty path plays nothing.
            if (File.Exists(path))
            {
                player.SoundLocation = path;
                player.Play();
            }
        }

        // 指针、音效与 GIF *****************************************************

        private static readonly uint[] CursorIds = { Win32.OCR_NORMAL, Win32.OCR_IBEAM, Win32.OCR_HAND };
        /// <summary>
        /// Copies of the four icon images, null where the path box names no existing file.
        /// </summary>
        private readonly Image[] icons = new Image[4];
        /// <summary>
        /// Eight values, the four X hotspots then the four Y hotspots, taken at the first click on
        /// an icon and cleared when applied, cancelled or replaced by a scheme.
        /// </summary>
        private decimal[] hotSpotsBefore;   // the hotspots before the clicks on the icons, until they are applied
        private int builtInMPs;             // cboIcons' first items are the built-in schemes, the rest the user's

        /// <summary>The four pointer icons, of 32, 64, 128 and 256 px, and their hotspots.</summary>
        private TextBox[] IconPaths => new TextBox[] { txtIconPath, txtIconPath2, txtIconPath3, txtIconPath4 };
        private PictureBox[] IconPics => new[] { picIcon, picIcon2, picIcon3, picIcon4 };
        private NumericUpDown[] HotSpotXs => new[] { nudXicon1, nudXicon2, nudXicon3, nudXicon4 };
        private NumericUpDown[] HotSpotYs => new[] { nudYicon1, nudYicon2, nudYicon3, nudYicon4 };

        private void btnApplyHotSpots_Click(object sender, EventArgs e)
        {
            // Dropping the snapshot makes the current hotspots the ones a later cancel won't go
            // back from.
            hotSpotsBefore = null;
            if (IconOn)
                SetGlobalCursors();
        }

        private void tsmiCancelHsAdjustment_Click(object sender, EventArgs e)
        {
            // Each assignment raises HotSpotChanged, so the restored values are also saved and
            // redrawn. The snapshot is non-null here because cmsEnlargeIcon_Opening enables this
            // item only then.
            for (int i = 0; i < 4; i++)
            {
                HotSpotXs[i].Value = hotSpotsBefore[i];
                HotSpotYs[i].Value = hotSpotsBefore[i + 4];
            }
            hotSpotsBefore = null;
        }

        private void chkShowHotSpots_CheckedChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(chkShowHotSpots.Name, chkShowHotSpots.Checked);
            Array.ForEach(IconPics, pic => pic.Invalidate());
        }

        private void nudXicon1_ValueChanged(object sender, EventArgs e) { HotSpotChanged(0); }
        private void nudXicon2_ValueChanged(object sender, EventArgs e) { HotSpotChanged(1); }
        private void nudXicon3_ValueChanged(object sender, EventArgs e) { HotSpotChanged(2); }
        private void nudXicon4_ValueChanged(object sender, EventArgs e) { HotSpotChanged(3); }
        private void nudYicon1_ValueChanged(object sender, EventArgs e) { HotSpotChanged(0); }
        private void nudYicon2_ValueChanged(object sender, EventArgs e) { HotSpotChanged(1); }
        private void nudYicon3_ValueChanged(object sender, EventArgs e) { HotSpotChanged(2); }
        private void nudYicon4_ValueChanged(object sender, EventArgs e) { HotSpotChanged(3); }

        private void HotSpotChanged(int i)
        {
            // The X and Y handlers of an icon share this method, so both values are saved
            // whichever one changed.
            mruObj.SetOption(HotSpotXs[i].Name, HotSpotXs[i].Value);
            mruObj.SetOption(HotSpotYs[i].Name, HotSpotYs[i].Value);
            IconPics[i].Invalidate();
        }

        private void picIcon_Paint(object sender, PaintEventArgs e) { PaintIcon(0, e.Graphics); }
        private void picIcon2_Paint(object sender, PaintEventArgs e) { PaintIcon(1, e.Graphics); }
        private void picIcon3_Paint(object sender, PaintEventArgs e) { PaintIcon(2, e.Graphics); }
        private void picIcon4_Paint(object sender, PaintEventArgs e) { PaintIcon(3, e.Graphics); }

        /// <summary>Draws the icon over its whole box and, with chkShowHotSpots, a cross at its hotspot.</summary>
        private void PaintIcon(int i, Graphics g)
        {
            if (icons[i] == null)
                return;
            Size box = IconPics[i].ClientSize;
            g.DrawImage(icons[i], new Rectangle(Point.Empty, box));
            if (chkShowHotSpots.Checked)
            {
                // Example: a 128-px icon in a 64-px box with hotspot X 40 draws the cross at 40 ×
                // 64 / 128 = 20.
                int x = (int)(HotSpotXs[i].Value * box.Width / icons[i].Width);
                int y = (int)(HotSpotYs[i].Value * box.Height / icons[i].Height);
                g.DrawLine(Pens.Red, x - 4, y, x + 4, y);
                g.DrawLine(Pens.Red, x, y - 4, x, y + 4);
            }
        }

        private void picIcon_MouseClick(object sender, MouseEventArgs e) { ClickIcon(0, e); }
        private void picIcon2_MouseClick(object sender, MouseEventArgs e) { ClickIcon(1, e); }
        private void picIcon3_MouseClick(object sender, MouseEventArgs e) { ClickIcon(2, e); }
        private void picIcon4_MouseClick(object sender, MouseEventArgs e) { ClickIcon(3, e); }

        /// <summary>A left click on an icon's box sets its hotspot at the point of the icon drawn there.</summary>
        private void ClickIcon(int i, MouseEventArgs e)
        {
            if (icons[i] == null || e.Button != MouseButtons.Left)
                return;
            // The snapshot is taken only before the first change, so a cancel returns to the
            // values before all the clicks.
            if (hotSpotsBefore == null)
                hotSpotsBefore = HotSpotXs.Concat(HotSpotYs).Select(nud => nud.Value).ToArray();
            Size box = IconPics[i].ClientSize;
            // Integer arithmetic rounds down. Example: a click at 21 in a 64-px box over a 128-px
            // icon gives 21 × 128 / 64 = 42, kept within the box's Maximum.
            HotSpotXs[i].Value = Math.Min(HotSpotXs[i].Maximum, e.X * icons[i].Width / box.Width);
            HotSpotYs[i].Value = Math.Min(HotSpotYs[i].Maximum, e.Y * icons[i].Height / box.Height);
        }

        private void cmsEnlargeIcon_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // SourceControl is the picture box the menu was opened on; -1 if it is none of the
            // four.
            int i = Array.IndexOf(IconPics, cmsEnlargeIcon.SourceControl);
            tsmiEnlargeIcon.Enabled = i >= 0 && icons[i] != null;
            tsmiCancelHsAdjustment.Enabled = hotSpotsBefore != null;
        }

        private void tsmiEnlargeIcon_Click(object sender, EventArgs e)
        {
            int i = Array.IndexOf(IconPics, cmsEnlargeIcon.SourceControl);
            // The icon is shown zoomed in a modal 256×256 window that is disposed when it closes.
            using (var enlarged = new Form { Text = Path.GetFileName(IconPaths[i].Text), ClientSize = new Size(256, 256),
                BackgroundImage = icons[i], BackgroundImageLayout = ImageLayout.Zoom, MinimizeBox = false, MaximizeBox = false,
                ShowInTaskbar = false, StartPosition = FormStartPosition.CenterParent })
                enlarged.ShowDialog(this);
        }

        private void cboIconTypes_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index into CursorIds: which system pointer the custom icon replaces.
            mruObj.SetOption(cboIconTypes.Name, cboIconTypes.SelectedIndex);
            if (IconOn)
                SetGlobalCursors();
        }

        private void tbIconDist_ValueChanged(object sender, EventArgs e)
        {
            // 0 lets the system pick the pointer size; see SetGlobalCursors for the other values.
            mruObj.SetOption(tbIconDist.Name, tbIconDist.Value);
            if (IconOn)
                SetGlobalCursors();
        }

        /// <summary>Loads the chosen scheme into the icons, hotspots, sound and GIF settings.</summary>
        private void cboIcons_SelectedIndexChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(cboIcons.Name, cboIcons.SelectedIndex);
            // Keeps cboGifs on the same scheme; its handler sets cboIcons back to the same index,
            // which raises no further event because the index doesn't change.
            cboGifs.SelectedIndex = cboIcons.SelectedIndex;
            string path = UserMPPath(cboIcons.SelectedIndex);
            // A scheme whose file is missing leaves the current icons, sound and GIF settings as
            // they are.
            if (!File.Exists(path))
                return;
            UserMP mp = ReadUserMP(path);
            string[] iconPaths = { mp.iconPath5, mp.iconPath6, mp.iconPath7, mp.iconPath8 };
            decimal[] xs = { mp.hotSpotX1, mp.hotSpotX2, mp.hotSpotX3, mp.hotSpotX4 };
            decimal[] ys = { mp.hotSpotY1, mp.hotSpotY2, mp.hotSpotY3, mp.hotSpotY4 };
            // Each assignment raises the control's handler, which saves the value and reloads the
            // icon or redraws the hotspot.
            for (int i = 0; i < 4; i++)
            {
                IconPaths[i].Text = InstPath(iconPaths[i]);
                HotSpotXs[i].Value = xs[i];
                HotSpotYs[i].Value = ys[i];
            }
            txtAudioPath.Text = InstPath(mp.audiPath);
            txtGifPath.Text = InstPath(mp.gifPath);
            nudGifLag.Value = mp.gifLag;
            nudGifScale.Value = mp.gifScale;
            nudGifOpacity.Value = mp.gifOpacity;
            nudGifOffsetX.Value = mp.gifOffsetX;
            nudGifOffsetY.Value = mp.gifOffsetY;
            cboGifShowMethods.SelectedIndex = mp.gifShowMethods;
            // A new scheme's hotspots replace any pending adjustment, so there is nothing left to
            // cancel.
            hotSpotsBefore = null;
            if (IconOn)
                SetGlobalCursors();
        }

        /// <summary>A built-in scheme's paths are relative to the program's folder.</summary>
        private string InstPath(string path)
        {
            // Path.Combine returns the second path unchanged when it is rooted, so the full paths
            // stored by user schemes pass through as they are.
            return string.IsNullOrEmpty(path) ? "" : Path.Combine(instDir, path);
        }

        private string UserMPPath(int index)
        {
            // Built-in schemes are read from the program's Cursors folder, user schemes from
            // mruDir, both as name + ".tmk".
            string name = (string)cboIcons.Items[index];
            return index < builtInMPs ? Path.Combine(instDir, "Cursors", name + ".tmk") : Path.Combine(mruDir, name + ".tmk");
        }

        private static UserMP ReadUserMP(string path)
        {
            // XmlSerializer reports malformed or foreign XML as InvalidOperationException, which
            // IsFileInTmkFormat relies on.
            using (FileStream file = File.OpenRead(path))
                return (UserMP)new XmlSerializer(typeof(UserMP)).Deserialize(file);
        }

        private void btnAddUserMP_Click(object sender, EventArgs e)
        {
            // InputBox returns an empty string when cancelled, so cancelling saves nothing.
            string name = Microsoft.VisualBasic.Interaction.InputBox(TmkStrings.strUserMPName, TmkStrings.msgInfo, "");
            if (name == "")
                return;
            // The scheme records the full paths and values now in the controls, including the
            // current hotspots.
            var mp = new UserMP
            {
                caption = name, iconPath5 = txtIconPath.Text, iconPath6 = txtIconPath2.Text, iconPath7 = txtIconPath3.Text,
                iconPath8 = txtIconPath4.Text, audiPath = txtAudioPath.Text, gifPath = txtGifPath.Text,
                gifLag = nudGifLag.Value, gifScale = nudGifScale.Value, gifOpacity = nudGifOpacity.Value,
                gifOffsetX = nudGifOffsetX.Value, gifOffsetY = nudGifOffsetY.Value,
                hotSpotX1 = nudXicon1.Value, hotSpotY1 = nudYicon1.Value, hotSpotX2 = nudXicon2.Value, hotSpotY2 = nudYicon2.Value,
                hotSpotX3 = nudXicon3.Value, hotSpotY3 = nudYicon3.Value, hotSpotX4 = nudXicon4.Value, hotSpotY4 = nudYicon4.Value,
                gifShowMethods = cboGifShowMethods.SelectedIndex,
            };
            // File.Create overwrites a scheme of the same name; AddUserMP then finds the name
            // already listed and only reselects it.
            using (FileStream file = File.Create(Path.Combine(mruDir, name + ".tmk")))
                new XmlSerializer(typeof(UserMP)).Serialize(file, mp);
            AddUserMP(name);
        }

        /// <summary>Lists the user scheme in mruDir, when it is new, and chooses it.</summary>
        private void AddUserMP(string name)
        {
            if (!cboIcons.Items.Contains(name))
            {
                int at = builtInMPs;   // its sorted place, as the start lists the user schemes
                // Example: with user items "a" and "c", inserting "b" passes "a" and stops at "c",
                // so "b" lands between them in both lists.
                while (at < cboIcons.Items.Count && string.Compare((string)cboIcons.Items[at], name) < 0)
                    at++;
                cboIcons.Items.Insert(at, name);
                cboGifs.Items.Insert(at, name);
            }
            // Selecting the scheme loads it back into the controls through
            // cboIcons_SelectedIndexChanged.
            int index = cboIcons.Items.IndexOf(name);
            if (cboIcons.SelectedIndex == index)   // Mono keeps the index over an insert, with no event
                cboIcons_SelectedIndexChanged(cboIcons, EventArgs.Empty);
            else
                cboIcons.SelectedIndex = index;
        }

        private void btnDelUserMP_Click(object sender, EventArgs e)
        {
            int index = cboIcons.SelectedIndex;
            // Built-in schemes, below builtInMPs, cannot be deleted.
            if (index < builtInMPs)
                return;
            File.Delete(UserMPPath(index));
            // The selection moves to the first scheme before the item is removed, so the index
            // never points at a removed item.
            cboIcons.SelectedIndex = 0;
            cboIcons.Items.RemoveAt(index);
            cboGifs.Items.RemoveAt(index);
        }

        private void ImportUserMP(string path)
        {
            string name = Path.GetFileNameWithoutExtension(path);
            // The file is copied into mruDir under its own name, replacing a user scheme of that
            // name.
            File.Copy(path, Path.Combine(mruDir, name + ".tmk"), true);
            AddUserMP(name);
        }

        /// <summary>Whether the file holds a pointer scheme: a UserMP written as XML.</summary>
        private bool IsFileInTmkFormat(string path)
        {
            // Other failures, such as a missing or locked file, are not caught here and reach the
            // caller.
            try
            {
                return ReadUserMP(path) != null;
            }
            catch (InvalidOperationException)
            {
                return false;
            }
        }

        /// <summary>
        /// Puts the system pointers back, then, with chkIconOn and behind the gate, builds the four
        /// icons into one cursor and sets it, at the tbIconDist size, for the cboIconTypes pointer.
        /// </summary>
        private void SetGlobalCursors()
        {
            // Always restores the system pointers first, so a turned-off option, an unregistered
            // copy or a missing icon leaves the defaults in place.
            Win32.SystemParametersInfo(Win32.SPI_SETCURSORS, 0, IntPtr.Zero, 0);
            string[] paths = IconPaths.Select(txt => txt.Text).ToArray();
            if (!IconOn || !registered || icons.Contains(null))
                return;
            string curPath = Path.Combine(mruDir, "TopMostKing.cur");
            // The four hotspots are in each icon's own pixels and are passed with the icons in the
            // same order.
            Point[] hotSpots = Enumerable.Range(0, 4).Select(i => new Point((int)HotSpotXs[i].Value, (int)HotSpotYs[i].Value)).ToArray();
            PngToCurConverter2.ConvertPngToCur(curPath, paths[0], paths[1], paths[2], paths[3], hotSpots[0], hotSpots[1], hotSpots[2], hotSpots[3]);
            // Example: a track bar value of 3 gives 16 << 3 = 128 px.
            int size = tbIconDist.Value == 0 ? 0 : 16 << tbIconDist.Value;   // the system's size, then 32 to 256 px
            // With a size of 0 and LR_DEFAULTSIZE, LoadImage uses the system's cursor size.
            IntPtr cursor = Win32.LoadImage(IntPtr.Zero, curPath, Win32.IMAGE_CURSOR, size, size, Win32.LR_LOADFROMFILE | Win32.LR_DEFAULTSIZE);
            Win32.SetSystemCursor(cursor, CursorIds[cboIconTypes.SelectedIndex]);
        }

        /// <summary>Puts a blank cursor in place of the cboIconTypes pointer, while the GIF shows.</summary>
        private void HideGlobalCursors()
        {
            // An AND mask of all ones with an XOR mask of all zeros leaves every pixel of the
            // screen unchanged; a 32×32 cursor needs 32 × 32 / 8 = 128 bytes for each mask.
            byte[] andMask = Enumerable.Repeat((byte)0xFF, 32 * 32 / 8).ToArray();   // keep the screen
            IntPtr blank = Win32.CreateCursor(IntPtr.Zero, 0, 0, 32, 32, andMask, new byte[andMask.Length]);
            // Only the pointer chosen in cboIconTypes is blanked; timerCursorShowLag later
            // restores it through SetGlobalCursors.
            Win32.SetSystemCursor(blank, CursorIds[cboIconTypes.SelectedIndex]);
        }

        private void cmsTxtIconPath_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // The menu is shared by the path boxes; it does not open over a path to a missing
            // file.
            string path = cmsTxtIconPath.SourceControl.Text;
            string ext = Path.GetExtension(path).ToLowerInvariant();
            e.Cancel = !File.Exists(path);
            // && binds tighter than ||: any GIF can be converted, a PNG only from one of the four
            // icon boxes, whose position gives its size and hotspot.
            tsmiGenerateCurFile.Enabled = ext == ".gif" || ext == ".png" && IconPaths.Contains(cmsTxtIconPath.SourceControl);
        }

        private void tsmiOpenFolder_Click(object sender, EventArgs e)
        {
            OpenPage(Path.GetDirectoryName(cmsTxtIconPath.SourceControl.Text));
        }

        /// <summary>
        /// Writes an .ani beside a GIF (frames of 128 px, with the 128-px icon's hotspot) or a .cur beside
        /// one of the icons' PNGs (256 px, with that icon's hotspot scaled to it).
        /// </summary>
        private void tsmiGenerateCurFile_Click(object sender, EventArgs e)
        {
            string path = cmsTxtIconPath.SourceControl.Text;
            // The GIF's frames take the hotspot of the third icon, the 128-px one.
            if (Path.GetExtension(path).ToLowerInvariant() == ".gif")
                GifToAniConverter2.ConvertGifToAni(path, Path.ChangeExtension(path, ".ani"), new Point((int)nudXicon3.Value, (int)nudYicon3.Value));
            else
            {
                int i = Array.IndexOf(IconPaths, cmsTxtIconPath.SourceControl);   // the icon of 32 << i px
                // The hotspot is scaled from a 32 << i px icon to 256 px by × 8 >> i. Example: the
                // 64-px icon (i = 1) with hotspot 10 gives 80 >> 1 = 40.
                PngToCurConverter2.ConvertPngToCur(path, Path.ChangeExtension(path, ".cur"),
                    new Point((int)HotSpotXs[i].Value * 8 >> i, (int)HotSpotYs[i].Value * 8 >> i));
            }
        }

        private void txtIconPath_TextChanged(object sender, EventArgs e) { LoadIcon(0); }
        private void txtIconPath2_TextChanged(object sender, EventArgs e) { LoadIcon(1); }
        private void txtIconPath3_TextChanged(object sender, EventArgs e) { LoadIcon(2); }
        private void txtIconPath4_TextChanged(object sender, EventArgs e) { LoadIcon(3); }

        /// <summary>
        /// Reloads one icon from its path box and saves the path; a path to a missing file leaves
        /// the icon null, which SetGlobalCursors treats as an incomplete scheme.
        /// </summary>
        private void LoadIcon(int i)
        {
            string path = IconPaths[i].Text;
            mruObj.SetOption(IconPaths[i].Name, path);
            // The previous copy is disposed before being replaced, so repeated edits don't hold
            // old images.
            icons[i]?.Dispose();
            icons[i] = null;
            if (File.Exists(path))
                using (Image image = Image.FromFile(path))
                    icons[i] = new Bitmap(image);   // a copy, so that the file stays free
            IconPics[i].Invalidate();
        }

        private void txtIconPath_DragEnter(object sender, DragEventArgs e) { FileDragEnter(e); }
        private void txtIconPath2_DragEnter(object sender, DragEventArgs e) { FileDragEnter(e); }
        private void txtIconPath3_DragEnter(object sender, DragEventArgs e) { FileDragEnter(e); }
        private void txtIconPath4_DragEnter(object sender, DragEventArgs e) { FileDragEnter(e); }
        private void txtAudioPath_DragEnter(object sender, DragEventArgs e) { FileDragEnter(e); }
        private void txtAudioPath2_DragEnter(object sender, DragEventArgs e) { FileDragEnter(e); }
        private void txtGifPath_DragEnter(object sender, DragEventArgs e) { FileDragEnter(e); }
        private void txtIconPath_DragDrop(object sender, DragEventArgs e) { DropFile(txtIconPath, e); }
        private void txtIconPath2_DragDrop(object sender, DragEventArgs e) { DropFile(txtIconPath2, e); }
        private void txtIconPath3_DragDrop(object sender, DragEventArgs e) { DropFile(txtIconPath3, e); }
        private void txtIconPath4_DragDrop(object sender, DragEventArgs e) { DropFile(txtIconPath4, e); }
        private void txtAudioPath_DragDrop(object sender, DragEventArgs e) { DropFile(txtAudioPath, e); }
        private void txtAudioPath2_DragDrop(object sender, DragEventArgs e) { DropFile(txtAudioPath2, e); }
        private void txtGifPath_DragDrop(object sender, DragEventArgs e) { DropFile(txtGifPath, e); }

        private static void FileDragEnter(DragEventArgs e)
        {
            // Only file drops are accepted by the path boxes.
            e.Effect = e.Data.GetDataPresent(DataFormats.FileDrop) ? DragDropEffects.Copy : DragDropEffects.None;
        }

        /// <summary>A path box takes the first dropped file.</summary>
        private static void DropFile(TextBox box, DragEventArgs e)
        {
            if (e.Data.GetData(DataFormats.FileDrop) is string[] files && files.Length > 0)
                box.Text = files[0];
        }

        private void btnPlayAudio_Click(object sender, EventArgs e) { PlayAudio(txtAudioPath.Text); }
        private void btnPlayAudio2_Click(object sender, EventArgs e) { PlayAudio(txtAudioPath2.Text); }

        private void cboAudios_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The built-in sounds are .wav files named as the list items, in the program's Audios
            // folder.
            txtAudioPath.Text = Path.Combine(instDir, "Audios", cboAudios.SelectedItem + ".wav");
        }

        private void cboAudios2_SelectedIndexChanged(object sender, EventArgs e)
        {
            txtAudioPath2.Text = Path.Combine(instDir, "Audios", cboAudios2.SelectedItem + ".wav");
        }

        private void txtAudioPath_TextChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(txtAudioPath.Name, txtAudioPath.Text);
        }

        private void txtAudioPath2_TextChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(txtAudioPath2.Name, txtAudioPath2.Text);
        }

        private void txtGifPath_TextChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(txtGifPath.Name, txtGifPath.Text);
            // Reloads the GIF on every change of the path; when no GIF could be loaded the window
            // is hidden so the system pointer comes back.
            fgp.LoadGif(txtGifPath.Text);
            if (fgp.Gif == null)
                HideGif();
        }

        /// <summary>Shows the GIF once at the pointer, for nudGifLag ms.</summary>
        private void btnPlayGif_Click(object sender, EventArgs e)
        {
            // MousePosition is in screen coordinates, like the hook's points.
            ShowGif(MousePosition);
            RestartGifLag();
        }

        private void nudGifLag_ValueChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(nudGifLag.Name, nudGifLag.Value);
        }

        private void nudGifScale_ValueChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(nudGifScale.Name, nudGifScale.Value);
        }

        private void nudGifOpacity_ValueChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(nudGifOpacity.Name, nudGifOpacity.Value);
            // The stored value runs from 0 to 255 and Opacity from 0 to 1. Example: 128 gives
            // about 0.5.
            fgp.Opacity = (double)nudGifOpacity.Value / 255;
        }

        private void nudGifOffsetXValueUpdate()
        {
            mruObj.SetOption(nudGifOffsetX.Name, nudGifOffsetX.Value);
        }

        private void nudGifOffsetYValueUpdate()
        {
            mruObj.SetOption(nudGifOffsetY.Name, nudGifOffsetY.Value);
        }

        /// <summary>"Always" shows the GIF at once (behind the gate); every other method hides it until its event.</summary>
        private void cboGifShowMethodsValueUpdate()
        {
            // Index 1 is the "always" method, also tested by timerGifLag_Tick.
            mruObj.SetOption(cboGifShowMethods.Name, cboGifShowMethods.SelectedIndex);
            if (cboGifShowMethods.SelectedIndex == 1 && registered)
                ShowGif(MousePosition);
            else
                HideGif();
        }

        private void timerGifLag_Tick(object sender, EventArgs e)
        {
            // One-shot: the timer stops itself, and the "always" method keeps the GIF up when it
            // fires.
            timerGifLag.Stop();
            if (cboGifShowMethods.SelectedIndex != 1)
                HideGif();
        }

        private void RestartGifLag()
        {
            timerGifLag.Stop();
            // Timer.Interval rejects values below 1, so a lag of 0 ms becomes 1 ms.
            timerGifLag.Interval = Math.Max(1, (int)nudGifLag.Value);
            timerGifLag.Start();
        }

        /// <summary>
        /// The hook's part in the GIF: the event that the show method names (2 left, 3 right, 4 middle
        /// click, 6 moving; 5 any click) shows it at the point for nudGifLag ms; a GIF showing follows the pointer.
        /// </summary>
        private void GifOn(int method, Point pt)
        {
            int showMethod = cboGifShowMethods.SelectedIndex;
            // Example: with method 5, a left press (2) shows and restarts the timer, while moving
            // (6) only lets a showing GIF follow the pointer.
            if (showMethod == method || showMethod == 5 && method != 6)
            {
                ShowGif(pt);
                RestartGifLag();
            }
            else if (fgp.Visible)
                ShowGif(pt);
        }

        /// <summary>Shows the GIF at the point plus the offsets; the system pointer hides after timerCursorHideLag.</summary>
        private void ShowGif(Point pt)
        {
            if (fgp.Gif == null)
                return;
            // The hide timer starts only when the GIF first appears, not on each move while it
            // follows the pointer.
            bool shown = fgp.Visible;
            fgp.ShowAt(new Point(pt.X + (int)nudGifOffsetX.Value, pt.Y + (int)nudGifOffsetY.Value), nudGifScale.Value);
            if (!shown)
                timerCursorHideLag.Start();
        }

        /// <summary>Hides the GIF; the system pointer comes back after timerCursorShowLag.</summary>
        private void HideGif()
        {
            // Hiding an already hidden GIF would restart the timer that puts the system pointers
            // back.
            if (!fgp.Visible)
                return;
            fgp.Hide();
            timerCursorShowLag.Start();
        }

        // 主页面系列 ***********************************************************

        private void cboGifs_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Mirrors the GIF tab's list onto cboIcons, whose handler loads the scheme; both lists
            // hold the same items in the same order.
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

            openFileDialog1.Filter = exFilter + " (*.tmk)|*.tmk|" + exAll + " (*.*)|*.*";
            // The first import opens in the program's Cursors folder, later ones in the folder
            // last imported from.
            openFileDialog1.InitialDirectory = fdDir == "" ? Path.Combine(instDir, "Cursors") : fdDir;
            openFileDialog1.FileName = "";
            openFileDialog1.Title = exFbTitle;

            if (DialogResult.OK == openFileDialog1.ShowDialog()) //OK do
            {
                ImportUserMP(openFileDialog1.FileName);
                // fdDir is remembered only after a successful import.
                fdDir = Path.GetDirectoryName(openFileDialog1.FileName);
            }
        }

        private void btnImportUserMP_DragEnter(object sender, DragEventArgs e)
        {
            // Text drops are accepted too, but DragDrop reads only the file list, so a text drop
            // ends there without effect.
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

            // Only the first file dropped is checked and imported.
            if (!IsFileInTmkFormat(fileList[0]))
            {
                MessageBox.Show(this, TmkStrings.msgFileNotInTmkFormat, TmkStrings.msgInfo,
                                MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else ImportUserMP(fileList[0]);
        }

        private void timerCursorHideLag_Tick(object sender, EventArgs e)
        {
            timerCursorHideLag.Stop();
            // The GIF may have been hidden during the lag, in which case the system pointer stays.
            if (fgp.Visible)
            {
                HideGlobalCursors();
            }
        }

        private void timerCursorShowLag_Tick(object sender, EventArgs e)
        {
            timerCursorShowLag.Stop();
            // Restores the system pointers, and the custom one when the options allow, after the
            // GIF is gone.
            SetGlobalCursors();
        }

        private void cboGifShowMethods_SelectedIndexChanged(object sender, EventArgs e)
        {
            cboGifShowMethodsValueUpdate();
        }

        private void chkRemoveSpaces_CheckedChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(chkRemoveSpaces.Name, chkRemoveSpaces.Checked);
            // The assignment sets RemoveSpaces and tests it; turning it on unchecks chkAddSpaces,
            // whose handler saves false and clears AddSpaces, so the two are never on together.
            if (RemoveSpaces = chkRemoveSpaces.Checked)
            {
                if (RemoveSpaces && AddSpaces)
                    chkAddSpaces.Checked = false;
            }
        }

        private void chkRemoveNewLines_CheckedChanged(object sender, EventArgs e)
        {
            RemoveNewLines = chkRemoveNewLines.Checked;
            mruObj.SetOption(chkRemoveNewLines.Name, RemoveNewLines);
        }

        private void chkAddSpaces_CheckedChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(chkAddSpaces.Name, chkAddSpaces.Checked);
            // Turning AddSpaces on unchecks chkRemoveSpaces through its handler, the mirror of
            // chkRemoveSpaces_CheckedChanged.
            if (AddSpaces = chkAddSpaces.Checked)
            {
                if (RemoveSpaces && AddSpaces)
                    chkRemoveSpaces.Checked = false;
            }
        }

        private void chkPasteOneByOne_CheckedChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(chkPasteOneByOne.Name, chkPasteOneByOne.Checked);
            // One-by-one pasting turns off the copy and paste switch keys; unchecking their boxes
            // runs their handlers, which save false.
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
            // components holds the designer's components, such as the timers and tray icon.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
