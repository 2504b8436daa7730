' Shows and edits the tie set-out settings of a mezzanine floor rule on a property page. Assigning
' CurrentRule loads the rule's TiePositions key, three user-defined set-out distances and
' continuous span count into the editors, chooses a page image by floor type, then calls
' UpdateDisplay to decide which editors are visible and enabled. Each editor's change handler
' writes its value back into the matching rule item, saves through the rule's Joint, asks it to
' update driven construction, and clears or shows an error mark beside that editor. Every handler
' works on m_ThisRule directly, so a rule must have been assigned first.
Imports ASBaseLibrary
Imports ASRepository

Public Class TieSetOut
    Inherits ASPropertyPageBase

#Region "Member variables"

    ''' <summary>
    ''' Holds the rule being edited; it is assigned only through the CurrentRule setter and stays
    ''' Nothing until then.
    ''' </summary>
    Private m_ThisRule As MezzFloor

#End Region

    Public Overrides Property CurrentRule() As ASRuleBase
        Get
            Return m_ThisRule
        End Get
        Set(ByVal Value As ASRuleBase)
            Try
                m_ThisRule = CType(Value, MezzFloor)

                ' A Nothing value leaves the page unloaded and returns before any control or image
                ' is touched.
                If (m_ThisRule Is Nothing) Then
                    Exit Property
                End If

                ' Floor types outside these three cases keep whatever image key the page already
                ' had.
                Select Case m_ThisRule.FloorType
                    Case eMezzanineFloorTypes.kMezzOverSail
                        Me.PageBmp.Key = AstorBOMImages.MezzIsoBmp_193
                    Case eMezzanineFloorTypes.kMezzDirect
                        Me.PageBmp.Key = AstorBOMImages.MezzIsoBmp_192
                    Case eMezzanineFloorTypes.kMezzInset
                        Me.PageBmp.Key = AstorBOMImages.MezzIsoBmp_197
                End Select

                Me.TiePositionsList.tableName = GeneralHelpers.AddAstorRulesDSNToTableName(Me.TiePositionsList.tableName)
                Me.TiePositionsList.stringKey = CStr(Me.m_ThisRule.Item("TiePositions").Value)

                ' CDbl and CInt throw if an item value cannot be converted, in which case the
                ' catch reports the message through the rule's Joint and UpdateDisplay is skipped.
                Me.Setout1_UDEdit.DoubleValue = CDbl(Me.m_ThisRule.Item("Setout1-UD").Value)
                Me.Setout2_UDEdit.DoubleValue = CDbl(Me.m_ThisRule.Item("Setout2-UD").Value)
                Me.Setout3_UDEdit.DoubleValue = CDbl(Me.m_ThisRule.Item("Setout3-UD").Value)

                Me.NoOfContSpansEdit.IntegerValue = CInt(Me.m_ThisRule.Item("NoOfContSpans").Value)

                ' Runs last so the enabling rules below see the values just loaded into the
                ' editors.
                Me.UpdateDisplay()
            Catch ex As Exception
                Me.m_ThisRule.Joint.DisplayStringMessage(ex.Message)
            End Try
        End Set
    End Property

    Public Overrides Sub UpdateDisplay()
        Try
            ' The Joint is given the rule to load before the visibility and enabled states are
            ' worked out.
            m_ThisRule.Joint.LoadData(m_ThisRule)

            ' Inset floors hide the continuous-span editor entirely; every other floor type shows
            ' it.
            If (Me.m_ThisRule.FloorType = eMezzanineFloorTypes.kMezzInset) Then
                Me.NoOfContSpansEdit.Visible = False
            Else
                Me.NoOfContSpansEdit.Visible = True
            End If

            ' The span count can be edited only when some tie position other than the literal key
            ' "None" is chosen.
            If (Me.m_ThisRule.Item("TiePositions").Value = "None") Then
                Me.NoOfContSpansEdit.Enabled = False
            Else
                Me.NoOfContSpansEdit.Enabled = True
            End If

            ' The set-out editors unlock in sequence: only under "UserDefined", and each later one
            ' only while the one before is above zero. For example, Setout1 = 500 and Setout2 = 0
            ' enables the first two and disables the third; Setout1 = 0 disables the second and
            ' third whatever their values.
            If (Me.m_ThisRule.Item("TiePositions").Value = "UserDefined") Then
                Me.Setout1_UDEdit.Enabled = True

                If (Me.Setout1_UDEdit.DoubleValue > 0.0) Then
                    Me.Setout2_UDEdit.Enabled = True

                    If (Me.Setout2_UDEdit.DoubleValue > 0.0) Then
                        Me.Setout3_UDEdit.Enabled = True
                    Else
                        Me.Setout3_UDEdit.Enabled = False
                    End If
                Else
                    Me.Setout2_UDEdit.Enabled = False
                    Me.Setout3_UDEdit.Enabled = False
                End If
            Else
                Me.Setout1_UDEdit.Enabled = False
                Me.Setout2_UDEdit.Enabled = False
                Me.Setout3_UDEdit.Enabled = False
            End If
        Catch ex As Exception
            Me.m_ThisRule.Joint.DisplayStringMessage(ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the new key, saves, then updates driven construction; success clears the list's error
    ''' mark, and an exception from any of these steps is shown on the list instead.
    ''' </summary>
    Private Sub TiePositionsList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiePositionsList.SelChange
        Try
            Me.m_ThisRule.Item("TiePositions").Value() = Me.TiePositionsList.stringKey
            Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
            Me.m_ThisRule.Joint.UpdateDrivenConstruction()
            Me.InvalidInputIndicator.SetError(TiePositionsList, "")
        Catch ex As Exception
            Me.InvalidInputIndicator.SetError(TiePositionsList, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same write, save, rebuild and error-mark pattern as the tie position handler,
    ''' for the first set-out distance.
    ''' </summary>
    Private Sub Setout1_UDEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Setout1_UDEdit.ValueChanged
        Try
            Me.m_ThisRule.Item("Setout1-UD").Value() = Me.Setout1_UDEdit.DoubleValue
            Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
            Me.m_ThisRule.Joint.UpdateDrivenConstruction()
            Me.InvalidInputIndicator.SetError(Setout1_UDEdit, "")
        Catch ex As Exception
            Me.InvalidInputIndicator.SetError(Setout1_UDEdit, ex.Message)
        End Try
    End Sub

    Private Sub Setout2_UDEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Setout2_UDEdit.ValueChanged
        Try
            Me.m_ThisRule.Item("Setout2-UD").Value() = Me.Setout2_UDEdit.DoubleValue
            Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
            Me.m_ThisRule.Joint.UpdateDrivenConstruction()
            Me.InvalidInputIndicator.SetError(Setout2_UDEdit, "")
        Catch ex As Exception
            Me.InvalidInputIndicator.SetError(Setout2_UDEdit, ex.Message)
        End Try
    End Sub

    Private Sub Setout3_UDEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Setout3_UDEdit.ValueChanged
        Try
            Me.m_ThisRule.Item("Setout3-UD").Value() = Me.Setout3_UDEdit.DoubleValue
            Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
            Me.m_ThisRule.Joint.UpdateDrivenConstruction()
            Me.InvalidInputIndicator.SetError(Setout3_UDEdit, "")
        Catch ex As Exception
            Me.InvalidInputIndicator.SetError(Setout3_UDEdit, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The span count is stored as an integer, unlike the set-out distances, which are stored as
    ''' doubles.
    ''' </summary>
    Private Sub NoOfContSpansEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfContSpansEdit.ValueChanged
        Try
            Me.m_ThisRule.Item("NoOfContSpans").Value() = Me.NoOfContSpansEdit.IntegerValue
            Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
            Me.m_ThisRule.Joint.UpdateDrivenConstruction()
            Me.InvalidInputIndicator.SetError(NoOfContSpansEdit, "")
        Catch ex As Exception
            Me.InvalidInputIndicator.SetError(NoOfContSpansEdit, ex.Message)
        End Try
    End Sub

End Class
