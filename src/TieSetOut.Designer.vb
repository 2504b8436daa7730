<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TieSetOut
    Inherits ASBaseLibrary.ASPropertyPageBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TiePositionsList As AxASTCONTROLSLib.AxAstComboTableControl
    Friend WithEvents Setout1_UDEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents Setout2_UDEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents Setout3_UDEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents NoOfContSpansEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents PageBmp As AxASTCONTROLSLib.AxAstControls

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TieSetOut))
        Me.TiePositionsList = New AxASTCONTROLSLib.AxAstComboTableControl()
        Me.Setout1_UDEdit = New AxASTCONTROLSLib.AxAstUnitControl()
        Me.Setout2_UDEdit = New AxASTCONTROLSLib.AxAstUnitControl()
        Me.Setout3_UDEdit = New AxASTCONTROLSLib.AxAstUnitControl()
        Me.NoOfContSpansEdit = New AxASTCONTROLSLib.AxAstUnitControl()
        Me.PageBmp = New AxASTCONTROLSLib.AxAstControls()
        CType(Me.InvalidInputIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TiePositionsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Setout1_UDEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Setout2_UDEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Setout3_UDEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NoOfContSpansEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TiePositionsList
        '
        Me.TiePositionsList.Location = New System.Drawing.Point(7, 10)
        Me.TiePositionsList.Name = "TiePositionsList"
        Me.TiePositionsList.OcxState = CType(resources.GetObject("TiePositionsList.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TiePositionsList.tableName = "UK_CMB_TiePositions_Mezz"
        Me.TiePositionsList.Size = New System.Drawing.Size(297, 21)
        Me.TiePositionsList.TabIndex = 2
        '
        'Setout1_UDEdit
        '
        Me.Setout1_UDEdit.Location = New System.Drawing.Point(7, 40)
        Me.Setout1_UDEdit.Name = "Setout1_UDEdit"
        Me.Setout1_UDEdit.OcxState = CType(resources.GetObject("Setout1_UDEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Setout1_UDEdit.Size = New System.Drawing.Size(280, 20)
        Me.Setout1_UDEdit.TabIndex = 3
        '
        'Setout2_UDEdit
        '
        Me.Setout2_UDEdit.Location = New System.Drawing.Point(7, 70)
        Me.Setout2_UDEdit.Name = "Setout2_UDEdit"
        Me.Setout2_UDEdit.OcxState = CType(resources.GetObject("Setout2_UDEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Setout2_UDEdit.Size = New System.Drawing.Size(280, 20)
        Me.Setout2_UDEdit.TabIndex = 4
        '
        'Setout3_UDEdit
        '
        Me.Setout3_UDEdit.Location = New System.Drawing.Point(7, 100)
        Me.Setout3_UDEdit.Name = "Setout3_UDEdit"
        Me.Setout3_UDEdit.OcxState = CType(resources.GetObject("Setout3_UDEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Setout3_UDEdit.Size = New System.Drawing.Size(280, 20)
        Me.Setout3_UDEdit.TabIndex = 5
        '
        'NoOfContSpansEdit
        '
        Me.NoOfContSpansEdit.Location = New System.Drawing.Point(7, 130)
        Me.NoOfContSpansEdit.Name = "NoOfContSpansEdit"
        Me.NoOfContSpansEdit.OcxState = CType(resources.GetObject("NoOfContSpansEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.NoOfContSpansEdit.Size = New System.Drawing.Size(280, 20)
        Me.NoOfContSpansEdit.TabIndex = 6
        '
        'PageBmp
        '
        Me.PageBmp.Location = New System.Drawing.Point(317, 10)
        Me.PageBmp.Name = "PageBmp"
        Me.PageBmp.OcxState = CType(resources.GetObject("PageBmp.OcxState"), System.Windows.Forms.AxHost.State)
        Me.PageBmp.Size = New System.Drawing.Size(200, 200)
        Me.PageBmp.TabIndex = 7
        '
        'TieSetOut
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(525, 229)
        Me.Controls.Add(Me.PageBmp)
        Me.Controls.Add(Me.NoOfContSpansEdit)
        Me.Controls.Add(Me.Setout3_UDEdit)
        Me.Controls.Add(Me.Setout2_UDEdit)
        Me.Controls.Add(Me.Setout1_UDEdit)
        Me.Controls.Add(Me.TiePositionsList)
        Me.Name = "TieSetOut"
        CType(Me.InvalidInputIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TiePositionsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Setout1_UDEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Setout2_UDEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Setout3_UDEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NoOfContSpansEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
