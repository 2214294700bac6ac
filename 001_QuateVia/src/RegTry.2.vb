Imports System.Globalization
Imports System.Net
Imports System.IO
Imports System.Threading

Public Class RegTry
    Public Shared regForm As RegistrationTrialForm
    Public Shared aboutForm As AboutForm
    Friend Shared created4mRibbon As Boolean
    Friend Shared ribbonUseAllowed As Boolean
    Friend Shared forceQuit As Boolean = False
    Public Sub New()
        InitVars()
        Evrazo.rt = Me
    End Sub

    Private Sub InitVars()
        xmlDir = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        xmlObj = CreateXmlObject()
        xmlCt = GetXmlCreationTime().ToString(CultureInfo.InvariantCulture)
    End Sub
    Public Shared Property AffiName As String
    Friend Shared enVersion As Boolean = False
    Friend Shared affiVersion As Boolean = False
    Friend Shared affiID As Integer = 200057808
    Friend Shared urlHome As String = "http://www.vendor-home.example"
    Friend Shared requester As String = "TopMostKing"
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

#Region "================================================Availability=================================================="
    Friend Shared prodName As String = "tmk"
    Friend Shared prodIdName As String = "TmkId"
    Friend Shared tryIt As Boolean
    Friend Shared registeringWhileTry As Boolean
    Friend Shared registered As Boolean
    Friend Shared regWhileTryIt As Boolean
    Friend Shared onLine As Boolean = True
    Friend Shared rc As String           '=========注册码实例
    Friend Shared tc As String           '=========试用码实例
    Friend Shared xmlDir As String '=========保存注册信息的xml文件所在的目录
    Friend Shared xmlObj As MyXml '=========保存注册信息的xml文件
    Friend Shared xmlCt As String '=========保存注册信息的xml文件在该模块首次使用时的创建时间
#End Region

#Region "=============================================ShowRegFormBeforeLogin==========================================="
    Public Sub ShowRegFormBeforeLogin()
        Dim misc As String
        Dim trialSN As Boolean = False
        Dim regTime As String
        Dim purchPeriod As Integer
        registered = False
        tryIt = False
        regWhileTryIt = False

        regForm = New RegistrationTrialForm(enVersion)

        With xmlObj.myXElem
            rc = .Element("SerialNumber").Value
            misc = .Element("Miscellaneous").Value
            regTime = .Element("RegTime").Value
            purchPeriod = CInt(.Element("PurchPeriod").Value)
        End With
        With regForm
            If .ChkPattern4PurchSN(rc) Then
                If CheckData4Purch2(rc, IIf(enVersion, "E", "S"), "T", misc, xmlCt) Then
                    registered = True
                    .UpdateProdId_()
                    xmlObj.UpdateMyXmlFileMisc("l")
                ElseIf .CheckProdId4Rc(rc) Then
                    If checkData4PurchFailed Then
                        .UpdateProdId()
                        .RegenRC()
                    Else
                        If .CheckPurchPeriodExpired(regTime, purchPeriod) Then
                            .UpdateProdId()
                            .RegenRC()
                        Else
                            registered = True
                            onLine = False
                        End If
                    End If
                Else
                    .RegenRC()
                End If
            ElseIf .ChkPattern4TrialSN(rc) Then
                trialSN = True
            End If

            If registered Then
                DisposeFormAndEmptySpace(regForm)
            Else
                If trialSN Then
                    .txtTC.Text = rc
                End If
                .ShowDialog()
                If forceQuit Then
                    DisposeFormAndEmptySpace(regForm)
                    Application.Exit()
                End If
                DisposeFormAndEmptySpace(regForm)
            End If
        End With
    End Sub

#End Region

#Region "=============================================ShowRegFormAfterLogin==========================================="

    Public Sub ShowRegFormAfterLogin()
        ShowRegFormAfterLogin2()
    End Sub

    Public Shared Sub ShowRegFormAfterLogin2()
        If registered OrElse regWhileTryIt Then
            If IsNothing(aboutForm) Then
                MessageBox.Show(My.Resources.MyStrings.msgAlreadyReged, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(aboutForm, My.Resources.MyStrings.msgAlreadyReged, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            If IsNothing(regForm) Then
                registeringWhileTry = True
                regForm = New RegistrationTrialForm(enVersion)
                If IsNothing(aboutForm) Then
                    regForm.ShowDialog()
                Else
                    regForm.ShowDialog(aboutForm)
                End If
                DisposeFormAndEmptySpace(regForm)
            Else
                MessageBox.Show(regForm, My.Resources.MyStrings.msgRegistrationTrialFormAlreadyOpened, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

#End Region

#Region "================================================ShowAboutForm================================================="
    Public Sub ShowAboutForm()
        If Not IsNothing(aboutForm) Then
            MessageBox.Show(My.Resources.MyStrings.msgAboutFormAlreadyOpened, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Dim expireDate As String
            If tryIt Then
                tc = xmlObj.myXElem.Element("SerialNumber").Value
                expireDate = CalcExpireDate4Trial(tc)
            Else
                expireDate = CalcExpireDate4Purch(rc)
            End If
            aboutForm = New AboutForm(expireDate)
            aboutForm.ShowDialog()
            DisposeFormAndEmptySpace(aboutForm)
        End If
    End Sub

#End Region

#Region "================================================Availability=================================================="
    Public Function IsAboutFormOpened() As Boolean
        Return Not IsNothing(aboutForm)
    End Function

    Public Function IsRegFormOpened() As Boolean
        Return Not IsNothing(regForm)
    End Function

    Public Function IsRegistered() As Boolean
        Return registered
    End Function

#End Region

#Region "================================================Internal Functions============================================"

    Friend Shared Sub ChangeImage4SocialNetworks(ByVal cbo As ComboBox, pic As PictureBox, btn As Button)
        Dim currentIndex As Integer = cbo.SelectedIndex
        If enVersion Then
            If currentIndex = 0 Then
                pic.BackgroundImage = My.Resources.YouTube
            ElseIf currentIndex = 1 Then
                pic.BackgroundImage = My.Resources.Blogger
            End If
        Else
            If currentIndex = 0 Then
                pic.BackgroundImage = My.Resources.follow_zhihu
                btn.Enabled = True
            ElseIf currentIndex = 1 Then
                pic.BackgroundImage = My.Resources.follow_douyin
                btn.Enabled = True
            ElseIf currentIndex = 2 Then
                pic.BackgroundImage = My.Resources.follow_kuaishou
                btn.Enabled = True
            Else
                pic.BackgroundImage = My.Resources.follow_shipinhao
                btn.Enabled = False
            End If
        End If
    End Sub

    Friend Shared Sub OpenLink4SocialNetworks(ByVal cbo As ComboBox)
        Dim currentIndex As Integer = cbo.SelectedIndex
        Try
            If enVersion Then
                If currentIndex = 0 Then
                    Process.Start("https://www.youtube.com/channel/EXAMPLE_CHANNEL_ID")
                ElseIf currentIndex = 1 Then
                    Process.Start("https://vendor-blog.example")
                End If
            Else
                If currentIndex = 0 Then
                    Process.Start("https://www.zhihu.com/people/example-vendor")
                ElseIf currentIndex = 1 Then
                    Process.Start("https://www.douyin.com/user/EXAMPLE_USER_ID")
                ElseIf currentIndex = 2 Then
                    Process.Start("https://www.kuaishou.com/profile/EXAMPLE_PROFILE_ID")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.MyStrings.msgCapExcept, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Friend Shared Function CheckData4Trial2(ByVal serialNum As String, ByVal wordTwpsF As String, ByVal misc As String, ByVal trialPeriod As String) As Boolean
        Dim url As String = urlHome & "/interaction_" & prodName & "/CheckWebData4Trial.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum &
            "&WordTWpsF=" & wordTwpsF & "&Misc=" & misc & "&TrialPeriod=" & trialPeriod
        url &= "&CheckPrize=true"
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            If ret.IndexOf("+") <> -1 Then
                Dim temp() As String = ret.Split("+")
                ret = temp(0)
                prizeInstant = CInt(temp(1))
            End If
            Select Case ret
                Case "0"
                    checkData4TrialFailed = True
                    ShowMsg4ChkData4TrialFailSN()
                Case "1"
                    checkData4TrialFailed = True
                    ShowMsg4ChkData4TrialFailOnlineCnt()
                Case "3"
                    checkData4TrialFailed = True
                    ShowMsg4ChkData4TrialFailEndTime()
                Case "4"
                    Return True
                Case Else
                    checkData4TrialFailed = True
                    ShowMsg4ChkData4TrialFailSN()
            End Select
        Catch ex As Exception
        End Try
        Return False
    End Function
    Friend Shared checkData4TrialFailed As Boolean = False
    Friend Shared Function CheckData4Trial(ByVal serialNum As String, ByVal wordTwpsF As String, ByVal misc As String, ByVal trialPeriod As String) As Boolean
        Dim url As String = urlHome & "/interaction_" & prodName & "/CheckWebData4Trial.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum &
            "&WordTWpsF=" & wordTwpsF & "&Misc=" & misc & "&TrialPeriod=" & trialPeriod
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try

            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            Select Case ret
                Case "0"
                    ShowMsg4ChkData4TrialFailSN()
                Case "1"
                    ShowMsg4ChkData4TrialFailOnlineCnt()
                Case "3"
                    ShowMsg4ChkData4TrialFailEndTime()
                Case "4"
                    numTries4ChkData = 5
                    Return True
                Case Else
                    ShowMsg4ChkData4TrialFailSN()
            End Select
        Catch ex As Exception
            numTries4ChkData -= 1
            Thread.Sleep(500)
            If numTries4ChkData > 0 Then
                Return CheckData4Trial(serialNum, wordTwpsF, misc, trialPeriod)
            End If
            ShowMsg4ChkData4TrialException()
        End Try
        numTries4ChkData = 5
        Return False
    End Function

    Private Shared Function CalcExpireDate4Trial(ByVal serialNum As String) As String
        Dim url As String = urlHome & "/interaction_" & prodName & "/CheckExpireDate4Trial.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            Return ret
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Private Shared Function CalcExpireDate4Purch(ByVal serialNum As String) As String
        Dim url As String = urlHome & "/interaction_" & prodName & "/CheckExpireDate4Purch.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            Return ret
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Private Shared checkData4PurchFailed As Boolean = False
    Private Shared Function CheckData4Purch2(ByVal serialNum As String, ByVal snType As String, ByVal wordTwpsF As String, ByVal misc As String, ByVal xmlCt As String) As Boolean
        Dim url As String = urlHome & "/interaction_" & prodName & "/CheckWebData4Purch2.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum & "&SnType=" & snType &
            "&WordTWpsF=" & wordTwpsF & "&Misc=" & misc & "&XmlCt=" & xmlCt
        url &= "&CheckPrize=true"
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            If ret.IndexOf("+") <> -1 Then
                Dim temp() As String = ret.Split("+")
                ret = temp(0)
                prizeInstant = CInt(temp(1))
            End If
            Select Case ret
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

    Friend Shared Function CheckCoupon4Purch(ByVal coupon As String) As Boolean
        Dim url As String = urlHome & "/interaction_" & prodName & "/CheckCoupon4Purch.asp?" &
            "Requester=" & requester & "&Coupon=" & coupon
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            Select Case ret
                Case "1"
                    numTries4ChkData = 5
                    Return True
                Case Else
                    ShowMsg4ChkCouponNotExisted()
            End Select
        Catch ex As Exception
            numTries4ChkData -= 1
            Thread.Sleep(100)
            If numTries4ChkData > 0 Then
                Return CheckCoupon4Purch(coupon)
            End If
            ShowMsg4ChkCouponException()
        End Try
        numTries4ChkData = 5
        Return False
    End Function

    Friend Shared Function CheckSn4Purch(ByVal serialNum As String) As Boolean
        Dim url As String = urlHome & "/interaction_" & prodName & "/CheckSn4Purch.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            Select Case ret
                Case "1"
                    ShowMsg4ChkSnAlreadyActivated()
                Case Else
                    numTries4ChkData = 5
                    Return True
            End Select
        Catch ex As Exception
            numTries4ChkData -= 1
            Thread.Sleep(100)
            If numTries4ChkData > 0 Then
                Return CheckSn4Purch(serialNum)
            End If
            ShowMsg4ChkSnException()
        End Try
        numTries4ChkData = 5
        Return False
    End Function

    Private Shared numTries4ChkData As Integer = 5

    Friend Shared Function CheckData4Purch(ByRef serialNum As String, ByVal snType As String, ByVal wordTwpsF As String, ByVal misc As String, ByVal xmlCt As String) As Boolean


        Dim url As String = urlHome & "/interaction_" & prodName & "/CheckWebData4Purch2.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum & "&SnType=" & snType &
            "&WordTWpsF=" & wordTwpsF & "&Misc=" & misc & "&XmlCt=" & xmlCt
        Dim myReq As WebRequest = WebRequest.Create(url) 'requester,serial number,if Word or TWps return T or F
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            Select Case ret
                Case "0"
                    ShowMsg4ChkData4PurchFailSN()
                Case "1"
                    ShowMsg4ChkData4PurchFailOnlineCnt()
                Case "3"
                    ShowMsg4ChkData4PurchFailEndTime()
                Case "4"
                    numTries4ChkData = 5
                    Return True
                Case "5"
                    ShowMsg4ChkData4PurchFailNormal()
                Case Else
                    ShowMsg4ChkData4PurchFailSN()
            End Select
        Catch ex As Exception
            numTries4ChkData -= 1
            Thread.Sleep(500)
            If numTries4ChkData > 0 Then
                Return CheckData4Purch(serialNum, snType, wordTwpsF, misc, xmlCt)
            End If
            ShowMsg4ChkData4PurchException()
        End Try
        numTries4ChkData = 5
        Return False
    End Function

    Friend Shared Function DecrOnlineCnt4Trial(ByVal serialNum As String) As Boolean
        Dim url As String = urlHome & "/interaction_" & prodName & "/DecrOnlineCnt4Trial.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            If ret = "1" Then Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    Private Shared Function DecrOnlineCnt4Purch(ByVal serialNum As String) As Boolean
        Dim url As String = urlHome & "/interaction_" & prodName & "/DecrOnlineCnt4Purch.asp?" &
            "Requester=" & requester & "&SerialNumber=" & serialNum
        Dim myReq As WebRequest = WebRequest.Create(url)
        Try
            myReq.Timeout = 1000
            myReq.Proxy = Nothing
            Dim myResp As HttpWebResponse = myReq.GetResponse()
            Dim ReceiveStream As Stream = myResp.GetResponseStream()
            ReceiveStream.ReadTimeout = 10000
            Dim objSR As New StreamReader(ReceiveStream)
            Dim ret As String
            ret = objSR.ReadToEnd()
            objSR.Close()
            ReceiveStream.Close()
            myResp.Close()
            If ret = "1" Then Return True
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

    Private Shared Sub ShowMsg4ChkData4PurchFailSN()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4PurchFailNormal, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Shared Sub ShowMsg4ChkData4PurchFailOnlineCnt()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4PurchFailOnlineCnt, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Friend Shared Sub ShowMsg4ChkData4PurchFailEndTime()
        MessageBox.Show(My.Resources.MyStrings.msg4ChkData4PurchFailEndTime & vbCrLf & My.Resources.MyStrings.msg4ChkData4PurchFailEndTime2, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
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

    Private Shared Sub DisposeFormAndEmptySpace(ByRef frm As Form)
        If Not IsNothing(frm) Then
            frm.Close()
            frm.Dispose()
            frm = Nothing
        End If
    End Sub
    Private Shared prizeInstant As Integer
#End Region

#Region "================================================XML相关======================================================="
    Private Sub SetCulture(ByRef t As Thread)
        If enVersion Then
            t.CurrentUICulture = New CultureInfo("en-US")
        Else
            t.CurrentUICulture = New CultureInfo("zh-CN")
        End If
    End Sub

    Public Sub Dispose()
        Dim thdUpdateXml As New Thread(AddressOf UpdateXml)
        SetCulture(thdUpdateXml)
        thdUpdateXml.Start()
    End Sub

    Private Sub UpdateXml()
        Try
            If registered AndAlso onLine Then
                If DecrOnlineCnt4Purch(xmlObj.myXElem.Element("SerialNumber").Value) Then
                    xmlObj.UpdateMyXmlFileMisc("1")
                End If
            ElseIf tryIt AndAlso onLine Then
                If DecrOnlineCnt4Trial(xmlObj.myXElem.Element("SerialNumber").Value) Then
                    xmlObj.UpdateMyXmlFileMisc("1")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function CreateXmlObject() As MyXml
        Dim xmlPath = xmlDir & "\reg_tmk.dat"
        Return New MyXml(xmlPath)
    End Function

    Private Function GetXmlCreationTime() As DateTime
        Dim xmlPath As String = xmlDir & "\reg_tmk.dat"
        Dim fi As New FileInfo(xmlPath)
        Return fi.CreationTime
    End Function

#End Region
End Class
