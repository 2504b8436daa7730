' Generates a rectangular mezzanine floor of cold-rolled floor beams, with optional tie rods and
' their holes, inside a structural box the user picks. The constructor registers every joint
' property for the given floor type, and Query turns two picked points into the input box.
' CreateObjects then syncs the box size and calls ReadFromSupportTables, CalcAndSetCS,
' CreateFloorBeams and CreateTies in that order. Each step fills private fields the next one
' reads: table data and offsets, the floor coordinate system, the pair count and the odd-beam
' flag. Ties find their floor beams by index in m_OutputObjs, so every beam must be added before
' any hole or tie.
Imports System
Imports System.Math
Imports ASBaseLibrary
Imports ASRepository
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib
Imports DSCODBCCOMLib
Imports DSCPROFILESACCESSCOMLib

''' <summary>
''' Base for the floor-type specific rules; the constructor takes the floor type and picks the
''' template table and the per-type property flags from it.
''' </summary>
Public MustInherit Class MezzFloor
    Inherits ASRuleBase

    '<<<-- CONSTANTS -->>>> 
    Private Const RULE_FIRST_VERSION As Integer = 10
    ''' <summary>
    ''' Properties present from the first rule version are stamped with RULE_FIRST_VERSION. The two
    ''' floor-beam orientation flags and FloorType are registered with CURRENT_RULE_VERSION, which
    ''' also becomes Version after registration.
    ''' </summary>
    Private Const CURRENT_RULE_VERSION As Integer = 11
    Private Const DEFAULT_TABLE_NAME As String = "UK2_DFT_MezzanineFloor"

    ''' <summary>
    ''' Template table names, one per floor type, chosen in the constructor and again in
    ''' SetRequiredType.
    ''' </summary>
    Protected Const OVERSAIL_TPT_NAME As String = "UK2_TPT_MezzFloorOverSail_New"
    Protected Const DIRECT_TPT_NAME As String = "UK2_TPT_MezzFloorDirectFix_New"
    Protected Const INSET_TPT_NAME As String = "UK2_TPT_MezzFloorInset_New"

    ''' <summary>
    ''' Support table names; each lookup prefixes them with a fixed schema name. Master rows are
    ''' keyed by profile name in column 0, the standards row is found from master column 4, and the
    ''' tie-type table is searched by its section, manufacturer and type columns.
    ''' </summary>
    Friend Const SUPPRT_TBL_MASTER_ENTRY As String = "UK_SPT_MezzanineFloor"
    Friend Const SUPPRT_TBL_STANDARDS = "UK_SPT_MezzFloorStandards_New"
    Friend Const TIE_TYPES_TBL = "UK_CMB_AntiSagRodType_Mezz"

    ''' <summary>
    ''' Doubles as the "no value" marker in several places. It is the J3_TIE_POSITIONS value meaning
    ''' no ties, a tie manufacturer meaning no ties can be made, the initial tie length type
    ''' override, the hole role name, and what GetTieType returns when nothing is found.
    ''' </summary>
    Protected Const MODEL_ROLE_HOLES As String = "None"

    Protected Const SUPPORT_TBL_INSET_CHECK As String = "UK_SPT_CRFB_InsetSingDoub"
    Protected Const SUPPORT_TBL_INSET_MASTER As String = "UK_SPT_CRFB_Master_InsetCB"
    Protected Const SUPPORT_TBL_INSET_STD As String = "UK_SPT_CRFB_StdCleats_InsetCB"

    ''' <summary>
    ''' Added to every vertex number CalcAndSetCS passes to GetNumberedVertex, so box corners are
    ''' addressed as 0 to 3 plus this offset.
    ''' </summary>
    Private Const ADD_VERTEX_NO = 0




    ''' <summary>
    ''' Depth given to the structural box that Query creates; length and width come from the picked
    ''' diagonal.
    ''' </summary>
    Private Const BOX_DEPTH As Double = 123.5

    'Output Joint Properties
    Friend Const JS_STRUCTBOX_CHANGED_BY_DLG As String = "StructBoxChangedByDlg"
    ''' <summary>
    ''' Written 1 or 0 by CreateFloorBeams depending on whether the last floor beam is left without
    ''' a partner. JS_STRUCTBOX_CHANGED_BY_DLG is reset to 0 by CreateObjects once the dialog sizes
    ''' are pushed to the box.
    ''' </summary>
    Friend Const JS_ODD_TIE_EXISTS As String = "OddTieExists"
    Friend Const JS_MODEL_ROLE_FLOOR_BEAM As String = "ModelRoleFloorBeam"
    Friend Const JS_MODEL_ROLE_TIE As String = "ModelRoleTie"
    Friend Const J1_STRUCTBOX_LENGTH As String = "StructBoxLength"
    Friend Const J1_STRUCTBOX_WIDTH As String = "StructBoxWidth"
    Friend Const J1_BEAM_PROFILE As String = "BeamProfile"
    Friend Const J1_ORIENTATION As String = "Orientation"
    Friend Const J1_SO_FROM_OTHER_END As String = "SOFromOtherEnd"
    Friend Const J1_VERTICAL_OFFSET_TYPE As String = "VerticalOffsetType"
    Friend Const J1_VERTICAL_OFFSET As String = "VerticalOffset"
    ''' <summary>
    ''' When 1, the first floor beam is drawn reversed and treated as a lone beam, which shifts
    ''' every pair index by one in CreateTies.
    ''' </summary>
    Friend Const J1_FIRSTFLOOR_BEAM_ORIENTATION As String = "FirstBeamOrientation"
    ''' <summary>
    ''' When 0 and an odd last beam exists, that beam's section is mirrored and its X offset
    ''' negated. Unless this is 1, the odd tie is also shifted by the beam offset.
    ''' </summary>
    Friend Const J1_LASTFLOOR_BEAM_ORIENTATION As String = "OddBeamOrientation"
    Friend Const J2_START_GAP As String = "StartGap"
    Friend Const J2_START_CENTRES As String = "StartCentres"
    Friend Const J2_CENTERS_OF_PAIRS As String = "CentersOfPairs"
    Friend Const J2_CENTER_BETWEEN_PAIRS As String = "CenBTWpairs"
    Friend Const J2_IS_EQUISPACED As String = "IsEquispaced"
    Friend Const J2_END_GAP As String = "EndGap"
    Friend Const J3_TIE_POSITIONS As String = "TiePositions"
    Friend Const J3_TIE_SETOUT_1_USER_DEFINED As String = "Setout1-UD"
    Friend Const J3_TIE_SETOUT_2_USER_DEFINED As String = "Setout2-UD"
    Friend Const J3_TIE_SETOUT_3_USER_DEFINED As String = "Setout3-UD"
    Friend Const J3_NO_OF_CONTINUOUS_SPANS As String = "NoOfContSpans"
    Friend Const J4_TIE_TYPE As String = "TieType"
    Friend Const J4_TIE_LENGTH_TYPE As String = "ThreadedRodLenType"
    Friend Const J4_ODD_TIE_POSITION As String = "OddTiePosition"
    Friend Const J4_ODD_BEAM_TIE_OFFSET As String = "SingleBeamTieOffset"
    Friend Const J4_ODD_TIE_PLACEMENT As String = "PlacementOfOddTie"
    Friend Const J3_ADJUST_EQUAL_CLEAT_HOLES As String = "AdjEqCleatHoles"
    Friend Const J4_CREATE_TIES As String = "CreateTies"
    Friend Const J4_TIE_USER_LENGTH As String = "TieUserLen"
    Friend Const J4_TIE_USER_PROJECTION As String = "TieUserProj"

    'OverRide Values
    Friend Const JO_STRUCTBOX_LENGTH_OVER As String = "StructBoxLengthOver"
    ''' <summary>
    ''' Non-persistent working values rebuilt on every CreateObjects run from the persistent inputs
    ''' and the support tables; the geometry code reads these instead of the raw inputs.
    ''' </summary>
    Friend Const JO_STRUCTBOX_WIDTH_OVER As String = "StructBoxWidthOver"
    Friend Const JO_VERTICAL_OFFSET_OVER As String = "VerticalOffsetOver"
    Friend Const JO_CENTER_BETWEEN_PAIRS_OVER As String = "CenBTWpairsOver"
    Friend Const JO_NO_OF_CONTINUOUS_SPANS_OVER As String = "NoOfContSpansOver"
    Friend Const JO_CREATE_TIES_OVER As String = "CreateTiesOver"
    Friend Const JO_TIE_LENGTH_TYPE_OVER As String = "ThreadedRodLenTypeOver"

    'Hidden Properties
    Protected Const JD_BEAM_MATERIAL As String = "BeamMaterial"
    ''' <summary>
    ''' Material and coating values, default "-", copied onto every floor beam and every tie.
    ''' </summary>
    Protected Const JD_TIE_MATERIAL As String = "TieMaterial"
    Protected Const JD_BEAM_COATING As String = "BeamCoating"
    Protected Const JD_TIE_COATING As String = "TieCoating"

    '<<<-- PRIVATE DATA MEMBERS -->>>>
    Private m_BeamSectionCls As String
    ''' <summary>
    ''' Section class and name from the master table row for the chosen profile, passed to
    ''' CreateStraightBeam for each floor beam.
    ''' </summary>
    Private m_BeamSectionName As String
    ''' <summary>
    ''' Master table column 5; used only when the profile has no hole spacing, to set the tie level
    ''' below the top of the beam.
    ''' </summary>
    Private m_HolePositionOffset As Double = 0.0
    ''' <summary>
    ''' Holes across the beam depth per tie position, from master column 6; a count above one also
    ''' sets m_HoleOrgZOffset.
    ''' </summary>
    Private m_NoOfHoles As Integer = 0
    ''' <summary>
    ''' Vertical hole spacing from master column 7; zero means the tie level comes from
    ''' m_HolePositionOffset instead.
    ''' </summary>
    Private m_CenterToCenter As Double = 0.0
    ''' <summary>
    ''' Negated value derived from m_BeamOffsetFactor, or for inset floors from the cleat columns.
    ''' It is applied to each floor beam as BeamOffsetX and reused in the spacing and tie-length
    ''' arithmetic.
    ''' </summary>
    Private m_BeamOffset As Double = 0.0
    Private m_BeamOffsetFactor As Double = 0.0

    ''' <summary>
    ''' Beam thickness from master column 3; it enters tie lengths and the inset offset.
    ''' </summary>
    Private m_BeamThick As Double = 0.0
    ''' <summary>
    ''' Tie position from the standards table; "Bottom" selects the lower of two hole rows.
    ''' </summary>
    Private m_TiePosition As String
    Private m_TieTypeNameText As String
    Private m_TieSectionName As String
    Private m_TieManufacturer As String
    ''' <summary>
    ''' Projection beyond the beams used by "Standard Length" tie lengths, read from standards
    ''' column 6.
    ''' </summary>
    Private m_TieProjection As Double
    Private m_HoleDia As Double
    Private m_HoleShape As String
    ''' <summary>
    ''' Whether an odd tie may use the top holes; when False, the TopHoles odd-tie option makes
    ''' holes but no rod.
    ''' </summary>
    Private m_OddTieAllowForTopHoles As Boolean = False
    ''' <summary>
    ''' Standard rod lengths parsed from a comma list; CalcTieLength rounds a computed length up to
    ''' the first entry that exceeds it.
    ''' </summary>
    Private m_StdRodLengths() As Double
    ''' <summary>
    ''' Count of reversed beams laid after the first beam by CreateFloorBeams. CreateTies uses it
    ''' for the pair loop bound, the stagger side and the odd tie's beam index.
    ''' </summary>
    Private m_NoOfPair As Integer = 0
    Private m_BeamHeight As Double = 0.0
    Private m_BeamWidth As Double = 0.0
    ''' <summary>
    ''' Height the floor CS is lifted along its Z axis in CalcAndSetCS, set per floor type in
    ''' ReadFromSupportTables.
    ''' </summary>
    Private m_MoveCSaboutZ As Double = 0.0
    ''' <summary>
    ''' Floor coordinate system with its origin at a chosen box corner, X along the direction beams
    ''' are spaced and Y along the beam span. CreateTies later moves its origin to the tie level.
    ''' </summary>
    Private m_StructCs As CS3d
    Private m_BoxInput As StructuralBox
    ''' <summary>
    ''' Output array: floor beams are appended first in creation order, then holes and ties, so beam
    ''' indices 0 to m_TotalNoOfBeam-1 stay valid for CreateTiesForOnePair.
    ''' </summary>
    Private m_OutputObjs As AstObjectsArr
    'End Support Table Values

    Private m_OddTieExists As Boolean = False
    ''' <summary>
    ''' Box width divided by the number of continuous spans; tie set-outs are measured within one
    ''' span.
    ''' </summary>
    Private m_SpanLength As Double
    ''' <summary>
    ''' Four slots: 0 to 2 are successive steps to each tie within a span, and 3 is the remaining
    ''' step to the span's end. A zero slot creates no tie.
    ''' </summary>
    Private m_TiesDistances(3) As Double
    Private m_TieRole As Role
    ''' <summary>
    ''' Suffix of each tie role name; advanced for every tie made by this instance.
    ''' </summary>
    Private m_TieRoleIncr As Integer = 1
    Private m_HoleRole As Role
    Private m_TieLength As Double = 0
    ''' <summary>
    ''' Unit direction ties are stepped along the span: the floor Y axis, negated when
    ''' J1_ORIENTATION is not 0.
    ''' </summary>
    Private m_TieYDirection As Vector3d = New Vector3dClass
    ''' <summary>
    ''' Shift of the hole pattern origin along Z, half the hole spacing when there are several
    ''' holes; flipped while TopHoles odd ties are made.
    ''' </summary>
    Private m_HoleOrgZOffset As Vector3d = New Vector3dClass
    ''' <summary>
    ''' Hole columns along X; set to 2 for a staggered odd tie.
    ''' </summary>
    Private m_NoOfHolesXdir As Integer = 1


    Private m_TotalNoOfBeam As Integer
    ''' <summary>
    ''' Half the odd-beam tie offset along the tie direction, signed by side. It stays zero unless
    ''' the staggered option applies, and it is negated after each pair so successive pairs
    ''' alternate.
    ''' </summary>
    Private m_vStaggered As Vector3d = New Vector3dClass
    ''' <summary>
    ''' Spacing between the last regular beam and an extra closing beam; zero when no extra beam was
    ''' placed.
    ''' </summary>
    Private m_CenterDistLastTwoFB As Double = 0.0

    ''' <summary>
    ''' Box vertex numbers for the CS origin, X direction and Y direction, overwritten in
    ''' CalcAndSetCS.
    ''' </summary>
    Private m_OriginVertex As Integer = 0
    Private m_XDirVertex As Integer = 1
    Private m_YDirVertex As Integer = 3

    ''' <summary>
    ''' Stored as an integer property: 0 oversail, 1 direct, 2 inset. Any other stored or requested
    ''' value maps to inset.
    ''' </summary>
    Public Property FloorType() As eMezzanineFloorTypes
        Get
            Dim curType As eMezzanineFloorTypes
            Select Case CInt(JointProperties("FloorType").Value)
                Case 0
                    curType = eMezzanineFloorTypes.kMezzOverSail
                Case 1
                    curType = eMezzanineFloorTypes.kMezzDirect
                Case 2
                    curType = eMezzanineFloorTypes.kMezzInset
                Case Else
                    curType = eMezzanineFloorTypes.kMezzInset
            End Select
            Return curType
        End Get
        Set(ByVal value As eMezzanineFloorTypes)
            Select Case value
                Case eMezzanineFloorTypes.kMezzOverSail
                    JointProperties("FloorType").Value = 0
                Case eMezzanineFloorTypes.kMezzDirect
                    JointProperties("FloorType").Value = 1
                Case eMezzanineFloorTypes.kMezzInset
                    JointProperties("FloorType").Value = 2
                Case Else
                    JointProperties("FloorType").Value = 2
            End Select
        End Set
    End Property

#Region "Constructors"
    ''' <summary>
    ''' Registers every joint property; the four type-dependent ones differ only in the extra flags
    ''' passed for each floor type. A failure shows its message and cancels the rule.
    ''' </summary>
    Public Sub New(ByVal curFloorType As eMezzanineFloorTypes)
        Try

            Select Case curFloorType

                Case eMezzanineFloorTypes.kMezzOverSail

                    TemplateTableName = OVERSAIL_TPT_NAME
                    JointProperties.Add(J1_VERTICAL_OFFSET_TYPE, "Standard", _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION)

                    JointProperties.Add(J1_VERTICAL_OFFSET, 0.0, _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION, New NumericValidation)

                    JointProperties.Add(J3_NO_OF_CONTINUOUS_SPANS, 1, _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION, _
                                        New NonNegativeValidation())

                    JointProperties.Add(J3_ADJUST_EQUAL_CLEAT_HOLES, 1, _
                                       ePersistency.Persistent, _
                                       RULE_FIRST_VERSION, Nothing, True, False)

                Case eMezzanineFloorTypes.kMezzDirect

                    TemplateTableName = DIRECT_TPT_NAME
                    JointProperties.Add(J1_VERTICAL_OFFSET_TYPE, "Standard", _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION, Nothing, True, False)

                    JointProperties.Add(J1_VERTICAL_OFFSET, 0.0, _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION, New NumericValidation, True, False)

                    JointProperties.Add(J3_NO_OF_CONTINUOUS_SPANS, 1, _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION, _
                                        New NonNegativeValidation())

                    JointProperties.Add(J3_ADJUST_EQUAL_CLEAT_HOLES, 1, _
                                       ePersistency.Persistent, _
                                       RULE_FIRST_VERSION, Nothing, True, False)

                Case eMezzanineFloorTypes.kMezzInset

                    TemplateTableName = INSET_TPT_NAME
                    JointProperties.Add(J1_VERTICAL_OFFSET_TYPE, "Standard", _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION, Nothing, True, False)

                    JointProperties.Add(J1_VERTICAL_OFFSET, 0.0, _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION, New NumericValidation)

                    JointProperties.Add(J3_NO_OF_CONTINUOUS_SPANS, 1, _
                                        ePersistency.Persistent, _
                                        RULE_FIRST_VERSION, _
                                        New NonNegativeValidation(), True, False)

                    JointProperties.Add(J3_ADJUST_EQUAL_CLEAT_HOLES, 1, _
                                       ePersistency.Persistent, _
                                       RULE_FIRST_VERSION, Nothing, True, True)
            End Select

            Version = CURRENT_RULE_VERSION
            DefaultsTableName = DEFAULT_TABLE_NAME

            ' Status flags written by the rule itself, both starting at 0.
            JointProperties.Add(JS_STRUCTBOX_CHANGED_BY_DLG, 0, _
                                   ePersistency.Persistent, RULE_FIRST_VERSION, Nothing, False, False)

            JointProperties.Add(JS_ODD_TIE_EXISTS, 0, _
                                   ePersistency.Persistent, RULE_FIRST_VERSION, Nothing, False, False)

            ' Role name bases; each created object appends "#" and a running number.
            JointProperties.Add(JS_MODEL_ROLE_FLOOR_BEAM, "Cold_Rolled_Floorbeam", _
                       ePersistency.Persistent, RULE_FIRST_VERSION, _
                       Nothing, True, False)

            JointProperties.Add(JS_MODEL_ROLE_TIE, "Cold_Rolled_Tie", _
            ePersistency.Persistent, RULE_FIRST_VERSION, _
            Nothing, True, False)


            JointProperties.Add(J1_STRUCTBOX_LENGTH, 0.0, _
                       ePersistency.Persistent, RULE_FIRST_VERSION, _
                       New NonNegativeValidation, False, False)

            JointProperties.Add(J1_STRUCTBOX_WIDTH, 0.0, _
                       ePersistency.Persistent, RULE_FIRST_VERSION, _
                       New NonNegativeValidation, False, False)

            JointProperties.Add(J1_BEAM_PROFILE, "AYR C16032", _
                                  ePersistency.Persistent, RULE_FIRST_VERSION)

            JointProperties.Add(J1_ORIENTATION, 0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, _
                                  Nothing, False, False)

            JointProperties.Add(J1_SO_FROM_OTHER_END, 0, _
                                 ePersistency.Persistent, RULE_FIRST_VERSION, _
                                 Nothing, False, False)

            ' Registered with the current version rather than the first.
            JointProperties.Add(J1_FIRSTFLOOR_BEAM_ORIENTATION, 0, _
                               ePersistency.Persistent, CURRENT_RULE_VERSION, _
                               Nothing, False, False)

            JointProperties.Add(J1_LASTFLOOR_BEAM_ORIENTATION, 0, _
                               ePersistency.Persistent, CURRENT_RULE_VERSION, _
                               Nothing, False, False)

            ' Spacing defaults: the first beam sits 50 from the origin, the second 500 further on,
            ' and later beams are spaced 600 within and between pairs.
            JointProperties.Add(J2_START_GAP, 50.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, Nothing)

            JointProperties.Add(J2_START_CENTRES, 500.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, New NonNegativeValidation())

            JointProperties.Add(J2_CENTERS_OF_PAIRS, 600.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, New NonNegativeValidation())

            JointProperties.Add(J2_CENTER_BETWEEN_PAIRS, 600.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, _
                                  New NonNegativeValidation())

            JointProperties.Add(J2_IS_EQUISPACED, 0, _
                               ePersistency.Persistent, RULE_FIRST_VERSION)

            JointProperties.Add(J2_END_GAP, 0.0, _
                               ePersistency.Persistent, RULE_FIRST_VERSION, Nothing)

            ' Starts as "None", so CreateObjects makes no ties until a tie position is chosen.
            JointProperties.Add(J3_TIE_POSITIONS, MezzFloor.MODEL_ROLE_HOLES, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION)

            JointProperties.Add(J3_TIE_SETOUT_1_USER_DEFINED, 0.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, _
                                  New NonNegativeValidation())

            JointProperties.Add(J3_TIE_SETOUT_2_USER_DEFINED, 0.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, _
                                   New NonNegativeValidation())

            JointProperties.Add(J3_TIE_SETOUT_3_USER_DEFINED, 0.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, _
                                  New NonNegativeValidation())

            JointProperties.Add(J4_TIE_TYPE, "Standard", _
                                  ePersistency.Persistent, RULE_FIRST_VERSION)

            JointProperties.Add(J4_TIE_LENGTH_TYPE, "Standard Length", _
                                  ePersistency.Persistent, RULE_FIRST_VERSION)

            JointProperties.Add(J4_ODD_TIE_POSITION, "None", _
                                  ePersistency.Persistent, RULE_FIRST_VERSION)


            JointProperties.Add(J4_ODD_BEAM_TIE_OFFSET, 100.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, New NonNegativeValidation())

            JointProperties.Add(J4_ODD_TIE_PLACEMENT, "Left", _
                                  ePersistency.Persistent, RULE_FIRST_VERSION)

            JointProperties.Add(J4_CREATE_TIES, 1, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION)

            JointProperties.Add(J4_TIE_USER_LENGTH, 500.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, New NonNegativeValidation())

            JointProperties.Add(J4_TIE_USER_PROJECTION, 25.0, _
                                  ePersistency.Persistent, RULE_FIRST_VERSION, New NonNegativeValidation())

            ' Override working values; CreateObjects and ReadFromSupportTables overwrite these
            ' before they are used.
            JointProperties.Add(JO_STRUCTBOX_LENGTH_OVER, 0.0, _
                                    ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                                    Nothing, False, False)

            JointProperties.Add(JO_STRUCTBOX_WIDTH_OVER, 0.0, _
                                  ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                                  Nothing, False, False)

            JointProperties.Add(JO_VERTICAL_OFFSET_OVER, 0.0, _
                                  ePersistency.NonPersistent, RULE_FIRST_VERSION, Nothing, False, False)

            JointProperties.Add(JO_CENTER_BETWEEN_PAIRS_OVER, 500.0, _
                                   ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                                   Nothing, False, False)
            JointProperties.Add(JO_NO_OF_CONTINUOUS_SPANS_OVER, 1, _
                                   ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                                   Nothing, False, False)

            JointProperties.Add(JO_TIE_LENGTH_TYPE_OVER, MezzFloor.MODEL_ROLE_HOLES, _
                                   ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                                   Nothing, False, False)

            JointProperties.Add(JO_CREATE_TIES_OVER, 0, _
                                  ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                                  Nothing, False, False)


            'THES VALUES ARE NOT NEEDED FOR COMPATIBILITY WITH AVL
            JointProperties.Add(JD_BEAM_MATERIAL, "-", _
                ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                Nothing, True, False)

            JointProperties.Add(JD_TIE_MATERIAL, "-", _
                ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                Nothing, True, False)

            JointProperties.Add(JD_BEAM_COATING, "-", _
                ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                Nothing, True, False)

            JointProperties.Add(JD_TIE_COATING, "-", _
                ePersistency.NonPersistent, RULE_FIRST_VERSION, _
                Nothing, True, False)
            'END HIDDEN VALUES

            JointProperties.Add("FloorType", 2, _
                                ePersistency.Persistent, CURRENT_RULE_VERSION, _
                                Nothing, False, False)


            ' The FloorType property is registered just above holding the inset code 2; the setter
            ' needs it to exist and then stores the actual type.
            Me.FloorType = curFloorType


        Catch ex As System.Exception

            Dim Msg As String = ex.Message()
            MsgBox(Msg)
            Throw New CancelRuleException()

        End Try

    End Sub

#End Region

#Region "Rule Overrides"

    ''' <summary>
    ''' Builds the input box from two picked points in the joint UCS. The second point is flattened
    ''' onto the first point's plane, and the diagonal in local axes gives the length (X) and width
    ''' (Y).
    ''' </summary>
    Public Overrides Sub Query(ByVal pAstUI As AstUI)
        Try
            MyBase.Query(pAstUI)

            Dim InputObjs As AstObjectsArr = ThisJoint.CreateObjectsArray()

            Dim BoxCS As CS3d = New CS3dClass
            BoxCS = CType(ThisJoint.GetUCS(), CS3d)

            Dim FirstPoint As Point3d = New Point3dClass
            Dim ErrCode As eUIErrorCodes = Nothing
            FirstPoint = CType(pAstUI.AcquirePoint(False, FirstPoint, False, True, 83031, ErrCode), Point3d)

            Dim SecondPoint As Point3d = New Point3dClass
            ErrCode = Nothing
            SecondPoint = CType(pAstUI.AcquirePoint(True, FirstPoint, True, True, 83032, ErrCode), Point3d)

            BoxCS.Origin = FirstPoint

            'Project second point onto the plane of the first point
            Dim ProjPlane As plane = New planeClass
            ProjPlane.CreateFromPointAndNormal(FirstPoint, BoxCS.ZAxis)
            SecondPoint.orthoProject(ProjPlane)

            Dim Diagonal As Vector3d = New Vector3dClass
            Diagonal = SecondPoint.Subtract(FirstPoint)
            ' Expresses the diagonal in the UCS's own axes so that its X and Y components are the
            ' box length and width.
            Diagonal.TransformBy(BoxCS.Matrix3d.Inverse)

            Dim TranslateVector As Vector3d = New Vector3dClass
            ' A negative component moves the origin by that component, so the origin ends at the
            ' lower corner. For example, a local diagonal of (-3000, 2000) shifts X by -3000 and
            ' yields length 3000 and width 2000.
            If (Diagonal.x < 0.0) Then
                TranslateVector.x = Diagonal.x
                TranslateVector.y = 0.0
                TranslateVector.z = 0.0
                BoxCS.TranslateCS(TranslateVector)
            End If

            If (Diagonal.y < 0.0) Then
                TranslateVector.x = 0.0
                TranslateVector.y = Diagonal.y
                TranslateVector.z = 0.0
                BoxCS.TranslateCS(TranslateVector)
            End If

            JointProperties(J1_STRUCTBOX_WIDTH).Value = Math.Abs(Diagonal.y)
            JointProperties(J1_STRUCTBOX_LENGTH).Value = Math.Abs(Diagonal.x)

            ' Half a turn about X reverses Y and Z, so the box hangs below the picked plane. The
            ' following shift by minus the width along the new Y keeps the box over the picked
            ' rectangle.
            BoxCS.RotateCSAroundX(Math.PI)

            TranslateVector.x = 0.0
            TranslateVector.y = 0 - JointProperties(J1_STRUCTBOX_WIDTH).Value
            TranslateVector.z = 0.0
            BoxCS.TranslateCS(TranslateVector)

            ' Depth is fixed; length and width follow in that order, and CreateObjects reads them
            ' back as the box Width and Height.
            Dim InputBox As StructuralBox = ThisJoint.CreateStructuralBox(BoxCS, BOX_DEPTH, _
                                                CType(JointProperties(J1_STRUCTBOX_LENGTH).Value, Double), _
                                                CType(JointProperties(J1_STRUCTBOX_WIDTH).Value, Double))
            InputObjs.Add(InputBox)

            ThisJoint.InputObjects = InputObjs

        Catch ex As System.Exception

            ThisJoint.DisplayStringMessage(ex.Message, False)
            Throw New CancelRuleException()

        End Try

    End Sub

    ''' <summary>
    ''' Runs the full generation: it syncs the box and properties, reads the tables, sets up the CS,
    ''' then creates the beams and optionally the ties, and stores the outputs. Any failure is shown
    ''' and the rule cancelled.
    ''' </summary>
    Public Overrides Sub CreateObjects()
        Try
            MyBase.CreateObjects()

            m_BoxInput = CType(ThisJoint.InputObjects(0), StructuralBox)

            ' Flag 0 means the box was edited in the model, so its size flows into the properties.
            ' Otherwise the dialog changed the size, which is pushed to the box before the flag is
            ' cleared.
            If (JointProperties(JS_STRUCTBOX_CHANGED_BY_DLG).Value = 0) Then
                JointProperties(J1_STRUCTBOX_WIDTH).Value = m_BoxInput.Height
                JointProperties(J1_STRUCTBOX_LENGTH).Value = m_BoxInput.Width
            Else
                ThisJoint.InputObjects(0).Height = JointProperties(J1_STRUCTBOX_WIDTH).Value
                ThisJoint.InputObjects(0).width = JointProperties(J1_STRUCTBOX_LENGTH).Value
                JointProperties(JS_STRUCTBOX_CHANGED_BY_DLG).Value = 0
            End If

            Dim ProfileName As String
            ProfileName = CStr(JointProperties(J1_BEAM_PROFILE).Value)
            ' A profile value may carry a prefix before the five-character marker "#@§@#"; only
            ' the text after it is kept, so "A#@§@#B" becomes "B". Only a marker found after the
            ' first character is stripped.
            Dim SeparatorPos As Integer = 0
            SeparatorPos = ProfileName.IndexOf("#@§@#")
            If (SeparatorPos > 0) Then
                JointProperties(J1_BEAM_PROFILE).Value = ProfileName.Substring(SeparatorPos + 5)
            End If

            ' Table data must load first because CalcAndSetCS needs the lift height and hole data
            ' set there.
            ReadFromSupportTables()
            CalcAndSetCS()

            m_OutputObjs = ThisJoint.CreateObjectsArray()

            ' Equispaced floors reuse the within-pair spacing between pairs, which gives uniform
            ' beam centres.
            If (JointProperties(J2_IS_EQUISPACED).Value = 1) Then
                JointProperties(JO_CENTER_BETWEEN_PAIRS_OVER).Value = JointProperties(J2_CENTERS_OF_PAIRS).Value
            Else
                JointProperties(JO_CENTER_BETWEEN_PAIRS_OVER).Value = JointProperties(J2_CENTER_BETWEEN_PAIRS).Value
            End If

            CreateFloorBeams()

            ' Holes and ties are skipped entirely when the tie position is "None".
            If Not (JointProperties(J3_TIE_POSITIONS).Value = MODEL_ROLE_HOLES) Then
                CreateTies()
            End If

            ThisJoint.CreatedObjects = m_OutputObjs
            ThisJoint.SaveData(Me)
            Dialogs.UpdateDisplays()

        Catch ex As System.Exception

            ThisJoint.DisplayStringMessage(ex.Message, False)
            Throw New CancelRuleException()

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the prompt and the first-page image by floor type, then adds the four property pages
    ''' before the base class builds the sheet.
    ''' </summary>
    Public Overrides Sub GetUserPages(ByVal pagesRet As RulePageArray, ByVal pPropSheetData As PropertySheetData)
        Try
            Select Case FloorType
                Case eMezzanineFloorTypes.kMezzDirect
                    ApplicationPrompt = 83225
                    Dialogs.FirstPageBitmap = 20432
                Case eMezzanineFloorTypes.kMezzInset
                    ApplicationPrompt = 83246
                    Dialogs.FirstPageBitmap = 20437
                Case eMezzanineFloorTypes.kMezzOverSail
                    ApplicationPrompt = 83247
                    Dialogs.FirstPageBitmap = 20442
            End Select

            Dialogs.MainTitle = ApplicationPrompt

            Dialogs.Add(New Floor(), 83216)
            Dialogs.Add(New Parameters(), 83401)
            Dialogs.Add(New TieSetOut(), 83217)
            Dialogs.Add(New TieType(), 83218)

            MyBase.GetUserPages(pagesRet, pPropSheetData)

        Catch ex As System.Exception

            ThisJoint.DisplayStringMessage(ex.Message, False)
            Throw New CancelRuleException()

        End Try

    End Sub

    ''' <summary>
    ''' Always reports the same feature name and success.
    ''' </summary>
    Public Overrides Function GetFeatureName(ByRef FeatureName As String) As Boolean
        FeatureName = "HSConnections"
        Return True
    End Function

#End Region

#Region "Class Properties"

    ''' <summary>
    ''' Loads section, hole and tie data for the chosen profile and derives the beam offset and CS
    ''' lift. The master row must exist or the rule is cancelled. The standards row is found from
    ''' master column 4, and the tie-type table then refines the tie section and the length type.
    ''' </summary>
    Private Sub ReadFromSupportTables()

        Dim MasterTable As OdbcTable = New OdbcTable
        MasterTable.SetCurrent("AstorRules." & SUPPRT_TBL_MASTER_ENTRY)
        MasterTable.AddSearchCriteria(0, JointProperties(J1_BEAM_PROFILE).Value)

        Dim result As Object = MasterTable.Search()
        ' "-1" from Search means no matching row.
        If (result.ToString() = "-1") Then
            Throw New CancelRuleException()
        End If

        MasterTable.SetCurrentKey(result)

        m_BeamSectionCls = CStr(MasterTable.GetAt(2))
        m_BeamSectionName = CStr(MasterTable.GetAt(0))
        m_BeamThick = CDbl(MasterTable.GetAt(3))
        m_HolePositionOffset = CDbl(MasterTable.GetAt(5))
        m_NoOfHoles = CInt(MasterTable.GetAt(6))
        m_CenterToCenter = CDbl(MasterTable.GetAt(7))
        m_BeamOffsetFactor = CDbl(MasterTable.GetAt(12))

        Dim BeamProfile As ProfType = New ProfTypeClass
        BeamProfile.createProfType(m_BeamSectionCls, m_BeamSectionName)
        m_BeamWidth = BeamProfile.getGeometricalData(2)

        ' Factors below 1 are fractions of the flange width and larger ones are absolute. Width 65
        ' with factor 0.5 gives -32.5, and factor 20 gives -20.
        If (m_BeamOffsetFactor < 1.0) Then
            m_BeamOffset = m_BeamWidth * m_BeamOffsetFactor * -1.0
        Else
            m_BeamOffset = m_BeamOffsetFactor * -1.0
        End If

        m_BeamHeight = BeamProfile.getGeometricalData(1)

        ' Overrides start from the user values and are then adjusted per floor type.
        JointProperties(JO_NO_OF_CONTINUOUS_SPANS_OVER).Value = JointProperties(J3_NO_OF_CONTINUOUS_SPANS).Value
        JointProperties(JO_VERTICAL_OFFSET_OVER).Value = 0

        Select Case FloorType
            Case eMezzanineFloorTypes.kMezzOverSail
                ' Oversail: "Standard" takes the offset from master column 8 and any other type
                ' takes the user value. The CS rises by the beam height plus that offset.
                If (JointProperties(J1_VERTICAL_OFFSET_TYPE).Value = "Standard") Then
                    JointProperties(JO_VERTICAL_OFFSET_OVER).Value = MasterTable.GetAt(8)
                Else
                    JointProperties(JO_VERTICAL_OFFSET_OVER).Value = JointProperties(J1_VERTICAL_OFFSET).Value
                End If
                m_MoveCSaboutZ = m_BeamHeight + JointProperties(JO_VERTICAL_OFFSET_OVER).Value

            ' Direct: the CS rises by the beam height only, and the vertical offset override stays
            ' 0.
            Case eMezzanineFloorTypes.kMezzDirect
                m_MoveCSaboutZ = m_BeamHeight

            Case eMezzanineFloorTypes.kMezzInset
                ' Inset with equal cleat holes requested and master column 10 equal to 1: the
                ' offset becomes minus column 9, less column 11 when that is positive or else less
                ' the thickness. Values 30, 0 and thickness 2 give -32. Inset floors get one span
                ' here.
                If (JointProperties(J3_ADJUST_EQUAL_CLEAT_HOLES).Value = 1) AndAlso (MasterTable.GetAt(10) = 1) Then
                    m_BeamOffset = 0 - MasterTable.GetAt(9)
                    If (MasterTable.GetAt(11) > 0) Then
                        m_BeamOffset = m_BeamOffset - MasterTable.GetAt(11)
                    Else
                        m_BeamOffset -= m_BeamThick
                    End If
                End If
                ' The user vertical offset is the lift itself, without the beam height.
                m_MoveCSaboutZ = JointProperties(J1_VERTICAL_OFFSET).Value
                JointProperties(JO_VERTICAL_OFFSET_OVER).Value = m_MoveCSaboutZ
                JointProperties(JO_NO_OF_CONTINUOUS_SPANS_OVER).Value = 1
        End Select

        'Read the standard of the beam
        Dim StandardTable As OdbcTable = New OdbcTable
        StandardTable.SetCurrent("AstorRules." & SUPPRT_TBL_STANDARDS)
        StandardTable.AddSearchCriteria(1, MasterTable.GetAt(4))

        Dim StdResult As Object = StandardTable.Search()
        StandardTable.SetCurrentKey(StdResult)

        m_TiePosition = CStr(StandardTable.GetAt(2))
        m_TieTypeNameText = CStr(StandardTable.GetAt(3))
        m_TieSectionName = CStr(StandardTable.GetAt(4))
        m_TieManufacturer = CStr(StandardTable.GetAt(5))

        ' A manufacturer of "None" turns tie rods off whatever the user setting.
        If (m_TieManufacturer <> MODEL_ROLE_HOLES) Then
            JointProperties(JO_CREATE_TIES_OVER).Value = JointProperties(J4_CREATE_TIES).Value
        Else
            JointProperties(JO_CREATE_TIES_OVER).Value = 0
        End If

        m_TieProjection = CDbl(StandardTable.GetAt(6))
        m_HoleDia = CDbl(StandardTable.GetAt(7))
        m_HoleShape = CStr(StandardTable.GetAt(8))
        m_OddTieAllowForTopHoles = CBool(StandardTable.GetAt(9))

        ' Empty entries become 0, so "600,800,,1000" gives 600, 800, 0, 1000. A zero never exceeds
        ' a positive length, so rounding passes over it.
        Dim RodLengths() As String = CStr(StandardTable.GetAt(10)).Split(",")
        ReDim m_StdRodLengths(RodLengths.Length - 1)

        Dim ii As Integer = 0
        For ii = 0 To RodLengths.Length - 1
            If (RodLengths.GetValue(ii).length > 0) Then
                m_StdRodLengths.SetValue(Convert.ToDouble(RodLengths.GetValue(ii)), ii)
            Else
                m_StdRodLengths.SetValue(0, ii)
            End If
        Next ii

        'Read the tie type
        Dim TieTypeTable As OdbcTable = New OdbcTable
        TieTypeTable.SetCurrent("AstorRules." & TIE_TYPES_TBL)

        Dim TieResult As Object

        ' A non-standard tie type replaces the tie section with the matching row's column 3. If no
        ' row matches that type for this manufacturer, rods are turned off but holes are still
        ' made.
        If Not (JointProperties(J4_TIE_TYPE).Value = "Standard") Then
            TieTypeTable.AddSearchCriteria(5, JointProperties(J4_TIE_TYPE).Value)
            TieTypeTable.AddSearchCriteria(4, m_TieManufacturer)

            TieResult = TieTypeTable.Search()
            If (TieResult.ToString() <> "-1") Then
                TieTypeTable.SetCurrentKey(TieResult)
                m_TieSectionName = CStr(TieTypeTable.GetAt(3))
            Else
                JointProperties(JO_CREATE_TIES_OVER).Value = 0
            End If
        End If

        ' Looks the final section up to see whether it is a strut; a strut forces the strut length
        ' rule regardless of the user's length type.
        TieTypeTable.AddSearchCriteria(3, m_TieSectionName)
        TieTypeTable.AddSearchCriteria(4, m_TieManufacturer)

        TieResult = TieTypeTable.Search()

        JointProperties(JO_TIE_LENGTH_TYPE_OVER).Value = JointProperties(J4_TIE_LENGTH_TYPE).Value

        If (TieResult.ToString() <> "-1") Then
            TieTypeTable.SetCurrentKey(TieResult)
            If (TieTypeTable.GetAt(5) = "Strut") Then
                JointProperties(JO_TIE_LENGTH_TYPE_OVER).Value = "Strut"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Places the floor CS on one corner of the input box. Orientation 0 uses vertices 3, 2, 0 and
    ''' keeps length and width; orientation 1 uses 2, 1, 3 and swaps them. Starting from the other
    ''' end adds 2 modulo 4, giving the diagonally opposite corner.
    ''' </summary>
    Private Sub CalcAndSetCS()

        ' use box origin vertex
        ' and vertex 3 or 1
        ' to create CS
        m_StructCs = New CS3dClass

        Dim VectorPoint As Point3d = New Point3dClass
        Dim Vector2 As Point3dClass = New Point3dClass

        If (Me.JointProperties(MezzFloor.J1_ORIENTATION).Value = 0) Then
            'Orientation = 0
            'Length horizontal
            JointProperties(MezzFloor.JO_STRUCTBOX_WIDTH_OVER).Value = JointProperties(MezzFloor.J1_STRUCTBOX_WIDTH).Value
            JointProperties(MezzFloor.JO_STRUCTBOX_LENGTH_OVER).Value = JointProperties(MezzFloor.J1_STRUCTBOX_LENGTH).Value

            m_OriginVertex = 3
            m_XDirVertex = 2
            m_YDirVertex = 0
        Else
            'Orientation=1
            'Length Vertical
            JointProperties(MezzFloor.JO_STRUCTBOX_WIDTH_OVER).Value = JointProperties(MezzFloor.J1_STRUCTBOX_LENGTH).Value
            JointProperties(MezzFloor.JO_STRUCTBOX_LENGTH_OVER).Value = JointProperties(MezzFloor.J1_STRUCTBOX_WIDTH).Value

            m_OriginVertex = 2
            m_XDirVertex = 1
            m_YDirVertex = 3
        End If


        ' For example, orientation 0 from the other end turns 3, 2, 0 into 1, 0, 2.
        If (Not Me.JointProperties(MezzFloor.J1_SO_FROM_OTHER_END).Value = 0) Then
            m_OriginVertex = m_OriginVertex + 2
            m_XDirVertex = m_XDirVertex + 2
            m_YDirVertex = m_YDirVertex + 2
        End If

        m_OriginVertex = m_OriginVertex Mod 4
        m_XDirVertex = m_XDirVertex Mod 4
        m_YDirVertex = m_YDirVertex Mod 4

        m_StructCs.Origin = m_BoxInput.GetNumberedVertex(m_OriginVertex + ADD_VERTEX_NO)
        VectorPoint.setFrom(m_BoxInput.GetNumberedVertex(m_XDirVertex + ADD_VERTEX_NO))
        Vector2.setFrom(m_BoxInput.GetNumberedVertex(m_YDirVertex + ADD_VERTEX_NO))

        ' set X direction as direction to edge end
        Dim vector1 As Vector3d = VectorPoint.Subtract(m_StructCs.Origin)

        ' X points from the origin to the X vertex and Y to the Y vertex; Z is their cross
        ' product, so the CS is right-handed whichever corner is used.
        vector1.Normalize()
        m_StructCs.XAxis = vector1

        ' set Y direction as direction to edge end
        vector1 = Vector2.Subtract(m_StructCs.Origin)

        vector1.Normalize()
        m_StructCs.YAxis = vector1

        ' set cs z direction as x cross y
        vector1 = m_StructCs.XAxis.CrossProduct(m_StructCs.YAxis)
        vector1.Normalize()
        m_StructCs.ZAxis = vector1

        'Translate origin to top of box
        vector1.x = 0.0   'CAUTION: Reuse of vector1!
        ' Lifts along the CS Z axis by the per-type height so the floor beams sit at the chosen
        ' level.
        vector1.y = 0.0   'CAUTION: Reuse of vector1!
        vector1.z = m_MoveCSaboutZ   'CAUTION: Reuse of vector1!
        ' With several holes the hole pattern origin is shifted half the spacing along Z; a
        ' spacing of 50 gives 25.
        If (m_NoOfHoles > 1) Then
            m_HoleOrgZOffset.setFrom(m_StructCs.ZAxis)
            m_HoleOrgZOffset.Multiply(m_CenterToCenter * 0.5)

        End If

        m_StructCs.TranslateCS(vector1)

    End Sub

    ''' <summary>
    ''' Lays floor beams across the box width, stepped along X from the start gap. Beams alternate
    ''' between forward and reversed end order, and each reversed one closes a pair and is counted
    ''' in m_NoOfPair. An extra beam goes at the far limit when the leftover gap is wide enough, and
    ''' the outcome decides whether an odd unpaired beam exists.
    ''' </summary>
    Private Sub CreateFloorBeams()
        Dim FirstPoint As Point3d = New Point3dClass
        Dim SecondPoint As Point3d = New Point3dClass

        Dim BeamOrientation As Boolean = False
        Dim vector1 As Vector3d = New Vector3dClass

        vector1.setFrom(m_StructCs.XAxis)
        vector1.Normalize()

        ' The first beam sits the start gap along X from the origin and spans the width override
        ' along Y.
        vector1.Multiply(CType(JointProperties(MezzFloor.J2_START_GAP).Value(), Double))   'CAUTION: Reuse of vector1!
        FirstPoint.setFrom(m_StructCs.Origin)
        FirstPoint.Add(vector1)


        Dim vector2 As Vector3d = New Vector3dClass
        vector2.setFrom(m_StructCs.YAxis)
        SecondPoint.setFrom(FirstPoint)

        vector2.Normalize()

        vector2.Multiply(CType(JointProperties(JO_STRUCTBOX_WIDTH_OVER).Value(), Double))
        SecondPoint.Add(vector2)

        Dim strbeam As StraightBeam
        Dim BeamRole As Role

        Dim Indx As Integer = 1
        ' Role names take the floor-beam role property plus #1, #2 and so on in creation order.
        BeamRole = ConstructionHelpers.ConstructRole(JointProperties(JS_MODEL_ROLE_FLOOR_BEAM).Value() & "#" & Indx.ToString, _
                                                     eClassType.kStraightBeamObject, False)
        AttribBeamEnable(BeamRole)
        Indx += 1

        ' A value of 1 reverses the first beam's end points, making it a lone beam; otherwise it
        ' is the first beam of the first pair.
        If Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value = 1 Then
            BeamOrientation = True
            strbeam = ThisJoint.CreateStraightBeam(m_BeamSectionCls, m_BeamSectionName, BeamRole, SecondPoint, FirstPoint, m_StructCs)
        Else
            strbeam = ThisJoint.CreateStraightBeam(m_BeamSectionCls, m_BeamSectionName, BeamRole, FirstPoint, SecondPoint, m_StructCs)
        End If

        ' BeamOrientation = TopFlange means mirroour around second loacl axis
        ' = bottom Flange------------------------y--------- xz -----------
        strbeam.SetBeamRefAxis(eProfRefAxis.kProfTopFlangeOuter)
        strbeam.BeamOffsetX = m_BeamOffset

        strbeam.Material = Me.JointProperties(JD_BEAM_MATERIAL).Value
        strbeam.Coating = Me.JointProperties(JD_BEAM_COATING).Value

        'Overriding OSD setting - related today with footbolt stiffneners
        strbeam.StructuralMember = eStructuralMember.kStructMemberSupporting

        m_OutputObjs.Add(strbeam)

        vector1.setFrom(m_StructCs.XAxis)
        vector1.Normalize()

        ' The second beam lies the start centres beyond the first.
        vector1.Multiply(CType(Me.JointProperties(MezzFloor.J2_START_CENTRES).Value(), Double))   'CAUTION: Reuse of vector1!
        FirstPoint.Add(vector1)
        SecondPoint.Add(vector1)

        ' The next beam takes the opposite end order to the first.
        If Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value = 1 Then
            BeamOrientation = False
        Else
            BeamOrientation = True
        End If


        ' Keeps placing beams while the current position plus the end gap stays within the length.
        ' Start gap 50, start centres 500, both pair spacings 600, length 3000, end gap 0 and
        ' first orientation 0 give beams at 50, 550, 1150, 1750, 2350 and 2950, with 3 pairs.
        Do While ((FirstPoint.Subtract(m_StructCs.Origin).Length + JointProperties(MezzFloor.J2_END_GAP).Value) <= JointProperties(JO_STRUCTBOX_LENGTH_OVER).Value)

            BeamRole = ConstructionHelpers.ConstructRole(JointProperties(JS_MODEL_ROLE_FLOOR_BEAM).Value() & "#" & Indx.ToString, _
                                                         eClassType.kStraightBeamObject, False)
            AttribBeamEnable(BeamRole)
            Indx += 1

            ' vector1 still holds the previous step, so it is normalised before being scaled to
            ' this step.
            vector1.Normalize()

            ' After a reversed beam the step is the gap between pairs; after a forward beam it is
            ' the spacing within a pair.
            If (BeamOrientation) Then
                strbeam = ThisJoint.CreateStraightBeam(m_BeamSectionCls, m_BeamSectionName, BeamRole, SecondPoint, FirstPoint, m_StructCs)
                vector1.Multiply(CType(JointProperties(MezzFloor.JO_CENTER_BETWEEN_PAIRS_OVER).Value, Double))   'CAUTION: Reuse of vector1!
                m_NoOfPair = m_NoOfPair + 1
            Else
                strbeam = ThisJoint.CreateStraightBeam(m_BeamSectionCls, m_BeamSectionName, BeamRole, FirstPoint, SecondPoint, m_StructCs)
                If Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value = 1 Then
                    vector1.Multiply(CType(JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value, Double))   'CAUTION: Reuse of vector1!
                Else
                    vector1.Multiply(CType(JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value, Double))
                End If
            End If

            ' BeamOrientation = TopFlange means mirroour around second loacl axis
            ' = bottom Flange------------------------y--------- xz -----------
            strbeam.SetBeamRefAxis(eProfRefAxis.kProfTopFlangeOuter)
            strbeam.BeamOffsetX = m_BeamOffset

            strbeam.Material = Me.JointProperties(JD_BEAM_MATERIAL).Value
            strbeam.Coating = Me.JointProperties(JD_BEAM_COATING).Value

            'Overriding OSD setting - related today with footbolt stiffneners
            strbeam.StructuralMember = eStructuralMember.kStructMemberSupporting

            m_OutputObjs.Add(strbeam)

            BeamOrientation = Not (BeamOrientation)


            FirstPoint.Add(vector1)
            SecondPoint.Add(vector1)


        Loop

        BeamRole = ConstructionHelpers.ConstructRole(JointProperties(JS_MODEL_ROLE_FLOOR_BEAM).Value() & "#" & Indx.ToString, _
                                              eClassType.kStraightBeamObject, False)
        AttribBeamEnable(BeamRole)
        Indx += 1

        ' Distance from the last beam to the far limit (length minus end gap), found as the last
        ' step less the overshoot. In the example this is 600 - (3550 - 3000) = 50.
        Dim iCenters As Double = vector1.Length() - _
                    ((FirstPoint.Subtract(m_StructCs.Origin).Length - JointProperties(JO_STRUCTBOX_LENGTH_OVER).Value) + _
                     JointProperties(MezzFloor.J2_END_GAP).Value)
        Dim iMinCenters As Double

        ' The minimum room for one more beam depends on which way it faces: 2*(width + offset)
        ' when reversed and 2*(-offset) when forward. Width 65 and offset -32.5 give 65 either
        ' way.
        If BeamOrientation Then
            iMinCenters = 2 * (m_BeamWidth + m_BeamOffset)
        Else
            iMinCenters = 2 * (-m_BeamOffset)
        End If

        ' The extra beam lands exactly at the limit, because the move goes back from the overshot
        ' point by iCenters less the step. With length 3100 the example adds a beam at 3100, and
        ' m_CenterDistLastTwoFB becomes 150.
        If (iCenters > iMinCenters) Then

            Dim TempCenterDist As Double = iCenters - vector1.Length
            m_CenterDistLastTwoFB = iCenters
            vector1.Normalize()
            vector1.Multiply(TempCenterDist)

            FirstPoint.Add(vector1)
            SecondPoint.Add(vector1)

            BeamRole = ConstructionHelpers.ConstructRole(JointProperties(JS_MODEL_ROLE_FLOOR_BEAM).Value() & "#" & Indx.ToString, _
                                                  eClassType.kStraightBeamObject, False)
            AttribBeamEnable(BeamRole)
            Indx += 1

            If (BeamOrientation) Then
                strbeam = ThisJoint.CreateStraightBeam(m_BeamSectionCls, m_BeamSectionName, BeamRole, SecondPoint, FirstPoint, m_StructCs)
                m_NoOfPair = m_NoOfPair + 1
            Else
                strbeam = ThisJoint.CreateStraightBeam(m_BeamSectionCls, m_BeamSectionName, BeamRole, FirstPoint, SecondPoint, m_StructCs)
            End If

            ' BeamOrientation = TopFlange means mirroour around second loacl axis
            ' = bottom Flange------------------------y--------- xz -----------
            strbeam.SetBeamRefAxis(eProfRefAxis.kProfTopFlangeOuter)
            strbeam.BeamOffsetX = m_BeamOffset

            strbeam.Material = Me.JointProperties(JD_BEAM_MATERIAL).Value
            strbeam.Coating = Me.JointProperties(JD_BEAM_COATING).Value

            'Overriding OSD setting - related today with footbolt stiffneners
            strbeam.StructuralMember = eStructuralMember.kStructMemberSupporting

            m_OutputObjs.Add(strbeam)

            BeamOrientation = Not (BeamOrientation)

        End If

        ' BeamOrientation True here means the last beam was forward with no reversed partner.
        m_OddTieExists = BeamOrientation


        If m_OddTieExists Then


            ' The lone last beam is mirrored and its offset reversed when the last-beam
            ' orientation is 0.
            If (Me.JointProperties(MezzFloor.J1_LASTFLOOR_BEAM_ORIENTATION).Value = 0) Then
                strbeam.CrossSectionMirrored = True
                strbeam.BeamOffsetX = -(m_BeamOffset)
            End If

            Me.JointProperties(MezzFloor.JS_ODD_TIE_EXISTS).Value = 1

            ' Total beam count is twice the pairs, plus one for a lone first beam and one for an
            ' odd last beam. The 3000 example gives 6 and the 3100 one gives 7.
            If Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value = 1 Then
                m_TotalNoOfBeam = ((m_NoOfPair * 2) + 1) + 1
            Else
                m_TotalNoOfBeam = ((m_NoOfPair * 2) + 1)
            End If

        Else
            Me.JointProperties(MezzFloor.JS_ODD_TIE_EXISTS).Value = 0

            If Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value = 1 Then
                m_TotalNoOfBeam = ((m_NoOfPair * 2) + 1)
            Else
                m_TotalNoOfBeam = (m_NoOfPair * 2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Places tie pairs between beams; each pair goes through CreateTiesForOnePair at a centre
    ''' point between two beams. With first orientation 1 the lone first beam gets its own tie
    ''' first. Regular pairs follow, and finally either an odd tie or an extra tie for a closing
    ''' beam.
    ''' </summary>
    Private Sub CreateTies()
        Dim vector1 As Vector3d = New Vector3dClass
        Dim iCenters As Double

        ' Both orientations start at the midpoint between the first two beams, for example 50 +
        ' 500/2 = 300.
        If (Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value = 1) Then

            iCenters = CType(JointProperties(MezzFloor.J2_START_GAP).Value + _
                                         (JointProperties(MezzFloor.J2_START_CENTRES).Value * 0.5), Double)

        Else

            iCenters = CType(JointProperties(MezzFloor.J2_START_GAP).Value + _
                                         (JointProperties(MezzFloor.J2_START_CENTRES).Value * 0.5), Double)

        End If

        vector1.setFrom(m_StructCs.XAxis)
        vector1.Normalize()
        m_TieYDirection.setFrom(m_StructCs.YAxis)
        m_TieYDirection.Normalize()

        ' For orientation 1 the ties step along the span in the reverse Y direction.
        If Not (Me.JointProperties(MezzFloor.J1_ORIENTATION).Value = 0) Then
            m_TieYDirection.Multiply(-1.0)
        End If


        'Get spacing of holes seen from bottom of flanges
        Dim vector As Vector3d = New Vector3dClass
        Dim vertex As Point3d = New Point3dClass

        vector.setFrom(m_StructCs.ZAxis)
        vector.Normalize()

        ' Tie level below the top of the beam. Without hole spacing it is half the height less the
        ' hole offset. With spacing it is the upper hole row, or the lower one for "Bottom", so
        ' height 160 and spacing 50 give 55 or 105.
        Dim dOffsetFromEdgeOfTopFlange As Double = 0.0


        'Distance from bottom of top Flange  UP to hole BEING HIT
        'has got a value Less then 0
        If (m_CenterToCenter = 0) Then
            ' No holes in the top flange
            dOffsetFromEdgeOfTopFlange = (-1 * m_HolePositionOffset) + (m_BeamHeight * 0.5) + (0)
        Else
            Dim HoleOffset As Double = 0
            If (m_TiePosition = "Bottom") Then
                HoleOffset = 1
            Else
                HoleOffset = 0
            End If
            dOffsetFromEdgeOfTopFlange = (m_BeamHeight - m_CenterToCenter) * 0.5 + (m_CenterToCenter * HoleOffset)

        End If

        ' Check orientation of beam tp
        ' sit ODD holes
        If (Me.JointProperties(MezzFloor.J1_SO_FROM_OTHER_END).Value = 0) Then
            vertex = CType(m_BoxInput.GetNumberedVertex(3), Point3d)
        Else
            vertex = CType(m_BoxInput.GetNumberedVertex(1), Point3d)
        End If
        'Move
        vector.Multiply((m_MoveCSaboutZ + (dOffsetFromEdgeOfTopFlange * (-1))))
        vertex.Add(vector)
        'Change origin to be bottom of top flange
        m_StructCs.Origin = vertex

        ' Staggered odd ties apply only when a lone beam exists at either end and the odd tie
        ' position is "Staggered".
        If (Me.m_OddTieExists Or Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value = 1) _
            And _
           (Me.JointProperties(MezzFloor.J4_ODD_TIE_POSITION).Value = "Staggered") Then
            Me.m_NoOfHolesXdir = 2

            m_vStaggered.setFrom(Me.m_TieYDirection)
            m_vStaggered.Normalize()
            m_vStaggered.Multiply(CType(JointProperties(MezzFloor.J4_ODD_BEAM_TIE_OFFSET).Value * 0.5, Double))

            Dim sSide As Double = 1


            ' The side sign flips for an odd pair count, for "Left" and for orientation 1. Offset
            ' 100 with 3 pairs, "Left" and orientation 0 gives +50 along the tie direction.
            If ((Me.m_NoOfPair Mod 2) = 1) Then
                sSide = -1.0 * sSide
            End If

            If (Me.JointProperties(MezzFloor.J4_ODD_TIE_PLACEMENT).Value = "Left") Then
                sSide = -1.0 * sSide
            End If

            If Not (Me.JointProperties(MezzFloor.J1_ORIENTATION).Value = 0) Then
                sSide = -1.0 * sSide
            End If

            m_vStaggered.Multiply(sSide)

        End If

        Dim BeamCenterPoint As Point3d = New Point3dClass
        BeamCenterPoint.setFrom(m_StructCs.Origin)
        vector.setFrom(vector1)
        vector.Multiply(iCenters)   ' CAUTION: Reuse of vector

        BeamCenterPoint.Add(vector)

        ' For example, width 2000 over 2 spans gives 1000 per span.
        m_SpanLength = JointProperties(MezzFloor.JO_STRUCTBOX_WIDTH_OVER).Value / _
                        JointProperties(MezzFloor.JO_NO_OF_CONTINUOUS_SPANS_OVER).Value


        ' Cleared first so that an unknown tie position string leaves every slot zero and no ties
        ' are made.
        m_TiesDistances.SetValue(0, 0)
        m_TiesDistances.SetValue(0, 1)
        m_TiesDistances.SetValue(0, 2)
        m_TiesDistances.SetValue(0, 3)

        Select Case (JointProperties(MezzFloor.J3_TIE_POSITIONS).Value)
            ' MidSpan places one tie at half span (slots 500, 0, 0, 500 for span 1000). ThirdSpan
            ' places two ties and QuarterSpan three, each with the remainder in slot 3.
            Case "MidSpan"

                m_TiesDistances.SetValue((m_SpanLength / 2), 0)
                m_TiesDistances.SetValue((m_SpanLength / 2), 3)


            Case "ThirdSpan"

                m_TiesDistances.SetValue((m_SpanLength / 3), 0)
                m_TiesDistances.SetValue((m_SpanLength / 3), 1)
                m_TiesDistances.SetValue((m_SpanLength / 3), 3)


            Case "QuarterSpan"

                m_TiesDistances.SetValue((m_SpanLength / 4), 0)
                m_TiesDistances.SetValue((m_SpanLength / 4), 1)
                m_TiesDistances.SetValue((m_SpanLength / 4), 2)
                m_TiesDistances.SetValue((m_SpanLength / 4), 3)


            ' Each set-out is an increment from the previous tie and is kept only while the
            ' running total stays under the span; a later one also needs the previous set-out to
            ' be above 0. Span 1000 with 200, 300 and 600 keeps 200 and 300 and leaves 500 to the
            ' end. A first set-out not under the span leaves all slots zero.
            Case "UserDefined"

                If (JointProperties(MezzFloor.J3_TIE_SETOUT_1_USER_DEFINED).Value < m_SpanLength) Then
                    Dim dTempValue As Double = JointProperties(MezzFloor.J3_TIE_SETOUT_1_USER_DEFINED).Value
                    m_TiesDistances.SetValue(JointProperties(MezzFloor.J3_TIE_SETOUT_1_USER_DEFINED).Value, 0)

                    If (JointProperties(MezzFloor.J3_TIE_SETOUT_1_USER_DEFINED).Value > 0) And _
                       (JointProperties(MezzFloor.J3_TIE_SETOUT_2_USER_DEFINED).Value + dTempValue) < m_SpanLength Then

                        dTempValue = dTempValue + JointProperties(MezzFloor.J3_TIE_SETOUT_2_USER_DEFINED).Value
                        m_TiesDistances.SetValue(JointProperties(MezzFloor.J3_TIE_SETOUT_2_USER_DEFINED).Value, 1)

                        If (JointProperties(MezzFloor.J3_TIE_SETOUT_2_USER_DEFINED).Value > 0) And _
                           (JointProperties(MezzFloor.J3_TIE_SETOUT_3_USER_DEFINED).Value + dTempValue) < m_SpanLength Then

                            m_TiesDistances.SetValue(JointProperties(MezzFloor.J3_TIE_SETOUT_3_USER_DEFINED).Value, 2)
                            dTempValue = dTempValue + JointProperties(MezzFloor.J3_TIE_SETOUT_3_USER_DEFINED).Value
                        End If

                    End If

                    m_TiesDistances.SetValue(m_SpanLength - dTempValue, 3)
                End If

        End Select

        ' All holes share one role named after the "None" marker.
        m_HoleRole = ConstructionHelpers.ConstructRole( _
                                 MezzFloor.MODEL_ROLE_HOLES, _
                                 eClassType.kNoClass, _
                                 False)


        Dim SecondPoint As Point3d = New Point3dClass
        SecondPoint.setFrom(BeamCenterPoint)

        ' m_vStaggered is zero unless staggering applies, so SecondPoint usually equals the
        ' centre.
        SecondPoint.Add(m_vStaggered)

        'First tie position
        'CALCULATE LENGTH FOR THIS PAIR OF TIES
        If Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value() = 1 Then
            CalcTieLength(CType(Me.JointProperties(MezzFloor.J2_START_CENTRES).Value, Double), True, True)
            Dim vectorOffset As Vector3d = New Vector3dClass

            Dim DoubleBeamCounter As Integer = 0
            Dim CreateTiesBeforeOddTie As Object = JointProperties(MezzFloor.JO_CREATE_TIES_OVER).Value
            Select Case JointProperties(MezzFloor.J4_ODD_TIE_POSITION).Value
                ' Offset shifts along CS Y by the odd-beam offset, negated for "Left". Counter 1
                ' makes holes in beams 1 and 0 instead of beam 0 alone.
                Case "Offset"
                    'Calculate and add offset in case of offset
                    vectorOffset.setFrom(m_StructCs.YAxis)
                    vectorOffset.Multiply(CType(Me.JointProperties(MezzFloor.J4_ODD_BEAM_TIE_OFFSET).Value(), Double))

                    If Me.JointProperties(MezzFloor.J4_ODD_TIE_PLACEMENT).Value = "Left" Then
                        vectorOffset.Multiply(-1)
                    End If
                    DoubleBeamCounter = DoubleBeamCounter + 1
                Case "Staggered"
                    vectorOffset.setFrom(m_vStaggered)
                ' TopHoles makes no rod unless the standard allows it. With hole spacing, the tie
                ' moves up one spacing and the hole Z shift is flipped, then restored after the
                ' pair.
                Case "TopHoles"
                    If (Not (m_OddTieAllowForTopHoles)) Then
                        JointProperties(MezzFloor.JO_CREATE_TIES_OVER).Value = 0
                    End If

                    If (m_CenterToCenter > 0.0) Then
                        vectorOffset.setFrom(m_StructCs.ZAxis)
                        vectorOffset.Multiply(m_CenterToCenter)
                        m_HoleOrgZOffset.Multiply(-1.0)
                    End If
                ' "None" keeps the holes but makes no rod.
                Case MODEL_ROLE_HOLES
                    'CHANGE DON'T'CREATE TIE
                    JointProperties(MezzFloor.JO_CREATE_TIES_OVER).Value = 0
            End Select

            SecondPoint.setFrom(BeamCenterPoint)
            SecondPoint.Add(vectorOffset)

            'CREATE TIES FOR USE IN CALC TIE POSITION PAIR 1 (Distances > First Floor Beam)
            CreateTiesForOnePair(SecondPoint, DoubleBeamCounter, True)

            ' This restores the value from before the odd tie for the remaining pairs, so the odd
            ' tie's suppression does not carry over.
            JointProperties(MezzFloor.JO_CREATE_TIES_OVER).Value = CreateTiesBeforeOddTie

            'Calculate center Beam pair
            iCenters = CType((JointProperties(MezzFloor.J2_START_CENTRES).Value + _
                    JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value) * 0.5, Double)


            ' Undoes the TopHoles flip so later pairs use the normal hole offset.
            If (JointProperties(MezzFloor.J4_ODD_TIE_POSITION).Value = "TopHoles") Then
                If (m_CenterToCenter > 0) Then
                    m_HoleOrgZOffset.Multiply(-1.0)
                End If
            End If


            'Calculate location for tie pair including (T shape set out centers and distance to pair
            'Max number of continuous spans = 1
            vector1.Normalize()
            ' Moves by half the start centres plus half the pair spacing, to the middle of the
            ' first regular pair. In the example 300 + 550 gives 850, between the beams at 550 and
            ' 1150.
            vector1.Multiply(iCenters)   ' CAUTION: Reuse of vector1

            'CALCULATE STARTING POINT FOR TIE POSITION PAIR 2,  MOVES FROM FIRST Double->SINGLE->Double Floor beams
            BeamCenterPoint.Add(vector1)

            SecondPoint.setFrom(BeamCenterPoint)  'CAUTION: Reuse of SecondPoint

            ' The stagger is negated for each pair so staggered holes alternate sides.
            m_vStaggered.Multiply(-1.0)
            SecondPoint.Add(m_vStaggered)

        End If

        Dim Indx As Integer = 0

        ' The first regular pair is beams 1 and 2, spaced by the pair spacing, after a lone first
        ' beam; otherwise it is beams 0 and 1, spaced by the start centres.
        If Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value() = 1 Then
            CalcTieLength(CType(Me.JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value, Double))
            CreateTiesForOnePair(SecondPoint, 1)
            Indx = 1
        Else
            CalcTieLength(CType(JointProperties(MezzFloor.J2_START_CENTRES).Value, Double))
            CreateTiesForOnePair(SecondPoint, 0)
        End If

        ' Steps to the second pair's centre. For orientation 0 with the default spacings, 250 +
        ' 600 + 300 moves 300 to 1450, the middle of the beams at 1150 and 1750.
        If Me.JointProperties(MezzFloor.J1_FIRSTFLOOR_BEAM_ORIENTATION).Value() = 1 Then
            iCenters = CType((JointProperties(MezzFloor.JO_CENTER_BETWEEN_PAIRS_OVER).Value + _
                    JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value), Double)
        Else
            iCenters = CType((JointProperties(MezzFloor.J2_START_CENTRES).Value * 0.5 + _
                    JointProperties(MezzFloor.JO_CENTER_BETWEEN_PAIRS_OVER).Value) + _
                    (JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value * 0.5), Double)
        End If

        vector1.Normalize()
        vector1.Multiply(iCenters)   ' CAUTION: Reuse of vector1
        BeamCenterPoint.Add(vector1)

        SecondPoint.setFrom(BeamCenterPoint)
        m_vStaggered.Multiply(-1.0)
        SecondPoint.Add(m_vStaggered)

        '------------------------------


        iCenters = CType(JointProperties(MezzFloor.JO_CENTER_BETWEEN_PAIRS_OVER).Value + _
                JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value, Double)

        vector1.Normalize()
        vector1.Multiply(iCenters)   ' CAUTION: Reuse of vector1
        Dim ii As Integer


        ii = 1
        ' Every remaining regular pair uses the same spacing, so one length serves the whole loop.
        CalcTieLength(CType(Me.JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value, Double))

        Dim iLastPairSkip As Integer
        ' When an extra closing beam was added and no odd beam is left, the last counted pair is
        ' left to the extra-tie step below.
        If (m_CenterDistLastTwoFB > 0.0) And Not (m_OddTieExists) Then
            iLastPairSkip = 1
        Else
            iLastPairSkip = 0
        End If

        ' Pairs from 1 upward use beam index 2*ii, plus one for a lone first beam; 3 pairs with
        ' orientation 0 give indices 2 and 4.
        While (ii < (m_NoOfPair - iLastPairSkip))

            CreateTiesForOnePair(SecondPoint, (ii * 2) + Indx)

            BeamCenterPoint.Add(vector1)

            SecondPoint.setFrom(BeamCenterPoint)
            m_vStaggered.Multiply(-1.0)
            SecondPoint.Add(m_vStaggered)

            ii = ii + 1
        End While

        ' Odd tie at the lone last beam. Its spacing is the closing gap if an extra beam was added
        ' and otherwise the gap between pairs, less one thickness for struts.
        If m_OddTieExists Then

            Dim CenterCenterValue As Double

            If m_CenterDistLastTwoFB > 0.0 Then
                CenterCenterValue = m_CenterDistLastTwoFB
            Else
                CenterCenterValue = CType(Me.JointProperties(MezzFloor.JO_CENTER_BETWEEN_PAIRS_OVER).Value(), Double)
            End If

            If (Me.JointProperties(MezzFloor.JO_TIE_LENGTH_TYPE_OVER).Value() = "Strut") Then
                CenterCenterValue = CenterCenterValue - m_BeamThick
            End If

            CalcTieLength(CenterCenterValue, True)

            ' Backs off the last loop step, then half of the odd spacing plus the pair spacing.
            ' Unless the last-beam orientation is 1, it also moves by the beam offset and, for
            ' non-struts, by half the thickness.
            vector.setFrom(vector1)
            vector.Multiply(-1)
            BeamCenterPoint.Add(vector)   ' CAUTION: Reuse of vector

            vector.Normalize()

            vector.Multiply(-0.5 * (CenterCenterValue + JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value))
            BeamCenterPoint.Add(vector)

            vector.Normalize()

            vector.Multiply(-1.0 * m_BeamOffset)

            If Not (Me.JointProperties(MezzFloor.J1_LASTFLOOR_BEAM_ORIENTATION).Value = 1) Then
                BeamCenterPoint.Add(vector)
            End If

            If Not (Me.JointProperties(MezzFloor.JO_TIE_LENGTH_TYPE_OVER).Value = "Strut") Then


                vector.Normalize()

                vector.Multiply(-0.5 * m_BeamThick)

                If Not (Me.JointProperties(MezzFloor.J1_LASTFLOOR_BEAM_ORIENTATION).Value = 1) Then
                    BeamCenterPoint.Add(vector)
                End If
            End If

            Dim vectorOffset As Vector3d = New Vector3dClass

            ' Targets the last beam, which gets holes alone since no later beam exists; with
            ' Offset the index drops by one so the last two beams are holed.
            Dim DoubleBeamCounter As Integer = ((m_NoOfPair * 2) + Indx)

            Select Case JointProperties(MezzFloor.J4_ODD_TIE_POSITION).Value
                Case "Offset"

                    'Calculate and add offset in case of offset
                    vectorOffset.setFrom(m_StructCs.YAxis)
                    vectorOffset.Multiply(CType(Me.JointProperties(MezzFloor.J4_ODD_BEAM_TIE_OFFSET).Value(), Double))
                    If Me.JointProperties(MezzFloor.J4_ODD_TIE_PLACEMENT).Value = "Left" Then
                        vectorOffset.Multiply(-1)
                    End If
                    DoubleBeamCounter = DoubleBeamCounter - 1
                Case "Staggered"
                    vectorOffset.setFrom(m_vStaggered)
                Case "TopHoles"
                    If (Not (m_OddTieAllowForTopHoles)) Then
                        JointProperties(MezzFloor.JO_CREATE_TIES_OVER).Value = 0
                    End If


                    If (m_CenterToCenter > 0.0) Then
                        vectorOffset.setFrom(m_StructCs.ZAxis)
                        vectorOffset.Multiply(m_CenterToCenter)
                        m_HoleOrgZOffset.Multiply(-1.0)

                    End If
                Case MODEL_ROLE_HOLES
                    JointProperties(MezzFloor.JO_CREATE_TIES_OVER).Value = 0
            End Select

            SecondPoint.setFrom(BeamCenterPoint)
            SecondPoint.Add(vectorOffset)

            CreateTiesForOnePair(SecondPoint, DoubleBeamCounter)

        Else

            'Add extra tie
            If m_CenterDistLastTwoFB > 0.0 Then
                ' Without an odd beam, a closing beam still gets a tie. Its length uses the
                ' closing gap, and the centre shifts by half the difference from the pair spacing,
                ' so 150 and 600 give -225.
                CalcTieLength(m_CenterDistLastTwoFB)
                vector1.Normalize()
                vector1.Multiply(0.5 * (m_CenterDistLastTwoFB - Me.JointProperties(MezzFloor.J2_CENTERS_OF_PAIRS).Value))
                SecondPoint.Add(vector1)
                CreateTiesForOnePair(SecondPoint, (ii * 2) + Indx)
            End If

        End If


    End Sub

    ''' <summary>
    ''' Sets m_TieLength from the spacing between two beams according to the length type. bOddCalc
    ''' marks a tie at a lone beam and bOddOrient a reversed lone beam; in the regular case both
    ''' beam offsets lengthen the tie. An unrecognised type leaves the previous length.
    ''' </summary>
    Private Sub CalcTieLength(ByVal dCenters As Double, Optional ByVal bOddCalc As Boolean = False, _
                              Optional ByVal bOddOrient As Boolean = False)

        Select Case (JointProperties(MezzFloor.JO_TIE_LENGTH_TYPE_OVER).Value)

            Case "User Length"

                m_TieLength = JointProperties(MezzFloor.J4_TIE_USER_LENGTH).Value

            Case "User Projection"

                If (bOddCalc) Then
                    If (bOddOrient) Then
                        m_TieLength = dCenters + JointProperties(MezzFloor.J4_TIE_USER_PROJECTION).Value * 2 + m_BeamThick * 2 - _
                                      (m_BeamOffset * -2)
                    Else
                        m_TieLength = dCenters + JointProperties(MezzFloor.J4_TIE_USER_PROJECTION).Value * 2 + m_BeamThick

                    End If
                Else
                    ' For example, spacing 600, projection 25 and offset -32.5 give 600 + 50 + 65
                    ' = 715.
                    m_TieLength = dCenters + JointProperties(MezzFloor.J4_TIE_USER_PROJECTION).Value * 2 - _
                                  (m_BeamOffset * 2)
                End If

            Case "Standard Length"

                If (bOddCalc) Then
                    If (bOddOrient) Then
                        m_TieLength = dCenters + m_TieProjection * 2 + m_BeamThick * 2 - _
                                      (m_BeamOffset * -2)
                    Else
                        m_TieLength = dCenters + m_TieProjection * 2 + m_BeamThick

                    End If
                Else
                    m_TieLength = dCenters + m_TieProjection * 2 - _
                                  (m_BeamOffset * 2)
                End If

                ' Rounds up to the first listed rod strictly longer, so 715 with 600, 800, 1000
                ' becomes 800. If none is longer, the computed value stays.
                For ii As Integer = 0 To (m_StdRodLengths.Length - 1)
                    If (m_TieLength < m_StdRodLengths.GetValue(ii)) Then
                        m_TieLength = CType(m_StdRodLengths.GetValue(ii), Double)
                        Return
                    End If
                Next ii

            ' Struts fit between the beams, so thickness and offsets are taken off: 600 - 4 + 65 =
            ' 661 with thickness 2 and offset -32.5.
            Case "Strut"

                If (bOddCalc) Then
                    If (bOddOrient) Then
                        m_TieLength = dCenters - (m_BeamOffset * -2)
                    Else
                        m_TieLength = dCenters
                    End If
                Else
                    m_TieLength = dCenters - m_BeamThick * 2 - _
                                              (m_BeamOffset * 2)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Makes the holes, and optionally a rod, at every tie position along all spans for one pair of
    ''' beams. Rods run along floor X, centred on ptTieOrg with half the tie length each way, and
    ''' positions step along the tie direction using m_TiesDistances. Holes go in the beam at
    ''' iFloorBeamIndex and in its partner.
    ''' </summary>
    Private Sub CreateTiesForOnePair(ByVal ptTieOrg As Point3d, ByVal iFloorBeamIndex As Integer, _
                                     Optional ByVal IsFirstOdd As Boolean = False)

        Dim ThisTieDistance As Double
        Dim ii As Integer = 0
        Dim SingleTie As StraightBeam

        Dim ptTieCS As Point3d = New Point3dClass() ' created using new
        Dim ptTieCS2 As Point3d = New Point3dClass() ' created using new

        Dim CBeamCS As CS3d = New CS3dClass


        ptTieCS.setFrom(ptTieOrg)
        ptTieCS2.setFrom(ptTieOrg)


        Dim MoveVector As Vector3d = New Vector3dClass
        Dim DirVector As Vector3d = New Vector3dClass

        'Calculate Tie length
        MoveVector.setFrom(m_StructCs.XAxis)
        DirVector.setFrom(m_TieYDirection)

        ' The hole CS takes the floor Y, Z and X as its axes, so the pattern's X follows the span
        ' and its Y the height.
        CBeamCS.Origin = m_StructCs.Origin
        CBeamCS.XAxis = m_StructCs.YAxis
        CBeamCS.YAxis = m_StructCs.ZAxis
        CBeamCS.ZAxis = m_StructCs.XAxis

        MoveVector.Multiply(m_TieLength * 0.5)
        ptTieCS.Add(MoveVector)
        MoveVector.Multiply(-1.0)
        ptTieCS2.Add(MoveVector)


        Dim vOrigin As Point3d = New Point3dClass
        Dim OffsetOrgZVector As Vector3d = New Vector3dClass

        ' The hole origin is offset opposite the stagger and by the Z shift.
        OffsetOrgZVector.setFrom(m_vStaggered)
        OffsetOrgZVector.Multiply(-1.0)
        OffsetOrgZVector = OffsetOrgZVector.Add(m_HoleOrgZOffset)

        'Create all ties/holes  

        Do While (ii < JointProperties(JO_NO_OF_CONTINUOUS_SPANS_OVER).Value)

            'SPAN LOOP START
            Dim iTieIdx As Integer
            ' Slots 0 to 2 place ties, while slot 3 only advances to the span's end so the next
            ' span's set-outs start from there. Span 1000 at MidSpan with 2 spans puts ties at 500
            ' and 1500.
            For iTieIdx = 0 To m_TiesDistances.Length - 2

                ThisTieDistance = CType(m_TiesDistances.GetValue(iTieIdx), Double)

                If (ThisTieDistance > 0.0) Then
                    ' DirVector is reused, so it is normalised before each scaling.
                    DirVector.Normalize()
                    DirVector.Multiply(ThisTieDistance)

                    ptTieCS.Add(DirVector)
                    ptTieCS2.Add(DirVector)

                    vOrigin.setFrom(ptTieCS)
                    vOrigin.Add(OffsetOrgZVector)

                    CBeamCS.Origin = vOrigin

                    Dim HoleBeam As IStraightBeam


                    ' Relies on the floor beams occupying the first output indices.
                    HoleBeam = CType(m_OutputObjs(iFloorBeamIndex), IStraightBeam)
                    Me.CreateHoles(CBeamCS, HoleBeam)

                    ' For a lone first beam, the partner is beam 0 and only when the target is 1
                    ' (the Offset case). Otherwise the partner is the next beam, if it exists.
                    If (IsFirstOdd) Then
                        If (iFloorBeamIndex = 1) Then

                            HoleBeam = CType(m_OutputObjs(0), IStraightBeam)
                            Me.CreateHoles(CBeamCS, HoleBeam)

                        End If
                    Else

                        If ((iFloorBeamIndex + 1) < m_TotalNoOfBeam) Then

                            HoleBeam = CType(m_OutputObjs(iFloorBeamIndex + 1), IStraightBeam)
                            Me.CreateHoles(CBeamCS, HoleBeam)

                        End If

                    End If

                    'Create ties
                    If (JointProperties(JO_CREATE_TIES_OVER).Value <> 0) Then
                        ' Holes are made whatever the override, while a rod is made only when it
                        ' is non-zero.
                        m_TieRole = ConstructionHelpers.ConstructRole( _
                            JointProperties(JS_MODEL_ROLE_TIE).Value() & "#" & m_TieRoleIncr.ToString(), _
                             eClassType.kStraightBeamObject, False)

                        AttribBeamEnable(m_TieRole)

                        m_TieRoleIncr += 1

                        SingleTie = ThisJoint.CreateStraightBeam(m_TieTypeNameText, _
                                                                  m_TieSectionName, m_TieRole, _
                                                                  ptTieCS, ptTieCS2, m_StructCs)

                        SingleTie.Material = Me.JointProperties(JD_TIE_MATERIAL).Value
                        SingleTie.Coating = Me.JointProperties(JD_TIE_COATING).Value

                        m_OutputObjs.Add(SingleTie)
                    End If
                End If

            Next iTieIdx
            'SPAN LOOP END

            ThisTieDistance = m_TiesDistances(m_TiesDistances.Length - 1)

            DirVector.Normalize()
            DirVector.Multiply(ThisTieDistance)

            ptTieCS.Add(DirVector)
            ptTieCS2.Add(DirVector)

            ii += 1

        Loop

    End Sub

    ''' <summary>
    ''' Round holes become one rectangular pattern object, and square holes become separate objects
    ''' sized m_HoleDia both ways. Both pass the odd-beam offset, the hole spacing and
    ''' m_NoOfHolesXdir by m_NoOfHoles. Other shape strings make no holes.
    ''' </summary>
    Private Sub CreateHoles(ByVal HoleCS As CS3d, ByRef curBeam As StraightBeam)

        Select Case Me.m_HoleShape

            Case "Round"

                Dim aHolePattern As Hole

                aHolePattern = curBeam.CreateHolePattern(Me.m_HoleRole, eHoleType.kRoundHole, ePatternArranger.kRectangularPattern, m_HoleDia, eBeamEnd.kNone, HoleCS)

                aHolePattern.SetRectangularArrangerInfo(CType(JointProperties(MezzFloor.J4_ODD_BEAM_TIE_OFFSET).Value, Double), m_CenterToCenter, m_NoOfHolesXdir, m_NoOfHoles)

                m_OutputObjs.Add(aHolePattern)

            Case "Square"
                Dim myHoles As AstObjectsArr

                myHoles = CreateASObjects.CreateRectangularHoles(curBeam, HoleCS, _
                                                                        m_HoleDia, m_HoleDia, Me.m_NoOfHolesXdir, _
                                                                            Me.m_NoOfHoles, CType(JointProperties(MezzFloor.J4_ODD_BEAM_TIE_OFFSET).Value, Double), Me.m_CenterToCenter)

                For Each aHole As IAstObject In myHoles
                    m_OutputObjs.Add(aHole)
                Next aHole

        End Select

    End Sub


    ''' <summary>
    ''' True only when the profile's master row exists and column 10 equals 1, the same column
    ''' ReadFromSupportTables tests before using the inset cleat offsets.
    ''' </summary>
    Friend Function GetLegGaugeLine() As Boolean

        Dim TheOdbcTable As New OdbcTable
        TheOdbcTable.SetCurrent("AstorRules." & MezzFloor.SUPPRT_TBL_MASTER_ENTRY)
        TheOdbcTable.AddSearchCriteria(0, Me.JointProperties(MezzFloor.J1_BEAM_PROFILE).Value)

        Dim result As Object = TheOdbcTable.Search()

        If (result.ToString() = "-1") Then
            'Reading glg failure for first beam
            Return (False)
        End If

        TheOdbcTable.SetCurrentKey(result)

        If Not (TheOdbcTable.GetAt(10) = 1) Then
            Return (False)
        Else
            Return (True)
        End If

    End Function


    ''' <summary>
    ''' Repeats the master, standards and tie-type lookup chain to return the tie row's column 5,
    ''' the value ReadFromSupportTables compares with "Strut". Returns "None" if the profile or the
    ''' tie row is missing.
    ''' </summary>
    Friend Function GetTieType() As String
        Dim StandardTable As OdbcTable
        Dim MasterTable As OdbcTable
        Dim TieTypeTable As OdbcTable

        ' Get right value
        MasterTable = New OdbcTable
        MasterTable.SetCurrent("AstorRules." & MezzFloor.SUPPRT_TBL_MASTER_ENTRY)

        MasterTable.AddSearchCriteria(0, Me.JointProperties(MezzFloor.J1_BEAM_PROFILE).Value)

        Dim result As Object = MasterTable.Search()
        If (result.ToString() = "-1") Then
            'Wrong value for first beam
            Return MezzFloor.MODEL_ROLE_HOLES
        Else
            MasterTable.SetCurrentKey(result)
            'Now we can get the name of the standard
            StandardTable = New OdbcTable
            StandardTable.SetCurrent("AstorRules." & MezzFloor.SUPPRT_TBL_STANDARDS)
            StandardTable.AddSearchCriteria(1, MasterTable.GetAt(4))

            result = StandardTable.Search()
            StandardTable.SetCurrentKey(result)

            TieTypeTable = New OdbcTable
            TieTypeTable.SetCurrent("AstorRules." & TIE_TYPES_TBL)
            TieTypeTable.AddSearchCriteria(3, StandardTable.GetAt(4))
            TieTypeTable.AddSearchCriteria(4, StandardTable.GetAt(5))

            result = TieTypeTable.Search()

            If result.ToString() = "-1" Then
                'No tie set yet
                Return MezzFloor.MODEL_ROLE_HOLES
            End If

            TieTypeTable.SetCurrentKey(result)

            Return CType(TieTypeTable.GetAt(5), String)
        End If

    End Function

    ''' <summary>
    ''' Sets a fixed list of role attribute slots to 1; applied to every floor beam and tie role
    ''' before the object is created with it.
    ''' </summary>
    Public Sub AttribBeamEnable(ByRef BeamRole As Role)
        BeamRole.Attribute(2) = 1
        BeamRole.Attribute(18) = 1
        BeamRole.Attribute(1) = 1
        BeamRole.Attribute(0) = 1
        BeamRole.Attribute(19) = 1
        BeamRole.Attribute(5) = 1
        BeamRole.Attribute(3) = 1
        BeamRole.Attribute(21) = 1
        BeamRole.Attribute(8) = 1
        BeamRole.Attribute(6) = 1
        BeamRole.Attribute(4) = 1
        BeamRole.Attribute(22) = 1
        BeamRole.Attribute(7) = 1
        BeamRole.Attribute(20) = 1
        BeamRole.Attribute(31) = 1
        BeamRole.Attribute(32) = 1
        BeamRole.Attribute(29) = 1
        BeamRole.Attribute(30) = 1
        BeamRole.Attribute(27) = 1
        BeamRole.Attribute(28) = 1
        BeamRole.Attribute(25) = 1
        BeamRole.Attribute(26) = 1
    End Sub

    ''' <summary>
    ''' Positions the defaults table on its "Default" row. An Integer result from Search is treated
    ''' as no row, and the four default material and coating values are then set to "-".
    ''' </summary>
    Private Sub ReadNonPersistentDefaults()

        DefaultsTable.SetCurrent(DefaultsTableName)

        DefaultsTable.AddSearchCriteria(0, "Default")
        Dim result As Object = DefaultsTable.Search()

        Dim ResultType As Type = result.GetType()

        Dim idx As Integer

        If (Not (ResultType.IsInstanceOfType(idx))) Then
            DefaultsTable.SetCurrentKey(result)

        Else
            Me.JointProperties("BeamMaterialDFT").Value = "-"
            Me.JointProperties("TieMaterialDFT").Value = "-"
            Me.JointProperties("BeamCoatingDFT").Value = "-"
            Me.JointProperties("TieCoatingDFT").Value = "-"

        End If

    End Sub

    ''' <summary>
    ''' Sets the table.tpt from right set of files
    ''' </summary>
    ''' <param name="FloorType"></param>
    ''' <remarks></remarks>
    Protected Sub SetRequiredType(ByVal FloorType As eMezzanineFloorTypes)
        ' Same type-to-template mapping as the constructor.
        Me.FloorType = FloorType

        Select Case FloorType

            Case eMezzanineFloorTypes.kMezzOverSail

                TemplateTableName = OVERSAIL_TPT_NAME
            Case eMezzanineFloorTypes.kMezzDirect

                TemplateTableName = DIRECT_TPT_NAME
            Case eMezzanineFloorTypes.kMezzInset

                TemplateTableName = INSET_TPT_NAME


        End Select

    End Sub

    ''' <summary>
    ''' Fills the override values from the user inputs for each floor type. Unlike
    ''' ReadFromSupportTables, oversail takes the user vertical offset regardless of the offset
    ''' type. Inset forces one span and a user-defined offset type.
    ''' </summary>
    Protected Sub SetOverideValues()

        Select Case FloorType
            Case eMezzanineFloorTypes.kMezzOverSail

                JointProperties(JO_VERTICAL_OFFSET_OVER).Value = JointProperties(J1_VERTICAL_OFFSET).Value
                JointProperties(JO_NO_OF_CONTINUOUS_SPANS_OVER).Value = JointProperties(J3_NO_OF_CONTINUOUS_SPANS).Value

            Case eMezzanineFloorTypes.kMezzDirect
                JointProperties(JO_VERTICAL_OFFSET_OVER).Value = 0
                JointProperties("AdjEqCleatHolesOver").Value = 0
                JointProperties(JO_NO_OF_CONTINUOUS_SPANS_OVER).Value = JointProperties(J3_NO_OF_CONTINUOUS_SPANS).Value

            Case eMezzanineFloorTypes.kMezzInset
                JointProperties("VerticalOffsetTypeOver").Value = "UserDefined"
                JointProperties(JO_VERTICAL_OFFSET_OVER).Value = JointProperties(J1_VERTICAL_OFFSET).Value

                JointProperties("AdjEqCleatHolesOver").Value = JointProperties(J3_ADJUST_EQUAL_CLEAT_HOLES).Value
                JointProperties(JO_NO_OF_CONTINUOUS_SPANS_OVER).Value = 1
        End Select

    End Sub

#End Region

End Class
