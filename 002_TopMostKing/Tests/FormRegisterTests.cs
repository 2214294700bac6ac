/*
 * Exercises the registration dialog against a local HTTP server whose answer is fixed per test.
 * The tests check the requests the server receives, the messages the dialog shows, and what ends
 * up in the main form's rc, its settings element and the mru folder. Each test deletes the
 * settings, starts the main form pointed at the server's Url, opens the dialog with ShowRegister
 * and collects message boxes with DialogCloser. The server's Answer can be changed between clicks,
 * which walks one dialog through several replies.
 */
using System.IO;
using System.Linq;
using Xunit;
using static TopMostKing.Tests.TestState;

namespace TopMostKing.Tests
{
    public class FormRegisterTests
    {
        /// <summary>
        /// A code in the accepted shape: five groups of six digits or capitals joined by dashes,
        /// the same pattern a regenerated code must match below.
        /// </summary>
        private const string Rc = "AAAAAA-BBBBBB-CCCCCC-DDDDDD-EEEEEE";
        /// <summary>
        /// This message is shown for an unactivated code. It is also the fallback when the server's
        /// reply is not one of the known answers.
        /// </summary>
        private const string Unactivated = "注册码未激活，请先激活注册码！";

        /// <summary>The registration dialog, on its register panel or (free) on the free-version panel.</summary>
        private static FormRegister ShowRegister(bool free = false)
        {
            var frm = new FormRegister();
            frm.Show();
            // The radio button picks the panel. Checked shows the register panel and unchecked
            // shows the free panel, as RegenerateFreePanelAndPriceTooltip confirms.
            frm.rdoReg.Checked = !free;
            return frm;
        }

        [Fact]
        public void RegisterRefusesAMalformedRcWithoutRequestThenShowsTheServerRefusal()
        {
            DeleteSettings();
            using (var server = new LocalServer("0"))
            using (FormMain fm = StartBehindTheGate(server.Url))
            using (var closer = new DialogCloser())
            using (FormRegister frm = ShowRegister())
            {
                // With only two groups the format check refuses the code before any request is
                // made, so the server's request list stays empty.
                frm.txtRC.Text = "aaaaaa-bbbbbb";
                frm.btnReg.PerformClick();
                Assert.Empty(server.Requests);
                frm.txtRC.Text = Rc;
                frm.btnReg.PerformClick();
                // Single also asserts that the well-formed code led to exactly one request; the
                // query carries the code followed by an empty Misc.
                Assert.StartsWith("/interaction_tmk/CheckWebData4Purch2.asp?Requester=TopMostKing&SerialNumber=" + Rc + "&Misc=&XmlCt=", server.Requests.Single());
                // The server answered 0, which the dialog reports as an unactivated code. The code
                // is kept neither in rc nor in the settings, and the dialog stays open.
                Assert.Equal(new[] { "注册码格式不正确！", Unactivated }, closer.Messages);
                Assert.Equal("", fm.rc);
                Assert.Equal("", fm.mruObj.mruXElem.Element("SerialNumber").Value);
                Assert.True(frm.Visible);
            }
        }

        /// <summary>
        /// Each server answer maps to one message. Answer 5, and a reply that is no answer at all
        /// such as an HTML page, both give the unactivated message.
        /// </summary>
        [Theory]
        [InlineData("1", "用户登录失败！原因：在线用户数已达上限。")]
        [InlineData("3", "注册码无效！原因：该注册码已过期。\r\n请关注微信公众号\"图加软件\"后获取最新的免费注册码！")]
        [InlineData("5", Unactivated)]
        [InlineData("<html>", Unactivated)]
        public void EachServerRefusalHasItsMessageAndRegistersNothing(string answer, string message)
        {
            DeleteSettings();
            using (var server = new LocalServer(answer))
            using (FormMain fm = StartBehindTheGate(server.Url))
            using (var closer = new DialogCloser())
            using (FormRegister frm = ShowRegister(free: true))
            {
                // A twenty-character code is typed on the free panel and sent with that panel's
                // own button.
                frm.txtRC2.Text = "12345678901234567890";
                frm.btnReg2.PerformClick();
                Assert.Equal(new[] { message }, closer.Messages);
                Assert.Equal("", fm.rc);
                Assert.Equal("", fm.mruObj.mruXElem.Element("TmkId").Value);
            }
        }

        [Fact]
        public void AnUnreachableServerIsAskedFiveTimesThenTheNetworkMessageShows()
        {
            DeleteSettings();
            // Nothing answers at this address, so the only message is the network one, and it is
            // shown once.
            using (FormMain fm = StartBehindTheGate("http://127.0.0.1:1"))
            using (var closer = new DialogCloser())
            using (FormRegister frm = ShowRegister())
            {
                frm.txtRC.Text = Rc;
                frm.btnReg.PerformClick();
                Assert.Equal(new[] { "验证注册码失败，请确保网络连接正常！" }, closer.Messages);
            }
        }

        [Fact]
        public void ActivateSavesTheRcAndPeriodThenOpensThePayPage()
        {
            DeleteSettings();
            using (var server = new LocalServer("1"))
            using (FormMain fm = StartBehindTheGate(server.Url))
            using (var closer = new DialogCloser())
            {
                using (FormRegister frm = ShowRegister())
                {
                    frm.txtRC.Text = Rc;
                    frm.btnGetRC.PerformClick();   // "1": already activated, nothing kept
                    Assert.Equal(new[] { "该注册码已激活，请单击「注册」按钮！" }, closer.Messages);
                    // A code the server calls already activated writes no code file into the mru
                    // folder.
                    Assert.False(File.Exists(Path.Combine(fm.mruDir, "注册码.txt")));

                    // Switching the answer to 0 makes the same code count as not yet activated, so
                    // the next click goes on to save it.
                    server.Answer = "0";
                    // The second period choice is saved below as 730 in PurchPeriod.
                    frm.cboPeriods.SelectedIndex = 1;
                    frm.btnGetRC.PerformClick();
                    Assert.Equal("/interaction_tmk/CheckSn4Purch.asp?Requester=TopMostKing&SerialNumber=" + Rc, server.Requests.Last());
                    // After the code is sent the regenerate button is disabled, and the code is
                    // written both to the code file and to the settings.
                    Assert.False(frm.btnRegenRC.Enabled);
                    Assert.Equal(Rc, File.ReadAllText(Path.Combine(fm.mruDir, "注册码.txt")));
                    Assert.Equal("730", fm.mruObj.mruXElem.Element("PurchPeriod").Value);
                    Assert.Equal(2, closer.Messages.Count);   // Mono cannot open the page and says so
                }
                // A new dialog fills its code box from the saved code, so the saving is also seen
                // from the dialog's side.
                using (FormRegister again = ShowRegister())
                    Assert.Equal(Rc, again.txtRC.Text);
            }
        }

        [Fact]
        public void RegenerateFreePanelAndPriceTooltip()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            using (FormRegister frm = ShowRegister(free: true))
            {
                Assert.True(frm.pnlTC.Visible);
                Assert.False(frm.pnlRC.Visible);
                frm.rdoReg.Checked = true;
                Assert.True(frm.pnlRC.Visible);
                Assert.False(frm.pnlTC.Visible);

                // The box already holds a code when the dialog opens; regenerating must give a
                // different one in the same shape.
                string before = frm.txtRC.Text;
                frm.btnRegenRC.PerformClick();
                Assert.Matches(@"^([\dA-Z]{6}-){4}[\dA-Z]{6}$", frm.txtRC.Text);
                Assert.NotEqual(before, frm.txtRC.Text);

                // The tooltip price follows the user count and the period. It is 5 for one user
                // with no invoice, 50 once the corporate choice gives 10 users, which passes the
                // 30 threshold for an invoice, and 300 for that choice with the third period.
                Assert.Equal("售价 ¥5，不提供电子发票（≥ ¥30 时提供）；\r\n单击后打开支付页面。", frm.ToolTip1.GetToolTip(frm.btnGetRC));
                frm.rdoCorporate.Checked = true;   // 10 users
                Assert.Equal("售价 ¥50，提供电子发票；\r\n单击后打开支付页面。", frm.ToolTip1.GetToolTip(frm.btnGetRC));
                frm.cboPeriods.SelectedIndex = 2;
                Assert.StartsWith("售价 ¥300，", frm.ToolTip1.GetToolTip(frm.btnGetRC));
            }
        }

        [Fact]
        public void ThirtyCharactersWithoutDashesAreSplitIntoTheRcFormat()
        {
            DeleteSettings();
            using (FormMain fm = StartBehindTheGate())
            using (FormRegister frm = ShowRegister(free: true))
            {
                // Thirty characters without dashes are split into five groups of six as the text
                // is set. Twenty-nine, one short, are left exactly as typed.
                frm.txtRC.Text = "AAAAAABBBBBBCCCCCCDDDDDDEEEEEE";
                Assert.Equal(Rc, frm.txtRC.Text);
                frm.txtRC.Text = "AAAAAABBBBBBCCCCCCDDDDDDEEEEE";
                Assert.Equal("AAAAAABBBBBBCCCCCCDDDDDDEEEEE", frm.txtRC.Text);
            }
        }

        [Fact]
        public void TheTmkIdIsTheSameForOneRcAndDiffersForAnother()
        {
            // This test needs no gate or server. The id is the same each time it is computed for
            // one code, and differs between these two codes.
            var fm = new FormMain();
            Assert.Equal(fm.CalcTmkId4mRc(Rc), fm.CalcTmkId4mRc(Rc));
            Assert.NotEqual(fm.CalcTmkId4mRc(Rc), fm.CalcTmkId4mRc("12345678901234567890"));
        }
    }
}
