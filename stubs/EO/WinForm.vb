' Stand-in for EO.WinForm (the control that shows a renderer web view on a form).
Namespace Global.EO.WinForm

    Public Class WebControl
        Inherits Control
        Public Property WebView As EO.WebBrowser.WebView
    End Class

End Namespace
