Imports QuateVia

' A small program that uses QuateVia: the start-up registration gate, then the About dialog.
Module Program
    Sub Main()
        RegTry.ProductName = "示例程序"
        RegTry.ProductVersion = "1.0.0"
        RegTry.ProductTrialPeriod = 10
        RegTry.ProductSiteText = "www.vendor.example"
        RegTry.ProductSiteLink = "http://www.vendor.example"
        Dim rt As New RegTry()
        rt.ShowRegFormBeforeLogin()
        rt.ShowAboutForm()
    End Sub
End Module
