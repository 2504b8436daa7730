Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports ASBaseLibrary
''' <summary>
''' Property page for a MezzFloor rule. Each edit writes one rule item, saves the rule to its joint
''' and rebuilds the driven construction, so the model follows every keystroke or click.
''' </summary>
Public Class Parameters


#Region "Variables and Constants"

    ' ====================================================================================================
    ' Define the object connecting the UI to the Rule information. This could, for example, be a copy of
    ' the rule object, a smaller, more efficient object holding the same information or the Rule itself.
    ' We create a private variable using the rule name to store the rule as given by the call to Set Rule
    ' to make the code more readable. We must implement the CurrentRule method from the base class to
    ' redirect requests for CurrentRule to our rule.
    Private m_ThisRule As MezzFloor
    ''' <summary>
    ''' Holds -1 when there is no error, otherwise the message id that setErrorAdjustEqCleatHoles
    ''' looks up with GetUPSString. UpdateDisplay resets it on every pass.
    ''' </summary>
    Private m_ErrAdjustEqCleatHoles As Integer = -1


    ''' <summary>
    ''' Message id, raised only for inset floors whose rule has no leg gauge line while
    ''' AdjEqCleatHoles is nonzero.
    ''' </summary>
    Private Const ERR_ADJUST_EQ_CLEAT_HOLES As Integer = 83243  'For Inset Floor


#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " ASPropertyPageBase Implementation "
    '-----------------------------------------------------------------------------
    '
    ' Routine:  CurrentRule property (setter)
    '
    ' Abstract: Control the data fields in the dialog based on the
    '           current state of the rule
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    '
    ' Updated:  12-01-00
    '
    ' History:  Created 
    '
    '
    '-----------------------------------------------------------------------------
    Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
        Get
            Return (m_ThisRule)
        End Get
        Set(ByVal Value As ASBaseLibrary.ASRuleBase)
            Try
                ' Under Option Strict Off this is an implicit cast from ASRuleBase to MezzFloor.
                ' Setting Nothing just stores it and leaves the controls as they were.
                m_ThisRule = Value
                If Not m_ThisRule Is Nothing Then
                    ' Picks the diagram for the floor type. A floor type not listed keeps whatever
                    ' key the diagram already had.
                    Select Case m_ThisRule.FloorType
                        Case eMezzanineFloorTypes.kMezzOverSail
                            Me.PageBmp.Key = 20444
                        Case eMezzanineFloorTypes.kMezzDirect
                            Me.PageBmp.Key = 20434
                        Case eMezzanineFloorTypes.kMezzInset
                            Me.PageBmp.Key = 20439
                    End Select

                    StartGapEdit.DoubleValue = m_ThisRule.Item("StartGap").Value
                    StartCentresEdit.DoubleValue = m_ThisRule.Item("StartCentres").Value
                    CentersOfPairsEdit.DoubleValue = m_ThisRule.Item("CentersOfPairs").Value
                    CenBTWpairsEdit.DoubleValue = m_ThisRule.Item("CenBTWpairs").Value
                    ' Flags are stored as numbers. Only exactly 1 reads as checked here, while
                    ' UpdateDisplay treats any nonzero AdjEqCleatHoles as set.
                    If m_ThisRule.Item("IsEquispaced").Value = 1 Then
                        IsEquispacedCheck.Value = True
                    Else
                        IsEquispacedCheck.Value = False
                    End If
                    EndGapEdit.DoubleValue = m_ThisRule.Item("EndGap").Value
                    If m_ThisRule.Item("AdjEqCleatHoles").Value = 1 Then
                        AdjEqCleatHolesCheck.Value = True
                    Else
                        AdjEqCleatHolesCheck.Value = False
                    End If

                    ' Runs after every control is filled, because it reads IsEquispacedCheck.Value
                    ' to decide whether CenBTWpairsEdit is editable.
                    UpdateDisplay()
                End If

            Catch ex As Exception
                ' Setter failures go to the joint's message display rather than to a control's
                ' error indicator.
                m_ThisRule.Joint.DisplayStringMessage(ex.Message, False)
            End Try

        End Set
    End Property

    '-----------------------------------------------------------------------------
    '
    ' Routine:  UpdateDisplay()
    '
    ' Abstract: Control the data fields in the dialog based on the
    '           current state the rule
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    '
    ' Updated:  12-01-00
    '
    ' History:  Created 
    '
    '
    '-----------------------------------------------------------------------------
    Public Overrides Sub UpdateDisplay()
        ' Needs a rule to be set; every step below reads m_ThisRule.
        Try
            ' ==========================================================================
            ' Update the rule and UI and update the rule's joint
            m_ThisRule.Joint.LoadData(m_ThisRule)


            ' ==========================================================================
            ' Inform the controls of the current situation. Regardless of the state of
            ' the UI in general, the standard property page controls should update
            ' themselves according to the current state of the component/interface
            ' This should be done only as the last step of an update automating any
            ' tasks that are appropriate to the control itself. Any changes by the
            ' control may call other routines to perform appropriate data validation.

            If IsEquispacedCheck.Value Then
                ' With equal spacing on, the pair centres field is locked, but its stored value is
                ' kept and still saved.
                CenBTWpairsEdit.Enabled = False
            Else
                CenBTWpairsEdit.Enabled = True
            End If

            ' ==========================================================================
            ' 
            ' Enable/Disable the Adjust Equispace Cleat Holes check box
            '
            '
            m_ErrAdjustEqCleatHoles = -1
            ' The adjust-cleat-holes option applies only to inset floors. For other types the box
            ' is hidden and its stored value is left untouched.
            If m_ThisRule.FloorType = eMezzanineFloorTypes.kMezzInset Then
                AdjEqCleatHolesCheck.Visible = True
                If m_ThisRule.GetLegGaugeLine = True Then
                    AdjEqCleatHolesCheck.Enabled = True
                Else
                    ' Without a leg gauge line the box cannot be changed. A nonzero stored value
                    ' is kept and flagged rather than cleared, so the user sees why.
                    AdjEqCleatHolesCheck.Enabled = False
                    If m_ThisRule.Item("AdjEqCleatHoles").Value <> 0 Then
                        m_ErrAdjustEqCleatHoles = ERR_ADJUST_EQ_CLEAT_HOLES
                    End If
                End If

            Else
                AdjEqCleatHolesCheck.Visible = False
            End If

            '   Setting any improper input messages.
            setErrorAdjustEqCleatHoles()

        Catch ex As Exception
            m_ThisRule.Joint.DisplayStringMessage(ex.Message, False)
        End Try

    End Sub

#End Region

#Region "Dialog/control Event handlers"

    '-----------------------------------------------------------------------------
    ' StartGapEdit_ValueChanged
    '-----------------------------------------------------------------------------
    Private Sub StartGapEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartGapEdit.ValueChanged
        ' Same pattern in every edit handler: write the item, SaveData, UpdateDrivenConstruction,
        ' then clear the control's error. The error is cleared only if all three succeed. On an
        ' exception the message stays on the control, and the rule item may already hold the new
        ' value.
        Try
            m_ThisRule.Item("StartGap").Value = StartGapEdit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(StartGapEdit, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(StartGapEdit, ex.Message)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' StartCentresEdit_ValueChanged
    '-----------------------------------------------------------------------------
    Private Sub StartCentresEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartCentresEdit.ValueChanged
        Try
            m_ThisRule.Item("StartCentres").Value = StartCentresEdit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(StartCentresEdit, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(StartCentresEdit, ex.Message)
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    ' CentersOfPairsEdit_ValueChanged
    '-----------------------------------------------------------------------------
    Private Sub CentersOfPairsEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CentersOfPairsEdit.ValueChanged
        Try
            m_ThisRule.Item("CentersOfPairs").Value = CentersOfPairsEdit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(CentersOfPairsEdit, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(CentersOfPairsEdit, ex.Message)
        End Try


    End Sub

    '-----------------------------------------------------------------------------
    ' CenBTWpairsEdit_ValueChanged
    '-----------------------------------------------------------------------------
    Private Sub CenBTWpairsEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CenBTWpairsEdit.ValueChanged
        Try
            m_ThisRule.Item("CenBTWpairs").Value = CenBTWpairsEdit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(CenBTWpairsEdit, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(CenBTWpairsEdit, ex.Message)
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    ' IsEquispacedCheck_ClickEvent 
    '-----------------------------------------------------------------------------
    Private Sub IsEquispacedCheck_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles IsEquispacedCheck.ClickEvent
        Try

            ' The check box state is stored as 1 or 0, matching how the setter reads it back.
            If IsEquispacedCheck.Value = True Then
                m_ThisRule.Item("IsEquispaced").Value = 1
            Else
                m_ThisRule.Item("IsEquispaced").Value = 0
            End If

            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(IsEquispacedCheck, "")

        Catch ex As Exception
            InvalidInputIndicator.SetError(IsEquispacedCheck, ex.Message)
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    ' EndGapEdit_ValueChanged
    '-----------------------------------------------------------------------------
    Private Sub EndGapEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EndGapEdit.ValueChanged
        Try
            m_ThisRule.Item("EndGap").Value = EndGapEdit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            InvalidInputIndicator.SetError(EndGapEdit, "")
        Catch ex As Exception
            InvalidInputIndicator.SetError(EndGapEdit, ex.Message)
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    ' AdjEqCleatHolesCheck_ClickEvent()
    ' Inset floor
    '-----------------------------------------------------------------------------
    Private Sub AdjEqCleatHolesCheck_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdjEqCleatHolesCheck.ClickEvent
        Try

            If AdjEqCleatHolesCheck.Value = True Then
                m_ThisRule.Item("AdjEqCleatHoles").Value = 1
            Else
                m_ThisRule.Item("AdjEqCleatHoles").Value = 0
            End If

            ' Unlike the other handlers, this one never clears its control's error on success.
            ' That error is set and cleared only by setErrorAdjustEqCleatHoles, called from
            ' UpdateDisplay.
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()


        Catch ex As Exception
            InvalidInputIndicator.SetError(AdjEqCleatHolesCheck, ex.Message)
        End Try


    End Sub

    '-----------------------------------------------------------------------------
    ' setErrorAdjustEqCleatHoles()
    ' Adjust Equispace Cleat Holes, set error message
    '-----------------------------------------------------------------------------
    Private Sub setErrorAdjustEqCleatHoles()

        ' -1 clears the indicator. Any other value is shown as the text looked up for that message
        ' id.
        If m_ErrAdjustEqCleatHoles = -1 Then
            InvalidInputIndicator.SetError(AdjEqCleatHolesCheck, "")
        Else
            InvalidInputIndicator.SetError(AdjEqCleatHolesCheck, GeneralHelpers.DatabaseUtilities.GetUPSString(m_ErrAdjustEqCleatHoles))
        End If
    End Sub

#End Region

End Class
