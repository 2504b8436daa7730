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

        Private Shared Function Command(ByVal sql As String) As SqliteCommand
            Return New SqliteCommand(sql, CType(RulesDbAccess.Connection, SqliteConnection))
        End Function

        ''' <summary>Takes "AstorRules.Table" or "Table", and clears the criteria.</summary>
        Public Sub SetCurrent(ByVal tableName As String)
            m_Table = tableName.Substring(tableName.IndexOf("."c) + 1)
            m_Criteria.Clear()
        End Sub

        ''' <summary>A second value for the same column replaces the first.</summary>
        Public Sub AddSearchCriteria(ByVal column As Integer, ByVal value As Object)
            m_Criteria(column) = value
        End Sub

        ''' <summary>The key of the first row that matches every criterion, or -1.</summary>
        Public Function Search() As Object
            Dim names As New List(Of String)
            Using cmd As SqliteCommand = Command("SELECT * FROM """ & m_Table & """ LIMIT 0"), reader As DbDataReader = cmd.ExecuteReader()
                For i As Integer = 0 To reader.FieldCount - 1
                    names.Add(reader.GetName(i))
                Next
            End Using
            Using cmd As SqliteCommand = Command("")
                Dim where As String = "1 = 1"
                For Each c As KeyValuePair(Of Integer, Object) In m_Criteria
                    where &= " AND """ & names(c.Key) & """ = @p" & c.Key
                    cmd.Parameters.AddWithValue("@p" & c.Key, c.Value)
                Next
                cmd.CommandText = "SELECT rowid FROM """ & m_Table & """ WHERE " & where & " ORDER BY rowid LIMIT 1"
                Dim key As Object = cmd.ExecuteScalar()
                Return If(key Is Nothing, CObj(-1), CLng(key))
            End Using
        End Function

        Public Sub SetCurrentKey(ByVal key As Object)
            m_Key = key
        End Sub

        ''' <summary>The value of a column, by position, in the current row.</summary>
        Public Function GetAt(ByVal column As Integer) As Object
            Using cmd As SqliteCommand = Command("SELECT * FROM """ & m_Table & """ WHERE rowid = @key")
                cmd.Parameters.AddWithValue("@key", m_Key)
                Using reader As DbDataReader = cmd.ExecuteReader()
                    If Not reader.Read() Then Throw New InvalidOperationException("No current row in " & m_Table & ".")
                    Return reader.GetValue(column)
                End Using
            End Using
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
            Using cmd As New SqliteCommand("SELECT Height, Width FROM Profiles WHERE Class = @cls AND Section = @sec", _
                                           CType(RulesDbAccess.Connection, SqliteConnection))
                cmd.Parameters.AddWithValue("@cls", sectionClass)
                cmd.Parameters.AddWithValue("@sec", section)
                Using reader As DbDataReader = cmd.ExecuteReader()
                    If Not reader.Read() Then Throw New ArgumentException("The section library has no " & sectionClass & " " & section & ".")
                    m_Height = reader.GetDouble(0)
                    m_Width = reader.GetDouble(1)
                End Using
            End Using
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
