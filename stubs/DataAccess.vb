' Stand-ins for the host's data libraries, all reading the rules database of
' ASBaseLibrary.RulesDbAccess: DSCODBCCOMLib (table searches), DSCPROFILESACCESSCOMLib (the
' section library) and ASRepository (data adapters).
Imports ASBaseLibrary
Imports Mono.Data.Sqlite
Imports System.Data.Common

Namespace DSCODBCCOMLib

    ''' <summary>
    ''' A table of the rules database, searched by column position. Row keys are SQLite row ids,
    ''' so they are above 0.
    ''' </summary>
    Public Class OdbcTable
        Private m_Table As String
        Private ReadOnly m_Criteria As New SortedDictionary(Of Integer, Object)
        Private m_Key As Object = -1

        ''' <summary>Takes "AstorRules.Table" or "Table", and clears the criteria.</summary>
        Public Sub SetCurrent(ByVal tableName As String)
            m_Table = GeneralHelpers.RemoveAstorRulesDSN(tableName)
            m_Criteria.Clear()
        End Sub

        ''' <summary>A second value for the same column replaces the first.</summary>
        Public Sub AddSearchCriteria(ByVal column As Integer, ByVal value As Object)
            m_Criteria(column) = value
        End Sub

        ''' <summary>The key of the first row that matches every criterion, or -1.</summary>
        Public Function Search() As Object
            Dim columns As List(Of Object()) = RulesDbAccess.Rows("SELECT name FROM pragma_table_info(@p0) ORDER BY cid", m_Table)
            Dim where As String = "1 = 1"
            Dim values As New List(Of Object)
            For Each c As KeyValuePair(Of Integer, Object) In m_Criteria
                where &= " AND """ & CStr(columns(c.Key)(0)) & """ = @p" & values.Count
                values.Add(c.Value)
            Next
            Dim keys As List(Of Object()) = RulesDbAccess.Rows("SELECT rowid FROM """ & m_Table & """ WHERE " & where & " ORDER BY rowid LIMIT 1", values.ToArray())
            Return If(keys.Count = 0, CObj(-1), CLng(keys(0)(0)))
        End Function

        Public Sub SetCurrentKey(ByVal key As Object)
            m_Key = key
        End Sub

        ''' <summary>The value of a column, by position, in the current row.</summary>
        Public Function GetAt(ByVal column As Integer) As Object
            Dim rows As List(Of Object()) = RulesDbAccess.Rows("SELECT * FROM """ & m_Table & """ WHERE rowid = @p0", m_Key)
            If rows.Count = 0 Then Throw New InvalidOperationException("No current row in " & m_Table & ".")
            Return rows(0)(column)
        End Function
    End Class

    Public Class OdbcTableClass
        Inherits OdbcTable
    End Class

End Namespace

Namespace DSCPROFILESACCESSCOMLib

    ''' <summary>A section of the section library (table Profiles).</summary>
    Public Class ProfType
        Private m_Height, m_Width As Double

        Public Sub createProfType(ByVal sectionClass As String, ByVal section As String)
            Dim rows As List(Of Object()) = RulesDbAccess.Rows("SELECT Height, Width FROM Profiles WHERE Class = @p0 AND Section = @p1", sectionClass, section)
            If rows.Count = 0 Then Throw New ArgumentException("The section library has no " & sectionClass & " " & section & ".")
            m_Height = CDbl(rows(0)(0))
            m_Width = CDbl(rows(0)(1))
        End Sub

        ''' <summary>1 is the section height, 2 the flange width.</summary>
        Public Function getGeometricalData(ByVal index As Integer) As Double
            Select Case index
                Case 1 : Return m_Height
                Case 2 : Return m_Width
            End Select
            Throw New ArgumentOutOfRangeException("index")
        End Function
    End Class

    Public Class ProfTypeClass
        Inherits ProfType
    End Class

End Namespace

Namespace ASRepository

    Public Interface IDatabase
        Function CreateDataAdapter(ByVal sql As String, ByVal connection As DbConnection) As DbDataAdapter
    End Interface

    Public NotInheritable Class DatabaseFactory
        Public Shared Function CreateDatabase() As IDatabase
            Return New SqliteDatabase
        End Function

        Private Class SqliteDatabase
            Implements IDatabase

            Public Function CreateDataAdapter(ByVal sql As String, ByVal connection As DbConnection) As DbDataAdapter Implements IDatabase.CreateDataAdapter
                Return New SqliteDataAdapter(New SqliteCommand(sql, CType(connection, SqliteConnection)))
            End Function
        End Class
    End Class

End Namespace
