' STAND-IN for JRO.JetEngine (Jet Replication Objects, a COM library), which does not run here.
' CompactDatabase compacts the source database (an SQLite file, see OleDb.vb) into the
' destination, which must not exist yet, as JRO requires.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.JRO

    Public Class JetEngine

        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Dim source As String = System.Data.OleDb.OleDbConnection.FileOf(SourceConnection)
            Dim dest As String = System.Data.OleDb.OleDbConnection.FileOf(Destconnection)
            If Not File.Exists(source) Then Throw New FileNotFoundException("Could not find file '" & source & "'.", source)
            If File.Exists(dest) Then Throw New IOException("Database '" & dest & "' already exists.")
            Using conn As New SqliteConnection("Data Source=" & source & ";Version=3")
                conn.Open()
                Using cmd As New SqliteCommand("VACUUM INTO @dest", conn)
                    cmd.Parameters.AddWithValue("@dest", dest)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
