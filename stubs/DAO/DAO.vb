' Stand-in for Microsoft DAO (Data Access Objects, the COM library of the Jet engine) with only the
' members QuartzVS calls: DBEngine.OpenDatabase, Database.OpenRecordset/Close, Recordset.EOF/MoveNext/Close/
' Fields(name).Value. The work is handed to SQLite through Mono.Data.Sqlite: the database file is an
' SQLite file, and the caller's Jet SQL is run after JetSql turns Jet's dialect into SQLite's.

Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Public Enum RecordsetTypeEnum
    dbOpenTable = 1
    dbOpenDynaset = 2
    dbOpenSnapshot = 4
End Enum

Public Class DBEngine
    ''' <summary>Opens the database file. Options (exclusive) and Connect (";Pwd=…", Jet's password)
    ''' have no counterpart in SQLite and are not used; ReadOnly opens it read-only.</summary>
    Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = False, Optional ByVal Connect As Object = "") As Database
        If Not IO.File.Exists(Name) Then Throw New IO.FileNotFoundException("'" & Name & "' が見つかりません。", Name)
        Dim cn As New SqliteConnection("Data Source=" & Name & ";Version=3;Read Only=" & CBool([ReadOnly]))
        cn.Open()
        Return New Database(cn)
    End Function
End Class

Public Class DBEngineClass
    Inherits DBEngine
End Class

Public Class Database
    Private cn As SqliteConnection

    Friend Sub New(ByVal connection As SqliteConnection)
        cn = connection
    End Sub

    ''' <summary>Runs the query and keeps all its rows, as a snapshot does.</summary>
    Public Function OpenRecordset(ByVal Name As String, Optional ByVal Type As Object = RecordsetTypeEnum.dbOpenSnapshot) As Recordset
        Using cmd As New SqliteCommand(JetSql(Name), cn)
            Using rd As SqliteDataReader = cmd.ExecuteReader()
                Return New Recordset(rd)
            End Using
        End Using
    End Function

    Public Sub Close()
        cn.Close()
    End Sub

    ''' <summary>Jet SQL to SQLite: outside string literals the text stays as it is (SQLite reads
    ''' [bracketed] names and True/False itself); the literal after Like has Jet's wildcards * and ?
    ''' turned into % and _, while a % or _ of its own stays literal (escaped with \).</summary>
    Public Shared Function JetSql(ByVal sql As String) As String
        Dim sb As New Text.StringBuilder
        Dim i As Integer = 0
        Do While i < sql.Length
            Dim c As Char = sql(i)
            If c = "'"c Then
                Dim j As Integer = i + 1
                Do While j < sql.Length
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then j += 1 Else Exit Do
                    End If
                    j += 1
                Loop
                Dim lit As String = sql.Substring(i, Math.Min(j, sql.Length - 1) - i + 1)
                If Text.RegularExpressions.Regex.IsMatch(sb.ToString(), "\bLike\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    lit = lit.Replace("\", "\\").Replace("%", "\%").Replace("_", "\_").Replace("*", "%").Replace("?", "_") & " Escape '\'"
                End If
                sb.Append(lit)
                i = j + 1
            Else
                sb.Append(c)
                i += 1
            End If
        Loop
        Return sb.ToString()
    End Function
End Class

Public Class Recordset
    Private names As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private rows As New List(Of Object())
    Private pos As Integer = 0

    Friend Sub New(ByVal rd As SqliteDataReader)
        For k As Integer = 0 To rd.FieldCount - 1
            names(rd.GetName(k)) = k
        Next
        Do While rd.Read()
            Dim v(rd.FieldCount - 1) As Object
            rd.GetValues(v)
            rows.Add(v)
        Loop
    End Sub

    Public ReadOnly Property EOF() As Boolean
        Get
            Return pos >= rows.Count
        End Get
    End Property

    Public Sub MoveNext()
        pos += 1
    End Sub

    Public Sub Close()
        rows.Clear()
    End Sub

    ''' <summary>The field of the current row by name; an empty value reads as DBNull.</summary>
    Public ReadOnly Property Fields(ByVal Name As String) As Field
        Get
            Return New Field(rows(pos)(names(Name)))
        End Get
    End Property
End Class

Public Class Field
    Private v As Object

    Friend Sub New(ByVal value As Object)
        v = value
    End Sub

    Public ReadOnly Property Value() As Object
        Get
            Return v
        End Get
    End Property
End Class
