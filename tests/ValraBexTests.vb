Imports System.Globalization
Imports System.Threading
Imports ValraBex
Imports Xunit

''' <summary>
''' The registry here is Mono's, kept under the temporary home and machine registry folder that
''' build-and-test.sh gives the test run.
''' </summary>
Public Class ValraBexTests

    ''' <summary>
    ''' The full key that calls passing True resolve to under this SoftName; tests compare reads by
    ''' this path with reads made relative to it.
    ''' </summary>
    Private Const Preset As String = "SOFTWARE\Ixvonix Software\ValraBexTests\"

    Public Sub New()
        ' Helper and Reg keep this state in shared members, so each test resets it here after
        ' earlier tests changed the root key.
        Helper.SoftName = "ValraBexTests"
        Reg.RootKey = Reg.ERegRoot.eRegRoot_HKeyCurrentUser
    End Sub

    <Fact>
    Public Sub SetValueAndGetValueUnderTheVendorKey()
        Reg.SetValue(True, "Options", "Colour", "Blue")
        Assert.Equal("Blue", Reg.GetValue(True, "Options", "Colour", "none"))
        ' The same value read with False and the full path shows the True form only prefixes
        ' Preset.
        Assert.Equal("Blue", Reg.GetValue(False, Preset & "Options", "Colour"))
        Reg.SetValue(True, "Options", "Count", 12345)
        ' An integer comes back through GetValue as its text.
        Assert.Equal("12345", Reg.GetValue(True, "Options", "Count", "none"))
        Assert.Equal("none", Reg.GetValue(True, "Options", "Missing", "none"))
        ' A missing value and a missing key both fall back to the given default.
        Assert.Equal("none", Reg.GetValue(True, "NoSuchKey", "Colour", "none"))
    End Sub

    <Fact>
    Public Sub CreateKeyWritesThePresetPathBackAndTheOtherCallsUseIt()
        Dim key As String = "Profiles"
        Assert.True(Reg.CreateKey(True, key))
        ' CreateKey takes the key by reference and rewrites it to the full path, which the later
        ' calls pass with False.
        Assert.Equal(Preset & "Profiles", key)
        Assert.True(Reg.KeyExists(True, "Profiles", Reg.ERegRoot.eRegRoot_HKeyCurrentUser))
        Reg.SetValueOtherKeys(False, key, "Size", 42)
        Assert.Equal(42, Reg.GetValueOtherKeys(key, "Size", 0))
        Reg.DeleteValue(False, key, "Size")
        Assert.Equal("gone", Reg.GetValueOtherKeys(key, "Size", "gone"))
        Reg.DeleteKey(True, "Profiles")
        Assert.False(Reg.KeyExists(False, key, Reg.ERegRoot.eRegRoot_HKeyCurrentUser))
        Assert.Equal("gone", Reg.GetValueOtherKeys(key, "Size", "gone"))
        ' Zero is not a defined root, so creating the key must fail.
        Reg.RootKey = CType(0, Reg.ERegRoot)
        Assert.False(Reg.CreateKey(False, key))
    End Sub

    <Fact>
    Public Sub GetAllSubKeysAndValueNamesListWhatWasJustWrittenFromOne()
        Dim key As String = "Lists"
        Reg.CreateKey(True, key)
        Reg.CreateKey(False, key & "\Evening")
        Reg.CreateKey(False, key & "\Morning")
        Reg.SetValueOtherKeys(False, key, "Pirmā", "a")
        Reg.SetValueOtherKeys(False, key, "Second", 2)
        Dim names() As String = Nothing
        Assert.Equal(2, Reg.GetAllSubKeys(key, names))
        ' Slot 0 stays Nothing and the subkey names come back lower-cased; the count excludes the
        ' empty slot.
        Assert.Equal({Nothing, "evening", "morning"}, names)
        Assert.Equal(2, Reg.GetAllValueNames(key, names))
        ' Value order is not checked, so the names are sorted first; the non-ASCII name must
        ' survive the round trip.
        Assert.Equal({"Pirmā", "Second"}, names.Skip(1).OrderBy(Function(n) n))
        Assert.Equal({"a", 2}, names.Skip(1).OrderBy(Function(n) n).Select(Function(n) Reg.GetValueOtherKeys(key, n)))
        Assert.Equal(0, Reg.GetAllSubKeys(Preset & "NoSuchKey", names))
        ' A missing key yields 0 and sets the array to Nothing.
        Assert.Null(names)
        Assert.Equal(0, Reg.GetAllValueNames(Preset & "NoSuchKey", names))
        Assert.Null(names)
    End Sub

    <Fact>
    Public Sub AssociateFileWritesTheProgIdIconAndOpenCommand()
        Reg.AssociateFile(".vbxtest", "Test document", "")
        ' The association is read back under the classes root, where the extension names its
        ' ProgID.
        Reg.RootKey = Reg.ERegRoot.eRegRoot_HKeyClassesRoot
        Dim progId As String = Reg.GetValueOtherKeys(".vbxtest", "")
        Assert.EndsWith(".vbxtest", progId)
        Assert.Equal("application/Test document", Reg.GetValueOtherKeys(".vbxtest", "ContentType"))
        Assert.Equal("Test document", Reg.GetValueOtherKeys(progId, ""))
        Assert.EndsWith("Main.ico", Reg.GetValueOtherKeys(progId & "\DefaultIcon", ""))
        ' The open command is the quoted executable path followed by the quoted "%1" argument.
        Assert.Matches("^"".+\.exe"" ""%1""$", Reg.GetValueOtherKeys(progId & "\shell\open\command", ""))
    End Sub

    <Fact>
    Public Sub CurrencyToStringStepsUnitsAndTrimsOnlyWholeNumbers()
        ' Invariant culture fixes "," and "." as separators in the expected text.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Assert.Equal("1,023 bytes", Helper.CurrencyToString(False, 1023, Helper.CurrencyMethoda.Auto, True))
        ' 1536 / 1024 = 1.5, shown with two decimals; 2048 is exactly 2 KB, so its decimals are
        ' dropped.
        Assert.Equal("1.50 KB", Helper.CurrencyToString(False, 1536, Helper.CurrencyMethoda.Auto, True))
        Assert.Equal("2 KB", Helper.CurrencyToString(False, 2048, Helper.CurrencyMethoda.Auto, True))
        Assert.Equal("5 MB", Helper.CurrencyToString(False, 5D * 1024 * 1024, Helper.CurrencyMethoda.Auto, True))
        ' 2048 GB stays in GB rather than stepping to a larger unit.
        Assert.Equal("2,048 GB", Helper.CurrencyToString(False, 2048D * 1024 * 1024 * 1024, Helper.CurrencyMethoda.Auto, True))
        ' With True and a fixed KB unit, 1536 comes back as "2" without a unit.
        Assert.Equal("2", Helper.CurrencyToString(True, 1536, Helper.CurrencyMethoda.KB))
    End Sub

    <Fact>
    Public Sub RaiseMyEventReachesTheHandlerAndBringsItsReplyBack()
        Dim handler As Helper.ConnectionEventHandler =
            Sub(ID, S1, S2, S3, P1, P2, P3, PlainText, ByRef AddData, ByRef AddData2)
                ' AddData is ByRef, so this assignment travels back to the caller; ID.ToString
                ' gives the enum name "Done".
                AddData = ID.ToString & " " & PlainText
            End Sub
        AddHandler Helper.Connection, handler
        Dim reply As Object = Nothing
        Helper.RaiseMyEvent(Helper.ConnectionTypes.Done, 0, 0, 0, "", "", "", "copied", reply, Nothing)
        ' The event is shared, so the handler is removed before the assert can fail and leave it
        ' attached.
        RemoveHandler Helper.Connection, handler
        Assert.Equal("Done copied", reply)
    End Sub

End Class
