Option Compare Text
Option Strict On
Option Explicit On 
Imports ValraBex
''' <summary>
''' Friend limits Tempstring to this assembly; it starts as Nothing.
''' </summary>
Friend Module Declarations

    'This is used in many places for temporary holding of string data.

    Public Tempstring As String

End Module
