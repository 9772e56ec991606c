' Stand-in for the ACE OLE DB provider, which cannot be had here: the members of
' System.Data.OleDb that ST2PDMS calls, handing the work to SQLite through Mono.Data.Sqlite.
' The mapping catalogues (.mdb) it opens are SQLite files built from src/mapping/*.sql.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        Public Sub New(ByVal message As String, ByVal code As Integer)
            MyBase.New(message, code)
        End Sub
    End Class

    Public Class OleDbConnection
        Public ConnectionString As String
        Friend Sqlite As SqliteConnection

        ' Opens the connection string's Data Source; a missing file is an error, not a new file.
        Public Sub Open()
            Dim source As String = ""
            For Each part As String In ConnectionString.Split(";"c)
                Dim pair() As String = part.Split("="c)
                If pair(0).Trim().ToLower() = "data source" Then source = pair(1).Trim()
            Next
            If Not IO.File.Exists(source) Then
                Throw New OleDbException("Could not find file '" & source & "'.", -2147467259)
            End If
            Sqlite = New SqliteConnection("Data Source=" & source.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend Values As New Collections.Generic.List(Of Object)

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As Object
            Values.Add(value)
            Return value
        End Function
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection

        ' Binds the "?" markers in order and turns SQLite's errors into OleDbException.
        Public Function ExecuteReader() As OleDbDataReader
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then
                Throw New OleDbException("ExecuteReader requires an open connection.", -2147467259)
            End If
            Dim cmd As SqliteCommand = Connection.Sqlite.CreateCommand()
            cmd.CommandText = CommandText
            For Each value As Object In Parameters.Values
                cmd.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Try
                Return New OleDbDataReader(cmd.ExecuteReader())
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex.ErrorCode)
            End Try
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Rows As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Rows = reader
        End Sub

        Public Function Read() As Boolean
            Return Rows.Read()
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return Rows.GetString(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            Return Rows.GetValue(i)
        End Function

        Public Sub Close()
            Rows.Close()
        End Sub
    End Class

End Namespace
