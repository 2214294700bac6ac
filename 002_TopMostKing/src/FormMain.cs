using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Media;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.Win32;
using QuateVia;

namespace TopMostKing
{
    public partial class FormMain : Form
    {
        public static bool enVersion = false;

        internal bool registered;
        internal string rc = "";
        internal string xmlCt;
        internal string urlHome = "http://www.tmk-vendor.example";
        internal string mruDir;
        internal Mru mruObj;
        internal string instDir;
        internal string fdDir = "";
        internal RegTry rt;
        private bool lidLoggedIn;
        private Form fgp;

        /// <summary>The copied texts that one-by-one pasting puts back in order.</summary>
        internal readonly Queue<string> pasteQueue = new Queue<string>();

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
            RegTry.ProductName = "置顶王";
            RegTry.ProductVersion = Application.ProductVersion;
            RegTry.ProductSiteText = "www.tmk-vendor.example";
            RegTry.ProductSiteLink = urlHome;
            RegTry.ProductIntroductionLink = urlHome + "/prod_tmk/ch/intro.html";
            RegTry.ProductTutorialLink = urlHome + "/prod_tmk/ch/videos.html";
            rt = new RegTry();
            rt.OnLogin += rt_OnLogin;
            rt.OnLogout += rt_OnLogout;

            instDir = Application.StartupPath;
            mruDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TopMostKing");
            Directory.CreateDirectory(mruDir);
            string mruPath = Path.Combine(mruDir, "mru.xml");
            mruObj = new Mru(mruPath);
            xmlCt = File.GetCreationTime(mruPath).ToString(CultureInfo.InvariantCulture);
            LoadOptions(false);
            using (RegistryKey run = Registry.CurrentUser.OpenSubKey(RunKey))
                chkAutoStart.Checked = run != null && run.GetValue(Application.ProductName) != null;

            // FormRegister ends the program when it is closed unregistered.
            if (!registered)
                new FormRegister().ShowDialog();
            mouseProc = MouseHookProc;   // the field keeps the callback alive for as long as the hook
            mouseHook = Win32.SetWindowsHookEx(Win32.WH_MOUSE_LL, mouseProc, Win32.GetModuleHandle(null), 0);
            notifyIcon1.Visible = true;
        }

        /// <summary>Each option's control and its default; the option's Mru element has the control's name.</summary>
        private Dictionary<Control, object> OptionDefaults()
        {
            return new Dictionary<Control, object>
            {
                { chkTmkOn, true }, { chkCtrlMMB, false }, { chkApply2NoCaption, false },
                { chkPasteOneByOne, false }, { chkCopyOn, false }, { cboCopy, 0 }, { nudLmbLag, 200m },
                { chkCopySwitch, false }, { cboCopySwitch, 0 }, { chkCopyEsc, false },
                { cboPaste, 0 }, { nudLmbLag2, 1000m }, { chkPasteSwitch, false }, { cboPasteSwitch, 0 }, { chkPasteEsc, false },
                { chkRemoveSpaces, false }, { chkAddSpaces, false }, { chkRemoveNewLines, false }, { chkRemoveFormat, false },
                { chkApertureOn, false }, { chkIconOn, false }, { chkAudioOn, false },
            };
        }

        /// <summary>Puts each option's stored value, or its default, into its control, whose handler takes it up.</summary>
        private void LoadOptions(bool defaults)
        {
            foreach (KeyValuePair<Control, object> option in OptionDefaults())
            {
                XElement stored = defaults ? null : mruObj.mruXElem.Element(option.Key.Name);
                if (option.Key is CheckBox chk)
                    chk.Checked = stored == null ? (bool)option.Value : (bool)stored;
                else if (option.Key is ComboBox cbo)
                    cbo.SelectedIndex = stored == null ? (int)option.Value : (int)stored;
                else
                    ((NumericUpDown)option.Key).Value = stored == null ? (decimal)option.Value : (decimal)stored;
            }
        }

        internal string CalcTmkId4mRc(string rc)
        {
            return RijndaelSimple.Encrypt(rc, "TopMostKing", "tmk.salt", 2, "@1B2c3D4e5F6g7H8", 256);
        }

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

        private void ShowSetup()
        {
            Show();
            WindowState = FormWindowState.Normal;
            Activate();
        }

        private void FormMain_Deactivate(object sender, EventArgs e)
        {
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

        private void FormMain_FormClosed(object sender, FormClosedEventArgs e)
        {
            mruObj.Save();
            notifyIcon1.Visible = false;
            Win32.UnhookWindowsHookEx(mouseHook);
            aperture?.Dispose();
            rt.Dispose();
            rt.LidClose();
        }

        // 选项 *****************************************************************

        private void chkTmkOn_CheckedChanged(object sender, EventArgs e)
        {
            TmkOn = chkTmkOn.Checked;
            mruObj.SetOption(chkTmkOn.Name, TmkOn);
        }

        private void chkCtrlLMB_CheckedChanged(object sender, EventArgs e)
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

        private void cboCopy_SelectedIndexChanged(object sender, EventArgs e)
        {
            mruObj.SetOption(cboCopy.Name, cboCopy.SelectedIndex);
        }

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
            IconOn = chkIconOn.Checked;
            mruObj.SetOption(chkIconOn.Name, IconOn);
        }

        private void chkAudioOn_CheckedChanged(object sender, EventArgs e)
        {
            AudioOn = chkAudioOn.Checked;
            mruObj.SetOption(chkAudioOn.Name, AudioOn);
        }

        private void chkAutoStart_CheckedChanged(object sender, EventArgs e)
        {
            using (RegistryKey run = Registry.CurrentUser.CreateSubKey(RunKey))
            {
                if (chkAutoStart.Checked)
                    run.SetValue(Application.ProductName, "\"" + Application.ExecutablePath + "\"");
                else
                    run.DeleteValue(Application.ProductName, false);
            }
        }

        // 按钮 *****************************************************************

        private void button1_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_tmk/ch/index.html");
        }

        private void btnGuide_Click(object sender, EventArgs e)
        {
            OpenPage(urlHome + "/prod_tmk/ch/guide.html");
        }

        private void btnDefault_Click(object sender, EventArgs e)
        {
            LoadOptions(true);
            mruObj.Save();
        }

        private void btnClearCB_Click(object sender, EventArgs e)
        {
            Clipboard.Clear();
            pasteQueue.Clear();
        }

        private void btnTopMost_Click(object sender, EventArgs e)
        {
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
            tsmiSetup.Enabled = !Visible;
        }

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
            mruObj.Save();
            Application.Exit();
        }

        private void cmsNotifyIcon_Opened(object sender, EventArgs e)
        {
            hookPaused = true;
        }

        private void cmsNotifyIcon_Closed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            hookPaused = false;
        }

        // 鼠标钩子 *************************************************************

        private Win32.LowLevelMouseProc mouseProc;
        private IntPtr mouseHook;
        private bool hookPaused;
        private ScreenClickHighlighter aperture;
        private readonly SoundPlayer player = new SoundPlayer();
        private Point lmbDownPt;
        private uint lmbDownTime;
        private bool lmbDoubleClick;

        /// <summary>The global mouse hook: reacts to the buttons by the options, then passes each event on.</summary>
        private IntPtr MouseHookProc(int nCode, IntPtr wParam, IntPtr lParam)
        {
            if (nCode >= 0 && !hookPaused)
            {
                var info = (Win32.MSLLHOOKSTRUCT)Marshal.PtrToStructure(lParam, typeof(Win32.MSLLHOOKSTRUCT));
                var pt = new Point(info.pt.x, info.pt.y);
                switch ((int)wParam)
                {
                    case Win32.WM_LBUTTONDOWN:
                        lmbDoubleClick = info.time - lmbDownTime <= SystemInformation.DoubleClickTime
                            && !Apart(pt, lmbDownPt, SystemInformation.DoubleClickSize);
                        lmbDownTime = info.time;
                        lmbDownPt = pt;
                        if (ApertureOn)
                            aperture.AddLeftClickEffect(pt);
                        if (AudioOn)
                            PlayAudio(txtAudioPath.Text);
                        break;
                    case Win32.WM_LBUTTONUP:
                        uint held = info.time - lmbDownTime;
                        int copy = cboCopy.SelectedIndex;
                        if (CopyOn && SwitchHeld(CopySwitch, cboCopySwitch) && (copy == 0 && Apart(pt, lmbDownPt, SystemInformation.DragSize)
                            || copy == 1 && lmbDoubleClick || copy == 2 && held >= nudLmbLag.Value))
                            BeginInvoke((Action)Copy);
                        PasteOn(cboPaste.SelectedIndex == 2 && held >= nudLmbLag2.Value);
                        break;
                    case Win32.WM_RBUTTONDOWN:
                        if (ApertureOn)
                            aperture.AddRightClickEffect(pt);
                        if (AudioOn)
                            PlayAudio(txtAudioPath2.Text);
                        break;
                    case Win32.WM_RBUTTONUP:
                        PasteOn(cboPaste.SelectedIndex == 1);
                        break;
                    case Win32.WM_MBUTTONDOWN:
                        if (TmkOn && (!CtrlMMB || KeyHeld(Win32.VK_CONTROL)))
                            ToggleTopMost(info.pt);
                        break;
                    case Win32.WM_MBUTTONUP:
                        PasteOn(cboPaste.SelectedIndex == 0);
                        break;
                }
            }
            return Win32.CallNextHookEx(mouseHook, nCode, wParam, lParam);
        }

        /// <summary>Whether b lies outside the rectangle of the given size centred on a.</summary>
        private static bool Apart(Point a, Point b, Size size)
        {
            return Math.Abs(a.X - b.X) > size.Width / 2 || Math.Abs(a.Y - b.Y) > size.Height / 2;
        }

        private static bool KeyHeld(byte key)
        {
            return (Win32.GetAsyncKeyState(key) & 0x8000) != 0;
        }

        /// <summary>True when the switch is off, or while its key (Ctrl, Shift, Alt in the list's order) is held.</summary>
        private static bool SwitchHeld(bool switchOn, ComboBox key)
        {
            return !switchOn || KeyHeld(new[] { Win32.VK_CONTROL, Win32.VK_SHIFT, Win32.VK_MENU }[key.SelectedIndex]);
        }

        /// <summary>Presses the keys in order and lets them go in reverse order.</summary>
        private static void PressKeys(params byte[] keys)
        {
            foreach (byte key in keys)
                Win32.keybd_event(key, 0, 0, UIntPtr.Zero);
            for (int i = keys.Length - 1; i >= 0; i--)
                Win32.keybd_event(keys[i], 0, Win32.KEYEVENTF_KEYUP, UIntPtr.Zero);
        }

        /// <summary>Toggles the top-most state of the top-level window under the point.</summary>
        private void ToggleTopMost(Win32.Point pt)
        {
            IntPtr hwnd = Win32.GetAncestor(Win32.WindowFromPoint(pt), Win32.GA_ROOT);
            if (hwnd == IntPtr.Zero || (Win32.GetWindowLong(hwnd, Win32.GWL_STYLE) & Win32.WS_CAPTION) != Win32.WS_CAPTION && !Apply2NoCaption)
                return;
            bool topMost = (Win32.GetWindowLong(hwnd, Win32.GWL_EXSTYLE) & Win32.WS_EX_TOPMOST) != 0;
            Win32.SetWindowPos(hwnd, topMost ? Win32.HWND_NOTOPMOST : Win32.HWND_TOPMOST, 0, 0, 0, 0,
                Win32.SWP_NOMOVE | Win32.SWP_NOSIZE | Win32.SWP_NOACTIVATE);
        }

        /// <summary>Copies the selection, then rewrites the copied text by the text options.</summary>
        private async void Copy()
        {
            PressKeys(Win32.VK_CONTROL, Win32.VK_C);
            if (CopyEsc)
                PressKeys(Win32.VK_ESCAPE);
            await Task.Delay(100);   // time for the window under the pointer to fill the clipboard
            if (!Clipboard.ContainsText())
                return;
            string text = RewriteText(Clipboard.GetText());
            if (text == "")
                return;
            if (RemoveSpaces || AddSpaces || RemoveNewLines || RemoveFormat)
                Clipboard.SetText(text);   // plain text only
            if (PasteOneByOne)
                pasteQueue.Enqueue(text);
        }

        internal string RewriteText(string text)
        {
            if (RemoveSpaces)
                text = text.Replace(" ", "");
            if (RemoveNewLines)
                text = text.Replace("\r\n", "").Replace("\n", "").Replace("\r", "");
            if (AddSpaces)
                text += " ";
            return text;
        }

        /// <summary>Pastes after the paste gesture, when the copy and paste options allow it.</summary>
        private void PasteOn(bool gesture)
        {
            if (CopyOn && gesture && SwitchHeld(PasteSwitch, cboPasteSwitch))
                BeginInvoke((Action)Paste);
        }

        private void Paste()
        {
            if (PasteEsc)
                PressKeys(Win32.VK_ESCAPE);
            if (PasteOneByOne && pasteQueue.Count > 0)
                Clipboard.SetText(pasteQueue.Dequeue());
            PressKeys(Win32.VK_CONTROL, Win32.VK_V);
        }

        private void PlayAudio(string path)
        {
            if (File.Exists(path))
            {
                player.SoundLocation = path;
                player.Play();
            }
        }

        // 指针、音效与 GIF（待实现） *********************************************

        private void btnApplyHotSpots_Click(object sender, EventArgs e) { }
        private void btnDelUserMP_Click(object sender, EventArgs e) { }
        private void btnAddUserMP_Click(object sender, EventArgs e) { }
        private void chkShowHotSpots_CheckedChanged(object sender, EventArgs e) { }
        private void nudXicon1_ValueChanged(object sender, EventArgs e) { }
        private void nudXicon2_ValueChanged(object sender, EventArgs e) { }
        private void nudXicon3_ValueChanged(object sender, EventArgs e) { }
        private void nudXicon4_ValueChanged(object sender, EventArgs e) { }
        private void nudYicon1_ValueChanged(object sender, EventArgs e) { }
        private void nudYicon2_ValueChanged(object sender, EventArgs e) { }
        private void nudYicon3_ValueChanged(object sender, EventArgs e) { }
        private void nudYicon4_ValueChanged(object sender, EventArgs e) { }
        private void tbIconDist_ValueChanged(object sender, EventArgs e) { }
        private void picIcon_Paint(object sender, PaintEventArgs e) { }
        private void picIcon2_Paint(object sender, PaintEventArgs e) { }
        private void picIcon3_Paint(object sender, PaintEventArgs e) { }
        private void picIcon4_Paint(object sender, PaintEventArgs e) { }
        private void picIcon_MouseClick(object sender, MouseEventArgs e) { }
        private void picIcon2_MouseClick(object sender, MouseEventArgs e) { }
        private void picIcon3_MouseClick(object sender, MouseEventArgs e) { }
        private void picIcon4_MouseClick(object sender, MouseEventArgs e) { }
        private void cmsEnlargeIcon_Opening(object sender, System.ComponentModel.CancelEventArgs e) { }
        private void tsmiEnlargeIcon_Click(object sender, EventArgs e) { }
        private void tsmiCancelHsAdjustment_Click(object sender, EventArgs e) { }
        private void cboIconTypes_SelectedIndexChanged(object sender, EventArgs e) { }
        private void cboIcons_SelectedIndexChanged(object sender, EventArgs e) { }
        private void cmsTxtIconPath_Opening(object sender, System.ComponentModel.CancelEventArgs e) { }
        private void tsmiOpenFolder_Click(object sender, EventArgs e) { }
        private void tsmiGenerateCurFile_Click(object sender, EventArgs e) { }
        private void txtIconPath_TextChanged(object sender, EventArgs e) { }
        private void txtIconPath2_TextChanged(object sender, EventArgs e) { }
        private void txtIconPath3_TextChanged(object sender, EventArgs e) { }
        private void txtIconPath4_TextChanged(object sender, EventArgs e) { }
        private void txtIconPath_DragEnter(object sender, DragEventArgs e) { }
        private void txtIconPath2_DragEnter(object sender, DragEventArgs e) { }
        private void txtIconPath3_DragEnter(object sender, DragEventArgs e) { }
        private void txtIconPath4_DragEnter(object sender, DragEventArgs e) { }
        private void txtIconPath_DragDrop(object sender, DragEventArgs e) { }
        private void txtIconPath2_DragDrop(object sender, DragEventArgs e) { }
        private void txtIconPath3_DragDrop(object sender, DragEventArgs e) { }
        private void txtIconPath4_DragDrop(object sender, DragEventArgs e) { }
        private void btnPlayAudio_Click(object sender, EventArgs e) { }
        private void btnPlayAudio2_Click(object sender, EventArgs e) { }
        private void cboAudios_SelectedIndexChanged(object sender, EventArgs e) { }
        private void cboAudios2_SelectedIndexChanged(object sender, EventArgs e) { }
        private void txtAudioPath_TextChanged(object sender, EventArgs e) { }
        private void txtAudioPath2_TextChanged(object sender, EventArgs e) { }
        private void txtAudioPath_DragEnter(object sender, DragEventArgs e) { }
        private void txtAudioPath2_DragEnter(object sender, DragEventArgs e) { }
        private void txtAudioPath_DragDrop(object sender, DragEventArgs e) { }
        private void txtAudioPath2_DragDrop(object sender, DragEventArgs e) { }
        private void txtGifPath_TextChanged(object sender, EventArgs e) { }
        private void txtGifPath_DragEnter(object sender, DragEventArgs e) { }
        private void txtGifPath_DragDrop(object sender, DragEventArgs e) { }
        private void btnPlayGif_Click(object sender, EventArgs e) { }
        private void nudGifLag_ValueChanged(object sender, EventArgs e) { }
        private void nudGifScale_ValueChanged(object sender, EventArgs e) { }
        private void nudGifOpacity_ValueChanged(object sender, EventArgs e) { }
        private void timerGifLag_Tick(object sender, EventArgs e) { }
        private void nudGifOffsetXValueUpdate() { }
        private void nudGifOffsetYValueUpdate() { }
        private void cboGifShowMethodsValueUpdate() { }
        private void SetGlobalCursors() { }
        private void HideGlobalCursors() { }
        private void ImportUserMP(string path) { }
        private bool IsFileInTmkFormat(string path) { return false; }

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
            mruObj.SetOption(chkRemoveSpaces.Name, chkRemoveSpaces.Checked);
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
            mruObj.SetOption(chkRemoveNewLines.Name, RemoveNewLines);
        }

        private void chkAddSpaces_CheckedChanged(object sender, EventArgs e)
        {
            // Mirrors the remove-spaces handler: only a newly checked box can clear the opposite
            // option, so the two never end up on together.
            mruObj.SetOption(chkAddSpaces.Name, chkAddSpaces.Checked);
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
            mruObj.SetOption(chkPasteOneByOne.Name, chkPasteOneByOne.Checked);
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
