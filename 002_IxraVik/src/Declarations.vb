''' <summary>
''' Friend scratch variables shared assembly-wide; OGG.GetFileInformation writes Nstr and NByte.
''' </summary>
Friend Module Declarations

    Public Tempstring As String
    Public NByte As Byte
    Public NBoolean As Boolean
    Public NInteger As Integer
    Public NLong As Long
    Public Nstr As String

End Module
