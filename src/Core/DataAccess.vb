Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Runs SQL against the database of Web.config's "CAS" connection string; the values bind to @p0, @p1, … in order.</summary>
    Public Class DataAccess
        ''' <summary>
        ''' Fills a new DataTable; the adapter opens and closes the connection itself, so no Open
        ''' call is needed here. The Using then disposes the connection.
        ''' </summary>
        Public Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using conn As NpgsqlConnection = Connection()
                Dim adapter As New NpgsqlDataAdapter(Command(sql, conn, values))
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Returns the number of rows affected. The connection is opened explicitly because a
        ''' command, unlike an adapter, needs an open one.
        ''' </summary>
        Public Shared Function ExecuteNonQuery(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using conn As NpgsqlConnection = Connection()
                conn.Open()
                Return Command(sql, conn, values).ExecuteNonQuery()
            End Using
        End Function

        Private Shared Function Connection() As NpgsqlConnection
            Return New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
        End Function

        Private Shared Function Command(ByVal sql As String, ByVal conn As NpgsqlConnection, ByVal values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function
    End Class
End Namespace
