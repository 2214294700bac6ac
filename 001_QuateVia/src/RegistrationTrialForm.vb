Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The dialog works on RegTry's shared fields and reg file. Closing it in any way, after success or
''' not, runs FormClosed, which decides whether the program must quit.
''' </summary>
Public Class RegistrationTrialForm
    ''' <summary>
    ''' This flag picks the serial type sent to the server and the pay page: "E" when True, else
    ''' "S".
    ''' </summary>
    Private ReadOnly enVersion As Boolean

    Public Sub New(ByVal enVersion As Boolean)
        InitializeComponent()
        Me.enVersion = enVersion
    End Sub

    ''' <summary>
    ''' The code passes as five hyphen-joined groups of six digits or capital letters, or as exactly
    ''' 20 digits. Lowercase never passes.
    ''' </summary>
    Friend Function ChkPattern4PurchSN(ByVal sn As String) As Boolean
        Return Regex.IsMatch(sn, "^([\dA-Z]{6}-){4}[\dA-Z]{6}$") OrElse Regex.IsMatch(sn, "^\d{20}$")
    End Function

    Friend Function ChkPattern4TrialSN(ByVal sn As String) As Boolean
        Return Regex.IsMatch(sn, "^([\dA-Z]{4}-){3}[\dA-Z]{4}$")
    End Function

    ''' <summary>
    ''' The stored product id binds the reg file to the current RegTry.rc. The overload without the
    ''' underscore clears it, so CheckProdId4Rc then fails for every RC.
    ''' </summary>
    Friend Sub UpdateProdId_()
        RegTry.xmlObj.UpdateMyXmlFileProdId(CalcProdId(RegTry.rc))
    End Sub

    Friend Sub UpdateProdId()
        RegTry.xmlObj.UpdateMyXmlFileProdId("")
    End Sub

    Friend Function CheckProdId4Rc(ByVal rc As String) As Boolean
        Return RegTry.xmlObj.myXElem.Element(RegTry.prodIdName).Value = CalcProdId(rc)
    End Function

    ''' <summary>
    ''' The new RC becomes current and is saved, so the next Load shows it again because it passes
    ''' ChkPattern4PurchSN.
    ''' </summary>
    Friend Sub RegenRC()
        RegTry.rc = GenerateRC()
        RegTry.xmlObj.UpdateMyXmlFileSerialNum(RegTry.rc)
        txtRC.Text = RegTry.rc
    End Sub

    ''' <summary>
    ''' TimeSpan.Days is truncated to whole days, so a time 10 days 1 hour back is expired only for
    ''' periods under 10. An empty or unparsable time counts as expired. Times are parsed in the
    ''' invariant culture, the same culture btnReg_Click uses to write RegTime.
    ''' </summary>
    Friend Function CheckPurchPeriodExpired(ByVal regTime As String, ByVal purchPeriod As Integer) As Boolean
        Dim regDate As DateTime
        If Not DateTime.TryParse(regTime, CultureInfo.InvariantCulture, DateTimeStyles.None, regDate) Then Return True
        Return (DateTime.Now - regDate).Days > purchPeriod
    End Function

    ''' <summary>
    ''' The hash is SHA-256 over the UTF-8 bytes of prodName followed by the RC, returned as a
    ''' 44-character Base64 string.
    ''' </summary>
    Private Shared Function CalcProdId(ByVal rc As String) As String
        Using sha As SHA256 = SHA256.Create()
            Return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(RegTry.prodName & rc)))
        End Using
    End Function

    ''' <summary>
    ''' Thirty random bytes each pick a character by taking the byte mod 36. A hyphen goes before
    ''' positions 6, 12, 18 and 24, which gives the 6x5 purchase format.
    ''' </summary>
    Private Shared Function GenerateRC() As String
        Const digits As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim bytes(29) As Byte
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using
        Dim sb As New StringBuilder
        For i As Integer = 0 To 29
            If i > 0 AndAlso i Mod 6 = 0 Then sb.Append("-")
            sb.Append(digits(bytes(i) Mod 36))
        Next
        Return sb.ToString
    End Function

    Private Sub ShowInfo(ByVal msg As String)
        MessageBox.Show(Me, msg, My.Resources.MyStrings.msgCapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>The trimmed code in the box, or Nothing after telling the user that its format is wrong.</summary>
    Private Function ReadCode(ByVal box As TextBox, ByVal isValid As Func(Of String, Boolean), ByVal formatError As String) As String
        ' The text is trimmed before the check, so surrounding spaces do not cause a format error.
        Dim code As String = box.Text.Trim
        If isValid(code) Then Return code
        ShowInfo(formatError)
        Return Nothing
    End Function

    Private Sub RegistrationTrialForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToScreen()
        Icon = My.Resources.AppIcon
        ' Index 0 is the 365-day period. A stored purchase code is shown again. Any other stored
        ' value gets a fresh RC, which is only shown, not saved. IIf evaluates both branches, so
        ' GenerateRC runs either way.
        cboPeriods.SelectedIndex = 0
        Dim sn As String = RegTry.xmlObj.myXElem.Element("SerialNumber").Value
        txtRC.Text = IIf(ChkPattern4PurchSN(sn), sn, GenerateRC())
    End Sub

    Private Sub rdoReg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoReg.CheckedChanged
        pnlRC.Visible = rdoReg.Checked
        pnlTC.Visible = Not rdoReg.Checked
    End Sub

    Private Sub btnRegenRC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegenRC.Click
        RegenRC()
    End Sub

    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click
        Dim sn As String = ReadCode(txtRC, AddressOf ChkPattern4PurchSN, My.Resources.MyStrings.msgRCFormatError)
        If sn Is Nothing Then Return
        Dim misc As String = RegTry.xmlObj.myXElem.Element("Miscellaneous").Value
        If RegTry.CheckData4Purch(sn, IIf(enVersion, "E", "S"), "T", misc, RegTry.xmlCt) Then
            RegTry.registered = True
            ' rc must be set before UpdateProdId_, which hashes RegTry.rc.
            RegTry.rc = sn
            RegTry.xmlObj.UpdateMyXmlFileSerialNum(sn)
            UpdateProdId_()
            RegTry.xmlObj.UpdateMyXmlFileRegTime(DateTime.Now.ToString(CultureInfo.InvariantCulture))
            RegTry.xmlObj.UpdateMyXmlFileMisc("l")
            ShowInfo(My.Resources.MyStrings.msgRegSuccess)
            Close()
        End If
    End Sub

    Private Sub btnTry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTry.Click
        Dim tc As String = ReadCode(txtTC, AddressOf ChkPattern4TrialSN, My.Resources.MyStrings.msgTCFormatError)
        If tc Is Nothing Then Return
        Dim misc As String = RegTry.xmlObj.myXElem.Element("Miscellaneous").Value
        If RegTry.CheckData4Trial(tc, "T", misc, RegTry.ProductTrialPeriod) Then
            ' A trial that succeeds while registeringWhileTry is set marks regWhileTryIt instead
            ' of tryIt.
            If RegTry.registeringWhileTry Then
                RegTry.regWhileTryIt = True
            Else
                RegTry.tryIt = True
            End If
            RegTry.tc = tc
            RegTry.xmlObj.UpdateMyXmlFileSerialNum(tc)
            ShowInfo(My.Resources.MyStrings.msgTrySuccess)
            Close()
        End If
    End Sub

    Private Sub btnGetRC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetRC.Click
        Dim sn As String = ReadCode(txtRC, AddressOf ChkPattern4PurchSN, My.Resources.MyStrings.msgRCFormatError)
        If sn Is Nothing Then Return
        ' An RC that fails the server check or is already activated stops here, before anything is
        ' stored.
        If Not RegTry.CheckSn4Purch(sn) Then Return
        ' Choose is 1-based, so index 0 gives 365, index 1 gives 730 and index 2 gives 20000 days.
        Dim period As Integer = Choose(cboPeriods.SelectedIndex + 1, 365, 730, 20000)
        RegTry.rc = sn
        RegTry.xmlObj.UpdateMyXmlFileSerialNum(sn)
        RegTry.xmlObj.UpdateMyXmlFilePurchPeriod(period)
        Dim url As String = RegTry.urlHome & "/Aly/alypay/" & RegTry.prodName & "/page.pay.asp?RC=" & sn
        url &= "&SnType=" & IIf(enVersion, "E", "S") & "&WordTWpsF=T"
        ' AffiID is empty unless affiVersion is set.
        url &= "&AffiID=" & IIf(RegTry.affiVersion, RegTry.affiID, "")
        url &= "&Period=" & period & "&UserCnt=" & nudUserCnt.Value
        ' If opening the pay page fails, the error is shown in a message box instead of being
        ' thrown. The RC and period are already saved by then.
        Try
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, My.Resources.MyStrings.msgCapExcept, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub RegistrationTrialForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing with none of these flags set marks the program to quit. A successful
        ' registration or trial sets its flag before Close, so it avoids this.
        If Not (RegTry.registered OrElse RegTry.tryIt OrElse RegTry.registeringWhileTry) Then
            RegTry.forceQuit = True
        End If
    End Sub
End Class
