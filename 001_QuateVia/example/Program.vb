Imports QuateVia

' A small program that uses QuateVia: the About dialog, then the start-up registration gate (whose
' Application.Exit, when it is closed unregistered, would close a dialog opened after it at once).
Module Program
    Sub Main()
        RegTry.ProductName = "示例程序"
        RegTry.ProductVersion = "1.0.0"
        RegTry.ProductTrialPeriod = 10
        RegTry.ProductSiteText = "www.vendor.example"
        RegTry.ProductSiteLink = "http://www.vendor.example"
        Dim rt As New RegTry()
        rt.ShowAboutForm()
        rt.ShowRegFormBeforeLogin()
    End Sub
End Module
