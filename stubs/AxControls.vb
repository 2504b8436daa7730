' Stand-in for AxASTCONTROLSLib, the host's ActiveX controls on the property pages: plain Windows
' Forms controls. Each one's caption is its Name. Their events fire on the user's action only,
' which is one public method a control (typing, ticking or picking in the window calls it);
' ProfileChanged also fires when CurrentClass or CurrentSection is set.
Imports ASBaseLibrary
Imports System.ComponentModel
Imports System.Globalization

Namespace AxASTCONTROLSLib

    Public Class AxAstControlBase
        Inherits UserControl
        Implements ISupportInitialize
        Protected ReadOnly Caption As New Label With {.Dock = DockStyle.Left, .Width = 130}
        ''' <summary>
        ''' OcxState is only stored here and nothing reads it, unlike a control wrapper derived from
        ''' AxHost, where the state set before EndInit is loaded into the ActiveX control.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
            Caption.Text = Name
        End Sub
    End Class

    Public Class AxAstUnitControl
        Inherits AxAstControlBase
        Private ReadOnly Box As New TextBox With {.Dock = DockStyle.Fill}
        Private m_Value As Double
        Public Event ValueChanged As EventHandler

        Public Sub New()
            Controls.Add(Box)
            Controls.Add(Caption)
            AddHandler Box.Leave, Sub() If Box.Text <> Format(m_Value) Then TypeValue(Box.Text)
            AddHandler Box.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then TypeValue(Box.Text)
        End Sub

        Private Shared Function Format(ByVal value As Double) As String
            Return value.ToString(CultureInfo.InvariantCulture)
        End Function

        Public Property DoubleValue() As Double
            Get
                Return m_Value
            End Get
            Set(ByVal value As Double)
                m_Value = value
                Box.Text = Format(value)
            End Set
        End Property

        Public Property IntegerValue() As Integer
            Get
                Return CInt(m_Value)
            End Get
            Set(ByVal value As Integer)
                DoubleValue = value
            End Set
        End Property

        ''' <summary>The user types a number; other text puts the old value back.</summary>
        Public Sub TypeValue(ByVal text As String)
            Dim value As Double
            If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, value) Then
                DoubleValue = value
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            Else
                DoubleValue = m_Value
            End If
        End Sub
    End Class

    Public Class AxAstCheckBoxControl
        Inherits AxAstControlBase
        Private ReadOnly Box As New CheckBox With {.Dock = DockStyle.Fill, .AutoCheck = False}
        Public Event ClickEvent As EventHandler

        Public Sub New()
            Controls.Add(Box)
            AddHandler Box.Click, Sub() Tick(Not Value)
        End Sub

        Public Overrides Sub EndInit()
            Box.Text = Name
        End Sub

        Public Property Value() As Boolean
            Get
                Return Box.Checked
            End Get
            Set(ByVal value As Boolean)
                Box.Checked = value
            End Set
        End Property

        ''' <summary>The user ticks or clears the box.</summary>
        Public Sub Tick(ByVal ticked As Boolean)
            Value = ticked
            RaiseEvent ClickEvent(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' A list of the rows of a rules table: column 0 is the key, column 1 the text shown.
    ''' </summary>
    Public Class AxAstComboTableControl
        Inherits AxAstControlBase
        Private ReadOnly List As New ComboBox With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly m_Keys As New List(Of String)
        Private m_TableName, m_Key As String
        Public Event SelChange As EventHandler

        Public Sub New()
            Controls.Add(List)
            Controls.Add(Caption)
            AddHandler List.SelectionChangeCommitted, Sub() Pick(m_Keys(List.SelectedIndex))
        End Sub

        Public Property tableName() As String
            Get
                Return m_TableName
            End Get
            Set(ByVal value As String)
                m_TableName = value
                m_Keys.Clear()
                List.Items.Clear()
                For Each row As Object() In RulesDbAccess.Rows("SELECT * FROM """ & GeneralHelpers.RemoveAstorRulesDSN(value) & """")
                    m_Keys.Add(CStr(row(0)))
                    List.Items.Add(CStr(row(1)))
                Next
                stringKey = m_Key
            End Set
        End Property

        Public Property stringKey() As String
            Get
                Return m_Key
            End Get
            Set(ByVal value As String)
                m_Key = value
                List.SelectedIndex = m_Keys.IndexOf(value)
            End Set
        End Property

        ''' <summary>The user picks the row of this key.</summary>
        Public Sub Pick(ByVal key As String)
            stringKey = key
            RaiseEvent SelChange(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' A section picker: the accepted classes, and the sections of the current class from the
    ''' section library.
    ''' </summary>
    Public Class AxAstComboProfile
        Inherits AxAstControlBase
        Private ReadOnly Classes As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly Sections As New ComboBox With {.Dock = DockStyle.Top}
        Private m_Class, m_Section As String
        Public Event ProfileChanged As EventHandler

        Public Sub New()
            Controls.Add(Sections)
            Controls.Add(Classes)
            Controls.Add(Caption)
            AddHandler Classes.SelectionChangeCommitted, Sub() ListSections(CStr(Classes.SelectedItem))
            AddHandler Sections.SelectionChangeCommitted, Sub() PickSection(CStr(Classes.SelectedItem), CStr(Sections.SelectedItem))
        End Sub

        Public Sub AppendAcceptedClass(ByVal sectionClass As String)
            If Not Classes.Items.Contains(sectionClass) Then Classes.Items.Add(sectionClass)
        End Sub

        Private Sub ListSections(ByVal sectionClass As String)
            m_Class = sectionClass
            Classes.SelectedItem = sectionClass
            Sections.Items.Clear()
            For Each row As Object() In RulesDbAccess.Rows("SELECT Section FROM Profiles WHERE Class = @p0", sectionClass)
                Sections.Items.Add(row(0))
            Next
            Sections.Text = m_Section
        End Sub

        Public Property CurrentClass() As String
            Get
                Return m_Class
            End Get
            Set(ByVal value As String)
                ListSections(value)
                RaiseEvent ProfileChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property CurrentSection() As String
            Get
                Return m_Section
            End Get
            Set(ByVal value As String)
                m_Section = value
                Sections.Text = value
                RaiseEvent ProfileChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The user picks a section of a class.</summary>
        Public Sub PickSection(ByVal sectionClass As String, ByVal section As String)
            ListSections(sectionClass)
            CurrentSection = section
        End Sub
    End Class

    ''' <summary>A picture by key. The art is not here, so it is a blank placeholder.</summary>
    Public Class AxAstControls
        Inherits AxAstControlBase
        Public Property Key As Integer

        Public Sub New()
            BorderStyle = BorderStyle.FixedSingle
        End Sub
    End Class

    Public Class AxAstStaticDBTextControl
        Inherits AxAstControlBase

        Public Sub New()
            Caption.Dock = DockStyle.Fill
            Controls.Add(Caption)
        End Sub
    End Class

End Namespace
