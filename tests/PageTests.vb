Imports System.Windows.Forms
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports AxASTCONTROLSLib
Imports Mezzanine_Floor

''' <summary>
''' Each case builds a floor through Sheet and works its controls as a user would. It reads the
''' results from the rule's values, the pages' error indicators and the beams rebuilt into
''' rule.Joint.
''' </summary>
Public Class PageTests

    ''' <summary>
    ''' Indexes into RulePageArray.Pages in the order GetUserPages adds the pages, matching the
    ''' title ids checked below.
    ''' </summary>
    Private Const FLOOR_PAGE = 0, PARAMETERS_PAGE = 1, TIE_SET_OUT_PAGE = 2, TIE_TYPE_PAGE = 3

    Private Shared Function Text(ByVal id As Integer) As String
        Return GeneralHelpers.DatabaseUtilities.GetUPSString(id)
    End Function

    ''' <summary>
    ''' Returns the error text the page's InvalidInputIndicator holds for the named control. An
    ''' empty string means the control is not flagged.
    ''' </summary>
    Private Shared Function ErrorOf(ByVal page As Form, ByVal name As String) As String
        Return CType(page, ASPropertyPageBase).InvalidInputIndicator.GetError(page.Controls.Find(name, True)(0))
    End Function

    ''' <summary>
    ''' The default floor with mid-span ties, so the tie-type page has ties to work on.
    ''' </summary>
    Private Shared Function TiedSheet(Optional ByVal corners As String = "0,0,0|6000,4000,0") As RulePageArray
        Return Sheet(New MezzFloorDirectFix(), corners, Sub(r) r("TiePositions").Value = "MidSpan")
    End Function

    <Fact>
    Public Sub GetUserPagesHandsFourTitledPagesTheRule()
        Dim rule As New MezzFloorDirectFix()
        Dim pages As RulePageArray = Sheet(rule)
        Assert.Equal({83216, 83401, 83217, 83218}, pages.TitleIds.ToArray())
        Assert.Equal("Mezzanine floor, direct fix", Text(rule.Dialogs.MainTitle))
        Assert.All(pages.Pages, Sub(p) Assert.Same(rule, CType(p, ASPropertyPageBase).CurrentRule))
        ' The floor page shows the box length of 6000 taken from the typed corners.
        Assert.Equal(6000.0, Find(Of AxAstUnitControl)(pages.Pages(FLOOR_PAGE), "StructBoxLengthEdit").DoubleValue)
        Assert.Equal(50.0, Find(Of AxAstUnitControl)(pages.Pages(PARAMETERS_PAGE), "StartGapEdit").DoubleValue)
        Assert.Equal("None", Find(Of AxAstComboTableControl)(pages.Pages(TIE_SET_OUT_PAGE), "TiePositionsList").stringKey)
        Assert.Equal("Standard Length", Find(Of AxAstComboTableControl)(pages.Pages(TIE_TYPE_PAGE), "ThreadedRodLenTypeList").stringKey)
    End Sub

    <Fact>
    Public Sub TickingOrientationRebuildsWithLengthAndWidthSwapped()
        Dim rule As New MezzFloorDirectFix()
        Dim floor As Form = Sheet(rule).Pages(FLOOR_PAGE)
        ' Ticking the box rebuilds the joint. The first beam then runs from x = 6000 to 0 at y =
        ' 50, the same result as the Orientation build case.
        Find(Of AxAstCheckBoxControl)(floor, "OrientationCheck").Tick(True)
        Dim first As StraightBeam = Beams(rule.Joint)(0)
        Assert.Equal("(6000,50,160)", first.StartPoint.ToString())
        Assert.Equal("(0,50,160)", first.EndPoint.ToString())
    End Sub

    <Fact>
    Public Sub TheFloorPageShowsAFloorSetOutFromTheOtherEnd()
        Dim floor As Form = Sheet(New MezzFloorDirectFix(), setup:=Sub(r) r("SOFromOtherEnd").Value = 1).Pages(FLOOR_PAGE)
        Assert.True(Find(Of AxAstCheckBoxControl)(floor, "SOFromOtherEndCheck").Value)
    End Sub

    <Fact>
    Public Sub ASectionWithNoMasterRowIsStoredButFlagged()
        Dim rule As New MezzFloorDirectFix()
        Dim floor As Form = Sheet(rule).Pages(FLOOR_PAGE)
        ' A section missing from the master table is kept in BeamProfile and flagged with text
        ' 83242, while the beams stay on section AYR C16032.
        Find(Of AxAstComboProfile)(floor, "BeamProfileList").PickSection("AYR C", "AYR C20025")
        Assert.Equal("AYR C20025", rule("BeamProfile").Value)
        Assert.Equal(Text(83242), ErrorOf(floor, "BeamProfileList"))
        Assert.Equal("AYR C16032", Beams(rule.Joint)(0).Section)
    End Sub

    <Fact>
    Public Sub TheVerticalOffsetControlsFollowTheFloorType()
        ' Returns whether the offset list and edit are visible, and whether the edit takes input,
        ' for the given floor type.
        Dim shown = Function(rule As MezzFloor)
                        Dim floor As Form = Sheet(rule).Pages(FLOOR_PAGE)
                        Dim list As Control = Find(Of Control)(floor, "VerticalOffsetTypeList")
                        Dim edit As Control = Find(Of Control)(floor, "VerticalOffsetEdit")
                        Return {list.Visible, edit.Visible, edit.Enabled}
                    End Function
        ' Over-sail shows both controls but locks the edit. Direct fix hides both. Inset hides the
        ' list and leaves the edit open.
        Assert.Equal({True, True, False}, shown(New MezzFloorOverSail()))
        Assert.Equal({False, False, False}, shown(New MezzFloorDirectFix()))
        Assert.Equal({False, True, True}, shown(New MezzFloorInset()))
    End Sub

    <Fact>
    Public Sub EquispacingLocksCentresBetweenPairsAndSpacesPairsEvenly()
        Dim rule As New MezzFloorDirectFix()
        Dim parameters As Form = Sheet(rule).Pages(PARAMETERS_PAGE)
        ' Centres between pairs of 900 put the third beam at 550 + 900 = 1450.
        Find(Of AxAstUnitControl)(parameters, "CenBTWpairsEdit").TypeValue("900")
        Assert.Equal(1450.0, Beams(rule.Joint)(2).StartPoint.x)
        Find(Of AxAstCheckBoxControl)(parameters, "IsEquispacedCheck").Tick(True)
        Assert.False(Find(Of Control)(parameters, "CenBTWpairsEdit").Enabled)
        ' Once the floor is equispaced, the 900 no longer applies and its edit is locked. The
        ' beams step 500 within the first pair, then 600 each.
        Assert.Equal({50.0, 550.0, 1150.0, 1750.0}, Beams(rule.Joint).Take(4).Select(Function(b) b.StartPoint.x).ToArray())
    End Sub

    <Fact>
    Public Sub ANegativeStartCentresIsRefusedAndFlagged()
        Dim rule As New MezzFloorDirectFix()
        Dim parameters As Form = Sheet(rule).Pages(PARAMETERS_PAGE)
        ' The negative value is refused: StartCentres stays 500, the edit is flagged, and the
        ' second beam remains at 50 + 500 = 550.
        Find(Of AxAstUnitControl)(parameters, "StartCentresEdit").TypeValue("-100")
        Assert.Equal(500.0, rule("StartCentres").Value)
        Assert.NotEmpty(ErrorOf(parameters, "StartCentresEdit"))
        Assert.Equal(550.0, Beams(rule.Joint)(1).StartPoint.x)
    End Sub

    <Fact>
    Public Sub TheCleatHolesBoxIsForInsetAndLockedWithoutALegGaugeLine()
        Dim box = Function(rule As MezzFloor, profile As String)
                      Dim parameters As Form = Sheet(rule, setup:=Sub(r) r("BeamProfile").Value = profile).Pages(PARAMETERS_PAGE)
                      Dim check As Control = Find(Of Control)(parameters, "AdjEqCleatHolesCheck")
                      Return New Object() {check.Visible, check.Enabled, ErrorOf(parameters, "AdjEqCleatHolesCheck")}
                  End Function
        ' Inset with GEN Z20020 shows the box locked and flagged with text 83243. Inset with AYR
        ' C16032 leaves it open and unflagged, and direct fix hides it.
        Assert.Equal(New Object() {True, False, Text(83243)}, box(New MezzFloorInset(), "GEN Z20020"))
        Assert.Equal(New Object() {True, True, ""}, box(New MezzFloorInset(), "AYR C16032"))
        Assert.False(CBool(box(New MezzFloorDirectFix(), "GEN Z20020")(0)))
    End Sub

    <Fact>
    Public Sub ChoosingATiePositionRebuildsWithTies()
        Dim rule As New MezzFloorDirectFix()
        Dim setOut As Form = Sheet(rule).Pages(TIE_SET_OUT_PAGE)
        ' Tie positions start at None, so there are no ties until MidSpan is picked. After that,
        ' the five ties of the mid-span build cases appear.
        Assert.Empty(Ties(rule.Joint))
        Find(Of AxAstComboTableControl)(setOut, "TiePositionsList").Pick("MidSpan")
        Assert.Equal(5, Ties(rule.Joint).Count)
    End Sub

    <Fact>
    Public Sub UserDefinedUnlocksTheSetOutsInTurn()
        Dim setOut As Form = Sheet(New MezzFloorDirectFix()).Pages(TIE_SET_OUT_PAGE)
        ' Reads the enabled state of the three user-defined set-out edits afresh on each call.
        Dim enabled = Function() {"Setout1_UDEdit", "Setout2_UDEdit", "Setout3_UDEdit"}.Select(Function(n) Find(Of Control)(setOut, n).Enabled).ToArray()
        Assert.Equal({False, False, False}, enabled())
        Find(Of AxAstComboTableControl)(setOut, "TiePositionsList").Pick("UserDefined")
        ' Picking UserDefined opens only the first set-out, and each value typed opens the next
        ' one.
        Assert.Equal({True, False, False}, enabled())
        Find(Of AxAstUnitControl)(setOut, "Setout1_UDEdit").TypeValue("1000")
        Assert.Equal({True, True, False}, enabled())
        Find(Of AxAstUnitControl)(setOut, "Setout2_UDEdit").TypeValue("800")
        Assert.Equal({True, True, True}, enabled())
    End Sub

    <Fact>
    Public Sub TheSpanCountIsHiddenForInsetAndLockedWithoutTies()
        Dim spans = Function(rule As MezzFloor, positions As String)
                        Dim setOut As Form = Sheet(rule, setup:=Sub(r) r("TiePositions").Value = positions).Pages(TIE_SET_OUT_PAGE)
                        Dim edit As Control = Find(Of Control)(setOut, "NoOfContSpansEdit")
                        Return {edit.Visible, edit.Enabled}
                    End Function
        ' Inset hides the span count. Over-sail shows it, but locks it while tie positions are
        ' None.
        Assert.False(spans(New MezzFloorInset(), "MidSpan")(0))
        Assert.Equal({True, True}, spans(New MezzFloorOverSail(), "MidSpan"))
        Assert.Equal({True, False}, spans(New MezzFloorOverSail(), "None"))
    End Sub

    <Fact>
    Public Sub TheTieTypeListHoldsTheStandardRowsAndTheStandardsOwnRods()
        ' The list holds the standard's own tie row first, then the two rods, and starts on
        ' Standard.
        Dim list As ComboBox = Find(Of ComboBox)(TiedSheet().Pages(TIE_TYPE_PAGE), "TieTypeList")
        Assert.True(list.Enabled)
        Assert.Equal({"Tie of the floor standard", "M12 threaded rod", "40 mm strut"}, _
                     list.Items.Cast(Of Object)().Select(Function(i) list.GetItemText(i)).ToArray())
        Assert.Equal("Standard", list.SelectedValue)
    End Sub

    <Fact>
    Public Sub AStrutLocksTheRodLengthList()
        Dim rule As New MezzFloorDirectFix()
        Dim tieType As Form = Sheet(rule, setup:=Sub(r) r("TiePositions").Value = "MidSpan").Pages(TIE_TYPE_PAGE)
        Assert.True(Find(Of Control)(tieType, "ThreadedRodLenTypeList").Enabled)
        ' Sets TieType straight on the rule, then saves and rebuilds. UpdateDrivenConstruction
        ' builds on a new rule instance loaded from the store but keeps the same joint, so
        ' Ties(rule.Joint) sees the struts.
        rule("TieType").Value = "Strut"
        rule.Joint.SaveData(rule)
        rule.Joint.UpdateDrivenConstruction()
        Assert.False(Find(Of Control)(tieType, "ThreadedRodLenTypeList").Enabled)
        Assert.Equal("STRUT40", Ties(rule.Joint)(0).Section)
    End Sub

    <Fact>
    Public Sub ATieTypeTheNewStandardLacksIsBlankedAndFlaggedAndBuildsNoTies()
        Dim rule As New MezzFloorDirectFix()
        Dim pages As RulePageArray = Sheet(rule, setup:=Sub(r)
                                                            r("TiePositions").Value = "MidSpan"
                                                            r("TieType").Value = "Strut"
                                                        End Sub)
        ' Switching to GEN Z25025, whose standard has no strut, blanks the tie type, flags it with
        ' text 83245 and leaves the floor without ties.
        Find(Of AxAstComboProfile)(pages.Pages(FLOOR_PAGE), "BeamProfileList").PickSection("GEN Z", "GEN Z25025")
        Assert.Equal("", Find(Of ComboBox)(pages.Pages(TIE_TYPE_PAGE), "TieTypeList").Text)
        Assert.Equal(Text(83245), ErrorOf(pages.Pages(TIE_TYPE_PAGE), "TieTypeList"))
        Assert.Empty(Ties(rule.Joint))
    End Sub

    <Fact>
    Public Sub TopHolesAreFlaggedWhereTheStandardForbidsThem()
        Dim tieType As Form = TiedSheet().Pages(TIE_TYPE_PAGE)
        Find(Of AxAstComboTableControl)(tieType, "OddTiePositionList").Pick("TopHoles")
        ' On this standard, picking TopHoles flags the odd-tie list with text 83244.
        Assert.Equal(Text(83244), ErrorOf(tieType, "OddTiePositionList"))
    End Sub

    <Fact>
    Public Sub TheOddTieControlsOpenOnlyWithAnOddBeamOrAReversedFirstBeam()
        ' The default 6000 floor opens the odd-tie list. The 5400 floor keeps it closed until the
        ' first beam is reversed.
        Assert.True(Find(Of Control)(TiedSheet().Pages(TIE_TYPE_PAGE), "OddTiePositionList").Enabled)
        Dim pages As RulePageArray = TiedSheet("0,0,0|5400,4000,0")
        Dim oddTie As Control = Find(Of Control)(pages.Pages(TIE_TYPE_PAGE), "OddTiePositionList")
        Assert.False(oddTie.Enabled)
        Find(Of AxAstCheckBoxControl)(pages.Pages(FLOOR_PAGE), "FirstBeamOrientationCheck").Tick(True)
        Assert.True(oddTie.Enabled)
    End Sub

End Class
