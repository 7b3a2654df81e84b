' Holds this add-in module's ribbon tab and Excel task pane manager as event-raising fields.
Imports AddinExpress.XL

Partial Public Class DataMapAddin
	Inherits AddinExpress.MSO.ADXAddinModule

    Private WithEvents ribMap As AddinExpress.MSO.ADXRibbonTab
    Private WithEvents MPManager As ADXExcelTaskPanesManager  '任务窗格
End Class
