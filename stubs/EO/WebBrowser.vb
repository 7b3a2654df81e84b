' Stand-in for EO.WebBrowser (the renderer's web view): runs no JavaScript; keeps the Url, records
' each script and answers it through a page hook, and keeps the page-callable functions by name.
Imports System.Threading

Namespace Global.EO.WebBrowser

    Public Delegate Sub JSExtInvokeHandler(sender As Object, e As JSExtInvokeArgs)

    Public Class JSExtInvokeArgs
        Inherits EventArgs
        Public Sub New(arguments As Object())
            Me.Arguments = arguments
        End Sub
        ' One element per JS argument; a JS array arrives as a nested Object().
        Public ReadOnly Property Arguments As Object()
    End Class

    Public Class LoadCompletedEventArgs
        Inherits EventArgs
    End Class

    Public Class Menu
        Public ReadOnly Property Items As New List(Of Object)
    End Class

    Public Class BeforeContextMenuEventArgs
        Inherits EventArgs
        Public ReadOnly Property Menu As New Menu
    End Class

    Public Class Runtime
        Public Shared Sub AddLicense(key As String)
        End Sub
    End Class

    Public Class WebView
        ' The page's answers: called with the view and the script, its result is EvalScript's result.
        ' Set by the host or a test; while unset every script answers Nothing.
        Public Shared Property PageHook As Func(Of WebView, String, Object)

        Private ReadOnly functions As New Dictionary(Of String, JSExtInvokeHandler)
        Private pageUrl As String = ""

        Public Event BeforeContextMenu(sender As Object, e As BeforeContextMenuEventArgs)
        Public Event LoadCompleted(sender As Object, e As LoadCompletedEventArgs)

        Public Property InputMsgFilter As Object
        Public Property ObjectForScripting As Object
        Public Property Title As String
        Public Property UnloadDelay As Integer
        Public Property AllowDropLoad As Boolean

        ' Every script sent to this view, in order.
        Public ReadOnly Property Scripts As New List(Of String)

        ' Setting the Url "loads" the page: LoadCompleted is raised once the setting thread's message
        ' loop is idle again, after the setter's caller has returned to it, as a renderer does.
        Public Property Url As String
            Get
                Return pageUrl
            End Get
            Set(value As String)
                pageUrl = value
                Reload()
            End Set
        End Property

        Public Sub Reload()
            Dim loading As Thread = Thread.CurrentThread
            Dim loaded As EventHandler = Nothing
            loaded = Sub(sender, e)
                         If Thread.CurrentThread IsNot loading Then Return
                         RemoveHandler Application.Idle, loaded
                         RaiseEvent LoadCompleted(Me, New LoadCompletedEventArgs())
                     End Sub
            AddHandler Application.Idle, loaded
        End Sub

        Public Function EvalScript(script As String) As Object
            Scripts.Add(script)
            Dim hook = PageHook
            If hook Is Nothing Then Return Nothing
            Return hook(Me, script)
        End Function

        ' This view's own browser options; the options do nothing here.
        Public Sub SetOptions(options As EO.WebEngine.BrowserOptions)
        End Sub

        Public Sub RegisterJSExtensionFunction(name As String, handler As JSExtInvokeHandler)
            functions(name) = handler
        End Sub

        ' The page's side: calls the function registered under name with these JS arguments
        ' (a single Object() passed alone is taken as the whole argument list). False when none is registered.
        Public Function InvokeJSFunction(name As String, ParamArray args As Object()) As Boolean
            Dim handler As JSExtInvokeHandler = Nothing
            If Not functions.TryGetValue(name, handler) Then Return False
            handler(Me, New JSExtInvokeArgs(args))
            Return True
        End Function
    End Class

End Namespace

Namespace Global.EO.WebBrowser.DOM
    ' Imported only; a placeholder so the import resolves.
    Public Module DomPlaceholder
    End Module
End Namespace
