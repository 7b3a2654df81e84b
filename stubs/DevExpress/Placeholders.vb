' Stand-in for the DevExpress namespaces that src/ imports but uses nothing from: one empty placeholder each, so the imports resolve.
Namespace Global.DevExpress.XtraBars
    Public Module XtraBarsPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.XtraGrid
    Public Module XtraGridPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.XtraGrid.Views.Grid
    Public Module GridViewPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.XtraTreeList
    Public Module XtraTreeListPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.LookAndFeel
    Public Module LookAndFeelPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.Data
    Public Module DataPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.XtraEditors.Container
    Public Module ContainerPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.XtraEditors.ViewInfo
    Public Module ViewInfoPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.XtraEditors.Drawing
    Public Module DrawingPlaceholder
    End Module
End Namespace

Namespace Global.DevExpress.XtraEditors.DXErrorProvider
    Public Module DXErrorProviderPlaceholder
    End Module
End Namespace
