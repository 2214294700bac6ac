/*
 * Runs a registration dialog that either accepts a free activated code or lets the user pay for a
 * new one, then checks codes against a web service and records a successful registration. Load
 * takes the shared main form and its MRU store from Program.fm and fills the controls. The code
 * shown in txtRC comes from a saved text file, or is generated here from a day count and secure
 * random numbers written in base 36. The activate button checks the code and opens a payment URL,
 * the register buttons confirm it with the server, and the two server checks share one retry
 * counter.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Linq;

using Microsoft.VisualBasic;
using TopMostKing.Properties;

namespace TopMostKing
{

    public class FormRegister : Form
    {

        /// <summary>
        /// Main form taken from Program.fm in InitVars. It supplies mruDir, urlHome, xmlCt and
        /// mruObj, and it receives rc and registered. It stays null until Load runs.
        /// </summary>
        private FormMain fm;

        /// <summary>
        /// Same object as fm.mruObj (see InitVars). Every MRU update made by this form goes through
        /// it.
        /// </summary>
        private Mru mruObj;

        #region Variables Register

        /// <summary>
        /// Retry budget shared by CheckData4Purch and CheckSn4Purch. Each WebException takes one
        /// off, and every finished check sets it back to 5, so each check starts with up to five
        /// attempts.
        /// </summary>
        private int numTries4ChkData = 5;

        /// <summary>
        /// Shared cryptographic source behind SecureRnd. Every random part of a generated code is
        /// drawn from it.
        /// </summary>
        private static readonly RandomNumberGenerator rng = RandomNumberGenerator.Create();

        #endregion

        #region Controls

        private IContainer components;
        internal NumericUpDown nudUserCnt;
        internal Panel pnlTC;
        internal PictureBox picSocialNetworks;
        internal Label Label1;
        internal Button btnReg2;
        internal TextBox txtRC2;
        internal ToolTip ToolTip1;
        internal Button btnReg;
        internal GroupBox grpRCperiod;
        internal RadioButton rdoCorporate;
        internal RadioButton rdoPersonal;
        internal ComboBox cboPeriods;
        internal Label Label4;
        internal Label lblPeriods;
        internal Button btnRegenRC;
        internal Button btnGetRC;
        internal LinkLabel LinkLabel1;
        internal Panel pnlRC;
        internal TextBox txtRC;
        internal Label Label2;
        internal RadioButton rdoTry;
        internal RadioButton rdoReg;
        internal LinkLabel LinkLabel2;
        internal System.Windows.Forms.Timer Timer1;

        #endregion

        #region Events Hanlder

      
        private void FormRegister_Load(object sender, System.EventArgs e)
        {
            CenterToScreen();
            Icon = Resources.AppIcon;

            // InitVars must run before InitCtrls, because InitCtrls reads fm.mruDir through GetRC.
            InitVars();
            InitCtrls();
        }

        /// <summary>
        /// Purchase path. The format check runs locally first, so the server is only asked about
        /// well-formed codes. CheckSn4Purch shows its own message when it returns false, so this
        /// handler just stops.
        /// </summary>
        private void btnGetRC_Click(object sender, System.EventArgs e)
        {
            string rc = txtRC.Text.Trim();

            if (!CheckRCformat(rc))
            {
                _ = MessageBox.Show("注册码格式不正确！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            if (!CheckSn4Purch(rc))
                return;

            btnRegenRC.Enabled = false;         // 先不让用户改变 RC
            // The code is saved before the payment page opens, so GetRC4mFile offers the same code
            // again the next time the form loads.
            SaveRC();                           // 保存 RC
            GetRCviaAlipay();                   // 支付宝通道
        }


        private void btnReg2_Click(object sender, System.EventArgs e)
        {
            string rc = txtRC2.Text.Trim();
            // Both register buttons go through RegisterSuccess and close the form only on success.
            // At that point fm.registered is true, so FormClosed does not exit the application.
            if (RegisterSuccess(rc))
                Close();
        }

        private void btnReg_Click(object sender, System.EventArgs e)
        {
            string rc = txtRC.Text.Trim();
            if (RegisterSuccess(rc))
                Close();
        }

        private void btnRegenRC_Click(object sender, System.EventArgs e)
        {
            // HidePrompt runs first, so a grey prompt colour is reset to WindowText before the new
            // code is written in.
            HidePrompt(txtRC);
            txtRC.Text = GenerateRC();
        }

        private void txtRC_Enter(object sender, System.EventArgs e)
        {
            // txtRC and txtRC2 share this handler, so the sender decides which box has its prompt
            // handled.
            var t = (TextBox)sender;
            HidePrompt(t);
        }

        private void txtRC_Leave(object sender, System.EventArgs e)
        {
            var t = (TextBox)sender;
            ShowPrompt(t);
        }

        private void txtRC_TextChanged(object sender, System.EventArgs e)
        {
            var t = (TextBox)sender;
            // ModifyRC may set Text again, which raises TextChanged a second time. On that pass
            // the text already contains hyphens, so nothing more changes.
            ModifyRC(t);
        }

        private void txtRC_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter submits through the button, so pressing the key and clicking take the same
            // path.
            if (e.KeyCode == Keys.Enter)
                btnReg.PerformClick();
        }

        private void txtRC2_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
                btnReg2.PerformClick();
        }

        private void rdoReg_CheckedChanged(object sender, System.EventArgs e)
        {
            // pnlRC and pnlTC sit at the same location, so one is shown and brought to the front
            // while the other is hidden. rdoTry has no handler of its own: choosing it unchecks
            // rdoReg, which raises this event and takes the else branch.
            if (rdoReg.Checked)
            {
                pnlRC.BringToFront();
                pnlRC.Visible = true;
                pnlTC.Visible = false;
            }
            else
            {
                pnlTC.BringToFront();
                pnlTC.Visible = true;
                pnlRC.Visible = false;
            }
        }

        private void LinkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            _ = Process.Start("http://www.tmk-vendor.example/prod_tmk/ch/intro.html");
        }

        private void LinkLabel2_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            _ = Process.Start("https://www.zhihu.com/zvideo/1418671613206851584");
        }

        private void rdoPersonal_CheckedChanged(object sender, System.EventArgs e)
        {
            // rdoCorporate has no handler: selecting it unchecks rdoPersonal, which raises this
            // event and takes the else branch. Each branch sets Minimum, Maximum and then Value. A
            // change of Value raises nudUserCnt_ValueChanged, which refreshes the price tooltip.
            if (rdoPersonal.Checked)
            {
                nudUserCnt.Minimum = 1;
                nudUserCnt.Maximum = 4;
                nudUserCnt.Value = 1;
            }
            else
            {
                nudUserCnt.Minimum = 5;
                nudUserCnt.Maximum = 100;
                nudUserCnt.Value = 10;
            }
        }

        private void nudUserCnt_ValueChanged(object sender, System.EventArgs e)
        {
            UpdateTooltip4TotalPrice();
        }

        private void cboPeriods_DrawItem(object sender, DrawItemEventArgs e)
        {
            // Items are owner-drawn and centred vertically. With the designer's ItemHeight of 18
            // and a font height h, the text top sits (18 - h) / 2 pixels below the item top; for
            // example, h = 12 gives 3.
            e.DrawBackground();
            // 文本相对与 ComboBox 左边界的绘制距离为 0，若要向右偏移，则改变 x 值
            e.Graphics.DrawString(cboPeriods.Items[e.Index].ToString(), cboPeriods.Font, Brushes.Black, e.Bounds.Left, (e.Bounds.Height - cboPeriods.Font.Height) / 2 + e.Bounds.Top);
        }

        private void cboPeriods_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Changing the period changes the price per user, so the tooltip is rebuilt.
            UpdateTooltip4TotalPrice();
        }
        private void FormRegister_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Closing the dialog without a successful registration ends the whole application.
            if (!(fm.registered))
                Application.Exit();
        }

        private void FormRegister_Shown(object sender, EventArgs e)
        {
            // Shown fires after Load, so this text replaces the prompt that InitCtrls put in
            // txtRC2. The grey colour set by ShowPrompt stays, because HidePrompt only restores
            // the colour when the text equals the Tag.
            txtRC2.Text = "REGISTRATION_CODE_PLACEHOLDER";
        }

        #endregion

        #region Private Methods
        // 1.处理数据

        private bool RegisterSuccess(string serialNum)
        {

            // 检查注册码格式
            if (!CheckRCformat(serialNum))
            {
                _ = MessageBox.Show("注册码格式不正确！", "置顶王 提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return false;
            }

            // 检查注册码状态
            XElement mruXElem = fm.mruObj.mruXElem;
            // The MRU XML's Miscellaneous value and fm.xmlCt are sent to the server along with the
            // code, as query parameters.
            string misc = mruXElem.Element("Miscellaneous").Value;
            string xmlCt = fm.xmlCt;
            if (CheckData4Purch(serialNum, misc, xmlCt))
            {
                // Runs only on server reply "4". The main form's rc and registered are set first.
                // The MRU store then receives the code, an id from fm.CalcTmkId4mRc, the current
                // local time and the misc value "l". Reads and writes both go to one store, since
                // this.mruObj and fm.mruObj are the same object.
                fm.rc = serialNum;

                fm.registered = true;
                this.mruObj.UpdateMruXmlFileSerialNum(serialNum);  // 生成 Mru 文件中的注册码值
                this.mruObj.UpdateMruXmlFileTmkId(fm.CalcTmkId4mRc(serialNum));
                this.mruObj.UpdateMruXmlFileRegTime(DateTime.Now.ToString());
                this.mruObj.UpdateMruXmlFileMisc("l");  // 目前未设计 misc 用途

                _ = MessageBox.Show("注册成功", "置顶王 信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return true;
            }
            return false;
        }

        private void SaveRC()
        {
            string mruDir = fm.mruDir;
            string filePath = Path.Combine(mruDir, "注册码.txt");
            // Overwrites (append is false) a text file in fm.mruDir with the trimmed code, using
            // the system default encoding. GetRC4mFile reads it back with the same encoding.
            using (var w = new StreamWriter(filePath, false, Encoding.Default))
                w.Write(txtRC.Text.Trim());
        }

        private void GetRCviaAlipay()
        {
            // Builds the payment URL from the code, fixed type fields, the period in days and the
            // user count. It records the period in the MRU store before opening the URL.
            string RC = txtRC.Text.Trim();
            string SnType = "S";
            string WordTWpsF = "T";
            string AffiID = "";

            string Period;
            // Combo index 0 maps to 365 days and index 1 to 730. Any other index, including the
            // third item or -1, maps to 20000. GetTotalPrice and GetSupportPeriod use the same
            // index split.
            switch (cboPeriods.SelectedIndex)
            {
                case 0:
                    {
                        Period = "365";
                        break;
                    }

                case 1:
                    {
                        Period = "730";
                        break;
                    }

                default:
                    {
                        Period = "20000";
                        break;
                    }
            }
            mruObj.UpdateMruXmlFilePurchPeriod(Period);

            string UserCnt = nudUserCnt.Value.ToString();

            // Query values are joined as they are. After CheckRCformat the code holds only digits,
            // capital letters and hyphens, and UserCnt is a whole number such as 10.
            string url = fm.urlHome + "/Ali/alipay/tmk/page.pay.asp?";
            url = url + "RC=" + RC;
            url = url + "&SnType=" + SnType;
            url = url + "&WordTWpsF=" + WordTWpsF;
            url = url + "&AffiID=" + AffiID;
            url = url + "&Period=" + Period;
            url = url + "&UserCnt=" + UserCnt;

            try
            {
                // Any exception from Process.Start is shown in a message box instead of being
                // thrown.
                _ = Process.Start(url);
            }
            catch (Exception ex)
            {
                _ = MessageBox.Show(ex.Message, "置顶王 异常", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private bool CheckData4Purch(string serialNum, string misc, string xmlCt)
        {
            // Asks the server for the code's state and maps the text reply to a message. Only
            // reply "4" returns true. The reader, stream and response are closed before the reply
            // is examined.
            string url = fm.urlHome + "/interaction_tmk/CheckWebData4Purch2.asp?Requester=TopMostKing";
            url = url + "&SerialNumber=" + serialNum;
            url = url + "&Misc=" + misc;
            url = url + "&XmlCt=" + xmlCt;

            WebRequest httpWebRequest = WebRequest.Create(url);
            HttpWebResponse httpWebResponse;
            try
            {
                httpWebResponse = (HttpWebResponse)httpWebRequest.GetResponse();
                Stream stm = httpWebResponse.GetResponseStream();
                var sr = new StreamReader(stm);
                string content = sr.ReadToEnd();
                sr.Close();
                stm.Close();
                httpWebResponse.Close();

                // The whole response body is matched exactly. A body with extra whitespace, or any
                // value not listed, falls to default and is treated as not activated.
                switch (content ?? "")
                {
                    case "0":
                        {
                            _ = MessageBox.Show("注册码未激活，请先激活注册码！", "置顶王 信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            break;
                        }

                    case "1":
                        {
                            _ = MessageBox.Show("用户登录失败！原因：在线用户数已达上限。", "置顶王 信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            break;
                        }

                    case "3":
                        {
                            _ = MessageBox.Show("注册码无效！原因：该注册码已过期。\r\n请关注微信公众号\"图加软件\"后获取最新的免费注册码！", "置顶王 信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            break;
                        }

                    case "4":
                        {
                            numTries4ChkData = 5;  // 恢复重试次数
                            return true;
                        }
                    case "5": // 发卡器注册码被反激活
                        {
                            _ = MessageBox.Show("注册码未激活，请先激活注册码！", "置顶王 信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            break;
                        }

                    default:
                        {
                            _ = MessageBox.Show("注册码未激活，请先激活注册码！", "置顶王 信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            break;
                        }
                }
            }
            catch (WebException)
            {
                // On a network failure the shared counter drops by one, the thread pauses 100 ms
                // and the check calls itself again. Starting from 5, failures 1 to 4 leave 4, 3, 2
                // and 1 and retry; the fifth leaves 0 and shows the network message, so at most
                // five requests are made.
                numTries4ChkData -= 1;
                Thread.Sleep(100);
                if (numTries4ChkData > 0)
                    return CheckData4Purch(serialNum, misc, xmlCt);
                _ = MessageBox.Show("验证注册码失败，请确保网络连接正常！", "置顶王 异常", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            // Reached after a reply other than "4" or after the fifth network failure. Resetting
            // here gives the next check, of either kind, a fresh budget.
            numTries4ChkData = 5;  // 恢复重试次数
            return false;
        }

        private bool CheckSn4Purch(string serialNum)
        {
            // Asks whether a code is already activated before sending the user to pay. Only reply
            // "1" stops the purchase, with a message pointing to the register button. Any other
            // reply, even an empty one, returns true.
            string url = fm.urlHome + "/interaction_tmk/CheckSn4Purch.asp?Requester=TopMostKing";
            url = url + "&SerialNumber=" + serialNum;

            WebRequest httpWebRequest = WebRequest.Create(url);
            HttpWebResponse httpWebResponse;
            try
            {
                httpWebResponse = (HttpWebResponse)httpWebRequest.GetResponse();
                Stream stm = httpWebResponse.GetResponseStream();
                var sr = new StreamReader(stm);
                string content = sr.ReadToEnd();
                sr.Close();
                stm.Close();
                httpWebResponse.Close();

                switch (content ?? "")
                {
                    case "1":
                        {
                            _ = MessageBox.Show("该注册码已激活，请单击「注册」按钮！", "置顶王 提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            break;
                        }

                    default:
                        {
                            numTries4ChkData = 5;  // 恢复重试次数
                            return true;
                        }
                }
            }
            catch (WebException)
            {
                // Uses the same retry scheme as CheckData4Purch and draws on the same
                // numTries4ChkData counter.
                numTries4ChkData -= 1;
                Thread.Sleep(100);
                if (numTries4ChkData > 0)
                    return CheckSn4Purch(serialNum);
                _ = MessageBox.Show("激活注册码失败，请确保网络连接正常！", "置顶王 异常", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            numTries4ChkData = 5;  // 恢复重复次数
            return false;
        }

        private bool CheckRCformat(string rc)
        {
            // Two forms are accepted. The new form is five groups of six digits or capital letters
            // joined by hyphens, 35 characters in all. The old form is exactly 20 digits.
            // Lower-case letters, inner spaces or other lengths fail; callers trim the text first.
            var regex1 = new Regex(@"^([\dA-Z]{6}-){4}[\dA-Z]{6}$");  // 新 RC 格式
            var regex2 = new Regex(@"^\d{20}$");          // 老 RC 格式
            if (regex1.IsMatch(rc) || regex2.IsMatch(rc))
                return true;
            return false;
        }

        private void ModifyRC(Control ctr)
        {
            string rc = ctr.Text.Trim();
            // Inserts hyphens into a 30-character code that has none. For example,
            // "AAAAAABBBBBBCCCCCCDDDDDDEEEEEE" becomes "AAAAAA-BBBBBB-CCCCCC-DDDDDD-EEEEEE". Any
            // other length, or text already holding a hyphen, is left alone.
            if (rc.Length == 30 && !rc.Contains("-"))
            {
                string section1 = rc.Substring(0, 6);
                string section2 = rc.Substring(6, 6);
                string section3 = rc.Substring(12, 6);
                string section4 = rc.Substring(18, 6);
                string section5 = rc.Substring(24, 6);
                ctr.Text = section1 + "-" + section2 + "-" + section3 + "-" + section4 + "-" + section5;
            }
        }

        private void ShowPrompt(Control ctr)
        {
            // Tag holds the prompt text, which an empty box shows in ControlDark. SetTags4CtrlsCh
            // must have set Tag first, since calling ToString on a null Tag throws.
            if (ctr.Text == "")
            {
                ctr.Text = ctr.Tag.ToString();
                ctr.ForeColor = Color.FromKnownColor(KnownColor.ControlDark);
            }
        }

        private void HidePrompt(Control ctr)
        {
            // Clears the box only while its text still equals the prompt, so a typed code is kept,
            // and restores the WindowText colour.
            if (ctr.Text == ctr.Tag.ToString())
            {
                ctr.Text = "";
                ctr.ForeColor = Color.FromKnownColor(KnownColor.WindowText);
            }
        }

        // 2.初始化控件内容（RC 为父注册码）

        private void LoadItems4cboPeriods()
        {
            // Setting SelectedIndex raises SelectedIndexChanged, which builds the price tooltip.
            // The index switches elsewhere depend on this item order.
            cboPeriods.Items.AddRange(new object[] { "一年期", "两年期", "永久期" });
            cboPeriods.SelectedIndex = 0;
        }

        private void SetTags4CtrlsCh()
        {
            // Prompt texts read by ShowPrompt and HidePrompt. InitCtrls assigns them before either
            // one runs.
            txtRC.Tag = "请输入注册码";
            txtRC2.Tag = "请输入注册码";
        }

        private void SetTooltip4Ctrls()
        {
            ToolTip1.SetToolTip(rdoReg, "购买长期有效的注册码！\r\n\r\n仅需注册一次，即可长期使用！");
            ToolTip1.SetToolTip(rdoPersonal, "用户数 ＜ 5");
            ToolTip1.SetToolTip(rdoCorporate, "5 ≤ 用户数 ≤ 100");
            ToolTip1.SetToolTip(nudUserCnt, "可同时登录的用户数");

            // Replaces the designer's plain btnGetRC tooltip with the computed price.
            UpdateTooltip4TotalPrice();
        }

        private void UpdateTooltip4TotalPrice()
        {
            int totalPrice = GetTotalPrice();
            string supportPeriod = GetSupportPeriod();
            string moreInfo;
            // A total of 30 or more adds the invoice note. For example, one personal user for one
            // year gives 5 × 1 = 5, below 30. The corporate default of 10 users for two years
            // gives 10 × 10 = 100.
            if (totalPrice >= 30)
                moreInfo = "，提供电子发票；\r\n单击后打开支付页面。";
            else
                moreInfo = "，不提供电子发票（≥ ¥30 时提供）；\r\n单击后打开支付页面。";
            string info = "售价 ¥" + totalPrice.ToString() + moreInfo;
            ToolTip1.SetToolTip(btnGetRC, info);
        }

        /// <summary>
        /// 没有判断用户选择，就算用户一个都没有选择！
        /// </summary>
        private string GetSupportPeriod()
        {
            switch (cboPeriods.SelectedIndex)
            {
                case 0:
                    {
                        return "一年";
                    }

                case 1:
                    {
                        return "两年";
                    }

                default:
                    {
                        return "永久";
                    }
            }
        }

        private int GetTotalPrice()
        {
            var knownPrice = default(int);
            // Price per user by period: index 0 gives 5, index 1 gives 10, and anything else gives
            // 30. That price is multiplied by the user count; for example, permanent with 4 users
            // gives 30 × 4 = 120.
            switch (cboPeriods.SelectedIndex)
            {
                case 0:
                    {
                        knownPrice = 5;
                        break;
                    }

                case 1:
                    {
                        knownPrice = 10;
                        break;
                    }

                default:
                    {
                        knownPrice = 30;
                        break;
                    }
            }

            int knownQuantity = (int)nudUserCnt.Value;

            return knownPrice * knownQuantity;
        }

        // 3.生成 RC（父注册码）

        private static float SecureRnd()
        {
            var bytes = new byte[4];
            rng.GetBytes(bytes);
            // Four random bytes are read as a uint and shifted right by 8, keeping the top 24 bits
            // (0 to 16777215). Dividing by 2^24 = 16777216 gives a float in [0, 1). All 24 bits
            // fit exactly in a float, so the result stays below 1.
            return (BitConverter.ToUInt32(bytes, 0) >> 8) / 16777216f;
        }

        /// <summary>
        /// Produces five hyphen-joined sections. The first carries the day count and the other four
        /// are random.
        /// </summary>
        internal static string GenerateSerialNumV2(int dayDiff)
        {
            string section1 = GetFirstSection4SnV2(dayDiff);
            // Scaling by 2147483647 and truncating with Conversion.Fix gives a non-negative int.
            // Because 36^6 = 2176782336 exceeds int.MaxValue, its base-36 form has at most six
            // digits.
            string section2 = GetRemainingSection4SnV2((int)Conversion.Fix(2147483647f * SecureRnd()));
            string section3 = GetRemainingSection4SnV2((int)Conversion.Fix(2147483647f * SecureRnd()));
            string section4 = GetRemainingSection4SnV2((int)Conversion.Fix(2147483647f * SecureRnd()));
            string section5 = GetRemainingSection4SnV2((int)Conversion.Fix(2147483647f * SecureRnd()));
            return section1 + "-" + section2 + "-" + section3 + "-" + section4 + "-" + section5;
        }

        private static string GetFirstSection4SnV2(int num)
        {
            string num36 = Num36(num);
            int length = num36.Length;
            // The day count in base 36 takes the right end of the section, and a random prefix
            // fills the rest. For L digits, the prefix is drawn below 36^(6-L) and padded to 6-L
            // digits. Example: 1000 = 27 × 36 + 28 gives "RS", so L = 2; a random 100 gives "2S",
            // padded to "002S", and the section is "002SRS".
            switch (length)
            {
                case 1:
                    return GetFirstSection4SnFirst5digit((int)Conversion.Fix(60466176f * SecureRnd())) + num36;

                case 2:
                    return GetFirstSection4SnFirst4digit((int)Conversion.Fix(1679616f * SecureRnd())) + num36;

                case 3:
                    return GetFirstSection4SnFirst3digit((int)Conversion.Fix(46656f * SecureRnd())) + num36;

                case 4:
                    return GetFirstSection4SnFirst2digit((int)Conversion.Fix(1296f * SecureRnd())) + num36;

                case 5:
                    return Num36((int)Conversion.Fix(36f * SecureRnd())) + num36;

                default:
                    return num36;
            }
        }

        private static string GetRemainingSection4SnV2(int num)
        {
            // Left-pads with zeros to six characters. A six-digit value is returned as it is.
            string num36 = Num36(num);
            int length = num36.Length;
            switch (length)
            {
                case 1:
                    return "00000" + num36;

                case 2:
                    return "0000" + num36;

                case 3:
                    return "000" + num36;

                case 4:
                    return "00" + num36;

                case 5:
                    return "0" + num36;

                default:
                    return num36;
            }
        }

        private static string GetFirstSection4SnFirst5digit(int num)
        {
            // Pads to five digits, the prefix width used when the day count has one base-36 digit.
            // The next three helpers do the same for four, three and two digits.
            string num36 = Num36(num);
            int length = num36.Length;
            switch (length)
            {
                case 1:
                    return "0000" + num36;

                case 2:
                    return "000" + num36;

                case 3:
                    return "00" + num36;

                case 4:
                    return "0" + num36;

                default:
                    return num36;
            }
        }

        private static string GetFirstSection4SnFirst4digit(int num)
        {
            string num36 = Num36(num);
            int length = num36.Length;
            switch (length)
            {
                case 1:
                    return "000" + num36;

                case 2:
                    return "00" + num36;

                case 3:
                    return "0" + num36;

                default:
                    return num36;
            }
        }

        private static string GetFirstSection4SnFirst3digit(int num)
        {
            string num36 = Num36(num);
            int length = num36.Length;
            switch (length)
            {
                case 1:
                    return "00" + num36;

                case 2:
                    return "0" + num36;

                default:
                    return num36;
            }
        }

        private static string GetFirstSection4SnFirst2digit(int num)
        {
            string num36 = Num36(num);
            int length = num36.Length;
            switch (length)
            {
                case 1:
                    {
                        return "0" + num36;
                    }
            }
            return num36;
        }

        private static string Num36(int num10)
        {
            int temp;
            string tempStr;
            string num36 = "";
            // Converts to base 36 with digits 0-9 then A-Z, most significant digit first, by
            // taking remainders and dividing by 36. Zero or a negative input gives an empty
            // string. Examples: 35 gives "Z", 36 gives "10", and 1000 gives "RS".
            while (num10 > 0)
            {
                temp = num10 % 36;
                // Remainders 10 to 35 become character code temp + 55, which is 'A' (65) to 'Z'
                // (90).
                if (temp < 10)
                    tempStr = temp.ToString();
                else
                    tempStr = Strings.Chr(temp + 55).ToString();
                num36 = tempStr + num36;
                num10 /= 36;
            }
            return num36;
        }

        private string GenerateRC()
        {
            DateTime todayTime = DateTime.Now;
            var someDay = new DateTime(2021, 9, 2);
            // DateDiff with "d" counts the day boundaries crossed from the fixed reference day to
            // now. The week arguments do not affect a day count.
            long dayDiff = DateAndTime.DateDiff("d", someDay, todayTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1);

            string rc = GenerateSerialNumV2((int)dayDiff);
            return rc;
        }

        private string GetRC()
        {
            // A saved code takes priority, so a code already sent to payment keeps being offered.
            // A new code is generated only when the file is missing or empty.
            string rc = GetRC4mFile();
            if (rc == "")
                rc = GenerateRC();
            return rc;
        }

        private string GetRC4mFile()
        {
            string mruDir = fm.mruDir;
            string filePath = Path.Combine(mruDir, "注册码.txt");
            if (File.Exists(filePath))
            {
                // Returns the trimmed file content, or "" when the file does not exist.
                using (var r = new StreamReader(filePath, Encoding.Default))
                    return r.ReadToEnd().Trim();
            }
            return "";
        }

        // 4.其他

        private void InitCtrls()
        {
            // Order matters here. The combo items come first so the price tooltip has a period.
            // The tags are set before ShowPrompt uses them. rdoPersonal is checked before
            // SetTooltip4Ctrls, so the user count range is already in place.
            LoadItems4cboPeriods();

            SetTags4CtrlsCh();
            rdoPersonal.Checked = true; // 触发对底层控件默认值设置
            // txtRC is filled before ShowPrompt, so ShowPrompt leaves a loaded or generated code
            // in place.
            txtRC.Text = GetRC();
            // The free panel is shown first, matching rdoTry being checked in the designer.
            pnlTC.BringToFront();
            pnlTC.Visible = true;
            pnlRC.Visible = false;
            ShowPrompt(txtRC);
            ShowPrompt(txtRC2);

            SetTooltip4Ctrls();
        }

        private void InitVars()
        {
            // fm and mruObj both come from Program.fm, so this form and the main form work on one
            // MRU store.
            fm = Program.fm;
            mruObj = Program.fm.mruObj;
        }
        #endregion

        public FormRegister()
        {
            // Event handlers are wired here, but fm and mruObj stay unset until Load calls
            // InitVars.
            InitializeComponent();
        }

        #region Designer

        protected override void Dispose(bool disposing)
        {
            // Disposes the container holding the ToolTip and Timer before the base form releases
            // its own resources.
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// pnlRC and pnlTC share the location (13, 53), and rdoReg_CheckedChanged switches between
        /// them. txtRC2 reuses txtRC's TextChanged, Enter and Leave handlers. Label2 is 1 pixel
        /// tall with a 3D border and serves as the divider line. rdoTry starts checked.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            nudUserCnt = new NumericUpDown();
            pnlTC = new Panel();
            picSocialNetworks = new PictureBox();
            Label1 = new Label();
            btnReg2 = new Button();
            txtRC2 = new TextBox();
            btnReg = new Button();
            grpRCperiod = new GroupBox();
            rdoCorporate = new RadioButton();
            rdoPersonal = new RadioButton();
            cboPeriods = new ComboBox();
            Label4 = new Label();
            lblPeriods = new Label();
            btnRegenRC = new Button();
            btnGetRC = new Button();
            LinkLabel1 = new LinkLabel();
            pnlRC = new Panel();
            txtRC = new TextBox();
            Label2 = new Label();
            rdoTry = new RadioButton();
            rdoReg = new RadioButton();
            LinkLabel2 = new LinkLabel();
            Timer1 = new System.Windows.Forms.Timer(components);
            ToolTip1 = new ToolTip(components);
            ((ISupportInitialize)nudUserCnt).BeginInit();
            pnlTC.SuspendLayout();
            ((ISupportInitialize)picSocialNetworks).BeginInit();
            grpRCperiod.SuspendLayout();
            pnlRC.SuspendLayout();
            SuspendLayout();
            // 
            // nudUserCnt
            // 
            nudUserCnt.Location = new Point(76, 57);
            nudUserCnt.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            nudUserCnt.Name = "nudUserCnt";
            nudUserCnt.Size = new Size(151, 21);
            nudUserCnt.TabIndex = 8;
            nudUserCnt.Value = new decimal(new int[] { 1, 0, 0, 0 });
            nudUserCnt.ValueChanged += new EventHandler(nudUserCnt_ValueChanged);
            // 
            // pnlTC
            // 
            pnlTC.Controls.Add(picSocialNetworks);
            pnlTC.Controls.Add(Label1);
            pnlTC.Controls.Add(btnReg2);
            pnlTC.Controls.Add(txtRC2);
            pnlTC.Location = new Point(13, 53);
            pnlTC.Name = "pnlTC";
            pnlTC.Size = new Size(438, 221);
            pnlTC.TabIndex = 20;
            // 
            // picSocialNetworks
            // 
            picSocialNetworks.BackgroundImage = Resources.follow_gzh;
            picSocialNetworks.BackgroundImageLayout = ImageLayout.Zoom;
            picSocialNetworks.ImeMode = ImeMode.NoControl;
            picSocialNetworks.Location = new Point(19, 33);
            picSocialNetworks.Name = "picSocialNetworks";
            picSocialNetworks.Size = new Size(296, 138);
            picSocialNetworks.TabIndex = 8;
            picSocialNetworks.TabStop = false;
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.ImeMode = ImeMode.NoControl;
            Label1.Location = new Point(19, 10);
            Label1.Name = "Label1";
            Label1.Size = new Size(317, 12);
            Label1.TabIndex = 6;
            Label1.Text = "扫码关注“图加软件”公众号，免费获取已激活的注册码！";
            // 
            // btnReg2
            // 
            btnReg2.Font = new Font("SimSun", 16f);
            btnReg2.ImeMode = ImeMode.NoControl;
            btnReg2.Location = new Point(357, 37);
            btnReg2.Name = "btnReg2";
            btnReg2.Size = new Size(66, 134);
            btnReg2.TabIndex = 5;
            btnReg2.Text = "注\r\n\r\n册";
            btnReg2.UseVisualStyleBackColor = true;
            btnReg2.Click += new EventHandler(btnReg2_Click);
            // 
            // txtRC2
            // 
            txtRC2.ForeColor = SystemColors.ControlDark;
            txtRC2.Location = new Point(19, 181);
            txtRC2.Name = "txtRC2";
            txtRC2.Size = new Size(296, 21);
            txtRC2.TabIndex = 4;
            ToolTip1.SetToolTip(txtRC2, "注册码格式：XXXXXX-XXXXXX-XXXXXX-XXXXXX-XXXXXX");
            txtRC2.TextChanged += new EventHandler(txtRC_TextChanged);
            txtRC2.Enter += new EventHandler(txtRC_Enter);
            txtRC2.KeyDown += new KeyEventHandler(txtRC2_KeyDown);
            txtRC2.Leave += new EventHandler(txtRC_Leave);
            // 
            // btnReg
            // 
            btnReg.Font = new Font("SimSun", 9f);
            btnReg.ImeMode = ImeMode.NoControl;
            btnReg.Location = new Point(344, 182);
            btnReg.Name = "btnReg";
            btnReg.Size = new Size(86, 23);
            btnReg.TabIndex = 5;
            btnReg.Text = "注册";
            btnReg.UseVisualStyleBackColor = true;
            btnReg.Click += new EventHandler(btnReg_Click);
            // 
            // grpRCperiod
            // 
            grpRCperiod.Controls.Add(nudUserCnt);
            grpRCperiod.Controls.Add(rdoCorporate);
            grpRCperiod.Controls.Add(rdoPersonal);
            grpRCperiod.Controls.Add(cboPeriods);
            grpRCperiod.Controls.Add(Label4);
            grpRCperiod.Controls.Add(lblPeriods);
            grpRCperiod.Controls.Add(btnRegenRC);
            grpRCperiod.Controls.Add(btnGetRC);
            grpRCperiod.Location = new Point(4, 7);
            grpRCperiod.Name = "grpRCperiod";
            grpRCperiod.Size = new Size(431, 158);
            grpRCperiod.TabIndex = 11;
            grpRCperiod.TabStop = false;
            grpRCperiod.Text = "注册码";
            // 
            // rdoCorporate
            // 
            rdoCorporate.AutoSize = true;
            rdoCorporate.ImeMode = ImeMode.NoControl;
            rdoCorporate.Location = new Point(160, 26);
            rdoCorporate.Name = "rdoCorporate";
            rdoCorporate.Size = new Size(71, 16);
            rdoCorporate.TabIndex = 7;
            rdoCorporate.TabStop = true;
            rdoCorporate.Text = "企业会员";
            rdoCorporate.UseVisualStyleBackColor = true;
            // 
            // rdoPersonal
            // 
            rdoPersonal.AutoSize = true;
            rdoPersonal.ImeMode = ImeMode.NoControl;
            rdoPersonal.Location = new Point(78, 26);
            rdoPersonal.Name = "rdoPersonal";
            rdoPersonal.Size = new Size(71, 16);
            rdoPersonal.TabIndex = 7;
            rdoPersonal.TabStop = true;
            rdoPersonal.Text = "个人会员";
            rdoPersonal.UseVisualStyleBackColor = true;
            rdoPersonal.CheckedChanged += new EventHandler(rdoPersonal_CheckedChanged);
            // 
            // cboPeriods
            // 
            cboPeriods.DrawMode = DrawMode.OwnerDrawFixed;
            cboPeriods.DropDownStyle = ComboBoxStyle.DropDownList;
            cboPeriods.FormattingEnabled = true;
            cboPeriods.ItemHeight = 18;
            cboPeriods.Location = new Point(76, 84);
            cboPeriods.Name = "cboPeriods";
            cboPeriods.Size = new Size(151, 24);
            cboPeriods.TabIndex = 5;
            cboPeriods.DrawItem += new DrawItemEventHandler(cboPeriods_DrawItem);
            cboPeriods.SelectedIndexChanged += new EventHandler(cboPeriods_SelectedIndexChanged);
            // 
            // Label4
            // 
            Label4.AutoSize = true;
            Label4.ImeMode = ImeMode.NoControl;
            Label4.Location = new Point(29, 61);
            Label4.Name = "Label4";
            Label4.Size = new Size(41, 12);
            Label4.TabIndex = 4;
            Label4.Text = "用户数";
            // 
            // lblPeriods
            // 
            lblPeriods.AutoSize = true;
            lblPeriods.ImeMode = ImeMode.NoControl;
            lblPeriods.Location = new Point(29, 90);
            lblPeriods.Name = "lblPeriods";
            lblPeriods.Size = new Size(41, 12);
            lblPeriods.TabIndex = 4;
            lblPeriods.Text = "有效期";
            // 
            // btnRegenRC
            // 
            btnRegenRC.ImeMode = ImeMode.NoControl;
            btnRegenRC.Location = new Point(76, 118);
            btnRegenRC.Name = "btnRegenRC";
            btnRegenRC.Size = new Size(151, 23);
            btnRegenRC.TabIndex = 5;
            btnRegenRC.Text = "更换注册码";
            btnRegenRC.UseVisualStyleBackColor = true;
            btnRegenRC.Click += new EventHandler(btnRegenRC_Click);
            // 
            // btnGetRC
            // 
            btnGetRC.Font = new Font("SimSun", 12f);
            btnGetRC.ImeMode = ImeMode.NoControl;
            btnGetRC.Location = new Point(255, 57);
            btnGetRC.Name = "btnGetRC";
            btnGetRC.Size = new Size(149, 84);
            btnGetRC.TabIndex = 3;
            btnGetRC.Text = "激活...";
            ToolTip1.SetToolTip(btnGetRC, "打开支付页面");
            btnGetRC.UseVisualStyleBackColor = true;
            btnGetRC.Click += new EventHandler(btnGetRC_Click);
            // 
            // LinkLabel1
            // 
            LinkLabel1.AutoSize = true;
            LinkLabel1.Font = new Font("SimSun", 12f);
            LinkLabel1.ImeMode = ImeMode.NoControl;
            LinkLabel1.Location = new Point(44, 14);
            LinkLabel1.Name = "LinkLabel1";
            LinkLabel1.Size = new Size(72, 16);
            LinkLabel1.TabIndex = 21;
            LinkLabel1.TabStop = true;
            LinkLabel1.Text = "软件介绍";
            LinkLabel1.LinkClicked += new LinkLabelLinkClickedEventHandler(LinkLabel1_LinkClicked);
            // 
            // pnlRC
            // 
            pnlRC.Controls.Add(btnReg);
            pnlRC.Controls.Add(txtRC);
            pnlRC.Controls.Add(grpRCperiod);
            pnlRC.Location = new Point(13, 53);
            pnlRC.Name = "pnlRC";
            pnlRC.Size = new Size(438, 218);
            pnlRC.TabIndex = 19;
            // 
            // txtRC
            // 
            txtRC.Font = new Font("SimSun", 9f);
            txtRC.ForeColor = SystemColors.WindowText;
            txtRC.Location = new Point(10, 183);
            txtRC.Name = "txtRC";
            txtRC.Size = new Size(328, 21);
            txtRC.TabIndex = 4;
            ToolTip1.SetToolTip(txtRC, "注册码格式：\r\nXXXXXX-XXXXXX-XXXXXX-XXXXXX-XXXXXX");
            txtRC.TextChanged += new EventHandler(txtRC_TextChanged);
            txtRC.Enter += new EventHandler(txtRC_Enter);
            txtRC.KeyDown += new KeyEventHandler(txtRC_KeyDown);
            txtRC.Leave += new EventHandler(txtRC_Leave);
            // 
            // Label2
            // 
            Label2.BorderStyle = BorderStyle.Fixed3D;
            Label2.ImeMode = ImeMode.NoControl;
            Label2.Location = new Point(12, 38);
            Label2.Name = "Label2";
            Label2.Size = new Size(436, 1);
            Label2.TabIndex = 18;
            Label2.Text = "Label2";
            // 
            // rdoTry
            // 
            rdoTry.AutoSize = true;
            rdoTry.Checked = true;
            rdoTry.ImeMode = ImeMode.NoControl;
            rdoTry.Location = new Point(259, 12);
            rdoTry.Name = "rdoTry";
            rdoTry.Size = new Size(59, 16);
            rdoTry.TabIndex = 16;
            rdoTry.TabStop = true;
            rdoTry.Text = "免费版";
            rdoTry.UseVisualStyleBackColor = true;
            // 
            // rdoReg
            // 
            rdoReg.AutoSize = true;
            rdoReg.ImeMode = ImeMode.NoControl;
            rdoReg.Location = new Point(158, 12);
            rdoReg.Name = "rdoReg";
            rdoReg.Size = new Size(59, 16);
            rdoReg.TabIndex = 17;
            rdoReg.TabStop = true;
            rdoReg.Text = "注册版";
            rdoReg.UseVisualStyleBackColor = true;
            rdoReg.CheckedChanged += new EventHandler(rdoReg_CheckedChanged);
            // 
            // LinkLabel2
            // 
            LinkLabel2.AutoSize = true;
            LinkLabel2.Font = new Font("SimSun", 12f);
            LinkLabel2.ImeMode = ImeMode.NoControl;
            LinkLabel2.Location = new Point(353, 14);
            LinkLabel2.Name = "LinkLabel2";
            LinkLabel2.Size = new Size(72, 16);
            LinkLabel2.TabIndex = 22;
            LinkLabel2.TabStop = true;
            LinkLabel2.Text = "视频教程";
            LinkLabel2.LinkClicked += new LinkLabelLinkClickedEventHandler(LinkLabel2_LinkClicked);
            // 
            // Timer1
            // 
            Timer1.Interval = 1;
            // 
            // ToolTip1
            // 
            ToolTip1.AutoPopDelay = 10000;
            ToolTip1.InitialDelay = 100;
            ToolTip1.ReshowDelay = 100;
            // 
            // FormRegister
            // 
            AutoScaleDimensions = new SizeF(6f, 12f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(466, 274);
            Controls.Add(LinkLabel1);
            Controls.Add(Label2);
            Controls.Add(rdoTry);
            Controls.Add(rdoReg);
            Controls.Add(LinkLabel2);
            Controls.Add(pnlRC);
            Controls.Add(pnlTC);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Name = "FormRegister";
            Text = "置顶王 软件注册";
            FormClosed += new FormClosedEventHandler(FormRegister_FormClosed);
            Load += new EventHandler(FormRegister_Load);
            Shown += new EventHandler(FormRegister_Shown);
            ((ISupportInitialize)nudUserCnt).EndInit();
            pnlTC.ResumeLayout(false);
            pnlTC.PerformLayout();
            ((ISupportInitialize)picSocialNetworks).EndInit();
            grpRCperiod.ResumeLayout(false);
            grpRCperiod.PerformLayout();
            pnlRC.ResumeLayout(false);
            pnlRC.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion
    }
}
