' Holds three public variables that any part of the program can reach through this module.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Module Declarations

    Public Tempstring As String
    Public AA As Integer
    Public Xfa As Integer
    
End Module
