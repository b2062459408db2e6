' Shared helpers for SQL Server Compact that build quoted equality conditions and run
' single-column UPDATE statements over one connection held for the whole process. OpenMyConnection
' must succeed before either update method is called, and CloseMyConnection closes that connection
' again. This connection is separate from the connection inside each DBExe instance. Errors are
' written to Form1's label and returned as -1 instead of being thrown.
Option Compare Text
Imports System.Data.SqlServerCe
Namespace PRIBENIX.DB
Public Class DBFunc
    ''' <summary>
    ''' Shared, so every caller in the process uses the same connection and the same open state.
    ''' </summary>
    Private Shared MyConnection As New SqlCeConnection

    ''' <summary>
    ''' Doubles each single quote so the value stays one string literal: Prefix Artist with
    ''' QueryToCheck O'Neil gives Artist = 'O''Neil'. Prefix is inserted unchanged.
    ''' </summary>
    Public Shared Function ValidSelectStatement(ByVal Prefix As String, ByVal QueryToCheck As String) As String
        On Error Resume Next
        If InStr(QueryToCheck, "'") > 0 Then
            QueryToCheck = QueryToCheck.Replace("'", "''")
        End If
        Return Prefix & " = '" & QueryToCheck & "'"
    End Function

    ''' <summary>
    ''' Returns the rows updated or -1. Builds the same statement as DBExe.UpdateDataDB but runs it
    ''' on the shared connection.
    ''' </summary>
    Public Shared Function UpdateDataDB(ByVal tablica As String, ByVal kolumn As String, ByVal dane As String, ByVal wherekolumn As String, ByVal existdanetocheck As String) As Integer
        Dim Cmd As New SqlCeCommand
        Dim Result As Integer
        Try
            Cmd.Connection = MyConnection
            Cmd.CommandType = CommandType.Text
            Cmd.CommandText = "UPDATE " & tablica & " SET [" & kolumn & "] = @Dane WHERE " & ValidSelectStatement(wherekolumn, existdanetocheck)
            Cmd.Parameters.AddWithValue("@Dane", If(dane, String.Empty))
            Result = Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Result = -1
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        Cmd.Dispose()
        Return Result
    End Function

    Public Shared Function UpdateDataDBObject(ByVal tablica As String, ByVal kolumn As String, ByVal dane As Byte(), ByVal wherekolumn As String, ByVal existdanetocheck As String) As Integer
        Dim Cmd As New SqlCeCommand
        Dim Result As Integer
        Try
            Cmd.Connection = MyConnection
            Cmd.CommandType = CommandType.Text
            Cmd.CommandText = "UPDATE " & tablica & " SET [" & kolumn & "] = @Dane WHERE " & ValidSelectStatement(wherekolumn, existdanetocheck)
            ' Typed as VarBinary so the byte array is sent as binary data rather than text.
            Cmd.Parameters.Add("@Dane", SqlDbType.VarBinary)
            Cmd.Parameters("@Dane").Value = dane
            Result = Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Result = -1
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        Cmd.Dispose()
        Return Result
    End Function

    Public Shared Function OpenMyConnection(ByVal MyConnectionString As String) As Boolean
        Dim HasError As Boolean
        Try
            MyConnection.ConnectionString = MyConnectionString
            MyConnection.Open()
        Catch ex As Exception
            HasError = True
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        Return Not HasError
    End Function

    Public Shared Function CloseMyConnection() As Boolean
        ' Any error from Close is swallowed.
        On Error Resume Next
        MyConnection.Close()
    End Function

End Class
End Namespace
