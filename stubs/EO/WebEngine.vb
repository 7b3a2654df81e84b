' Stand-in for EO.WebEngine (the renderer's engine and browser options): the options do nothing here.
Namespace Global.EO.WebEngine

    Public Enum CacheFolderCleanUpPolicy
        OlderVersionOnly = 0
        AllVersions = 1
        AllPossible = 2
    End Enum

    Public Class BrowserOptions
        Public Property EnableWebSecurity As Boolean = True
    End Class

    Public Class Engine
        Public Shared Sub CleanUpCacheFolders(policy As CacheFolderCleanUpPolicy)
        End Sub
    End Class

End Namespace
