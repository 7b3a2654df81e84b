''' <summary>
''' Declares an empty class; nothing here adds fields, methods or event handlers.
''' </summary>
Public Class processWin

End Class
