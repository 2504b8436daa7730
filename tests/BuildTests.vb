Imports System.IO
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports Mezzanine_Floor

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each case builds a floor through Build and checks what the rule put into the joint's
''' CreatedObjects. Build replaces Console.In and one case replaces Console.Error, and both are
''' process-wide, so the assembly attribute above turns off parallel runs to keep cases from reading
''' each other's corners or messages.
''' </summary>
Public Class BuildTests

    ''' <summary>
    ''' Gives the start x of each beam in the order the rule created them, which is each beam's
    ''' set-out position across the floor.
    ''' </summary>
    Private Shared Function Xs(ByVal laid As IEnumerable(Of StraightBeam)) As Double()
        Return laid.Select(Function(b) b.StartPoint.x).ToArray()
    End Function

    <Fact>
    Public Sub CornersInEitherOrderGiveOneBoxAtTheLowCorner()
        ' Corners are typed high corner first. The rule is still expected to give a single box
        ' with corner 3 at the origin, width 6000 and height 4000, just as for the corners typed
        ' low corner first.
        Dim joint As IJoint = Build(New MezzFloorDirectFix(), "6000,4000,0|0,0,0")
        Dim box As StructuralBox = CType(joint.InputObjects(0), StructuralBox)
        Assert.Single(joint.InputObjects)
        Assert.Equal("(0,0,0)", box.GetNumberedVertex(3).ToString())
        Assert.Equal(6000.0, box.Width)
        Assert.Equal(4000.0, box.Height)
    End Sub

    <Fact>
    Public Sub DirectFixLaysBeamsAtGapAndCentresAndMirrorsAnOddLastBeam()
        ' A floor 2450 wide with every spacing set by hand, so that each beam position can be
        ' traced from the values.
        Dim joint As IJoint = Build(New MezzFloorDirectFix(), "0,0,0|2450,4000,0", _
            Sub(r)
                r("StartGap").Value = 100.0 : r("StartCentres").Value = 400.0
                r("CentersOfPairs").Value = 500.0 : r("CenBTWpairs").Value = 700.0
            End Sub)
        Dim laid As List(Of StraightBeam) = Beams(joint)
        ' Start gap 100 gives 100. Start centres 400 give 500, centres between pairs 700 give
        ' 1200, centres of pairs 500 give 1700, and 700 again gives 2400. The next step, to 2900,
        ' would pass the 2450 edge, so there are five beams.
        Assert.Equal({100.0, 500.0, 1200.0, 1700.0, 2400.0}, Xs(laid))
        ' Start y alternates between 0 and 4000, so each beam runs the other way from its
        ' neighbour. Rounding to three places absorbs floating error from the coordinate
        ' transform.
        Assert.Equal({0.0, 4000.0, 0.0, 4000.0, 0.0}, laid.Select(Function(b) Math.Round(b.StartPoint.y, 3)).ToArray())
        Assert.Equal(160.0, laid(0).StartPoint.z)
        ' Only the fifth beam, which has no partner, is mirrored, and it is the one given the 30
        ' offset checked next.
        Assert.Equal({False, False, False, False, True}, laid.Select(Function(b) b.CrossSectionMirrored).ToArray())
        Assert.Equal(30.0, laid(4).BeamOffsetX)
    End Sub

    <Fact>
    Public Sub MidSpanTiesOfStandardLengthTakeTheNextLongerRod()
        Dim joint As IJoint = Build(New MezzFloorDirectFix(), setup:=Sub(r) r("TiePositions").Value = "MidSpan")
        Dim made As List(Of StraightBeam) = Ties(joint)
        ' 500 + 2 x 25 projection + 2 x 30 offset = 610 takes the 700 rod; 710 takes 800.
        Assert.Equal({700.0, 800.0, 800.0, 800.0, 800.0}, made.Select(AddressOf Length).ToArray())
        ' Mid-span on the default 4000 span puts every tie at y = 2000, and the standard tie's
        ' section is M12.
        Assert.All(made, Sub(t) Assert.Equal(2000.0, t.StartPoint.y))
        Assert.Equal("M12", made(0).Section)
    End Sub

    <Fact>
    Public Sub OverSailAndInsetSetTheBeamsAtTheirHeights()
        ' Over-sail: beam height 160 plus the standard offset 50.
        Assert.Equal(210.0, Beams(Build(New MezzFloorOverSail()))(0).StartPoint.z)
        ' Inset: the user's offset alone, and the beams set in by cleat offset 40 plus thickness 1.6.
        Dim inset As StraightBeam = Beams(Build(New MezzFloorInset(), setup:=Sub(r) r("VerticalOffset").Value = 25.0))(0)
        Assert.Equal(25.0, inset.StartPoint.z)
        Assert.Equal(-41.6, inset.BeamOffsetX, 6)
    End Sub

    <Fact>
    Public Sub AnUnknownBeamProfileCancelsTheBuildWithAMessage()
        ' IJoint.DisplayStringMessage writes to Console.Error, so capturing it here lets the case
        ' read the message the rule shows before it cancels.
        Dim errors As New StringWriter()
        Console.SetError(errors)
        Try
            ' Build calls CreateObjects with no catch around it, unlike UpdateDrivenConstruction,
            ' so the CancelRuleException reaches Assert.Throws.
            Assert.Throws(Of CancelRuleException)(Function() Build(New MezzFloorDirectFix(), setup:=Sub(r) r("BeamProfile").Value = "AYR C99999"))
        Finally
            ' Restores a writer on the real standard error even when the assertion fails, so later
            ' cases do not write into this StringWriter. AutoFlush makes their messages appear at
            ' once.
            Console.SetError(New StreamWriter(Console.OpenStandardError()) With {.AutoFlush = True})
        End Try
        Assert.Contains("cancelled", errors.ToString())
    End Sub

    <Fact>
    Public Sub TheFeatureNameIsHSConnections()
        Dim name As String = Nothing
        ' GetFeatureName reports success through its result and hands back the name through its
        ' ByRef argument.
        Assert.True(New MezzFloorInset().GetFeatureName(name))
        Assert.Equal("HSConnections", name)
    End Sub

    <Fact>
    Public Sub AClosingBeamEndsTheFloorAndGetsATieOfItsOwn()
        ' A 5000-wide floor with mid-span ties, where the spacing runs out short of the far edge
        ' and a closing beam is added.
        Dim joint As IJoint = Build(New MezzFloorDirectFix(), "0,0,0|5000,4000,0", Sub(r) r("TiePositions").Value = "MidSpan")
        Dim laid As List(Of StraightBeam) = Beams(joint)
        ' The closing beam stands on the far edge at x = 5000 and starts at y = 4000. Unlike the
        ' odd last beam of the 2450 floor, no beam here is mirrored.
        Assert.Equal(5000.0, laid.Last().StartPoint.x)
        Assert.Equal(4000.0, laid.Last().StartPoint.y)
        Assert.DoesNotContain(laid, Function(b) b.CrossSectionMirrored)
        ' 250 between the last two beams: 250 + 110 takes the 400 rod, centred between them.
        Dim last As StraightBeam = Ties(joint).Last()
        Assert.Equal(400.0, Length(last))
        ' The last two beams stand at 4750 and 5000, so the tie's midpoint is (4750 + 5000) / 2 =
        ' 4875.
        Assert.Equal(4875.0, (last.StartPoint.x + last.EndPoint.x) / 2)
    End Sub

    <Fact>
    Public Sub AReversedFirstBeamStartsTheAlternationReversed()
        Dim joint As IJoint = Build(New MezzFloorDirectFix(), setup:=Sub(r)
                                                                        r("FirstBeamOrientation").Value = 1
                                                                        r("TiePositions").Value = "MidSpan"
                                                                    End Sub)
        Dim laid As List(Of StraightBeam) = Beams(joint)
        ' With FirstBeamOrientation = 1 the first beam starts at y = 4000, the reverse of the
        ' order checked on the 2450 floor.
        Assert.Equal({4000.0, 0.0, 4000.0}, laid.Take(3).Select(Function(b) Math.Round(b.StartPoint.y, 3)).ToArray())
        ' The odd first beam gets its holes, but no tie while the odd tie position is None.
        Assert.Same(laid(0), Holes(joint)(0).Beam)
        ' No tie reaches below x = 50, where the first beam stands.
        Assert.DoesNotContain(Ties(joint), Function(t) Math.Min(t.StartPoint.x, t.EndPoint.x) < 50)
        ' Every tie sits midway between its pair: the beams at 550 and 1150 are tied about 850.
        Assert.Contains(Ties(joint), Function(t) (t.StartPoint.x + t.EndPoint.x) / 2 = 850.0)
        ' An Offset odd tie spans the start centres: midway between 50 and 550, on the 500 rod.
        Dim odd As StraightBeam = Ties(Build(New MezzFloorDirectFix(), setup:=Sub(r)
                                                                                 r("FirstBeamOrientation").Value = 1
                                                                                 r("TiePositions").Value = "MidSpan"
                                                                                 r("OddTiePosition").Value = "Offset"
                                                                             End Sub))(0)
        ' (50 + 550) / 2 = 300.
        Assert.Equal(300.0, (odd.StartPoint.x + odd.EndPoint.x) / 2)
        Assert.Equal(500.0, Length(odd))
    End Sub

    <Fact>
    Public Sub OrientationAndSetOutFromTheOtherEndPickTheStartCorner()
        ' Orientation = 1 swaps the floor's length and width. The first beam now runs from x =
        ' 6000 back to 0, standing at the start gap of 50 along y.
        Dim turned As StraightBeam = Beams(Build(New MezzFloorDirectFix(), setup:=Sub(r) r("Orientation").Value = 1))(0)
        Assert.Equal("(6000,50,160)", turned.StartPoint.ToString())
        Assert.Equal("(0,50,160)", turned.EndPoint.ToString())
        Dim other As StraightBeam = Beams(Build(New MezzFloorDirectFix(), setup:=Sub(r) r("SOFromOtherEnd").Value = 1))(0)
        ' Setting out from the other end puts the first beam at 6000 - 50 = 5950, running from y =
        ' 4000 down to 0.
        Assert.Equal("(5950,4000,160)", other.StartPoint.ToString())
        Assert.Equal("(5950,0,160)", other.EndPoint.ToString())
    End Sub

    ''' <summary>
    ''' Builds a floor with user-defined tie set-outs. Returns the y of each tie whose end lies
    ''' below x = 300, which means the ties between the first two beams at 50 and 550.
    ''' </summary>
    Private Shared Function FirstPairTieYs(ByVal rule As MezzFloor, ByVal s1 As Double, ByVal s2 As Double, ByVal s3 As Double) As Double()
        Dim joint As IJoint = Build(rule, setup:=Sub(r)
                                                    r("TiePositions").Value = "UserDefined"
                                                    r("Setout1-UD").Value = s1 : r("Setout2-UD").Value = s2 : r("Setout3-UD").Value = s3
                                                End Sub)
        Return Ties(joint).Where(Function(t) t.EndPoint.x < 300).Select(Function(t) t.StartPoint.y).ToArray()
    End Function

    <Fact>
    Public Sub UserDefinedSetOutsAddUpWhileTheyStayInsideTheSpan()
        ' Set-outs add up: 1000, then 1000 + 800 = 1800, then 1800 + 500 = 2300, all inside the
        ' 4000 span.
        Assert.Equal({1000.0, 1800.0, 2300.0}, FirstPairTieYs(New MezzFloorDirectFix(), 1000, 800, 500))
        ' A zero second set-out ends the run, so the third set-out is never used.
        Assert.Equal({1000.0}, FirstPairTieYs(New MezzFloorDirectFix(), 1000, 0, 500))
        ' 1800 + 3000 = 4800 lies past 4000, so only the first two set-outs remain.
        Assert.Equal({1000.0, 1800.0}, FirstPairTieYs(New MezzFloorDirectFix(), 1000, 800, 3000))
        ' A first set-out of 4000 is already at the span's end, so no tie is made.
        Assert.Empty(FirstPairTieYs(New MezzFloorDirectFix(), 4000, 800, 500))
    End Sub

    <Fact>
    Public Sub ContinuousSpansRepeatTheTiesButInsetHasOneSpan()
        Dim twoSpans As Action(Of MezzFloor) = Sub(r)
                                                  r("TiePositions").Value = "MidSpan"
                                                  r("NoOfContSpans").Value = 2
                                              End Sub
        Dim direct As IJoint = Build(New MezzFloorDirectFix(), setup:=twoSpans)
        ' Two continuous spans split 4000 into two spans of 2000, each tied at its middle, giving
        ' 1000 and 3000.
        Assert.Equal({1000.0, 3000.0}, Ties(direct).Take(2).Select(Function(t) t.StartPoint.y).ToArray())
        Dim inset As IJoint = Build(New MezzFloorInset(), setup:=twoSpans)
        ' The inset floor ignores the span count and keeps every tie at 2000.
        Assert.All(Ties(inset), Sub(t) Assert.Equal(2000.0, t.StartPoint.y))
    End Sub

    ''' <summary>
    ''' Builds the default floor with mid-span ties of the given type and length type. Returns the
    ''' first tie, which spans the 500 start centres.
    ''' </summary>
    Private Shared Function FirstTie(ByVal tieType As String, ByVal lengthType As String) As StraightBeam
        Return Ties(Build(New MezzFloorDirectFix(), setup:=Sub(r)
                                                               r("TiePositions").Value = "MidSpan"
                                                               r("TieType").Value = tieType
                                                               r("ThreadedRodLenType").Value = lengthType
                                                           End Sub))(0)
    End Function

    <Fact>
    Public Sub TieLengthsFollowTheLengthTypeAndAStrutFitsBetweenTheBeams()
        ' Start centres 500: a strut is 500 - 2 x 1.6 + 2 x 30, whatever length type is chosen.
        Dim strut As StraightBeam = FirstTie("Strut", "User Length")
        Assert.Equal(556.8, Length(strut))
        Assert.Equal("STRUT40", strut.Section)
        ' A user length on a standard rod gives the bare 500 centres.
        Assert.Equal(500.0, Length(FirstTie("Standard", "User Length")))
        ' User projection adds the projections and offsets, 500 + 2 x 25 + 2 x 30 = 610, and does
        ' not round up to the 700 rod as the standard length does.
        Assert.Equal(610.0, Length(FirstTie("Standard", "User Projection")))
    End Sub

    <Fact>
    Public Sub HolesFollowTheStandardsShapeAndManufacturerNoneMakesNoTies()
        Dim round As IJoint = Build(New MezzFloorDirectFix(), setup:=Sub(r) r("TiePositions").Value = "MidSpan")
        Dim pattern As Hole = Holes(round)(0)
        ' The first pattern on the default floor has round holes of 14, one column of two, 100
        ' apart vertically.
        Assert.Equal({eHoleType.kRoundHole, 14.0, 1, 2, 100.0}, New Object() {pattern.HoleType, pattern.Diameter, pattern.CountX, pattern.CountY, pattern.SpacingY})
        ' Two holes 100 apart about 80: the bottom hole at 30, where the tie runs.
        Assert.Equal(80.0, pattern.Origin.z, 6)
        Assert.Equal(30.0, Ties(round)(0).StartPoint.z, 6)

        ' Not even with a reversed first beam, whose odd tie resets the tie switch for the pairs after it.
        Dim square As IJoint = Build(New MezzFloorDirectFix(), setup:=Sub(r)
                                                                         r("FirstBeamOrientation").Value = 1
                                                                         r("TiePositions").Value = "MidSpan"
                                                                         r("BeamProfile").Value = "GEN Z20020"
                                                                     End Sub)
        ' The GEN Z20020 profile gets no ties, although mid-span ties are chosen.
        Assert.Empty(Ties(square))
        ' Holes are still made: twelve patterns on the default 6000 by 4000 floor.
        Assert.Equal(12, Holes(square).Count)
        ' Every pattern here is rectangular with size 18, unlike the round 14 of the default
        ' profile.
        Assert.All(Holes(square), Sub(h) Assert.Equal({eHoleType.kRectangularHole, 18.0}, New Object() {h.HoleType, h.Diameter}))
    End Sub

End Class
