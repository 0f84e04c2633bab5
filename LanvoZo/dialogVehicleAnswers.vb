''' <summary>
''' Reuses the contact answers dialog unchanged, only retitled for vehicle details.
''' </summary>
Public Class dialogVehicleAnswers
    Inherits dialogContactAnswers

    Public Sub New()
        Text = "Vehicle Details"
    End Sub
End Class
