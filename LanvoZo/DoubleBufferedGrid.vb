''' <summary>
''' DataGridView that turns on double buffering when constructed, to cut redraw flicker.
''' </summary>
Public Class DoubleBufferedGrid
    Inherits DataGridView

    Sub New()
        MyBase.DoubleBuffered = True
    End Sub

End Class
