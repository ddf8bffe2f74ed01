Imports System.Web
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Database connection of a request. Readers of GetDataReader and GetTempDataReader run on
    ' connections of their own, so a page can look values up while it reads a recordset.
    Public Class cConnection
        Implements IDisposable

        Public Conn As SqlConnection
        Private TempConn As SqlConnection
        Private TempReader As SqlDataReader
        Private ConnectionString As String

        Public Sub New()
            ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings("Travel_System_Centralized").ConnectionString
            Conn = New SqlConnection(ConnectionString)
            Conn.Open()
        End Sub

        ' A command whose @-named parameters are bound from the given values, or else from the
        ' current table's parameters
        Private Function NewCommand(ByVal sql As String, ByVal cn As SqlConnection, ByVal params As IDictionary) As SqlCommand
            Dim cmd As New SqlCommand(sql, cn)
            If params Is Nothing AndAlso CurrentTable IsNot Nothing Then params = CurrentTable.Params
            If params IsNot Nothing Then
                For Each name As String In params.Keys
                    If Regex.IsMatch(sql, "@" & name & "\b") Then
                        Dim value As Object = params(name)
                        cmd.Parameters.AddWithValue("@" & name, If(value Is Nothing, DBNull.Value, value))
                    End If
                Next
            End If
            Return cmd
        End Function

        ' Reader on a connection of its own, closed with the reader
        Public Function GetDataReader(ByVal sql As String, Optional ByVal params As IDictionary = Nothing) As SqlDataReader
            Dim cn As New SqlConnection(ConnectionString)
            cn.Open()
            Return NewCommand(sql, cn, params).ExecuteReader(CommandBehavior.CloseConnection)
        End Function

        ' One temporary reader at a time
        Public Function GetTempDataReader(ByVal sql As String, Optional ByVal params As IDictionary = Nothing) As SqlDataReader
            CloseTempDataReader()
            If TempConn Is Nothing Then
                TempConn = New SqlConnection(ConnectionString)
                TempConn.Open()
            End If
            TempReader = NewCommand(sql, TempConn, params).ExecuteReader()
            Return TempReader
        End Function

        Public Sub CloseTempDataReader()
            If TempReader IsNot Nothing Then
                TempReader.Close()
                TempReader = Nothing
            End If
        End Sub

        ' Current row of a reader by column name
        Public Function GetRow(ByVal dr As SqlDataReader) As Specialized.OrderedDictionary
            If dr Is Nothing Then Return Nothing
            Dim row As New Specialized.OrderedDictionary
            For i As Integer = 0 To dr.FieldCount - 1
                row(dr.GetName(i)) = dr(i)
            Next
            Return row
        End Function

        ' All rows of a query
        Public Function GetRows(ByVal sql As String, Optional ByVal params As IDictionary = Nothing) As ArrayList
            Dim rows As New ArrayList
            Using dr As SqlDataReader = NewCommand(sql, Conn, params).ExecuteReader()
                While dr.Read()
                    rows.Add(GetRow(dr))
                End While
            End Using
            Return rows
        End Function

        Public Function ExecuteScalar(ByVal sql As String, Optional ByVal params As IDictionary = Nothing) As Object
            Return NewCommand(sql, Conn, params).ExecuteScalar()
        End Function

        ' Number of rows affected
        Public Function Execute(ByVal sql As String, Optional ByVal params As IDictionary = Nothing) As Integer
            Return NewCommand(sql, Conn, params).ExecuteNonQuery()
        End Function

        ' Identity of the last insert on this connection
        Public Function GetLastInsertId() As Object
            Return ExecuteScalar("SELECT SCOPE_IDENTITY()")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseTempDataReader()
            If TempConn IsNot Nothing Then TempConn.Dispose()
            TempConn = Nothing
            Conn.Dispose()
        End Sub
    End Class
End Class
