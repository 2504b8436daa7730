Option Strict Off
Option Explicit On

Partial Class Parameters
	Inherits ASBaseLibrary.ASPropertyPageBase

#Region " Windows Form Code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StartGapEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents StartCentresEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents CentersOfPairsEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents CenBTWpairsEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents IsEquispacedCheck As AxASTCONTROLSLib.AxAstCheckBoxControl
    Friend WithEvents EndGapEdit As AxASTCONTROLSLib.AxAstUnitControl
    Friend WithEvents AdjEqCleatHolesCheck As AxASTCONTROLSLib.AxAstCheckBoxControl
    Friend WithEvents PageBmp As AxASTCONTROLSLib.AxAstControls

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Parameters))
        Me.StartGapEdit = New AxASTCONTROLSLib.AxAstUnitControl
        Me.StartCentresEdit = New AxASTCONTROLSLib.AxAstUnitControl
        Me.CentersOfPairsEdit = New AxASTCONTROLSLib.AxAstUnitControl
        Me.CenBTWpairsEdit = New AxASTCONTROLSLib.AxAstUnitControl
        Me.IsEquispacedCheck = New AxASTCONTROLSLib.AxAstCheckBoxControl
        Me.EndGapEdit = New AxASTCONTROLSLib.AxAstUnitControl
        Me.AdjEqCleatHolesCheck = New AxASTCONTROLSLib.AxAstCheckBoxControl
        Me.PageBmp = New AxASTCONTROLSLib.AxAstControls
        CType(Me.StartGapEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartCentresEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CentersOfPairsEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CenBTWpairsEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsEquispacedCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EndGapEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdjEqCleatHolesCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StartGapEdit
        '
        Me.StartGapEdit.Location = New System.Drawing.Point(7, 10)
        Me.StartGapEdit.Name = "StartGapEdit"
        Me.StartGapEdit.OcxState = CType(resources.GetObject("StartGapEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StartGapEdit.Size = New System.Drawing.Size(280, 20)
        Me.StartGapEdit.TabIndex = 1
        '
        'StartCentresEdit
        '
        Me.StartCentresEdit.Location = New System.Drawing.Point(7, 40)
        Me.StartCentresEdit.Name = "StartCentresEdit"
        Me.StartCentresEdit.OcxState = CType(resources.GetObject("StartCentresEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StartCentresEdit.Size = New System.Drawing.Size(280, 20)
        Me.StartCentresEdit.TabIndex = 2
        '
        'CentersOfPairsEdit
        '
        Me.CentersOfPairsEdit.Location = New System.Drawing.Point(7, 70)
        Me.CentersOfPairsEdit.Name = "CentersOfPairsEdit"
        Me.CentersOfPairsEdit.OcxState = CType(resources.GetObject("CentersOfPairsEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CentersOfPairsEdit.Size = New System.Drawing.Size(280, 20)
        Me.CentersOfPairsEdit.TabIndex = 3
        '
        'CenBTWpairsEdit
        '
        Me.CenBTWpairsEdit.Location = New System.Drawing.Point(7, 100)
        Me.CenBTWpairsEdit.Name = "CenBTWpairsEdit"
        Me.CenBTWpairsEdit.OcxState = CType(resources.GetObject("CenBTWpairsEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CenBTWpairsEdit.Size = New System.Drawing.Size(280, 20)
        Me.CenBTWpairsEdit.TabIndex = 4
        '
        'IsEquispacedCheck
        '
        Me.IsEquispacedCheck.Location = New System.Drawing.Point(7, 130)
        Me.IsEquispacedCheck.Name = "IsEquispacedCheck"
        Me.IsEquispacedCheck.OcxState = CType(resources.GetObject("IsEquispacedCheck.OcxState"), System.Windows.Forms.AxHost.State)
        Me.IsEquispacedCheck.Size = New System.Drawing.Size(167, 20)
        Me.IsEquispacedCheck.TabIndex = 5
        '
        'EndGapEdit
        '
        Me.EndGapEdit.Location = New System.Drawing.Point(7, 160)
        Me.EndGapEdit.Name = "EndGapEdit"
        Me.EndGapEdit.OcxState = CType(resources.GetObject("EndGapEdit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.EndGapEdit.Size = New System.Drawing.Size(280, 20)
        Me.EndGapEdit.TabIndex = 6
        '
        'AdjEqCleatHolesCheck
        '
        Me.AdjEqCleatHolesCheck.Location = New System.Drawing.Point(7, 190)
        Me.AdjEqCleatHolesCheck.Name = "AdjEqCleatHolesCheck"
        Me.AdjEqCleatHolesCheck.OcxState = CType(resources.GetObject("AdjEqCleatHolesCheck.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AdjEqCleatHolesCheck.Size = New System.Drawing.Size(167, 20)
        Me.AdjEqCleatHolesCheck.TabIndex = 7
        '
        'PageBmp
        '
        Me.PageBmp.Location = New System.Drawing.Point(317, 10)
        Me.PageBmp.Name = "PageBmp"
        Me.PageBmp.OcxState = CType(resources.GetObject("PageBmp.OcxState"), System.Windows.Forms.AxHost.State)
        Me.PageBmp.Size = New System.Drawing.Size(200, 200)
        Me.PageBmp.TabIndex = 8
        '
        'Parameters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(525, 229)
        Me.Controls.Add(Me.PageBmp)
        Me.Controls.Add(Me.AdjEqCleatHolesCheck)
        Me.Controls.Add(Me.EndGapEdit)
        Me.Controls.Add(Me.IsEquispacedCheck)
        Me.Controls.Add(Me.CenBTWpairsEdit)
        Me.Controls.Add(Me.CentersOfPairsEdit)
        Me.Controls.Add(Me.StartCentresEdit)
        Me.Controls.Add(Me.StartGapEdit)
        Me.Name = "Parameters"
        CType(Me.StartGapEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartCentresEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CentersOfPairsEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CenBTWpairsEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsEquispacedCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EndGapEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdjEqCleatHolesCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
