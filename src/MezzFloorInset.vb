''' <summary>
''' The inset floor rule that the host creates.
''' </summary>
Public Class MezzFloorInset
    Inherits MezzFloor

    Public Sub New()
        MyBase.New(eMezzanineFloorTypes.kMezzInset)
    End Sub
End Class
