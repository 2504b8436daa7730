Imports System.IO
Imports System.Windows.Forms
Imports AstSTEELAUTOMATIONLib
Imports Mezzanine_Floor

''' <summary>
''' Builds floors as the example does: a rule, a joint, two corners typed on standard input.
''' </summary>
Friend Module Floors

    ''' <summary>
    ''' Runs the steps in the host's order: the rule joins the joint, Query reads two corners, setup
    ''' then overrides values, and CreateObjects builds. Each "|" becomes a line break, plus a final
    ''' one, so AcquirePoint reads one corner per line. CreateObjects runs with no catch around it,
    ''' so a CancelRuleException reaches the caller.
    ''' </summary>
    Function Build(ByVal rule As MezzFloor, Optional ByVal corners As String = "0,0,0|6000,4000,0", _
                   Optional ByVal setup As Action(Of MezzFloor) = Nothing) As IJoint
        Dim joint As New IJoint()
        ' The Rule setter also sets rule.Joint to this joint, which the page cases read built
        ' objects from.
        joint.Rule = rule
        Console.SetIn(New StringReader(corners.Replace("|", vbLf) & vbLf))
        rule.Query(New AstUI())
        If setup IsNot Nothing Then setup(rule)
        rule.CreateObjects()
        Return joint
    End Function

    ''' <summary>The property sheet of a built floor, its pages shown as in the example's window.</summary>
    Function Sheet(ByVal rule As MezzFloor, Optional ByVal corners As String = "0,0,0|6000,4000,0", _
                   Optional ByVal setup As Action(Of MezzFloor) = Nothing) As RulePageArray
        Build(rule, corners, setup)
        Dim pages As New RulePageArray()
        rule.GetUserPages(pages, New PropertySheetData())
        ' Show raises each page's Load event before its controls are read.
        pages.Pages.ForEach(Sub(p) p.Show())
        Return pages
    End Function

    Function Find(Of T As Control)(ByVal page As Form, ByVal name As String) As T
        ' Searches nested controls too and takes the first match. A name that is not found throws
        ' an IndexOutOfRangeException.
        Return CType(page.Controls.Find(name, True)(0), T)
    End Function

    Function Beams(ByVal joint As IJoint) As List(Of StraightBeam)
        ' Floor beams and ties are told apart only by the prefix of their role name.
        Return joint.CreatedObjects.OfType(Of StraightBeam)().Where(Function(b) b.Role.Name.StartsWith("Cold_Rolled_Floorbeam")).ToList()
    End Function

    Function Ties(ByVal joint As IJoint) As List(Of StraightBeam)
        Return joint.CreatedObjects.OfType(Of StraightBeam)().Where(Function(b) b.Role.Name.StartsWith("Cold_Rolled_Tie")).ToList()
    End Function

    Function Holes(ByVal joint As IJoint) As List(Of Hole)
        Return joint.CreatedObjects.OfType(Of Hole)().ToList()
    End Function

    Function Length(ByVal beam As StraightBeam) As Double
        ' Rounds to three places so that lengths such as 556.8 compare exactly.
        Return Math.Round(beam.EndPoint.Subtract(beam.StartPoint).Length(), 3)
    End Function

End Module
