Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports QuateVia

''' <summary>
''' A local server on 127.0.0.1 that answers every request with one fixed body and keeps the
''' requested addresses.
''' </summary>
Friend Class LocalServer
    Implements IDisposable
    Private ReadOnly listener As New HttpListener
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Url As String
    Public Answer As String

    Public Sub New(ByVal answer As String)
        Me.Answer = answer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Url = "http://127.0.0.1:" & port
        listener.Prefixes.Add(Url & "/")
        listener.Start()
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Serve()
        Try
            While listener.IsListening
                Dim ctx As HttpListenerContext = listener.GetContext()
                SyncLock Requests
                    Requests.Add(ctx.Request.Url.PathAndQuery)
                End SyncLock
                Dim body As Byte() = Text.Encoding.UTF8.GetBytes(Answer)
                ctx.Response.OutputStream.Write(body, 0, body.Length)
                ctx.Response.Close()
            End While
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class

''' <summary>
''' Closes the dialogs that the code under test opens: each tick it hands the newest open form
''' to the test's handler (when given), else closes it; the text of each message box is kept, and
''' what the handler throws is thrown again at the end.
''' </summary>
Friend Class DialogCloser
    Implements IDisposable
    Private ReadOnly timer As New System.Windows.Forms.Timer With {.Interval = 150}
    Private ReadOnly handler As Func(Of Form, Boolean)
    Public ReadOnly Messages As New List(Of String)
    Private failure As Exception

    Public Sub New(Optional ByVal handler As Func(Of Form, Boolean) = Nothing)
        Me.handler = handler
        AddHandler timer.Tick, AddressOf OnTick
        timer.Start()
    End Sub

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        Dim forms As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
        If forms.Count = 0 Then Return
        Dim top As Form = forms.Last()
        Dim textField As FieldInfo = top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If textField IsNot Nothing Then
            Messages.Add(CStr(textField.GetValue(top)))
            top.Close()
        Else
            Try
                If handler Is Nothing OrElse handler(top) Then top.Close()
            Catch ex As Exception
                failure = ex
                top.Close()
            End Try
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception("Failed in a dialog", failure)
    End Sub
End Class

Friend Module TestState
    Public ReadOnly XmlPath As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, "reg_tmk.xdat")

    ''' <summary>A fresh reg file and start-up state, with the server at the given address.</summary>
    Public Function NewRegTry(ByVal urlHome As String, Optional ByVal serialNumber As String = "") As RegTry
        File.Delete(XmlPath)
        RegTry.registered = False
        RegTry.tryIt = False
        RegTry.regWhileTryIt = False
        RegTry.registeringWhileTry = False
        RegTry.forceQuit = False
        RegTry.urlHome = urlHome
        Dim rt As New RegTry()
        RegTry.xmlObj.UpdateMyXmlFileSerialNum(serialNumber)
        Return rt
    End Function

    ''' <summary>
    ''' Takes up the quit message that the gate's Application.Exit leaves pending, so that it ends
    ''' no later test's dialog.
    ''' </summary>
    Public Sub TakeUpPendingQuit()
        Using closer As New DialogCloser(), pending As New Form()
            pending.ShowDialog()
        End Using
    End Sub
End Module
