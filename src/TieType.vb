' Shows and edits the tie settings of a mezzanine floor rule on a property page. Assigning
' CurrentRule casts the rule, picks the page bitmap by floor type, copies the rule's tie items
' into the controls, takes the rules database connection and calls UpdateDisplay. UpdateDisplay
' reloads the rule and finds the beam profile's mezzanine row, then its standards row. When ties
' are to be created, it fills the tie type list from a query and enables only the controls that
' apply. Each change handler writes one control value back to its rule item, saves through Joint
' and regenerates the driven construction. The shared flag m_Initialize and the field
' m_ErrNoForTiePosition tie the refresh to the handlers.
Imports ASBaseLibrary.GeneralHelpers
Imports ASBaseLibrary
Imports ASRepository

Imports ASBaseLibrary.SmartPartHelpers
Imports ASBaseLibrary.TranslationHelpers
Imports AstSTEELAUTOMATIONLib
Imports System.Data.Common
Imports System.Data.Odbc
Imports DSCODBCCOMLib
Imports DSCPROFILESACCESSCOMLib

Public Class TieType

#Region "Property Declarations"

    Inherits ASPropertyPageBase

    'rule
    Private m_ThisRule As MezzFloor

    ''' <summary>
    ''' True only while UpdateDisplay runs, and reset on both its normal and exception exits.
    ''' TieTypeList_SelectionChangeCommitted writes nothing back while it is set.
    ''' </summary>
    Private m_Initialize As Boolean = False

    'Tie Table declarations
    Public TiesAdapt As DbDataAdapter
    ''' <summary>
    ''' Set from RulesDbAccess.Connection in the CurrentRule setter and reused by each adapter that
    ''' UpdateDisplay builds.
    ''' </summary>
    Public TiesConn As DbConnection
    ''' <summary>
    ''' Replaced on each refresh by the first table of TiesDS, and then bound as the data source of
    ''' TieTypeList.
    ''' </summary>
    Public TiesTable As DataTable = New DataTable()
    Public TiesDS As DataSet = New DataSet()

    'variables for the Position combo
    Private m_ErrNoForTiePosition As Integer = -1

    ''' <summary>
    ''' Error numbers are passed to DatabaseUtilities.GetUPSString to obtain the message shown
    ''' beside a control.
    ''' </summary>
    Const ERR_TOPHOLES_NOTVALID As Integer = 83244
    Const ERR_FLOOR_BEAM_NOTVALID As Integer = 83242
    Const ERR_EXIST_VALUE_NOTVALID As Integer = 83245

#End Region 'Property Declarations
#Region "Initialization Code"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region 'Initialization Code
#Region "Member functions to get/set Rule parameters"

    Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
        Get
            Return m_ThisRule
        End Get
        Set(value As ASBaseLibrary.ASRuleBase)
            Try
                ' Stores the rule first, so the catch block below can report through its Joint.
                m_ThisRule = CType(value, MezzFloor)

                ' A Nothing rule leaves every control unchanged.
                If (m_ThisRule Is Nothing) Then Return

                ' Floor types not listed keep the bitmap key that was set before.
                Select Case m_ThisRule.FloorType
                    Case eMezzanineFloorTypes.kMezzOverSail
                        Me.PageBmp.Key = 20446
                    Case eMezzanineFloorTypes.kMezzDirect
                        Me.PageBmp.Key = 20436
                    Case eMezzanineFloorTypes.kMezzInset
                        Me.PageBmp.Key = 20441
                End Select

                ' Any nonzero CreateTies value checks the box; only 0 clears it.
                If (m_ThisRule.Item("CreateTies").Value <> 0) Then
                    CreateTiesCheck.Value = True
                Else
                    CreateTiesCheck.Value = False
                End If

                ' The three list table names pass through AddAstorRulesDSNToTableName before their
                ' string keys are assigned below.
                ThreadedRodLenTypeList.tableName = AddAstorRulesDSNToTableName(ThreadedRodLenTypeList.tableName)
                OddTiePositionList.tableName = AddAstorRulesDSNToTableName(OddTiePositionList.tableName)
                PlacementOfOddTieList.tableName = AddAstorRulesDSNToTableName(PlacementOfOddTieList.tableName)

                ThreadedRodLenTypeList.stringKey = m_ThisRule.Item("ThreadedRodLenType").Value
                TieUserLenEdit.DoubleValue = m_ThisRule.Item("TieUserLen").Value
                TieUserProjEdit.DoubleValue = m_ThisRule.Item("TieUserProj").Value
                OddTiePositionList.stringKey = m_ThisRule.Item("OddTiePosition").Value
                SingleBeamTieOffsetEdit.DoubleValue = m_ThisRule.Item("SingleBeamTieOffset").Value
                PlacementOfOddTieList.stringKey = m_ThisRule.Item("PlacementOfOddTie").Value

                TiesConn = RulesDbAccess.Connection

                ' The items just copied are only values; UpdateDisplay decides which controls are
                ' enabled.
                UpdateDisplay()

            Catch ex As Exception
                m_ThisRule.Joint.DisplayStringMessage(ex.Message, False)
            End Try
        End Set
    End Property
    Public Overrides Sub UpdateDisplay()
        Try
            m_Initialize = True
            ' Reloads the rule from the joint, so the item reads below see current data.
            m_ThisRule.Joint.LoadData(m_ThisRule)

            ' Every tie type control starts disabled. The branches below enable one only when its
            ' conditions are met.
            TieTypeLabel.Enabled = False
            ThreadedRodLenTypeList.Enabled = False
            TieUserLenEdit.Enabled = False
            TieUserProjEdit.Enabled = False

            TieTypeList.Enabled = False


            m_ErrNoForTiePosition = -1
            ' With TiePositions "None", the checkbox and all odd tie controls are disabled. The
            ' tie type controls stay off from the step above.
            If (m_ThisRule.Item("TiePositions").Value = "None") Then
                CreateTiesCheck.Enabled = False
                OddTiePositionList.Enabled = False
                SingleBeamTieOffsetEdit.Enabled = False
                PlacementOfOddTieList.Enabled = False
            Else

                Dim UKMezzTable As OdbcTable = New OdbcTable()
                UKMezzTable.SetCurrent("AstorRules.UK_SPT_MezzanineFloor")
                ' Searches column 0 of the mezzanine table for the beam profile. A key of "-1"
                ' means no match. That early return skips setErrorOddTiePosition, so the odd tie
                ' indicator keeps its earlier text.
                UKMezzTable.AddSearchCriteria(0, m_ThisRule.Item("BeamProfile").Value)
                Dim UKMezzKey As Object = UKMezzTable.Search()
                If (UKMezzKey.ToString() = "-1") Then
                    InvalidInputIndicator.SetError(TieTypeList, DatabaseUtilities.GetUPSString(ERR_FLOOR_BEAM_NOTVALID))
                    m_Initialize = False
                    Return
                End If
                UKMezzTable.SetCurrentKey(UKMezzKey)

                InvalidInputIndicator.SetError(TieTypeList, "")

                Dim UKMezzStandardsTable As OdbcTable = New OdbcTable()
                UKMezzStandardsTable.SetCurrent("AstorRules.UK_SPT_MezzFloorStandards_New")
                ' The standards row is matched on its column 1 against column 4 of the mezzanine
                ' row found above.
                UKMezzStandardsTable.AddSearchCriteria(1, UKMezzTable.GetAt(4))
                Dim UKMezzStandardsKey As Object = UKMezzStandardsTable.Search()

                ' A key above 0 means a standards row was found. Otherwise the odd tie controls
                ' keep their previous Enabled state, and the tie type list stays disabled.
                If (UKMezzStandardsKey > 0) Then
                    UKMezzStandardsTable.SetCurrentKey(UKMezzStandardsKey)
                    ' The odd tie controls apply when OddTieExists or FirstBeamOrientation is
                    ' nonzero.
                    If (m_ThisRule.Item("OddTieExists").Value <> 0 Or m_ThisRule.Item("FirstBeamOrientation").Value <> 0) Then
                        OddTiePositionList.Enabled = True
                        ' TopHoles is allowed only when column 9 of the standards row is true.
                        ' Otherwise the error number is recorded here and displayed at the end of
                        ' the method.
                        If (m_ThisRule.Item("OddTiePosition").Value = "TopHoles" AndAlso UKMezzStandardsTable.GetAt(9) = False) Then
                            m_ErrNoForTiePosition = ERR_TOPHOLES_NOTVALID
                        End If
                        ' The offset and placement controls apply only to the "Offset" and
                        ' "Staggered" positions.
                        If (OddTiePositionList.stringKey = "Offset" Or OddTiePositionList.stringKey = "Staggered") Then
                            SingleBeamTieOffsetEdit.Enabled = True
                            PlacementOfOddTieList.Enabled = True
                        Else
                            SingleBeamTieOffsetEdit.Enabled = False
                            PlacementOfOddTieList.Enabled = False
                        End If
                    Else
                        OddTiePositionList.Enabled = False
                        SingleBeamTieOffsetEdit.Enabled = False
                        PlacementOfOddTieList.Enabled = False
                    End If
                End If

                CreateTiesCheck.Enabled = True

                ' The tie type list is filled only while the box is checked. When it is unchecked,
                ' the list and rod length controls stay disabled.
                If CreateTiesCheck.Value Then
                    If (UKMezzStandardsKey > 0) Then
                        UKMezzStandardsTable.SetCurrentKey(UKMezzStandardsKey)
                        ' A column 5 value of "None" leaves the tie type list disabled and
                        ' unfilled.
                        If Not (UKMezzStandardsTable.GetAt(5) = "None") Then
                            ' The query keeps rows whose ManufacturerStd is 'Standard' or equals
                            ' column 5. Any single quote is doubled for the literal, so a'b
                            ' becomes 'a''b'.
                            Dim strSQL As String = "Select * from UK_CMB_AntiSagRodType_Mezz where ManufacturerStd = 'Standard' or ManufacturerStd = '" & Replace(Convert.ToString(UKMezzStandardsTable.GetAt(5)), "'", "''") & "'"
                            Dim db As IDatabase = DatabaseFactory.CreateDatabase()
                            TiesAdapt = db.CreateDataAdapter(strSQL, TiesConn)
                            ' Clearing first stops rows from an earlier refresh from piling up in
                            ' the table.
                            TiesDS.Clear()
                            TiesAdapt.Fill(TiesDS)
                            TiesTable = TiesDS.Tables(0)
                            TieTypeList.DataSource = TiesTable
                            ' The list shows column 1 and returns column 5 as its selected value.
                            TieTypeList.DisplayMember = TiesTable.Columns(1).ColumnName
                            TieTypeList.ValueMember = TiesTable.Columns(5).ColumnName

                            ' A failed selection is shown as an error, and the refresh continues.
                            Try
                                TieTypeList.SelectedValue = m_ThisRule.Item("TieType").Value
                            Catch ex As System.Exception
                                InvalidInputIndicator.SetError(TieTypeList, ex.Message)
                            End Try


                            ' Counts the rows whose [Rod Type] equals the rule's TieType. For
                            ' example, one matching row gives num = 1, which counts as valid,
                            ' while 0 rows clears the list text and shows the error. num is an
                            ' Object, so the comparisons below are late-bound.
                            Dim num As Object = TiesTable.Compute("count([Rod Type])", "[Rod Type] = '" & m_ThisRule.Item("TieType").Value & "'")
                            If (num < 1) Then
                                TieTypeList.Text = ""
                                InvalidInputIndicator.SetError(TieTypeList, DatabaseUtilities.GetUPSString(ERR_EXIST_VALUE_NOTVALID))
                            Else
                                InvalidInputIndicator.SetError(TieTypeList, "")
                                TieTypeList.SelectedValue = m_ThisRule.Item("TieType").Value
                            End If
                            TieTypeList.Enabled = True
                            TieTypeLabel.Enabled = True

                            ' The rod length type list is enabled only for a matched tie type
                            ' whose effective type is not "Strut". A "Standard" value is first
                            ' resolved through the rule's GetTieType.
                            If (num > 0) Then
                                Dim tietype As String = TieTypeList.SelectedValue.ToString()

                                If (TieTypeList.SelectedValue.ToString() = "Standard") Then
                                    tietype = m_ThisRule.GetTieType()
                                End If
                                If (tietype <> "Strut") Then
                                    ThreadedRodLenTypeList.Enabled = True
                                End If
                            End If

                            ' "User Length" enables only the length edit, and "User Projection"
                            ' only the projection edit. "Standard Length" and any other key leave
                            ' both disabled.
                            If ThreadedRodLenTypeList.Enabled = True Then
                                Select Case ThreadedRodLenTypeList.stringKey
                                    Case "User Length"
                                        TieUserLenEdit.Enabled = True
                                        TieUserProjEdit.Enabled = False
                                    Case "User Projection"
                                        TieUserLenEdit.Enabled = False
                                        TieUserProjEdit.Enabled = True
                                    Case "Standard Length"
                                        TieUserLenEdit.Enabled = False
                                        TieUserProjEdit.Enabled = False
                                End Select
                            End If

                        End If
                    End If
                End If
            End If

            ' Shows the odd tie error recorded above, or clears it when none was recorded.
            setErrorOddTiePosition()

            m_Initialize = False

        Catch ex As Exception
            ' Clearing the flag here keeps a failed refresh from blocking later tie type commits.
            m_Initialize = False
            m_ThisRule.Joint.DisplayStringMessage(ex.Message, False)
        End Try
    End Sub
#End Region
#Region "Data Event Handlers (Called only after a change in UI)"
    Private Sub CreateTiesCheck_ClickEvent(sender As Object, e As EventArgs) Handles CreateTiesCheck.ClickEvent
        Try
            ' The checkbox state is stored as 1 or 0. The dependent controls' Enabled states are
            ' not recomputed here.
            If CreateTiesCheck.Value = True Then
                m_ThisRule.Item("CreateTies").Value() = 1
            Else
                m_ThisRule.Item("CreateTies").Value() = 0
            End If
            ' Each handler saves the rule through Joint before calling UpdateDrivenConstruction,
            ' so the construction is rebuilt from the saved values.
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(CreateTiesCheck, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(CreateTiesCheck, ex.Message)
        End Try
    End Sub
    Private Sub ThreadedRodLenTypeList_SelChange(sender As Object, e As EventArgs) Handles ThreadedRodLenTypeList.SelChange
        Try
            m_ThisRule.Item("ThreadedRodLenType").Value = ThreadedRodLenTypeList.stringKey
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(ThreadedRodLenTypeList, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(ThreadedRodLenTypeList, ex.Message)
        End Try
    End Sub

    Private Sub TieUserLenEdit_ValueChanged(sender As Object, e As EventArgs) Handles TieUserLenEdit.ValueChanged
        Try
            m_ThisRule.Item("TieUserLen").Value = TieUserLenEdit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(TieUserLenEdit, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(TieUserLenEdit, ex.Message)
        End Try
    End Sub
    Private Sub TieUserProjEdit_ValueChanged(sender As Object, e As EventArgs) Handles TieUserProjEdit.ValueChanged
        Try
            m_ThisRule.Item("TieUserProj").Value = TieUserProjEdit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(TieUserProjEdit, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(TieUserProjEdit, ex.Message)
        End Try
    End Sub

    Private Sub OddTiePositionList_SelChange(sender As Object, e As EventArgs) Handles OddTiePositionList.SelChange
        Try
            m_ThisRule.Item("OddTiePosition").Value = OddTiePositionList.stringKey
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            ' Instead of clearing the indicator, this shows the error number kept from the last
            ' UpdateDisplay.
            setErrorOddTiePosition()
        Catch ex As Exception
            InvalidInputIndicator.SetError(OddTiePositionList, ex.Message)
        End Try
    End Sub


    Private Sub SingleBeamTieOffsetEdit_ValueChanged(sender As Object, e As EventArgs) Handles SingleBeamTieOffsetEdit.ValueChanged
        Try
            m_ThisRule.Item("SingleBeamTieOffset").Value = SingleBeamTieOffsetEdit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(SingleBeamTieOffsetEdit, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(SingleBeamTieOffsetEdit, ex.Message)
        End Try
    End Sub
    Private Sub PlacementOfOddTieList_SelChange(sender As Object, e As EventArgs) Handles PlacementOfOddTieList.SelChange
        Try
            m_ThisRule.Item("PlacementOfOddTie").Value = PlacementOfOddTieList.stringKey
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(PlacementOfOddTieList, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(PlacementOfOddTieList, ex.Message)
        End Try
    End Sub
    Private Sub TieTypeList_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles TieTypeList.SelectionChangeCommitted
        Try
            ' Nothing is saved during a refresh, or when the selected value already equals the
            ' rule's TieType. This avoids an unneeded save and rebuild.
            If Not (m_Initialize = True) Then
                If Not (m_ThisRule.Item("TieType").Value = TieTypeList.SelectedValue.ToString()) Then
                    m_ThisRule.Item("TieType").Value = TieTypeList.SelectedValue.ToString()
                    m_ThisRule.Joint.SaveData(m_ThisRule)
                    m_ThisRule.Joint.UpdateDrivenConstruction()
                    InvalidInputIndicator.SetError(TieTypeList, "")
                End If
            End If
        Catch ex As Exception
            InvalidInputIndicator.SetError(TieTypeList, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the message for m_ErrNoForTiePosition beside OddTiePositionList, or clears the
    ''' indicator when the field is -1.
    ''' </summary>
    Private Sub setErrorOddTiePosition()
        If (m_ErrNoForTiePosition = -1) Then
            InvalidInputIndicator.SetError(OddTiePositionList, "")
        Else
            InvalidInputIndicator.SetError(OddTiePositionList, DatabaseUtilities.GetUPSString(m_ErrNoForTiePosition))
        End If
    End Sub

#End Region

End Class
