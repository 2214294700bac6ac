Imports System.Globalization
Imports System.Text
Imports QuateVia
Imports Strings = QuateVia.My.Resources.MyStrings

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tests share RegTry's shared flags and one reg file in the user's application-data folder, so
''' the assembly runs them one at a time. Each test starts with NewRegTry, which deletes that file
''' and resets the flags.
''' </summary>
Public Class RegTryTests
    ''' <summary>
    ''' Five hyphen-joined groups of six capitals, the purchase format that ChkPattern4PurchSN
    ''' accepts. Stored as the serial number, it lets the gate find a well-formed registration code.
    ''' </summary>
    Private Const StoredRc As String = "AAAAAA-BBBBBB-CCCCCC-DDDDDD-EEEEEE"
    ''' <summary>
    ''' Four groups of four, the trial format that ChkPattern4TrialSN accepts and the purchase
    ''' pattern rejects.
    ''' </summary>
    Private Const TrialCode As String = "AB12-CD34-EF56-GH78"

    <Fact>
    Public Sub GateShowsStoredTrialCodeAndQuitsWhenClosedUnregistered()
        Using server As New LocalServer("0")
            Dim rt As RegTry = NewRegTry(server.Url, TrialCode)
            Dim shownCode As String = Nothing
            ' The handler reads the gate form's trial box and returns True, so DialogCloser closes
            ' the form while nothing is registered or tried. That close is what makes FormClosed
            ' set forceQuit.
            Using closer As New DialogCloser(Function(f)
                                                 shownCode = CType(f, RegistrationTrialForm).txtTC.Text
                                                 Return True
                                             End Function)
                rt.ShowRegFormBeforeLogin()
            End Using
            ' Application.Exit from the gate leaves a quit message pending. Taking it up here
            ' stops it from ending a dialog opened later.
            TakeUpPendingQuit()
            Assert.Equal(TrialCode, shownCode)
            Assert.True(RegTry.forceQuit)
            Assert.False(rt.IsRegistered())
            Assert.False(rt.IsRegFormOpened())
            ' A stored trial code with no registration makes the gate send no request at all.
            Assert.Empty(server.Requests)
        End Using
    End Sub

    <Fact>
    Public Sub GateRegeneratesAStoredRcThatTheServerRefuses()
        ' The answer "0" is a refusal of the stored RC. The gate then swaps in a freshly generated
        ' RC.
        Using server As New LocalServer("0")
            Dim rt As RegTry = NewRegTry(server.Url, StoredRc)
            Using closer As New DialogCloser()
                rt.ShowRegFormBeforeLogin()
                Assert.Equal({Strings.msg4ChkData4PurchFailNormal}, closer.Messages)
            End Using
            TakeUpPendingQuit()
            ' The new code is read from the reg file, which shows that it was saved and not only
            ' shown. It must match the 6x5 pattern that GenerateRC builds.
            Dim newRc As String = RegTry.xmlObj.myXElem.Element("SerialNumber").Value
            Assert.NotEqual(StoredRc, newRc)
            Assert.Matches("^([\dA-Z]{6}-){4}[\dA-Z]{6}$", newRc)
            ' The one request carries the old RC, so the server check ran before the code was
            ' regenerated.
            Assert.Contains("/interaction_tmk/CheckWebData4Purch2.asp?Requester=TopMostKing&SerialNumber=" & StoredRc, server.Requests.Single())
            Assert.False(rt.IsRegistered())
        End Using
    End Sub

    <Fact>
    Public Sub RegFormAfterLoginRefusesASecondDialogWhileOneIsOpen()
        Using server As New LocalServer("0")
            Dim rt As RegTry = NewRegTry(server.Url)
            Dim openedDuring As Boolean
            Dim closer As DialogCloser = Nothing
            closer = New DialogCloser(Function(f)
                                          ' The handler runs on each tick. Once the refusal box
                                          ' has been recorded and closed, it returns True so the
                                          ' first form closes too.
                                          If closer.Messages.Count > 0 Then Return True
                                          openedDuring = rt.IsRegFormOpened()
                                          ' BeginInvoke queues the second call on the form's
                                          ' message loop, so it runs after this tick returns,
                                          ' while the first dialog is still open. Returning False
                                          ' keeps that dialog open.
                                          f.BeginInvoke(New Action(AddressOf rt.ShowRegFormAfterLogin))
                                          Return False
                                      End Function)
            Using closer
                rt.ShowRegFormAfterLogin()
            End Using
            Assert.True(openedDuring)
            Assert.Equal({Strings.msgRegistrationTrialFormAlreadyOpened}, closer.Messages)
            ' After both dialogs close, the open flag is cleared, and closing the after-login form
            ' leaves forceQuit unset.
            Assert.False(rt.IsRegFormOpened())
            Assert.False(RegTry.forceQuit)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsStatusExpirySocialNetworksAndRefusesASecondAbout()
        ' The server's body doubles as the expiry date that the About form shows and uses for
        ' PurchPeriod.
        Using server As New LocalServer("12/15/2027 00:00:00")
            Dim rt As RegTry = NewRegTry(server.Url)
            RegTry.ProductName = "示例程序"
            Dim about As AboutForm = Nothing
            Dim followEnabled As New List(Of Boolean)
            Dim closer As DialogCloser = Nothing
            closer = New DialogCloser(Function(f)
                                          If closer.Messages.Count > 0 Then Return True
                                          about = CType(f, AboutForm)
                                          Assert.True(rt.IsAboutFormOpened())
                                          ' Four networks are listed. Follow is enabled for the
                                          ' first selection and disabled once index 3 is chosen,
                                          ' which gives {True, False}.
                                          Assert.Equal(4, about.cboSocialNetworks.Items.Count)
                                          Assert.NotNull(about.picSocialNetworks.BackgroundImage)
                                          followEnabled.Add(about.btnFollow.Enabled)
                                          about.cboSocialNetworks.SelectedIndex = 3
                                          followEnabled.Add(about.btnFollow.Enabled)
                                          f.BeginInvoke(New Action(AddressOf rt.ShowAboutForm))
                                          Return False
                                      End Function)
            Using closer
                rt.ShowAboutForm()
            End Using
            Assert.Equal("程序名：  示例程序", about.Label1.Text)
            Assert.Equal(Strings.strStatusUnreged, about.lblRegStatus.Text)
            Assert.Equal("12/15/2027 00:00:00", about.lblExpireDate.Text)
            Assert.Equal({True, False}, followEnabled)
            Assert.Equal({Strings.msgAboutFormAlreadyOpened}, closer.Messages)
            ' DateDiff("d") counts day boundaries from xmlCt, parsed in the invariant culture, to
            ' 15 Dec 2027. For example, an xmlCt of 12/15/2026 would give "365".
            Dim expectedPeriod As Long = DateDiff("d", DateTime.Parse(RegTry.xmlCt, CultureInfo.InvariantCulture), #12/15/2027#)
            Assert.Equal(expectedPeriod.ToString, RegTry.xmlObj.myXElem.Element("PurchPeriod").Value)
            Assert.False(rt.IsAboutFormOpened())
        End Using
    End Sub

    <Fact>
    Public Sub SignInInitsOnFirstLoginReportsStatusAndLogsOut()
        Dim rt As RegTry = NewRegTry("http://127.0.0.1:1")
        Dim logins As Integer
        Dim logouts As Integer
        AddHandler rt.OnLogin, Sub(s, e) logins += 1
        AddHandler rt.OnLogout, Sub(s, e) logouts += 1
        ' Closing first makes LidLogin the first login since a close. The test expects that login
        ' to raise OnLogin exactly once and to issue a token.
        rt.LidClose()
        rt.LidLogin(IntPtr.Zero)
        Assert.Equal(1, logins)
        Dim token As String = rt.lidLoginInfo.loginInfo.token
        Assert.False(String.IsNullOrEmpty(token))
        ' With lidLoginInfo cleared, LidLoginInfoCheck must rebuild it, keeping the same token and
        ' a logged-in status.
        rt.lidLoginInfo = Nothing
        rt.LidLoginInfoCheck()
        Assert.True(rt.lidLoginInfo.loginInfo.loginstatus)
        Assert.Equal(token, rt.lidLoginInfo.loginInfo.token)
        rt.LidLogout()
        Assert.Equal(1, logouts)
        Assert.False(rt.lidLoginInfo.loginInfo.loginstatus)
        ' A check after logout still reports logged out, so checking does not sign the user back
        ' in.
        rt.LidLoginInfoCheck()
        Assert.False(rt.lidLoginInfo.loginInfo.loginstatus)
        rt.LidClose()
    End Sub

    <Fact>
    Public Sub AccountInfoIsReadFromJson()
        Dim rt As RegTry = NewRegTry("http://127.0.0.1:1")
        ' The numeric code maps to an Integer 200, while lenovoId stays the string "10086".
        Dim info As RegTry.AccountInfo = rt.GetAccountInfo4mJson("{""code"":200,""message"":""ok"",""data"":{""lenovoId"":""10086"",""account"":""user@example""}}")
        Assert.Equal(200, info.code)
        Assert.Equal("ok", info.message)
        Assert.Equal("10086", info.data.lenovoId)
        Assert.Equal("user@example", info.data.account)
    End Sub

    <Fact>
    Public Sub DisposeAsksNothingWhenNeitherRegisteredNorTrying()
        Using server As New LocalServer("1")
            Dim rt As RegTry = NewRegTry(server.Url, StoredRc)
            rt.Dispose()
            ' The pause gives any background request time to arrive before the test asserts that
            ' none did.
            Threading.Thread.Sleep(500)
            Assert.Empty(server.Requests)
            ' Miscellaneous stays empty, so Dispose wrote nothing to the reg file.
            Assert.Equal("", RegTry.xmlObj.myXElem.Element("Miscellaneous").Value)
        End Using
    End Sub

    ''' <summary>
    ''' One server is reused across rounds, with only Answer swapped. Each round, the check must
    ''' return False and show exactly the message paired with that answer. The checks are shared
    ''' members, so the RegTry that NewRegTry returns is not kept.
    ''' </summary>
    Private Shared Sub AssertRefusals(ByVal expected As Dictionary(Of String, String), ByVal check As Func(Of Boolean))
        Using server As New LocalServer("")
            NewRegTry(server.Url)
            For Each answer As KeyValuePair(Of String, String) In expected
                server.Answer = answer.Key
                Using closer As New DialogCloser()
                    Assert.False(check())
                    Assert.Equal({answer.Value}, closer.Messages)
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ServerRefusalsOfPurchaseDataShowTheirMessages()
        ' "5" and "garbage" get the same message as "0", so an unknown body counts as a plain
        ' refusal. "3" shows two strings joined by a newline.
        AssertRefusals(New Dictionary(Of String, String) From {
                           {"0", Strings.msg4ChkData4PurchFailNormal},
                           {"1", Strings.msg4ChkData4PurchFailOnlineCnt},
                           {"3", Strings.msg4ChkData4PurchFailEndTime & vbNewLine & Strings.msg4ChkData4PurchFailEndTime2},
                           {"5", Strings.msg4ChkData4PurchFailNormal},
                           {"garbage", Strings.msg4ChkData4PurchFailNormal}},
                       Function() RegTry.CheckData4Purch(StoredRc, "S", "T", "", RegTry.xmlCt))
    End Sub

    <Fact>
    Public Sub ServerRefusalsOfTrialDataShowTheirMessages()
        ' For trials, an unknown body falls back to the serial-number refusal that "0" gives.
        AssertRefusals(New Dictionary(Of String, String) From {
                           {"0", Strings.msg4ChkData4TrialFailSN},
                           {"1", Strings.msg4ChkData4TrialFailOnlineCnt},
                           {"3", Strings.msg4ChkData4TrialFailEndTime},
                           {"garbage", Strings.msg4ChkData4TrialFailSN}},
                       Function() RegTry.CheckData4Trial(TrialCode, "T", "", "10"))
    End Sub

    <Fact>
    Public Sub SnCheckRefusesAnActivatedRcAndAnUnreachableServer()
        Using server As New LocalServer("1")
            NewRegTry(server.Url)
            Using closer As New DialogCloser()
                ' The answer "1" means already activated: the check returns False and shows one
                ' message. The answer "0" then passes without any message.
                Assert.False(RegTry.CheckSn4Purch(StoredRc))
                server.Answer = "0"
                Assert.True(RegTry.CheckSn4Purch(StoredRc))
                Assert.Equal({Strings.msg4ChkSnAlreadyActivated}, closer.Messages)
            End Using
        End Using
        Using closer As New DialogCloser()
            ' The server is closed by now. An unreachable address makes CheckData4Purch return
            ' False and show the exception message rather than throw.
            RegTry.urlHome = "http://127.0.0.1:1"
            Assert.False(RegTry.CheckData4Purch(StoredRc, "S", "T", "", RegTry.xmlCt))
            Assert.Equal({Strings.msg4ChkData4PurchException}, closer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub RegFileIsCreatedWithEmptyElementsAndKeepsUpdates()
        NewRegTry("http://127.0.0.1:1")
        Dim fresh As New MyXml(XmlPath)
        Assert.Equal("0", fresh.myXElem.Element("PurchPeriod").Value)
        Assert.Equal("", fresh.myXElem.Element("TmkId").Value)
        fresh.UpdateMyXmlFileMisc("l")
        fresh.UpdateMyXmlFilePurchPeriod(365)
        ' Reading a second copy from disk shows that each update was saved to the file, not only
        ' held in memory.
        Dim reloaded As New MyXml(XmlPath)
        Assert.Equal("l", reloaded.myXElem.Element("Miscellaneous").Value)
        Assert.Equal("365", reloaded.myXElem.Element("PurchPeriod").Value)
    End Sub
End Class
