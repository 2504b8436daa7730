' Shows a mezzanine floor rule's values on a property page and writes each edit back to the rule.
' The CurrentRule setter loads the rule into the controls and fills the beam profile list with the
' distinct type names from the UK_SPT_MezzanineFloor table. It then looks up the stored profile in
' that table and flags it if missing, and finishes with UpdateDisplay, which shows or enables the
' offset controls by floor type. Each change handler writes one rule field, calls Joint.SaveData
' and then Joint.UpdateDrivenConstruction, and reports success or failure on the control through
' InvalidInputIndicator. The shared m_Initialize flag stops the profile handler from saving while
' the page is being filled.
Imports DSCODBCCOMLib
Imports System.Data.Common
Imports System.Math

Public Class Floor
  Inherits ASBaseLibrary.ASPropertyPageBase

#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    Me.ScaleAxHostControls()

  End Sub

#End Region

#Region "member variables"
  ''' <summary>
  ''' The rule being edited; every handler reads or writes its fields by name and goes through its
  ''' Joint to save and rebuild.
  ''' </summary>
  Private m_ThisRule As MezzFloor
  ''' <summary>
  ''' The joint's first input object; its Width and Height seed the two box size edits when a rule
  ''' is set.
  ''' </summary>
  Private m_BoxInput As AstSTEELAUTOMATIONLib.StructuralBox
  ''' <summary>
  ''' True while controls are being filled; only BeamProfileList_ProfileChanged reads it, and it
  ''' then skips saving.
  ''' </summary>
  Private m_Initialize As Boolean = False
#End Region

#Region "Implemenation private variables"
  ''' <summary>
  ''' The adapter, connection, table and dataset below are used only in the CurrentRule setter to
  ''' read profile type names.
  ''' </summary>
  Private FloorClsAdapt As DbDataAdapter
  Private FloorConn As DbConnection
  Private FloorClsTable As New DataTable
  Private FloorDS As New DataSet
  ''' <summary>
  ''' Passed to GetUPSString to get the message shown when the stored beam profile has no row in the
  ''' table.
  ''' </summary>
  Private Const ERR_SECTION_NOT_FOUND As Integer = 83242
#End Region

  'CurrentRule property
  'Sets the current rule for the page
  Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
    Get
      'Return the previously set rule
      Return Me.m_ThisRule
    End Get
    Set(ByVal Value As ASBaseLibrary.ASRuleBase)
      Try
        'Set the current rule
        Me.m_ThisRule = Value
        ' A null rule leaves the page untouched and leaves m_Initialize as it was.
        If (Me.m_ThisRule Is Nothing) Then Exit Property

        ' Set before any control is assigned, so ProfileChanged events raised while filling
        ' BeamProfileList do not write back to the rule.
        Me.m_Initialize = True

        ' Picks the page bitmap for the floor type; any other floor type leaves the previous key
        ' in place.
        Select Case m_ThisRule.FloorType
          Case eMezzanineFloorTypes.kMezzOverSail
            Me.PageBmp.Key = 20443
          Case eMezzanineFloorTypes.kMezzDirect
            Me.PageBmp.Key = 20433
          Case eMezzanineFloorTypes.kMezzInset
            Me.PageBmp.Key = 20438
        End Select

        ' Set the current structure box
        Me.m_BoxInput = DirectCast(DirectCast(Me.m_ThisRule.Joint, AstSTEELAUTOMATIONLib.IJoint).InputObjects(0), AstSTEELAUTOMATIONLib.StructuralBox)
        ' The box Width is shown in the length edit and its Height in the width edit, and the
        ' handlers below write them back as StructBoxLength and StructBoxWidth.
        Me.StructBoxLengthEdit.DoubleValue = Me.m_BoxInput.Width
        Me.StructBoxWidthEdit.DoubleValue = Me.m_BoxInput.Height

        ' if this mezzanine is parallel then set the orientation to true
        If (Me.m_ThisRule("Orientation").Value = 1) Then
          ' Only a stored value of 1 checks the box; any other value unchecks it.
          Me.OrientationCheck.Value = True
        Else
          Me.OrientationCheck.Value = False
        End If

        ' The table name gets the rules DSN prefix before the stored offset type string is used as
        ' the list key.
        Me.VerticalOffsetTypeList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(Me.VerticalOffsetTypeList.tableName)
        Me.VerticalOffsetTypeList.stringKey = CType(Me.m_ThisRule("VerticalOffsetType").Value, String)
        Me.VerticalOffsetEdit.DoubleValue = CType(Me.m_ThisRule("VerticalOffset").Value, Double)

        'Set up the combo box for the standard type.
        'combo will have UK type beams only
        Dim db As ASRepository.IDatabase
        Dim strSQL As String

        db = ASRepository.DatabaseFactory.CreateDatabase
        ' The connection comes from RulesDbAccess, and the database object only builds the adapter
        ' over it.
        Me.FloorConn = ASBaseLibrary.RulesDbAccess.Connection

        ' DISTINCT makes each type name appear once, so each class is appended to the list once.
        strSQL = "Select distinct TypeNameText from UK_SPT_MezzanineFloor"

        Me.FloorClsAdapt = db.CreateDataAdapter(strSQL, Me.FloorConn)
        Me.FloorDS.Clear()
        Me.FloorClsAdapt.Fill(Me.FloorDS)
        ' The single query fills one table, so Tables(0) holds all the type names.
        Me.FloorClsTable = Me.FloorDS.Tables(0)

        Dim rows As System.Data.DataRowCollection = FloorClsTable.Rows

        For Each r As Object In rows

          ' The first column of each row, the type name, becomes an accepted class.
          Me.BeamProfileList.AppendAcceptedClass(r.Item(0))

        Next

        'Destroy the FloorClsTable.
        Me.FloorClsTable.Reset()
        ' Once the list is built the rows and adapter are dropped; the RulesDbAccess connection is
        ' not closed or disposed here.
        Me.FloorDS.Clear()
        rows.Clear()
        FloorClsAdapt.Dispose()

        Dim UKMezzTable As New DSCODBCCOMLib.OdbcTableClass

        UKMezzTable.SetCurrent(ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName("UK_SPT_MezzanineFloor"))
        ' Searches column 0 of the table for the rule's stored beam profile.
        UKMezzTable.AddSearchCriteria(0, Me.m_ThisRule("BeamProfile").Value)

        Dim UKMezzKey As Object = UKMezzTable.Search()

        ' A key of "-1" means no row matched; the section is still shown but the list is marked
        ' with the not-found message.
        If (UKMezzKey.ToString = "-1") Then

          Me.BeamProfileList.CurrentSection = CType(Me.m_ThisRule("BeamProfile").Value, String)

          'Invalidate the BeamProfileList and set the error property
          Me.InvalidInputIndicator.SetError(Me.BeamProfileList, ASBaseLibrary.GeneralHelpers.DatabaseUtilities.GetUPSString(ERR_SECTION_NOT_FOUND))

        Else

          ' On a match the row's column 2 gives the class, which is set before the section.
          UKMezzTable.SetCurrentKey(UKMezzKey)

          Me.BeamProfileList.CurrentClass = CType(UKMezzTable.GetAt(2), String)
          Me.BeamProfileList.CurrentSection = CStr(Me.m_ThisRule("BeamProfile").Value)

        End If


        ' The CType assignment is overwritten by the If below, so only a stored value of exactly 1
        ' leaves the box checked; for example a stored 2 converts to True but then becomes False.
        Me.OddBeamOrientationCheck.Value = CType(Me.m_ThisRule("OddBeamOrientation").Value, Boolean)
        If (Me.m_ThisRule("OddBeamOrientation").Value = 1) Then
          Me.OddBeamOrientationCheck.Value = True
        Else
          Me.OddBeamOrientationCheck.Value = False
        End If

        Me.FirstBeamOrientationCheck.Value = CType(Me.m_ThisRule("FirstBeamOrientation").Value, Boolean)
        If (Me.m_ThisRule("FirstBeamOrientation").Value = 1) Then
          Me.FirstBeamOrientationCheck.Value = True
        Else
          Me.FirstBeamOrientationCheck.Value = False
        End If

        ' Same rule as the other check boxes: only a stored value of 1 checks it.
        If (Me.m_ThisRule("SOFromOtherEnd").Value = 1) Then
          Me.SOFromOtherEndCheck.Value = True
        Else
          Me.SOFromOtherEndCheck.Value = False
        End If

        ' UpdateDisplay sets and clears m_Initialize itself, so the flag is already False when it
        ' returns.
        Me.UpdateDisplay()
        Me.m_Initialize = False


      Catch ex As Exception

        ' If loading fails, m_Initialize is cleared so later profile changes are still saved.
        Me.m_Initialize = False
        Me.m_ThisRule.Joint.DisplayStringMessage(ex.Message, False)

      End Try
    End Set
  End Property

  'UpdateDisplay method
  'Updates the display of the propertypage
  Public Overrides Sub UpdateDisplay()
    'Enable/Disable depending on if different options for the rotation input list
    'are applicable
    Me.m_Initialize = True

    ' The joint reloads the rule's data before the controls are adjusted.
    Me.m_ThisRule.Joint.LoadData(Me.m_ThisRule)

    ' If the vertical offset is set to standard type then disable it.
    If (Me.VerticalOffsetTypeList.stringKey = "Standard") Then
      ' A "Standard" offset type disables the offset edit, and any other key enables it.
      Me.VerticalOffsetEdit.Enabled = False
    Else
      Me.VerticalOffsetEdit.Enabled = True
    End If

    ' Over-sail shows both offset controls and direct hides both. Inset hides the type list but
    ' forces the edit visible and enabled even when the type is "Standard". Any other floor type
    ' keeps the previous visibility.
    Select Case m_ThisRule.FloorType
      Case eMezzanineFloorTypes.kMezzOverSail
        Me.VerticalOffsetTypeList.Visible = True
        Me.VerticalOffsetEdit.Visible = True
      Case eMezzanineFloorTypes.kMezzDirect
        Me.VerticalOffsetTypeList.Visible = False
        Me.VerticalOffsetEdit.Visible = False
      Case eMezzanineFloorTypes.kMezzInset
        Me.VerticalOffsetTypeList.Visible = False
        Me.VerticalOffsetEdit.Visible = True
        Me.VerticalOffsetEdit.Enabled = True
    End Select

      Me.m_Initialize = False

  End Sub



  'StructBoxLengthEdit_Change method
  Private Sub StructBoxLengthEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StructBoxLengthEdit.ValueChanged
    Try
      ' The field is written, flagged, saved and the construction rebuilt; the error is cleared
      ' only if all of these succeed, and any exception puts its message on the edit.
      Me.m_ThisRule("StructBoxLength").Value = Me.StructBoxLengthEdit.DoubleValue
      ' Set to 1 on each box size edit; no code on this page sets it back.
      Me.m_ThisRule("StructBoxChangedByDlg").Value = 1
      Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
      Me.m_ThisRule.Joint.UpdateDrivenConstruction()
      Me.InvalidInputIndicator.SetError(Me.StructBoxLengthEdit, "")
    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.StructBoxLengthEdit, ex.Message)
    End Try

  End Sub

  'StructBoxWidthEdit_Change method
  Private Sub StructBoxWidthEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StructBoxWidthEdit.ValueChanged
    Try
      ' Same sequence as the length edit, for the width field.
      Me.m_ThisRule("StructBoxWidth").Value = Me.StructBoxWidthEdit.DoubleValue
      Me.m_ThisRule("StructBoxChangedByDlg").Value = 1
      Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
      Me.m_ThisRule.Joint.UpdateDrivenConstruction()
      Me.InvalidInputIndicator.SetError(Me.StructBoxWidthEdit, "")
    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.StructBoxWidthEdit, ex.Message)
    End Try
  End Sub

  'OrientationCheck_ClickEvent method
  'Click Event
  Private Sub OrientationCheck_ClickEvent(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles OrientationCheck.ClickEvent
    Try
      ' Checked is stored as 1 and unchecked as 0, matching the equals-1 test used when the rule
      ' is loaded.
      If (Me.OrientationCheck.Value = True) Then
        Me.m_ThisRule("Orientation").Value = 1
      Else
        Me.m_ThisRule("Orientation").Value = 0
      End If

      ' Save the data and update the joint
      Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
      Me.m_ThisRule.Joint.UpdateDrivenConstruction()

      Me.InvalidInputIndicator.SetError(Me.OrientationCheck, "")
    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.OrientationCheck, ex.Message)
    End Try
  End Sub

  'SOFromOtherEndCheck_ClickEvent method
  'Click Event
  Private Sub SOFromOtherEndCheck_ClickEvent(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles SOFromOtherEndCheck.ClickEvent
    Try
      ' Stored as 1 or 0, the same encoding the setter reads back.
      If (Me.SOFromOtherEndCheck.Value = True) Then
        Me.m_ThisRule("SOFromOtherEnd").Value = 1
      Else
        Me.m_ThisRule("SOFromOtherEnd").Value = 0
      End If

      ' Save the data and update the joint
      Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
      Me.m_ThisRule.Joint.UpdateDrivenConstruction()

      Me.InvalidInputIndicator.SetError(Me.SOFromOtherEndCheck, "")
    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.SOFromOtherEndCheck, ex.Message)
    End Try
  End Sub

  'VerticalOffsetTypeList_SelChange method
  Private Sub VerticalOffsetTypeList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerticalOffsetTypeList.SelChange
    Try
      ' Stores the selected key string, the same value the setter later puts back as stringKey.
      Me.m_ThisRule("VerticalOffsetType").Value = Me.VerticalOffsetTypeList.stringKey

      Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
      Me.m_ThisRule.Joint.UpdateDrivenConstruction()
      Me.InvalidInputIndicator.SetError(Me.VerticalOffsetTypeList, "")
    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.VerticalOffsetTypeList, ex.Message)
    End Try
  End Sub

  'VerticalOffsetEdit_Change method
  Private Sub VerticalOffsetEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerticalOffsetEdit.ValueChanged
    Try
      ' The edit's double value is stored unchanged, with no range check on this page.
      Me.m_ThisRule("VerticalOffset").Value = Me.VerticalOffsetEdit.DoubleValue
      Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
      Me.m_ThisRule.Joint.UpdateDrivenConstruction()
      Me.InvalidInputIndicator.SetError(Me.VerticalOffsetEdit, "")
    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.VerticalOffsetEdit, ex.Message)
    End Try
  End Sub

  'BeamProfileList_ProfileChanged method
  'Handles change event from profile list
  Private Sub BeamProfileList_ProfileChanged(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles BeamProfileList.ProfileChanged
    Try

      ' Profile changes made while the page is being filled are ignored, so loading never writes
      ' the profile back to the rule.
      If Not (Me.m_Initialize) Then

        Me.m_ThisRule("BeamProfile").Value = Me.BeamProfileList.CurrentSection

        ' Save the changes
        Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
        Me.m_ThisRule.Joint.UpdateDrivenConstruction()
        ' Rechecks the new profile against the table and sets or clears the list's error; anything
        ' it throws is caught below and shown on the list.
        Me.UpdateDisplayChange()

      End If

    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.BeamProfileList, ex.Message)
    End Try
  End Sub


  'FirstBeamOrientationCheck_ClickEvent method
  'Click Event
  Private Sub FirstBeamOrientationCheck_ClickEvent(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles FirstBeamOrientationCheck.ClickEvent
    Try
      If (Me.FirstBeamOrientationCheck.Value = True) Then
        Me.m_ThisRule("FirstBeamOrientation").Value = 1
      Else
        Me.m_ThisRule("FirstBeamOrientation").Value = 0
      End If

      ' Save the data and update the joint
      Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
      Me.m_ThisRule.Joint.UpdateDrivenConstruction()

      Me.InvalidInputIndicator.SetError(Me.FirstBeamOrientationCheck, "")
    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.FirstBeamOrientationCheck, ex.Message)
    End Try
  End Sub

  'OddBeamOrientationCheck_ClickEvent method
  'Click Event
  Private Sub OddBeamOrientationCheck_ClickEvent(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles OddBeamOrientationCheck.ClickEvent
    Try
      If (Me.OddBeamOrientationCheck.Value = True) Then
        Me.m_ThisRule("OddBeamOrientation").Value = 1
      Else
        Me.m_ThisRule("OddBeamOrientation").Value = 0
      End If

      ' Save the data and update the joint
      Me.m_ThisRule.Joint.SaveData(Me.m_ThisRule)
      Me.m_ThisRule.Joint.UpdateDrivenConstruction()

      Me.InvalidInputIndicator.SetError(Me.OddBeamOrientationCheck, "")
    Catch ex As Exception
      Me.InvalidInputIndicator.SetError(Me.OddBeamOrientationCheck, ex.Message)
    End Try
  End Sub

  'UpdateDisplayChange method
  Private Sub UpdateDisplayChange()
    Try
      ' Same lookup as the setter, but the table name here is the fixed "AstorRules." prefix
      ' rather than one built by AddAstorRulesDSNToTableName.
      Dim pTable As New DSCODBCCOMLib.OdbcTableClass
      Dim UKMezzKey As Object

      pTable.SetCurrent("AstorRules.UK_SPT_MezzanineFloor")
      pTable.AddSearchCriteria(0, Me.m_ThisRule("BeamProfile").Value)
      UKMezzKey = pTable.Search()

      ' "-1" means the profile was not found and shows the not-found message; any match clears the
      ' error.
      If (UKMezzKey.ToString = "-1") Then
        'Invalidate the BeamProfileList and set the error property
        Me.InvalidInputIndicator.SetError(Me.BeamProfileList, ASBaseLibrary.GeneralHelpers.DatabaseUtilities.GetUPSString(ERR_SECTION_NOT_FOUND))
      Else
        Me.InvalidInputIndicator.SetError(Me.BeamProfileList, "")
      End If

    Catch ex As Exception
      ' Rethrows to BeamProfileList_ProfileChanged, whose handler puts the message on the profile
      ' list.
      Throw ex
    End Try
  End Sub
End Class
