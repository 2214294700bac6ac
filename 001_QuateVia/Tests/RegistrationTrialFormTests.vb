Imports System.Globalization
Imports QuateVia
Imports Strings = QuateVia.My.Resources.MyStrings

''' <summary>
''' Each test first builds a fresh RegTry, because the form reads and writes RegTry's shared flags
''' and reg file.
''' </summary>
Public Class RegistrationTrialFormTests
    Private Const Rc As String = "AAAAAA-BBBBBB-CCCCCC-DDDDDD-EEEEEE"

    ''' <summary>
    ''' Show is non-modal, so Load runs and the test can click buttons directly. False selects the
    ''' "S" serial type.
    ''' </summary>
    Private Shared Function ShowForm(ByVal url As String) As RegistrationTrialForm
        NewRegTry(url)
        Dim frm As New RegistrationTrialForm(False)
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub RegisterRefusesAMalformedRcWithoutRequestThenShowsTheServerRefusal()
        ' The malformed RC is stopped by the format check before any request. The well-formed RC
        ' reaches the server, whose "3" refusal leaves the form open and nothing registered.
        Using server As New LocalServer("3"), closer As New DialogCloser(), frm As RegistrationTrialForm = ShowForm(server.Url)
            frm.rdoReg.Checked = True
            frm.txtRC.Text = "aaaaaa-bbbbbb"
            frm.btnReg.PerformClick()
            Assert.Empty(server.Requests)
            frm.txtRC.Text = Rc
            frm.btnReg.PerformClick()
            Assert.Single(server.Requests)
            Assert.Equal({Strings.msgRCFormatError, Strings.msg4ChkData4PurchFailEndTime & vbNewLine & Strings.msg4ChkData4PurchFailEndTime2}, closer.Messages)
            Assert.False(RegTry.registered)
            Assert.True(frm.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub RegenerateRcShowsAndStoresANewRc()
        Using frm As RegistrationTrialForm = ShowForm("http://127.0.0.1:1")
            Dim before As String = frm.txtRC.Text
            frm.rdoReg.Checked = True
            ' RegenRC writes the new code to txtRC and to the reg file's SerialNumber.
            frm.btnRegenRC.PerformClick()
            Assert.NotEqual(before, frm.txtRC.Text)
            Assert.True(frm.ChkPattern4PurchSN(frm.txtRC.Text))
            Assert.Equal(frm.txtRC.Text, RegTry.xmlObj.myXElem.Element("SerialNumber").Value)
        End Using
    End Sub

    <Fact>
    Public Sub TryRefusesAMalformedCodeWithoutRequestThenShowsTheServerRefusal()
        ' Lowercase fails the trial pattern, so no request is sent. The valid code is then sent
        ' with TrialPeriod=10 and refused by "0", so tryIt stays False.
        Using server As New LocalServer("0"), closer As New DialogCloser(), frm As RegistrationTrialForm = ShowForm(server.Url)
            frm.txtTC.Text = "ab12-cd34"
            frm.btnTry.PerformClick()
            Assert.Empty(server.Requests)
            frm.txtTC.Text = "AB12-CD34-EF56-GH78"
            frm.btnTry.PerformClick()
            Assert.Contains("CheckWebData4Trial.asp?Requester=TopMostKing&SerialNumber=AB12-CD34-EF56-GH78", server.Requests.Single())
            Assert.Contains("&TrialPeriod=10", server.Requests.Single())
            Assert.Equal({Strings.msgTCFormatError, Strings.msg4ChkData4TrialFailSN}, closer.Messages)
            Assert.False(RegTry.tryIt)
        End Using
    End Sub

    <Fact>
    Public Sub GetRcGoesToThePayPageOnlyForAnRcNotYetActivated()
        Using server As New LocalServer("1"), closer As New DialogCloser(), frm As RegistrationTrialForm = ShowForm(server.Url)
            frm.rdoReg.Checked = True
            frm.txtRC.Text = Rc
            frm.cboPeriods.SelectedIndex = 1
            ' With "1" (already activated), nothing is stored and PurchPeriod stays "0". With "0",
            ' index 1 picks 730 days, and the RC and period are saved before the pay page opens.
            frm.btnGetRC.PerformClick()
            Assert.Equal({Strings.msg4ChkSnAlreadyActivated}, closer.Messages)
            Assert.Equal("0", RegTry.xmlObj.myXElem.Element("PurchPeriod").Value)
            server.Answer = "0"
            frm.btnGetRC.PerformClick()
            Assert.Equal(Rc, RegTry.xmlObj.myXElem.Element("SerialNumber").Value)
            Assert.Equal("730", RegTry.xmlObj.myXElem.Element("PurchPeriod").Value)
        End Using
    End Sub

    <Fact>
    Public Sub CodePatternsAcceptOnlyTheirFormats()
        Using frm As New RegistrationTrialForm(False)
            Assert.True(frm.ChkPattern4PurchSN(Rc))
            ' Twenty plain digits are also accepted as a purchase code. Lowercase letters or only
            ' four groups fail.
            Assert.True(frm.ChkPattern4PurchSN("12345678901234567890"))
            Assert.False(frm.ChkPattern4PurchSN("aaaaaa-BBBBBB-CCCCCC-DDDDDD-EEEEEE"))
            Assert.False(frm.ChkPattern4PurchSN("AAAAAA-BBBBBB-CCCCCC-DDDDDD"))
            Assert.False(frm.ChkPattern4PurchSN("AB12-CD34-EF56-GH78"))
            Assert.True(frm.ChkPattern4TrialSN("AB12-CD34-EF56-GH78"))
            Assert.False(frm.ChkPattern4TrialSN("ab12-CD34-EF56-GH78"))
            Assert.False(frm.ChkPattern4TrialSN(Rc))
        End Using
    End Sub

    <Fact>
    Public Sub PurchPeriodExpiresAfterItsWholeDays()
        Using frm As New RegistrationTrialForm(False)
            ' Ten days and one hour ago gives a whole-day difference of 10. That is not more than
            ' 10, so it is not expired, but it is more than 9.
            Dim tenDaysAgo As String = DateTime.Now.AddDays(-10).AddHours(-1).ToString(CultureInfo.InvariantCulture)
            Assert.False(frm.CheckPurchPeriodExpired(tenDaysAgo, 10))
            Assert.True(frm.CheckPurchPeriodExpired(tenDaysAgo, 9))
            ' An unparsable registration time counts as expired even with the 20000-day period.
            Assert.True(frm.CheckPurchPeriodExpired("", 20000))
        End Using
    End Sub

    <Fact>
    Public Sub ProdIdMatchesOnlyTheRcItWasDerivedFrom()
        NewRegTry("http://127.0.0.1:1")
        Using frm As New RegistrationTrialForm(False)
            RegTry.rc = Rc
            ' UpdateProdId_ hashes the current RegTry.rc, so a one-character change in the RC
            ' fails. UpdateProdId then stores "", which no Base64 hash equals.
            frm.UpdateProdId_()
            Assert.True(frm.CheckProdId4Rc(Rc))
            Assert.False(frm.CheckProdId4Rc("AAAAAA-BBBBBB-CCCCCC-DDDDDD-EEEEEF"))
            frm.UpdateProdId()
            Assert.False(frm.CheckProdId4Rc(Rc))
        End Using
    End Sub
End Class
