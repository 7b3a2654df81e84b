Imports Excel = Microsoft.Office.Interop.Excel

' Starts the add-in the way the host does (stubs/Host): the replacement services with the setting
' that points the code's remote hosts at them, an Excel application with one sheet, and the module
' made from its ProgId, handed the application and initialised.
Public Module Addin
    Public Function Start() As DataMap.DataMapAddin
        DataMap.Services.ReplacementServices.Start()
        Dim addinModule As DataMap.DataMapAddin = CreateObject("DataMap.AddinModule")
        addinModule.ConnectHost(New Excel.Application())
        addinModule.RaiseAddinInitialize()
        Return addinModule
    End Function
End Module
