' Calls each job of the ValraBex library on keys it makes, and prints what comes back.
Imports ValraBex

Module Program

    Sub Main()
        ' Set before any other call; the registry path named in the next comment ends with this
        ' same name.
        Helper.SoftName = "ValraBexExample"

        ' A value under HKCU\SOFTWARE\Ixvonix Software\ValraBexExample\Options
        Reg.SetValue(True, "Options", "Colour", "Blue")
        Console.WriteLine("GetValue Colour: " & Reg.GetValue(True, "Options", "Colour", "none"))
        ' Missing is written nowhere in this program, so this call shows what comes back for an
        ' absent value, with "none" passed as the fallback.
        Console.WriteLine("GetValue Missing: " & Reg.GetValue(True, "Options", "Missing", "none"))

        ' Keys and values under RootKey
        Reg.RootKey = Reg.ERegRoot.eRegRoot_HKeyCurrentUser
        Dim key As String = "Lists"
        Console.WriteLine("CreateKey: " & Reg.CreateKey(True, key) & ", path " & key)
        Console.WriteLine("KeyExists: " & Reg.KeyExists(False, key, Reg.ERegRoot.eRegRoot_HKeyCurrentUser))
        Reg.SetValueOtherKeys(False, key, "Size", 42)
        Reg.SetValueOtherKeys(False, key, "Name", "Morning")
        Console.WriteLine("GetValueOtherKeys Size: " & Reg.GetValueOtherKeys(key, "Size", 0))
        Reg.CreateKey(False, key & "\First")
        Reg.CreateKey(False, key & "\Second")

        ' 1-based lists through advapi32
        Dim names() As String = Nothing
        Dim count As Integer = Reg.GetAllSubKeys(key, names)
        ' The lists are 1-based, so the join starts at index 1 and takes count items: with a count
        ' of 2 it prints names(1) and names(2), skipping element 0.
        Console.WriteLine("GetAllSubKeys: " & count & If(count > 0, " " & String.Join(", ", names, 1, count), ""))
        count = Reg.GetAllValueNames(key, names)
        Console.WriteLine("GetAllValueNames: " & count & If(count > 0, " " & String.Join(", ", names, 1, count), ""))

        Console.WriteLine("DeleteValue: " & Reg.DeleteValue(False, key, "Size") & ", then Size: " & Reg.GetValueOtherKeys(key, "Size", "gone"))
        Reg.DeleteKey(False, key & "\First")
        Reg.DeleteKey(False, key & "\Second")
        ' names is filled again ByRef, but only the count is printed, showing whether both subkeys
        ' are gone.
        Console.WriteLine("After DeleteKey, subkeys: " & Reg.GetAllSubKeys(key, names))

        ' File association under HKCR
        Console.WriteLine("AssociateFile: " & Reg.AssociateFile(".vbxex", "ValraBex example", ""))
        ' GetValueOtherKeys reads under RootKey, which has been HKCU until here.
        Reg.RootKey = Reg.ERegRoot.eRegRoot_HKeyClassesRoot
        Dim progId As String = Reg.GetValueOtherKeys(".vbxex", "")
        Console.WriteLine(".vbxex: " & progId)
        Console.WriteLine("Open command: " & Reg.GetValueOtherKeys(progId & "\shell\open\command", ""))

        ' Sizes and the Connection event
        For Each size As Decimal In {512D, 1536D, 2048D, 5D * 1024 * 1024, 3D * 1024 * 1024 * 1024}
            ' The sizes are 512, 1536, 2048, 5242880 and 3221225472 bytes; the D suffix keeps each
            ' product in Decimal, since 3 × 1024³ exceeds Integer's maximum of 2147483647.
            Console.WriteLine("CurrencyToString " & size & ": " & Helper.CurrencyToString(False, size, Helper.CurrencyMethoda.Auto, True))
        Next
        AddHandler Helper.Connection, AddressOf OnConnection
        Dim reply As Object = Nothing
        Helper.RaiseMyEvent(Helper.ConnectionTypes.Info, 1, 2, 3, "", "", "", "hello", reply, Nothing)
        Console.WriteLine("RaiseMyEvent reply: " & reply)
    End Sub

    Private Sub OnConnection(ByVal ID As Helper.ConnectionTypes, ByVal SIData1 As Short, ByVal SIData2 As Short, ByVal SIData3 As Short, ByVal SIData1Plus As String, ByVal SIData2Plus As String, ByVal SIData3Plus As String, ByVal PlainText As String, ByRef AddData As Object, ByRef AddData2 As Object)
        Console.WriteLine("Connection " & ID.ToString & ": " & PlainText)
        AddData = "handled"
    End Sub

End Module
