' Stand-in for EO.Base (the renderer's runtime settings and its exception event, which the stand-in never raises).
Namespace Global.EO.Base

    Public Class ExceptionEventArgs
        Inherits EventArgs
    End Class

    Public Class Runtime
        Public Shared Property EnableEOWP As Boolean
        Public Shared Event Exception(sender As Object, e As ExceptionEventArgs)
    End Class

End Namespace

Namespace Global.EO.Base.UI
    ' Imported only; a placeholder so the import resolves.
    Public Module UIPlaceholder
    End Module
End Namespace
