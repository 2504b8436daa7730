' Stand-in for ASBaseLibrary, the host's framework for joint rules: rule properties and their
' validations, the rule base class, the property sheet's pages, the helpers the rule calls and the
' rules database (an in-memory SQLite database built from the .sql files beside the assemblies).
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib
Imports DSCODBCCOMLib
Imports Mono.Data.Sqlite
Imports System.Data.Common
Imports System.IO

Namespace ASBaseLibrary

    Public Enum ePersistency
        Persistent = 0
        NonPersistent = 1
    End Enum

    Public Enum AstorBOMImages
        MezzIsoBmp_192 = 192
        MezzIsoBmp_193 = 193
        MezzIsoBmp_197 = 197
    End Enum

    Public Class CancelRuleException
        Inherits Exception

        Public Sub New()
            MyBase.New("The rule was cancelled.")
        End Sub
    End Class

    ''' <summary>A check of a value given to a rule property.</summary>
    Public MustInherit Class Validation
        Public MustOverride Function IsValid(ByVal value As Object) As Boolean
    End Class

    Public Class NumericValidation
        Inherits Validation

        Public Overrides Function IsValid(ByVal value As Object) As Boolean
            Return IsNumeric(value)
        End Function
    End Class

    Public Class NonNegativeValidation
        Inherits Validation

        Public Overrides Function IsValid(ByVal value As Object) As Boolean
            Return IsNumeric(value) AndAlso CDbl(value) >= 0
        End Function
    End Class

    Public Class JointProperty
        Public ReadOnly Name As String
        Public ReadOnly Persistency As ePersistency
        Private ReadOnly m_Validation As Validation
        Private m_Value As Object

        Friend Sub New(ByVal name As String, ByVal value As Object, ByVal persistency As ePersistency, ByVal validation As Validation)
            Me.Name = name : m_Value = value : Me.Persistency = persistency : m_Validation = validation
        End Sub

        ''' <summary>A value that the validation rejects is refused with a message.</summary>
        Public Property Value() As Object
            Get
                Return m_Value
            End Get
            Set(ByVal value As Object)
                If m_Validation IsNot Nothing AndAlso Not m_Validation.IsValid(value) Then
                    Throw New ArgumentException(String.Format("{0} is not a valid value for {1}.", value, Name))
                End If
                m_Value = value
            End Set
        End Property

        Friend Sub Load(ByVal value As Object)
            m_Value = value
        End Sub
    End Class

    Public Class JointPropertyCollection
        Implements IEnumerable(Of JointProperty)
        Private ReadOnly m_Items As New Dictionary(Of String, JointProperty)

        ''' <summary>
        ''' The version and the two flags are the host's bookkeeping; the stand-in keeps the name,
        ''' value, persistency and validation.
        ''' </summary>
        Public Sub Add(ByVal name As String, ByVal defaultValue As Object, ByVal persistency As ePersistency, ByVal version As Integer, _
                       Optional ByVal validation As Validation = Nothing, Optional ByVal flag1 As Boolean = True, Optional ByVal flag2 As Boolean = False)
            m_Items(name) = New JointProperty(name, defaultValue, persistency, validation)
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As JointProperty
            Get
                Return m_Items(name)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of JointProperty) Implements IEnumerable(Of JointProperty).GetEnumerator
            Return m_Items.Values.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' The base of every rule. The joint is handed in by IJoint.Rule.
    ''' </summary>
    Public MustInherit Class ASRuleBase
        Private m_Joint As IJoint
        Public ReadOnly Property JointProperties As New JointPropertyCollection
        Public Property TemplateTableName As String
        Public Property DefaultsTableName As String
        Public Property Version As Integer
        Public Property ApplicationPrompt As Integer
        Public ReadOnly Property DefaultsTable As OdbcTable = New OdbcTable

        Default Public ReadOnly Property Item(ByVal name As String) As JointProperty
            Get
                Return JointProperties(name)
            End Get
        End Property

        Public Property Joint() As IJoint
            Get
                Return m_Joint
            End Get
            Friend Set(ByVal value As IJoint)
                m_Joint = value
            End Set
        End Property

        Public ReadOnly Property ThisJoint() As IJoint
            Get
                Return m_Joint
            End Get
        End Property

        ''' <summary>The joint's property sheet, shared by every instance that rebuilds it.</summary>
        Public ReadOnly Property Dialogs() As Dialogs
            Get
                Return m_Joint.Dialogs
            End Get
        End Property

        Public Overridable Sub Query(ByVal pAstUI As AstUI)
        End Sub

        Public Overridable Sub CreateObjects()
        End Sub

        ''' <summary>Hands each page of Dialogs this rule and gives it to the host.</summary>
        Public Overridable Sub GetUserPages(ByVal pagesRet As RulePageArray, ByVal pPropSheetData As PropertySheetData)
            For i As Integer = 0 To Dialogs.Pages.Count - 1
                Dialogs.Pages(i).CurrentRule = Me
                pagesRet.Pages.Add(Dialogs.Pages(i))
                pagesRet.TitleIds.Add(Dialogs.TitleIds(i))
            Next
        End Sub

        Public Overridable Function GetFeatureName(ByRef FeatureName As String) As Boolean
            Return False
        End Function
    End Class

    Public Class Dialogs
        Public FirstPageBitmap As Integer
        Public MainTitle As Integer
        Friend ReadOnly Pages As New List(Of ASPropertyPageBase)
        Friend ReadOnly TitleIds As New List(Of Integer)

        Public Sub Add(ByVal page As ASPropertyPageBase, ByVal titleId As Integer)
            Pages.Add(page)
            TitleIds.Add(titleId)
        End Sub

        Public Sub UpdateDisplays()
            For Each page As ASPropertyPageBase In Pages
                page.UpdateDisplay()
            Next
        End Sub
    End Class

    Public Class ASPropertyPageBase
        Inherits Form
        Public ReadOnly InvalidInputIndicator As New ErrorProvider
        Public Overridable Property CurrentRule As ASRuleBase

        Public Sub New()
            AutoScale = False
        End Sub

        Public Overridable Sub UpdateDisplay()
        End Sub

        ''' <summary>
        ''' The host scales its ActiveX controls here. The stand-in pages keep their designed size
        ''' (AutoScale is off): Mono's scaling would hide the error icons set before a page shows.
        ''' </summary>
        Public Sub ScaleAxHostControls()
        End Sub
    End Class

    Public NotInheritable Class ConstructionHelpers
        Public Shared Function ConstructRole(ByVal name As String, ByVal classType As eClassType, ByVal flag As Boolean) As Role
            Return New Role(name)
        End Function
    End Class

    Public NotInheritable Class CreateASObjects
        ''' <summary>
        ''' nx by ny single holes on a grid centred on the CS origin: nx along its X, ny along its Y.
        ''' </summary>
        Public Shared Function CreateRectangularHoles(ByVal beam As StraightBeam, ByVal cs As CS3d, ByVal width As Double, ByVal length As Double, _
                                                      ByVal nx As Integer, ByVal ny As Integer, ByVal dx As Double, ByVal dy As Double) As AstObjectsArr
            Dim holes As New AstObjectsArr
            For i As Integer = 0 To nx - 1
                For j As Integer = 0 To ny - 1
                    Dim step1 As Vector3d = cs.XAxis, step2 As Vector3d = cs.YAxis
                    step1.Multiply((i - (nx - 1) / 2.0) * dx)
                    step2.Multiply((j - (ny - 1) / 2.0) * dy)
                    Dim p As Point3d = cs.Origin
                    p.Add(step1) : p.Add(step2)
                    holes.Add(New Hole(beam, Nothing, eHoleType.kRectangularHole, width, p))
                Next
            Next
            Return holes
        End Function
    End Class

    Public NotInheritable Class GeneralHelpers
        Private Const DSN As String = "AstorRules."

        Public Shared Function AddAstorRulesDSNToTableName(ByVal tableName As String) As String
            Return If(tableName.StartsWith(DSN), tableName, DSN & tableName)
        End Function

        ''' <summary>The table name without its "AstorRules." prefix, if it has one.</summary>
        Friend Shared Function RemoveAstorRulesDSN(ByVal tableName As String) As String
            Return If(tableName.StartsWith(DSN), tableName.Substring(DSN.Length), tableName)
        End Function

        Public NotInheritable Class DatabaseUtilities
            ''' <summary>The text of a message id from the rules database's string table.</summary>
            Public Shared Function GetUPSString(ByVal id As Integer) As String
                Dim rows As List(Of Object()) = RulesDbAccess.Rows("SELECT Text FROM UPSStrings WHERE ID = @p0", id)
                Return If(rows.Count = 0, "#" & id, CStr(rows(0)(0)))
            End Function
        End Class
    End Class

    Public NotInheritable Class RulesDbAccess
        Private Shared s_Connection As SqliteConnection

        ''' <summary>
        ''' One shared connection to an in-memory database, built once from the .sql files beside
        ''' this assembly. It stays open: closing it would lose the database.
        ''' </summary>
        Public Shared ReadOnly Property Connection() As DbConnection
            Get
                If s_Connection Is Nothing Then
                    Dim conn As New SqliteConnection("Data Source=:memory:")
                    conn.Open()
                    Dim folder As String = Path.GetDirectoryName(New Uri(GetType(RulesDbAccess).Assembly.CodeBase).LocalPath)
                    For Each file As String In Directory.GetFiles(folder, "*.sql")
                        Using cmd As New SqliteCommand(IO.File.ReadAllText(file), conn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                    s_Connection = conn
                End If
                Return s_Connection
            End Get
        End Property

        ''' <summary>The rows of a query whose values are bound to @p0, @p1, ...</summary>
        Friend Shared Function Rows(ByVal sql As String, ByVal ParamArray values() As Object) As List(Of Object())
            Dim result As New List(Of Object())
            Using cmd As New SqliteCommand(sql, CType(Connection, SqliteConnection))
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        result.Add(row)
                    End While
                End Using
            End Using
            Return result
        End Function
    End Class

End Namespace
