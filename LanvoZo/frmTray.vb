''' <summary>
''' Class whose body declares no fields, methods or event handlers.
''' </summary>
Public Class frmTray

End Class
