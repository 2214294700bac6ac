Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports System.Net
Imports System.Globalization

''' <summary>
''' Drives licensing and sign-in for the application. Instance members wrap a native sign-in
''' library, and its callbacks keep lidLoginInfo current and raise OnLogin and OnLogout. Shared
''' members hold the registration state, read from a per-user XML file, and check serial numbers
''' against the vendor web server. The state lives in Shared fields, so every instance and every
''' form that uses these members sees the same values.
''' </summary>
Public Class RegTry
    ''' <summary>
    ''' Declared Ansi, so the JSON in appInfo is passed as an ANSI string. The two delegates become
    ''' native function pointers that the library calls later, on login and logout.
    ''' </summary>
    Private Declare Ansi Function LYSDK_LidInit Lib "LYSDK2.dll" _
    (ByVal appInfo As StringBuilder, ByVal loginListener As LYSDK_LOGIN_CALLBACK, ByVal logoutListener As LYSDK_LOGOUT_CALLBACK) As Integer

    Private Declare Auto Function LYSDK_LidClose Lib "LYSDK2.dll" () As Integer

    ''' <summary>
    ''' The native side writes the current login JSON into loginInfo and may use up to bufLen
    ''' characters of it. LidLoginInfoCheck passes the builder's own capacity, 1024.
    ''' </summary>
    Private Declare Ansi Function LYSDK_LidGetLoginStatus Lib "LYSDK2.dll" _
    (ByVal loginInfo As StringBuilder, ByVal bufLen As Integer) As Integer
    Private Declare Auto Function LYSDK_LidLogin Lib "LYSDK2.dll" _
    (ByVal hwnd As IntPtr) As Integer
    Private Declare Ansi Function LYSDK_LidLogout Lib "LYSDK2.dll" () As Integer

    ''' <summary>
    ''' DataContractJsonSerializer matches JSON keys to these field names exactly, because no Name
    ''' is given on DataMember. Renaming a field stops it from being filled. A typical fragment is
    ''' {"loginstatus":true,"token":"abc","version":"2"}.
    ''' </summary>
    <DataContract>
    Public Class LoginInfo
        <DataMember>
        Public loginstatus As Boolean
        <DataMember>
        Public token As String
        <DataMember>
        Public version As String
    End Class
    ''' <summary>
    ''' The outer object of the login JSON, so the payload has the form {"loginInfo":{...}}.
    ''' UpdateLidLoginInfo deserializes into this type.
    ''' </summary>
    <DataContract>
    Public Class LoginInfoWrapper
        <DataMember>
        Public loginInfo As LoginInfo
    End Class
    <DataContract>
    Public Class AccountData
        <DataMember>
        Public lenovoId As String
        <DataMember>
        Public account As String
    End Class
    ''' <summary>
    ''' Shape of the account reply: {"code":0,"message":"...","data":{...}}, where data carries the
    ''' two string fields of AccountData.
    ''' </summary>
    <DataContract>
    Public Class AccountInfo
        <DataMember>
        Public code As Integer
        <DataMember>
        Public message As String
        <DataMember>
        Public data As AccountData
    End Class
    ''' <summary>
    ''' Stays Nothing until the first login callback, logout callback or status check. The parser
    ''' then replaces the whole object, so code should not keep references to its old loginInfo.
    ''' </summary>
    Public lidLoginInfo As LoginInfoWrapper
    Public lidAccountInfo As AccountInfo
    Public bGettingRC As Boolean

    ''' <summary>
    ''' Keeping the delegates in instance fields keeps them reachable for as long as this object
    ''' lives. If the garbage collector collected them, the native library would be left calling
    ''' freed thunks.
    ''' </summary>
    Private LoginDelegate As New LYSDK_LOGIN_CALLBACK(AddressOf OnLoginResultEX)
    Private LogoutDelegate As New LYSDK_LOGOUT_CALLBACK(AddressOf OnLogoutResultEX)
    Private Delegate Sub LYSDK_LOGIN_CALLBACK(ByVal loginInfo As StringBuilder)
    Private Delegate Sub LYSDK_LOGOUT_CALLBACK(ByVal errorCode As Integer)
    ''' <summary>
    ''' Raised from inside the native callbacks, so handlers run on whatever thread the library uses
    ''' for the callback, after lidLoginInfo has already been updated.
    ''' </summary>
    Public Event OnLogin As EventHandler
    Public Event OnLogout As EventHandler

    ''' <summary>
    ''' InitVars must run first, because it loads xmlObj and xmlCt, and the registration methods
    ''' read both. Only after that is this instance stored in Globals.rt.
    ''' </summary>
    Public Sub New()
        InitVars()
        Globals.rt = Me
    End Sub

    ''' <summary>
    ''' The parse happens before the event is raised, so OnLogin handlers can read lidLoginInfo
    ''' straight away.
    ''' </summary>
    Private Sub OnLoginResultEX(ByVal loginInfo As StringBuilder)
        UpdateLidLoginInfo(loginInfo)
        RaiseEvent OnLogin(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Only errorCode 0 changes lidLoginInfo. For any other code, OnLogout still fires, but the
    ''' previous login state is left as it was.
    ''' </summary>
    Private Sub OnLogoutResultEX(ByVal errorCode As Integer)
        UpdateLidLoginInfo(errorCode)
        RaiseEvent OnLogout(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Hands the app credentials to the native library as a JSON StringBuilder, together with both
    ''' callbacks, and returns the library's status code unchanged. LidLogin calls it again when a
    ''' login attempt returns 7002.
    ''' </summary>
    Public Function LidInit() As Integer
        Dim appInfoStr As String = "{""appid"":""YOUR_APP_ID"",""mchId"":""YOUR_MCH_ID"",""key"":""YOUR_PRIVATE_KEY""}"
        Dim appInfo = New StringBuilder(appInfoStr)
        Return LYSDK_LidInit(appInfo, Me.LoginDelegate, Me.LogoutDelegate)
    End Function

    Public Sub LidClose()
        LYSDK_LidClose()
    End Sub

    ''' <summary>
    ''' The native status code is discarded, so callers only see whatever the library wrote into
    ''' loginInfo.
    ''' </summary>
    Public Sub LidGetLoginStatus(ByVal loginInfo As StringBuilder, ByVal len As Integer)
        LYSDK_LidGetLoginStatus(loginInfo, len)
    End Sub

    ''' <summary>
    ''' hwnd is passed to the native login as the parent window.
    ''' </summary>
    Public Sub LidLogin(ByVal hwnd As IntPtr)
        Dim ret As Integer = LYSDK_LidLogin(hwnd)
        ' When the first login returns 7002, the library is initialized again and login is tried
        ' once more. If the new init returns 7005, only an information box is shown and there is
        ' no second attempt. Any other first result, or the result of the retry, is ignored.
        If ret = 7002 Then
            Dim verifRet As Integer = LidInit()
            If verifRet = 7005 Then
                MessageBox.Show(My.Resources.MyStrings.msgLyAuthorizeError, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                LYSDK_LidLogin(hwnd)
            End If
        End If
    End Sub

    Public Sub LidLogout()
        LYSDK_LidLogout()
    End Sub

    ''' <summary>
    ''' Resets the stored login to the logged-out state: loginstatus False, with token and version
    ''' Nothing. If lidLoginInfo is still Nothing, a new wrapper and LoginInfo are created first.
    ''' </summary>
    Private Sub UpdateLidLoginInfo(ByVal errorCode As Integer)
        If errorCode = 0 Then
            If Not IsNothing(lidLoginInfo) Then
                With lidLoginInfo.loginInfo
                    .loginstatus = False
                    .token = Nothing
                    .version = Nothing
                End With
            Else
                lidLoginInfo = New LoginInfoWrapper
                lidLoginInfo.loginInfo = New LoginInfo
                With lidLoginInfo.loginInfo
                    .loginstatus = False
                    .token = Nothing
                    .version = Nothing
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deserializes the native JSON into lidLoginInfo. Any parse failure, such as an empty buffer
    ''' or malformed text, ends with a fresh logged-out object rather than an exception, so
    ''' lidLoginInfo is never Nothing after this call.
    ''' </summary>
    Private Sub UpdateLidLoginInfo(ByVal jonStr As StringBuilder)
        Dim ms As New MemoryStream
        Dim ds As New DataContractJsonSerializer(GetType(LoginInfoWrapper))
        Dim sw As New StreamWriter(ms)
        sw.Write(jonStr)
        sw.Flush()
        ' The StreamWriter leaves the position at the end of the stream. It has to be rewound to
        ' 0, or ReadObject sees no data and throws.
        ms.Position = 0
        Try
            lidLoginInfo = ds.ReadObject(ms)
        Catch ex As Exception
            lidLoginInfo = New LoginInfoWrapper
            lidLoginInfo.loginInfo = New LoginInfo
            With lidLoginInfo.loginInfo
                .loginstatus = False
                .version = Nothing
                .token = Nothing
            End With
        End Try
        sw.Close()
        ms.Close()
    End Sub

    ''' <summary>
    ''' Uses the same MemoryStream technique as UpdateLidLoginInfo, but has no Try. Malformed JSON
    ''' throws to the caller, and GetAccountViaAlypay catches it there.
    ''' </summary>
    Friend Function GetAccountInfo4mJson(ByVal jonStr As String) As AccountInfo
        Dim ms As New MemoryStream
        Dim ds As New DataContractJsonSerializer(GetType(AccountInfo))
        Dim sw As New StreamWriter(ms)
        sw.Write(jonStr)
        sw.Flush()
        ms.Position = 0
        Dim acctInfo As AccountInfo = ds.ReadObject(ms)
        sw.Close()
        ms.Close()
        Return acctInfo
    End Function

    ''' <summary>
    ''' Fetches account details for a login token from the vendor server and stores the parsed reply
    ''' in lidAccountInfo. The token is appended to the query string without encoding.
    ''' </summary>
    Public Sub GetAccountViaAlypay(ByVal token As String)
        Dim requestUrl As String = urlHome & "/Aly/alypay/" & prodName & "/page.account.asp?"
        requestUrl &= "Token=" & token
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            ' Timeout limits the wait for the response, and ReadTimeout limits each read of the
            ' body. Both are 10 seconds here, whereas the licensing calls below allow only 1
            ' second for the response.
            request.Timeout = 10000
            ' A Nothing proxy makes the request go out directly, ignoring the system proxy
            ' settings.
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim strRet As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            ' Runs only after the whole body has been read. Any network or parse exception is
            ' swallowed, and lidAccountInfo keeps its previous value, possibly Nothing.
            lidAccountInfo = GetAccountInfo4mJson(strRet)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Polls the native library for the current login state and refreshes lidLoginInfo from it,
    ''' without raising OnLogin.
    ''' </summary>
    Public Sub LidLoginInfoCheck()
        Dim sb As New StringBuilder(1024)
        LidGetLoginStatus(sb, sb.Capacity)
        UpdateLidLoginInfo(sb)
    End Sub

    ''' <summary>
    ''' The field is cleared by DisposeFormAndEmptySpace when the dialog closes, so this reports
    ''' True only while the About dialog is actually showing.
    ''' </summary>
    Public Function IsAboutFormOpened() As Boolean
        Return (Not IsNothing(aboutForm))
    End Function

    Public Function IsRegFormOpened() As Boolean
        Return (Not IsNothing(regForm))
    End Function

    Public Function IsRegistered() As Boolean
        Return registered
    End Function

    ''' <summary>
    ''' Only one About dialog is allowed at a time. A second call while one is open shows a message
    ''' instead.
    ''' </summary>
    Public Sub ShowAboutForm()
        If (IsNothing(aboutForm)) Then
            Dim expireDate As String
            ' On a trial, tc is reloaded from the XML SerialNumber and its expiry is fetched from
            ' the trial endpoint. Otherwise the purchase endpoint is queried with rc. Either fetch
            ' returns an empty string on any network error, and the form gets that string.
            If tryIt Then
                tc = xmlObj.myXElem.Element("SerialNumber").Value
                expireDate = CalcExpireDate4Trial(tc)
            Else
                expireDate = CalcExpireDate4Purch(rc)
            End If
            aboutForm = New AboutForm(expireDate)
            ' ShowDialog blocks until the user closes the form. The next line then disposes it and
            ' resets aboutForm to Nothing.
            aboutForm.ShowDialog()
            DisposeFormAndEmptySpace(aboutForm)
        Else
            MessageBox.Show(My.Resources.MyStrings.msgAboutFormAlreadyOpened, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without an instance. ShowRegFormAfterLogin simply forwards to
    ''' it.
    ''' </summary>
    Public Shared Sub ShowRegFormAfterLogin2()
        If registered OrElse regWhileTryIt Then
            If (IsNothing(aboutForm)) Then
                MessageBox.Show(My.Resources.MyStrings.msgAlreadyReged, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' When the About dialog is open, it is made the owner so the message appears over
                ' it rather than behind it.
                MessageBox.Show(aboutForm, My.Resources.MyStrings.msgAlreadyReged, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            If IsNothing(regForm) Then
                ' Set before the form is constructed, so the flag is already True while the form
                ' runs.
                registeringWhileTry = True
                regForm = New RegistrationTrialForm(enVersion)
                If IsNothing(aboutForm) Then
                    regForm.ShowDialog()
                Else
                    ' Owned by the About dialog when it is open, so the registration form stays on
                    ' top of it.
                    regForm.ShowDialog(aboutForm)
                End If
                DisposeFormAndEmptySpace(regForm)
            Else
                MessageBox.Show(regForm, My.Resources.MyStrings.msgRegistrationTrialFormAlreadyOpened, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Public Sub ShowRegFormAfterLogin()
        ShowRegFormAfterLogin2()
    End Sub

    ''' <summary>
    ''' Startup check of the stored serial number. All registration flags are cleared, then the
    ''' serial's pattern, the server's reply and local dates decide whether the app counts as
    ''' registered. If it does not, the registration dialog is shown modally.
    ''' </summary>
    Public Sub ShowRegFormBeforeLogin()
        Dim triedRC As Boolean = False
        registered = False
        tryIt = False
        regWhileTryIt = False
        ' The form is created before any checks run, because its pattern, product-id and
        ' regeneration helpers are used to decide, even when it is never shown.
        regForm = New RegistrationTrialForm(enVersion)
        With xmlObj.myXElem
            rc = .Element("SerialNumber").Value
            Dim wordStr As String = .Element("Miscellaneous").Value
            Dim regTime As String = .Element("RegTime").Value
            ' Implicit conversion from the element text: a non-numeric PurchPeriod throws
            ' InvalidCastException.
            Dim purchPeriod As Integer = .Element("PurchPeriod").Value
            With regForm
                ' A serial matching the purchase pattern is checked online. snType is "E" for the
                ' English build and "S" otherwise. wordTwpsF is fixed at "T", and xmlCt ties the
                ' check to the creation time of the XML file.
                If .ChkPattern4PurchSN(rc) Then
                    If CheckData4Purch2(rc, IIf(enVersion, "E", "S"), "T", wordStr, xmlCt) Then
                        registered = True
                        .UpdateProdId_()
                        xmlObj.UpdateMyXmlFileMisc("l")
                    Else
                        If .CheckProdId4Rc(rc) Then
                            ' checkData4PurchFailed is set only when the server actually answered
                            ' with a non-success code, so this branch means an explicit rejection.
                            ' The product id is then updated and the code regenerated.
                            If checkData4PurchFailed Then
                                .UpdateProdId()
                                .RegenRC()
                            Else
                                ' Reached when CheckData4Purch2 failed without a server answer,
                                ' for example after a timeout. Local dates then decide. An expired
                                ' purchase period regenerates the code, as a rejection would.
                                If .CheckPurchPeriodExpired(regTime, purchPeriod) Then
                                    .UpdateProdId()
                                    .RegenRC()
                                Else
                                    ' With no server reply and an unexpired period, the stored
                                    ' serial is accepted offline. Clearing onLine also makes
                                    ' UpdateXml skip its online decrement at shutdown.
                                    registered = True    'trust it
                                    onLine = False       'it will cause warnings under normal users no online environment
                                End If
                            End If
                        Else
                            ' The serial matches the purchase pattern but fails the product-id
                            ' check, so only a new code is generated.
                            .RegenRC()
                        End If
                    End If
                ' A trial-pattern serial is not verified here. It is only copied into the dialog's
                ' trial box further down, so the user sees it prefilled.
                ElseIf .ChkPattern4TrialSN(rc) Then
                    triedRC = True
                End If
            End With
        End With
        ' A registered start disposes the unused form without ever showing it.
        If registered Then
            DisposeFormAndEmptySpace(regForm)
        Else
            If triedRC Then
                regForm.txtTC.Text = rc
            End If
            regForm.ShowDialog()
            ' forceQuit is read after the modal dialog returns. When it is set, the native library
            ' is shut down before Application.Exit.
            If forceQuit Then
                DisposeFormAndEmptySpace(regForm)
                LidClose()
                Application.Exit()
            Else            
                DisposeFormAndEmptySpace(regForm)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Not IDisposable.Dispose. It starts UpdateXml on a new foreground thread and returns at once.
    ''' A foreground thread keeps the process alive until UpdateXml finishes.
    ''' </summary>
    Public Sub Dispose()
        Dim t As New Threading.Thread(AddressOf UpdateXml)
        SetCulture(t)
        t.Start()
    End Sub

    ''' <summary>
    ''' Only the thread's UI culture is set, so resource strings that thread looks up use English
    ''' for the English build and Chinese otherwise.
    ''' </summary>
    Private Sub SetCulture(ByRef t As Threading.Thread)
        If enVersion Then
            t.CurrentUICulture = New CultureInfo("en-US")
        Else
            t.CurrentUICulture = New CultureInfo("zh-CN")
        End If
    End Sub

    ''' <summary>
    ''' At shutdown, decrements the server's online count for purchase or trial, but only while
    ''' onLine is still True. The XML file is marked with "1" only when the server confirms, and
    ''' every exception is swallowed.
    ''' </summary>
    Private Sub UpdateXml()
        Try
            If registered AndAlso onLine Then
                If DecrOnlineCnt4Purch(xmlObj.myXElem.Element("SerialNumber").Value) Then
                    xmlObj.UpdateMyXmlFileMisc("1")
                End If
            Else                
                If tryIt AndAlso onLine Then
                    If DecrOnlineCnt4Trial(xmlObj.myXElem.Element("SerialNumber").Value) Then
                        xmlObj.UpdateMyXmlFileMisc("1")
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function CreateXmlObject() As MyXml
        ' Per-user application data folder plus a fixed file name. InitVars must set xmlDir before
        ' this runs.
        Dim xmlFullPath As String = xmlDir & "\" & "reg_tmk.xdat"
        Return New MyXml(xmlFullPath)
    End Function

    ''' <summary>
    ''' The creation time is sent to the server as XmlCt, so a recreated file produces a different
    ''' value than the one registered.
    ''' </summary>
    Private Function GetXmlCreationTime() As DateTime
        Dim xmlFullPath As String = xmlDir & "\" & "reg_tmk.xdat"
        Dim regXml As FileInfo = New FileInfo(xmlFullPath)
        Return regXml.CreationTime
    End Function

    ''' <summary>
    ''' Order matters: both the XML path and the creation time are built from xmlDir, so it has to
    ''' be assigned first.
    ''' </summary>
    Private Sub InitVars()
        xmlDir = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        xmlObj = CreateXmlObject()
        ' Formatted with InvariantCulture so the text sent to the server is the same whatever the
        ' user's regional settings are.
        xmlCt = GetXmlCreationTime().ToString(CultureInfo.InvariantCulture)
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Local Variables
    ''' </summary>
    ''' <remarks></remarks>
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Shared enVersion As Boolean = False
    Friend Shared affiVersion As Boolean = True
    Friend Shared affiID As Integer = 200057808
    Public Shared Property AffiName As String
    Public Shared Property ProductName As String

    Public Shared Property ProductVersion As String

    Public Shared Property ProductTrialPeriod As Integer = 10

    Public Shared Property ProductPrice1MonthPersonal As Double = 0.01

    Public Shared Property ProductPrice1QuaterPersonal As Double = 0.01

    Public Shared Property ProductPrice1YearPersonal As Double = 0.01

    Public Shared Property ProductPrice2YearPersonal As Double = 0.01

    Public Shared Property ProductPrice5YearPersonal As Double = 0.01

    Public Shared Property ProductPriceLifeTimePersonal As Double = 0.01

    Public Shared Property ProductPrice1YearCorporate As Double = 0.01

    Public Shared Property ProductPrice2YearCorporate As Double = 0.01

    Public Shared Property ProductPrice5YearCorporate As Double = 0.01

    Public Shared Property ProductSiteText As String

    Public Shared Property ProductSiteLink As String

    Public Shared Property ProductIntroductionLink As String

    Public Shared Property ProductTutorialLink As String

    Friend Shared urlHome As String = "http://www.vendor.example"
    Friend Shared requester As String = "TopMostKing"
    Friend Shared prodName As String = "tmk"
    Friend Shared prodIdName As String = "TmkId"
    ''' <summary>
    ''' Shared registration flags, set by ShowRegFormBeforeLogin and the forms, and read by
    ''' UpdateXml at shutdown.
    ''' </summary>
    Friend Shared tryIt As Boolean
    Friend Shared registeringWhileTry As Boolean
    Friend Shared registered As Boolean
    Friend Shared regWhileTryIt As Boolean
    ''' <summary>
    ''' Starts True. It is cleared only when a purchase is trusted offline, which stops the shutdown
    ''' decrement.
    ''' </summary>
    Friend Shared onLine As Boolean = True
    Friend Shared rc As String
    Friend Shared tc As String
    Friend Shared xmlDir As String
    Friend Shared xmlObj As MyXml
    Friend Shared xmlCt As String

    ''' <summary>
    ''' Non-Nothing only while the matching dialog is showing. DisposeFormAndEmptySpace resets each
    ''' one after ShowDialog returns.
    ''' </summary>
    Public Shared regForm As RegistrationTrialForm
    Public Shared aboutForm As AboutForm


    Friend Shared created4mRibbon As Boolean
    Friend Shared ribbonUseAllowed As Boolean
    ''' <summary>
    ''' Read after the registration dialog closes. When set, the application shuts down instead of
    ''' continuing.
    ''' </summary>
    Friend Shared forceQuit As Boolean = False
    ''' <summary>
    ''' Set by CheckData4Trial2 when the server rejects a trial serial. Network exceptions leave it
    ''' unchanged.
    ''' </summary>
    Friend Shared checkData4TrialFailed As Boolean = False
    ''' <summary>
    ''' Set by CheckData4Purch2 for any non-success reply, never on exceptions.
    ''' ShowRegFormBeforeLogin uses it to tell a rejection apart from no reply.
    ''' </summary>
    Private Shared checkData4PurchFailed As Boolean = False
    ''' <summary>
    ''' Retry budget shared by CheckData4Trial, CheckCoupon4Purch, CheckSn4Purch and
    ''' CheckData4Purch. Each exception uses up one attempt, and the budget is restored to 5 on
    ''' success or when retries run out.
    ''' </summary>
    Private Shared numTries4ChkData As Integer = 5
    ''' <summary>
    ''' Filled from the part of a server reply after "+". For a reply of "4+2" it becomes 2.
    ''' </summary>
    Private Shared prizeInstant As Integer

    ''' <summary>
    ''' Picks the preview image by combo index. In the English build only indexes 0 and 1 change
    ''' anything, and the button is never touched. In the other build indexes 0 to 2 enable the
    ''' button.
    ''' </summary>
    Friend Shared Sub ChangeImage4SocialNetworks(ByVal cbo As ComboBox, ByVal pic As PictureBox, ByVal btn As Button)
        Dim type As Integer = cbo.SelectedIndex
        If enVersion Then
            If type = 0 Then
                pic.BackgroundImage = My.Resources.YouTube
            ElseIf type = 1 Then
                pic.BackgroundImage = My.Resources.Blogger
            End If
        Else
            If type = 0 Then
                pic.BackgroundImage = My.Resources.follow_zhihu
                btn.Enabled = True
            ElseIf type = 1 Then
                pic.BackgroundImage = My.Resources.follow_douyin
                btn.Enabled = True
            ElseIf type = 2 Then
                pic.BackgroundImage = My.Resources.follow_kuaishou
                btn.Enabled = True
            Else
                ' Any other index, including -1 when nothing is selected, shows the last image and
                ' disables the button, because that entry has no link to open.
                pic.BackgroundImage = My.Resources.follow_shipinhao
                btn.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the link for the selected entry with the shell's default handler. Indexes that have no
    ''' link do nothing, and a failure to launch is shown in a message box.
    ''' </summary>
    Friend Shared Sub OpenLink4SocialNetworks(ByVal cbo As ComboBox)
        Dim type As Integer = cbo.SelectedIndex
        Try
            If enVersion Then
                If type = 0 Then
                    System.Diagnostics.Process.Start("https://video.vendor.example/channel")
                ElseIf type = 1 Then
                    System.Diagnostics.Process.Start("https://blog.vendor.example")
                End If
            Else
                If type = 0 Then
                    System.Diagnostics.Process.Start("https://zhihu.vendor.example/people/vendor")
                ElseIf type = 1 Then
                    System.Diagnostics.Process.Start("https://douyin.vendor.example/user/vendor")
                ElseIf type = 2 Then
                    System.Diagnostics.Process.Start("https://kuaishou.vendor.example/profile/vendor")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.MyStrings.msgCapExcept, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Verifies a trial serial online. The reply is a code, optionally followed by "+" and a
    ''' number. Only code "4" returns True. Codes 0, 1, 3 and anything else set
    ''' checkData4TrialFailed and show a message. Exceptions return False silently, with no retry.
    ''' </summary>
    Friend Shared Function CheckData4Trial2(ByVal serialNum As String, ByVal wordTwpsF As String, ByVal misc As String, ByVal trialPeriod As String) As Boolean
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/CheckWebData4Trial.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        requestUrl &= "&WordTWpsF=" & wordTwpsF
        requestUrl &= "&Misc=" & misc
        requestUrl &= "&TrialPeriod=" & trialPeriod
        requestUrl &= "&CheckPrize=true"

        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            ' Only one second is allowed for the response, so a slow server counts as a failure
            ' just as no network does.
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            ' Example: "4+3" splits into "4" and "3", so prizeInstant becomes 3 and the Select
            ' sees "4". Non-numeric text after "+" throws, and the catch turns that into False.
            If responseFromServer.IndexOf("+") <> -1 Then
                Dim strs() As String = responseFromServer.Split("+")
                responseFromServer = strs(0)
                prizeInstant = strs(1)
            End If
            ' Compared as whole strings, so stray whitespace or line breaks in the reply fall
            ' through to Case Else.
            Select Case responseFromServer
                Case "0"
                    '"Serial Number Invalid!"
                    checkData4TrialFailed = True
                    ShowMsg4ChkData4TrialFailSN()
                Case "1"
                    '"Online Count depleted"
                    checkData4TrialFailed = True
                    ShowMsg4ChkData4TrialFailOnlineCnt()
                Case "3"
                    '"Expired"
                    checkData4TrialFailed = True
                    ShowMsg4ChkData4TrialFailEndTime()
                Case "4"
                    'Your 30% Trial RC is Validated!
                    Return True
                Case Else
                    '"Serial Number Invalid!"
                    checkData4TrialFailed = True
                    ShowMsg4ChkData4TrialFailSN()
            End Select
        Catch ex As Exception
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Same trial check without CheckPrize, so the reply is not split on "+". It retries on
    ''' exceptions and leaves checkData4TrialFailed alone.
    ''' </summary>
    Friend Shared Function CheckData4Trial(ByVal serialNum As String, ByVal wordTwpsF As String, ByVal misc As String, ByVal trialPeriod As String) As Boolean
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/CheckWebData4Trial.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        requestUrl &= "&WordTWpsF=" & wordTwpsF
        requestUrl &= "&Misc=" & misc
        requestUrl &= "&TrialPeriod=" & trialPeriod

        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            Select Case responseFromServer
                Case "0"
                    '"Serial Number Invalid!"
                    ShowMsg4ChkData4TrialFailSN()
                Case "1"
                    '"Online Count depleted"
                    ShowMsg4ChkData4TrialFailOnlineCnt()
                Case "3"
                    '"Expired"
                    ShowMsg4ChkData4TrialFailEndTime()
                Case "4"
                    'Your 30% Trial RC is Validated!
                    numTries4ChkData = 5
                    Return True
                Case Else
                    '"Serial Number Invalid!"
                    ShowMsg4ChkData4TrialFailSN()
            End Select
        Catch ex As Exception
            ' Trace: with the counter at 5, each exception lowers it, waits 500 ms and recurses
            ' while it is still above 0. That gives five attempts in all, and after the fifth
            ' failure the exception message is shown. The recursive call's result is returned
            ' directly.
            numTries4ChkData -= 1
            Threading.Thread.Sleep(500)
            If numTries4ChkData > 0 Then
                Return CheckData4Trial(serialNum, wordTwpsF, misc, trialPeriod)
            Else
                ShowMsg4ChkData4TrialException()
            End If
        End Try
        ' Every exit except the recursive one restores the shared budget, so the next check starts
        ' again with 5 attempts.
        numTries4ChkData = 5
        Return False
    End Function

    ''' <summary>
    ''' Returns the raw reply as the expiry text, with no parsing. Any error gives an empty string,
    ''' and AboutForm receives that string as it is.
    ''' </summary>
    Private Shared Function CalcExpireDate4Trial(ByVal serialNum As String) As String
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/CheckExpireDate4Trial.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            Return responseFromServer
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Purchase counterpart of CalcExpireDate4Trial, with the same request and error handling but a
    ''' different endpoint.
    ''' </summary>
    Private Shared Function CalcExpireDate4Purch(ByVal serialNum As String) As String
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/CheckExpireDate4Purch.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            Return responseFromServer
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Startup purchase check. Any reply other than "4" sets checkData4PurchFailed and shows a
    ''' message; "5" gets its own message. Exceptions return False with the flag untouched, which
    ''' ShowRegFormBeforeLogin treats as being offline.
    ''' </summary>
    Private Shared Function CheckData4Purch2(ByVal serialNum As String, ByVal snType As String, ByVal wordTwpsF As String, ByVal misc As String, ByVal xmlCt As String) As Boolean
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/CheckWebData4Purch2.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        requestUrl &= "&SnType=" & snType
        requestUrl &= "&WordTWpsF=" & wordTwpsF
        requestUrl &= "&Misc=" & misc
        requestUrl &= "&XmlCt=" & xmlCt
        requestUrl &= "&CheckPrize=true"
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            If responseFromServer.IndexOf("+") <> -1 Then
                Dim strs() As String = responseFromServer.Split("+")
                responseFromServer = strs(0)
                prizeInstant = strs(1)
            End If
            ' As in the trial check, prizeInstant is taken from the part after "+" before the code
            ' is matched.
            Select Case responseFromServer
                Case "0"
                    checkData4PurchFailed = True
                    ShowMsg4ChkData4PurchFailSN()
                Case "1"
                    checkData4PurchFailed = True
                    ShowMsg4ChkData4PurchFailOnlineCnt()
                Case "3"
                    checkData4PurchFailed = True
                    ShowMsg4ChkData4PurchFailEndTime()
                Case "4"
                    Return True
                Case "5"
                    '"It is detected that you changed TryTime of the retail Corrupted file. Hope you be honest to back up your just purchased info, then go to the #About# Section to re-register again!"
                    checkData4PurchFailed = True
                    ShowMsg4ChkData4PurchFailNormal()
                Case Else
                    checkData4PurchFailed = True
                    ShowMsg4ChkData4PurchFailSN()
            End Select
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Returns True only when the reply is exactly "1". Any other reply shows the not-found
    ''' message. Exceptions retry through the shared budget with a 100 ms wait.
    ''' </summary>
    Friend Shared Function CheckCoupon4Purch(ByVal coupon As String) As Boolean
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/CheckCoupon4Purch.asp?Requester=" & requester
        requestUrl &= "&Coupon=" & coupon
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            If responseFromServer = "1" Then
                numTries4ChkData = 5
                Return True
            Else
                ShowMsg4ChkCouponNotExisted()
            End If
        Catch ex As Exception
            ' A shorter wait than the data checks, but the same five-attempt budget. After the
            ' last failed attempt the exception message is shown and False is returned.
            numTries4ChkData -= 1
            Threading.Thread.Sleep(100)
            If numTries4ChkData > 0 Then
                Return CheckCoupon4Purch(coupon)
            Else
                ShowMsg4ChkCouponException()
            End If
        End Try
        numTries4ChkData = 5
        Return False
    End Function

    ''' <summary>
    ''' The logic is inverted: a reply of "1" means the serial is already activated and returns
    ''' False. Any other reply counts as free to use and returns True.
    ''' </summary>
    Friend Shared Function CheckSn4Purch(ByVal serialNum As String) As Boolean
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/CheckSn4Purch.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            If responseFromServer = "1" Then
                ShowMsg4ChkSnAlreadyActivated()
            Else
                numTries4ChkData = 5
                Return True
            End If
        Catch ex As Exception
            numTries4ChkData -= 1
            Threading.Thread.Sleep(100)
            If numTries4ChkData > 0 Then
                Return CheckSn4Purch(serialNum)
            Else
                ShowMsg4ChkSnException()
            End If
        End Try
        numTries4ChkData = 5
        Return False
    End Function

    ''' <summary>
    ''' Calls the same endpoint as CheckData4Purch2, but without CheckPrize and with retries. The
    ''' reply must be exactly "4", because it is not split on "+". It never sets
    ''' checkData4PurchFailed.
    ''' </summary>
    Friend Shared Function CheckData4Purch(ByRef serialNum As String, ByVal snType As String, ByVal wordTwpsF As String, ByVal misc As String, ByVal xmlCt As String) As Boolean
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/CheckWebData4Purch2.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        requestUrl &= "&SnType=" & snType
        requestUrl &= "&WordTWpsF=" & wordTwpsF
        requestUrl &= "&Misc=" & misc
        requestUrl &= "&XmlCt=" & xmlCt
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            ' Codes 0, 1, 3 and 5 each show their own message. Anything unrecognised shows the
            ' invalid-serial message.
            Select Case responseFromServer
                Case "0"
                    '"Serial Number Invalid!"
                    ShowMsg4ChkData4PurchFailSN()
                Case "1"
                    '"Online Count depleted"
                    ShowMsg4ChkData4PurchFailOnlineCnt()
                Case "3"
                    '"Expired"
                    ShowMsg4ChkData4PurchFailEndTime()
                Case "4"
                    numTries4ChkData = 5
                    Return True
                Case "5"
                    '"It is detected that you changed TryTime of the retail Corrupted file. Hope you be honest to back up your just purchased info, then go to the #About# Section to re-register again!"
                    ShowMsg4ChkData4PurchFailNormal()
                Case Else
                    '"Serial Number Invalid!"
                    ShowMsg4ChkData4PurchFailSN()
            End Select
        Catch ex As Exception
            numTries4ChkData -= 1
            Threading.Thread.Sleep(500)
            If numTries4ChkData > 0 Then
                Return CheckData4Purch(serialNum, snType, wordTwpsF, misc, xmlCt)
            Else
                ShowMsg4ChkData4PurchException()
            End If
        End Try
        numTries4ChkData = 5
        Return False
    End Function

    ''' <summary>
    ''' One request with no retry. It returns True only for a reply of "1", and UpdateXml marks the
    ''' XML file only in that case.
    ''' </summary>
    Friend Shared Function DecrOnlineCnt4Trial(ByVal serialNum As String) As Boolean
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/DecrOnlineCnt4Trial.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            If responseFromServer = "1" Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Purchase counterpart of DecrOnlineCnt4Trial, with the same single request and "1"-only
    ''' success.
    ''' </summary>
    Private Shared Function DecrOnlineCnt4Purch(ByVal serialNum As String) As Boolean
        Dim requestUrl As String = urlHome & "/interaction_" & prodName & "/DecrOnlineCnt4Purch.asp?Requester=" & requester
        requestUrl &= "&SerialNumber=" & serialNum
        ' Create a request for the URL.		
        Dim request As WebRequest = WebRequest.Create(requestUrl)
        Try
            request.Timeout = 1000
            request.Proxy = Nothing
            ' Get the response.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            dataStream.ReadTimeout = 10000
            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)
            ' Read the content.
            Dim responseFromServer As String = reader.ReadToEnd()
            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()
            If responseFromServer = "1" Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Private Shared Sub ShowMsg4ChkCouponNotExisted()
        MessageBox.Show(My.Resources.MyStrings.msgChkCouponNotExisted, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkSnAlreadyActivated()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkSnAlreadyActivated, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkCouponException()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkCouponException, My.Resources.MyStrings.msgCapExcept, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkSnException()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkSnException, My.Resources.MyStrings.msgCapExcept, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Shows the same resource text as ShowMsg4ChkData4PurchFailNormal.
    ''' </summary>
    Private Shared Sub ShowMsg4ChkData4PurchFailSN()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4PurchFailNormal, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkData4PurchFailOnlineCnt()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4PurchFailOnlineCnt, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Two resource strings are joined with a line break into one message.
    ''' </summary>
    Friend Shared Sub ShowMsg4ChkData4PurchFailEndTime()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4PurchFailEndTime & vbNewLine & My.Resources.MyStrings.msg4ChkData4PurchFailEndTime2, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkData4PurchFailNormal()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4PurchFailNormal, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkData4TrialException()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4TrialException, My.Resources.MyStrings.msgCapExcept, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkData4TrialFailSN()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4TrialFailSN, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkData4TrialFailOnlineCnt()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4TrialFailOnlineCnt, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Friend Shared Sub ShowMsg4ChkData4TrialFailEndTime()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4TrialFailEndTime, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkData4PurchException()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4PurchException, My.Resources.MyStrings.msgCapExcept, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' Close then Dispose. frm is ByRef, so the caller's field, such as aboutForm or regForm, is
    ''' set to Nothing, and the opened checks return False again. A Nothing argument is left alone.
    ''' </summary>
    Private Shared Sub DisposeFormAndEmptySpace(ByRef frm As Form)
        If Not IsNothing(frm) Then
            frm.Close()
            frm.Dispose()
            frm = Nothing
        End If
    End Sub
End Class
