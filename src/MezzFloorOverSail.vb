''' <summary>
''' The over-sail floor rule that the host creates.
''' </summary>
Public Class MezzFloorOverSail
    Inherits MezzFloor

    Public Sub New()
        MyBase.New(eMezzanineFloorTypes.kMezzOverSail)
    End Sub
End Class
