''' <summary>
''' Declares the frmDeviceDetail form class, adding no members or handlers here.
''' </summary>
Public Class frmDeviceDetail

End Class
