Imports AstSTEELAUTOMATIONLib
Imports Mezzanine_Floor

Public Class BuildTests

    <Fact>
    Public Sub CornersInEitherOrderGiveOneBoxAtTheLowCorner()
        Dim joint As IJoint = Build(New MezzFloorDirectFix(), "6000,4000,0|0,0,0")
        Dim box As StructuralBox = CType(joint.InputObjects(0), StructuralBox)
        Assert.Single(joint.InputObjects)
        Assert.Equal("(0,0,0)", box.GetNumberedVertex(3).ToString())
        Assert.Equal(6000.0, box.Width)
        Assert.Equal(4000.0, box.Height)
    End Sub

End Class
