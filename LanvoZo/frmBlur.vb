Public Class frmBlur
    ''' <summary>
    ''' The designer makes this form borderless, topmost, maximized and 80% opaque.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


End Class
