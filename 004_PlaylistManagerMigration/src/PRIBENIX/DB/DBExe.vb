' Wraps one SQL Server Compact connection per instance and runs delete and update statements on
' it. Any exception is not thrown: its message is written to a label on Form1 and the method
' returns False or -1. Callers open the connection first with OpenMyConnection or
' OpenMyConnectionOnDemand. The DeleteFromTable variants and UpdateDataDB expect it to be open
' already and leave it open. The DeleteTable overload that takes a connection string opens the
' connection when it is closed, hands the work to the other overload, then closes the connection.
' WHERE conditions come from DBFunc.ValidSelectStatement.
Option Compare Text
Imports System.Data.SqlServerCe
Namespace PRIBENIX.DB
Public Class DBExe

    ''' <summary>
    ''' Every method of this instance uses this one connection, and its State decides whether the
    ''' on-demand and connection-string methods open it.
    ''' </summary>
    Dim MyConnection As New SqlCeConnection

    ''' <summary>
    ''' Returns True only when the string is assigned and Open succeeds; on failure the message is
    ''' left on Form1's label.
    ''' </summary>
    Public Function OpenMyConnection(ByVal MyConnectionString As String) As Boolean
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

    ''' <summary>
    ''' Returns True when no exception was raised, so a connection that was already open also counts
    ''' as success; it is left on the connection string it was opened with.
    ''' </summary>
    Public Function OpenMyConnectionOnDemand(ByVal MyConnectionString As String) As Boolean
        Dim HasError As Boolean
        Try
            If MyConnection.State = ConnectionState.Open Then
                ' Exit Try jumps past End Try with HasError still False, so an already open
                ' connection returns True.
                Exit Try
            End If
            If MyConnection.State <> ConnectionState.Open Then
                MyConnection.ConnectionString = MyConnectionString
                MyConnection.Open()
            End If
        Catch ex As Exception
            HasError = True
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        Return Not HasError
    End Function

    Public Function CloseMyConnection() As Boolean
        ' Any error from Close is swallowed.
        On Error Resume Next
        MyConnection.Close()
    End Function

    ''' <summary>
    ''' Runs on MyConnection as it stands, so the connection must already be open. The statement has
    ''' no WHERE, so every row is removed and the table itself stays.
    ''' </summary>
    Public Function DeleteTable(ByVal TableName As String, ByVal UseOpenedConnection As Boolean) As Boolean
        Dim HasError As Boolean
        Dim Cmd As New SqlCeCommand
        Try
            Cmd.Connection = MyConnection
            Cmd.CommandType = CommandType.Text
            Cmd.CommandText = "DELETE FROM [" & TableName & "]"
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            HasError = True
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        ' Placed after the Try block, so the command is disposed on both success and failure.
        Cmd.Dispose()
        Return Not HasError
    End Function

    ''' <summary>
    ''' The type of the second argument picks the overload: a String selects this one, a Boolean the
    ''' one above.
    ''' </summary>
    Public Function DeleteTable(ByVal TableName As String, ByVal MyConnectionString As String) As Boolean
        Dim HasError As Boolean
        Try
            ' Only the Closed state triggers opening; any other state goes straight to the delete,
            ' which reports its own error.
            If MyConnection.State = ConnectionState.Closed Then
                MyConnection.ConnectionString = MyConnectionString
                MyConnection.Open()
            End If
            ' The other overload has already shown any error on the label, so here its result is
            ' only inverted into HasError.
            HasError = Not DeleteTable(TableName, True)
        Catch ex As Exception
            HasError = True
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        ' Closes even when the connection was open before the call, so a caller that needs it open
        ' afterwards must reopen it.
        MyConnection.Close()
        Return Not HasError
    End Function

    ''' <summary>
    ''' Returns the number of rows deleted, 0 when none match, or -1 on any error. Example:
    ''' TableName Songs, KolumnName Title and QueryToDel Don't give DELETE FROM [Songs] Where Title
    ''' = 'Don''t'.
    ''' </summary>
    Public Function DeleteFromTable(ByVal TableName As String, ByVal KolumnName As String, ByVal QueryToDel As String) As Integer
        Dim Result As Integer
        Dim Cmd As New SqlCeCommand
        Try
            Cmd.Connection = MyConnection
            Cmd.CommandType = CommandType.Text
            Dim WhereClause As String = DBFunc.ValidSelectStatement(KolumnName, QueryToDel)
            ' TableName is bracketed, but the column name from ValidSelectStatement is inserted as
            ' given.
            Cmd.CommandText = "DELETE FROM [" & TableName & "] Where " & WhereClause
            Result = Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Result = -1
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        Cmd.Dispose()
        Return Result
    End Function

    ''' <summary>
    ''' Both conditions are joined with AND, so a row is deleted only when both match; returns the
    ''' rows deleted or -1.
    ''' </summary>
    Public Function DeleteFromTableTwo(ByVal TableName As String, ByVal KolumnName1 As String, ByVal QueryToDel1 As String, ByVal KolumnName2 As String, ByVal QueryToDel2 As String) As Integer
        Dim Result As Integer
        Dim Cmd As New SqlCeCommand
        Try
            Cmd.Connection = MyConnection
            Cmd.CommandType = CommandType.Text
            Dim Where1 As String = DBFunc.ValidSelectStatement(KolumnName1, QueryToDel1)
            Dim Where2 As String = DBFunc.ValidSelectStatement(KolumnName2, QueryToDel2)
            Cmd.CommandText = "DELETE FROM [" & TableName & "] Where " & Where1 & " AND " & Where2
            Result = Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Result = -1
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        Cmd.Dispose()
        Return Result
    End Function

    ''' <summary>
    ''' All three conditions must match for a row to be deleted; returns the rows deleted or -1.
    ''' </summary>
    Public Function DeleteFromTableThree(ByVal TableName As String, ByVal KolumnName1 As String, ByVal QueryToDel1 As String, ByVal KolumnName2 As String, ByVal QueryToDel2 As String, ByVal KolumnName3 As String, ByVal QueryToDel3 As String) As Integer
        Dim Result As Integer
        Dim Cmd As New SqlCeCommand
        Try
            Cmd.Connection = MyConnection
            Cmd.CommandType = CommandType.Text
            Dim Where1 As String = DBFunc.ValidSelectStatement(KolumnName1, QueryToDel1)
            Dim Where2 As String = DBFunc.ValidSelectStatement(KolumnName2, QueryToDel2)
            Dim Where3 As String = DBFunc.ValidSelectStatement(KolumnName3, QueryToDel3)
            Cmd.CommandText = "DELETE FROM [" & TableName & "] Where " & Where1 & " AND " & Where2 & " AND " & Where3
            Result = Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Result = -1
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        Cmd.Dispose()
        Return Result
    End Function

    Public Function UpdateDataDB(ByVal tablica As String, ByVal kolumn As String, ByVal dane As String, ByVal wherekolumn As String, ByVal existdanetocheck As String) As Boolean
        Dim HasError As Boolean = False
        Dim Cmd As New SqlCeCommand
        Try
            Cmd.Connection = MyConnection
            Cmd.CommandType = CommandType.Text
            Cmd.CommandText = "UPDATE " & tablica & " SET [" & kolumn & "] = @Dane WHERE " & DBFunc.ValidSelectStatement(wherekolumn, existdanetocheck)
            Cmd.Parameters.AddWithValue("@Dane", If(dane, String.Empty))
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            HasError = True
            My.Forms.Form1.LabelControl1.Text = ex.Message
        End Try
        Cmd.Dispose()
        Return Not HasError
    End Function
End Class
End Namespace
