' Stand-in for Add-in Express AddinExpress.MSO.ADXAddinModule (the module Excel loads the add-in through), plus its enum and the Excel application events.
' The base of the add-in's module class; it derives from Component so that it adds no members named like the VB functions and module globals the subclass calls bare.

Namespace AddinExpress.MSO

    Public Enum ADXOfficeHostApp
        ohaExcel = 1
    End Enum

    Public Class ADXAddinModule
        Inherits Component

        Private Shared adxCurrentModule As ADXAddinModule
        Private adxHostApp As Object

        Public Sub New()
            adxCurrentModule = Me
        End Sub

        ' The module the host loaded last.
        Public Shared ReadOnly Property CurrentInstance As ADXAddinModule
            Get
                Return adxCurrentModule
            End Get
        End Property

        ' The host's Excel Application object, set by ConnectHost.
        Public ReadOnly Property HostApplication As Object
            Get
                Return adxHostApp
            End Get
        End Property

        Public Property AddinName As String
        Public Property SupportedApps As ADXOfficeHostApp

        Public Event AddinInitialize As EventHandler

        Public Overridable Function GetContainer() As IContainer
            Return Nothing
        End Function

        Public Overridable Sub UninstallControls()
        End Sub

        ' COM registration; there is no registry here.
        Public Shared Sub ADXRegister(t As Type)
        End Sub

        Public Shared Sub ADXUnregister(t As Type)
        End Sub

        ' Whether a built-in Office control is enabled: Excel disables "FileNewDefault" while a cell is being edited.
        Public Function GetRibbonControlEnabled(idMso As String) As Boolean
            Return Not (idMso = "FileNewDefault" AndAlso HostCellEditing)
        End Function

        ' Host side: set while the user is editing a cell.
        Public Property HostCellEditing As Boolean

        ' Host side: hand the module the host's Application object, as Excel does when it connects the add-in.
        Public Sub ConnectHost(app As Object)
            adxHostApp = app
        End Sub

        ' Host side: raise AddinInitialize, as Excel does once the add-in is connected.
        Public Sub RaiseAddinInitialize()
            RaiseEvent AddinInitialize(Me, EventArgs.Empty)
        End Sub
    End Class

    ' Excel application-level events.
    Public Class ADXExcelAppEvents
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Event SheetSelectionChange(sender As Object, sheet As Object, range As Object)

        ' Host side: the selection on a sheet has changed.
        Public Sub RaiseSheetSelectionChange(sheet As Object, range As Object)
            RaiseEvent SheetSelectionChange(Me, sheet, range)
        End Sub
    End Class

End Namespace
