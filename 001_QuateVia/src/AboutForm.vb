' Shows an about dialog with the product name, version, registration status and an expiry text
' passed in by the caller, in English or Chinese depending on RegTry.enVersion. The constructor
' sets the thread UI culture before the controls are built. The Load handler then centres the form
' and calls InitCtrls, which fills the labels, stores a purchase period derived from the expiry
' text, and loads the social-network list. Link, button and combo-box handlers hand the work to
' RegTry.
Imports System.Globalization
Imports System.Threading

Public Class AboutForm
    Private _info As String
    Sub New(ByVal info As String)

        ' The UI culture is set before InitializeComponent so the designer's localized resources,
        ' and later My.Resources lookups on this thread, load in the chosen language.
        If RegTry.enVersion Then
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Else
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("zh-CN")
        End If
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _info = info
    End Sub

    ''' <summary>
    ''' Counts the days from RegTry.xmlCt to the date in _info, both parsed with the invariant
    ''' culture, and returns the count as a string. For example, 30 days apart gives "30".
    ''' </summary>
    Private Function CalcPurchPeriod() As String
        Dim d As DateTime = DateTime.Parse(RegTry.xmlCt, CultureInfo.InvariantCulture)
        Dim d2 As DateTime
        Dim success As Boolean = DateTime.TryParse(_info, CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, d2)
        Dim period As Long
        If success Then
            period = DateDiff("d", d, d2)
            ' Caps the result, so 25000 days becomes 20000. Negative differences pass through
            ' unchanged.
            period = CLng(IIf(period > 20000, 20000, period))
        Else
            ' If _info is not a readable date, the maximum of 20000 is used.
            period = 20000
        End If
        Return period.ToString
    End Function

    Private Sub LoadItems4cboSocialNetworks()
        Me.cboSocialNetworks.Items.Clear()
        If RegTry.enVersion Then
            Me.cboSocialNetworks.Items.AddRange(New Object() {"YouTube", "Blogger"})
        Else
            Me.cboSocialNetworks.Items.AddRange(New Object() {"知乎", "抖音", "快手", "视频号"})
        End If
        ' Selecting the first item raises SelectedIndexChanged, so the picture and follow button
        ' are set up as soon as the list is filled.
        Me.cboSocialNetworks.SelectedIndex = 0
    End Sub

    Private Sub SetTooltip4Ctrls()

    End Sub

    Private Sub InitCtrls()
        If RegTry.enVersion Then
            Label10.Visible = True
            LinkLabel2.Visible = True
            Label1.Text = "Program Name:  " & RegTry.ProductName
            Label3.Text = "Program Version:  " & RegTry.ProductVersion
        Else
            Label1.Text = "程序名：  " & RegTry.ProductName
            Label3.Text = "版本：  " & RegTry.ProductVersion
            LinkLabel1.Text = RegTry.ProductSiteText
        End If
        ' Either flag counts as registered, and the copy button is shown only in that case.
        If RegTry.registered OrElse RegTry.regWhileTryIt Then
            lblRegStatus.Text = My.Resources.MyStrings.strStatusReged
            btnCopyRC.Visible = True
        Else
            lblRegStatus.Text = My.Resources.MyStrings.strStatusUnreged
            btnCopyRC.Visible = False
        End If
        ' The purchase period is saved only when an expiry text was supplied. CInt turns the
        ' string from CalcPurchPeriod back into a number.
        If _info <> "" Then
            lblExpireDate.Text = _info
            RegTry.xmlObj.UpdateMyXmlFilePurchPeriod(CInt(CalcPurchPeriod()))
        End If
        LoadItems4cboSocialNetworks()
    End Sub

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToScreen()
        TopMost = True
        Icon = My.Resources.AppIcon
        InitCtrls()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start(RegTry.ProductSiteLink)
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.MyStrings.msgCapExcept, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        RegTry.ShowRegFormAfterLogin2()
    End Sub

    Private Sub btnCopyRC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyRC.Click
        Clipboard.Clear()
        Clipboard.SetText(RegTry.rc)
        MessageBox.Show(Me, My.Resources.MyStrings.msgCopyRC, My.Resources.MyStrings.msgCapPrompt, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub cboSocialNetworks_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboSocialNetworks.DrawItem
        e.DrawBackground()
        ' Centres the text vertically in the item. A 20-pixel row with a 14-pixel font starts
        ' drawing 3 pixels below the row's top.
        e.Graphics.DrawString(Me.cboSocialNetworks.Items(e.Index).ToString, Me.cboSocialNetworks.Font, System.Drawing.Brushes.Black, e.Bounds.Left, ((e.Bounds.Height - Me.cboSocialNetworks.Font.Height) / 2) + e.Bounds.Top)
    End Sub

    Private Sub cboSocialNetworks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSocialNetworks.SelectedIndexChanged
        RegTry.ChangeImage4SocialNetworks(Me.cboSocialNetworks, Me.picSocialNetworks, Me.btnFollow)
    End Sub

    Private Sub picSocialNetworks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSocialNetworks.Click
        RegTry.OpenLink4SocialNetworks(Me.cboSocialNetworks)
    End Sub

    Private Sub btnFollow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFollow.Click
        RegTry.OpenLink4SocialNetworks(Me.cboSocialNetworks)
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' LinkLabel2 is made visible only in the English build, and this guard also ignores clicks
        ' in the other build.
        If RegTry.enVersion = False Then Exit Sub
        System.Diagnostics.Process.Start("mailto:support@vendor.example")
    End Sub

End Class
