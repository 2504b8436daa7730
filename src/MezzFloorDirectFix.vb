''' <summary>
''' The direct fix floor rule that the host creates.
''' </summary>
Public Class MezzFloorDirectFix
    Inherits MezzFloor

    Public Sub New()
        MyBase.New(eMezzanineFloorTypes.kMezzDirect)
    End Sub
End Class
