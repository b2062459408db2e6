' Shared state and plumbing used across the program: global strings for language, software name
' and path, shared file and folder collections, a scan result and a window handle, plus enums for
' notification kinds, scan outcomes and size units. CurrencyToString turns a byte count into text
' in a chosen or automatically picked unit. RaiseMyEvent is the one method here that fires the
' shared Connection event, passing a ConnectionTypes ID, three shorts, three strings, plain text
' and two objects to every subscriber. Because AddData and AddData2 are ByRef in both, handlers
' can hand values back to the caller.
Option Compare Text
Imports System.IO
Public Class Helper
    Public Shared Event Connection As ConnectionEventHandler
    ''' <summary>
    ''' Signature for Connection handlers; the two ByRef objects let a handler return data to
    ''' whoever called RaiseMyEvent.
    ''' </summary>
    Public Delegate Sub ConnectionEventHandler(ByVal ID As ConnectionTypes, ByVal SIData1 As Short, ByVal SIData2 As Short, ByVal SIData3 As Short, ByVal SIData1Plus As String, ByVal SIData2Plus As String, ByVal SIData3Plus As String, ByVal PlainText As String, ByRef AddData As Object, ByRef AddData2 As Object)

    Public Shared CommonResponse As String
    Public Shared MyLang As String
    Public Shared SoftName As String
    Public Shared SoftPath As String


#Region "ConnectionTypes"

    ''' <summary>
    ''' Numbers are set explicitly with gaps (6, 7 and 14 to 19 unused), so handlers comparing raw
    ''' values see fixed numbers.
    ''' </summary>
    Public Enum ConnectionTypes
        Ready = 1
        Status = 2
        ErrorStop = 3
        Info = 4
        ErrorExc = 5


        MessageOK = 8
        MessageExc = 9
        MessageInfo = 10
        MessageErr = 11


        Done = 12
        Cancel = 13
        Dane = 20
    End Enum
#End Region


    Public Structure ShellFileInfo
        Public Path As String
        Public IsSystemUsed As Boolean
        Public IsFolder As Boolean
        Public IsDisk As Boolean
        Public IsHidden As Boolean
        Public Pidl As IntPtr
        Public Data1 As Long
        Public Data2 As Object
        Public Data3 As String
        Public DisplayName As String
        Public Attribute As IO.FileAttributes
    End Structure


    ''' <summary>
    ''' Classic VB collections, indexed from 1 and shared by every caller of Helper.
    ''' </summary>
    Public Shared cFilesCol As New Microsoft.VisualBasic.Collection
    Public Shared cFoldersCol As New Microsoft.VisualBasic.Collection


    Public Enum ScanFilesResponse
        Accepted
        Unsupported
        FileError
        Aborted
        DatabaseError
    End Enum

    Public Shared ScanResponse As ScanFilesResponse

    Public Enum CurrencyMethoda
        bytes
        KB
        MB
        GB
        Auto
    End Enum


    Public Shared ProcessorHwnd As IntPtr

    Public Shared Function CurrencyToString(ByVal DrobneOut As Boolean, ByVal Numer As Decimal, ByVal Metoda As CurrencyMethoda, Optional ByVal AddName As Boolean = False) As String
        On Error Resume Next
        Dim Tempd As Decimal

        Select Case Metoda
            ' Auto picks the largest unit the value reaches: 1536 falls in the KB band and becomes
            ' 1.5, and 5,242,880 becomes 5 in MB. Metoda is overwritten so the appended name
            ' matches the chosen unit.
            Case CurrencyMethoda.Auto
                If Numer < 1024 Then
                    Tempd = Numer
                    Metoda = CurrencyMethoda.bytes
                ElseIf Numer >= 1024 And Numer < (1024 * 1024) Then
                    Tempd = Numer / 1024
                    Metoda = CurrencyMethoda.KB
                ElseIf Numer >= (1024 * 1024) And Numer < (1024 * 1024 * 1024) Then
                    Tempd = (Numer / 1024) / 1024
                    Metoda = CurrencyMethoda.MB
                Else
                    If Numer >= (1024 * 1024 * 1024) Then
                        Tempd = ((Numer / 1024) / 1024) / 1024
                        Metoda = CurrencyMethoda.GB
                    End If
                End If

            Case CurrencyMethoda.bytes
                Tempd = Numer
            Case CurrencyMethoda.KB
                Tempd = Numer / 1024
            Case CurrencyMethoda.MB
                Tempd = (Numer / 1024) / 1024
            Case CurrencyMethoda.GB
                Tempd = ((Numer / 1024) / 1024) / 1024
        End Select

        ' Two decimals with a whole-number tail dropped: 2048 bytes in KB gives "2.00", trimmed to
        ' "2". DrobneOut set to True rounds to a whole number instead.
        If DrobneOut = False Then
            Tempstring = FormatNumber(Tempd, 2)
            If Right(Tempstring, 3) = ".00" Then
                Tempstring = Tempstring.Replace(".00", "")
            End If

            CurrencyToString = Tempstring
        Else
            CurrencyToString = FormatNumber(Tempd, 0)
        End If
        ' Appends the enum name, such as "KB"; after Auto this is always a concrete unit, never
        ' "Auto".
        If AddName Then
            CurrencyToString &= " " & Metoda.ToString
        End If

    End Function
    Public Shared Sub RaiseMyEvent(ByVal ID As ConnectionTypes, ByVal SIData1 As Short, ByVal SIData2 As Short, ByVal SIData3 As Short, ByVal SIData1Plus As String, ByVal SIData2Plus As String, ByVal SIData3Plus As String, ByVal PlainText As String, ByRef AddData As Object, ByRef AddData2 As Object)

        RaiseEvent Connection(ID, SIData1, SIData2, SIData3, SIData1Plus, SIData2Plus, SIData3Plus, PlainText, AddData, AddData2)
    End Sub

End Class
