' Wraps registry access in shared methods whose hive comes from the shared m_RootKey, which is set
' through RootKey and reset to classes root by each New Reg. GetAllSubKeys and GetAllValueNames
' pass m_RootKey straight to ANSI advapi32 calls as the hive handle, and the other methods use
' My.Computer.Registry. GetValue and SetValue always use HKEY_CURRENT_USER, and KeyExists takes
' its hive as a parameter. With UsePreset True, names go under a fixed SOFTWARE path ending in
' Helper.SoftName. Errors are swallowed and surface only as False, Nothing, defaults or zero.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IO
Public Class Reg

    '-------------------------------------------------------------------------------
    'Module : Reg, Fehler -2147467259 / 0x80004005 (E_FAIL) 
    'Ursache:	  In der Registrierung ist ein Fehler aufgetreten. Da der Schlüssel nicht vorhanden ist oder nicht geöffnet werden kann, ist es nicht möglich, den Wert zu schreiben.
    'Abhilfe:  Neuen Wert anlegen.                                                              
    'Datei: Reg.cls                                                                  
    'Anwendung: -
    '-------------------------------------------------------------------------------
    Public Enum ERegRoot
        ''' <summary>
        ''' Each value is a predefined hive handle written as a signed 32-bit number, so
        ''' &amp;H80000000 becomes -2147483648. The default value 0 matches no member, so until
        ''' RootKey is set or a Reg is constructed, the Select Case blocks below pick no hive.
        ''' </summary>
        eRegRoot_HKeyClassesRoot = -2147483648                   '&H80000000
        eRegRoot_HKeyCurrentUser = -2147483647                   '&H80000001
        eRegRoot_HKeyLocalMachine = -2147483646                  '&H80000002
        eRegRoot_HKeyUsers = -2147483645                         '&H80000003
        eRegRoot_HKeyCurrentConfig = -2147483643                 '&H80000005
        eRegRoot_HKeyDynData = &H80000006
    End Enum
    '--------------------------------------------------
    ' Enumeration for specific/predefined Registry value types
    '--------------------------------------------------
    Public Enum ERegValue
        ''' <summary>
        ''' Members count up from 0 (None) to 4 (DWord). DWordLittleEndian is then pinned to 4 as
        ''' well, so both names share one value. Counting continues from there, which gives
        ''' DWordBigEndian 5 and ResourceRequirementsList 10.
        ''' </summary>
        eRegValue_None '  No defined value type.
        eRegValue_Sz '  A null terminated string. This will be either a Unicode or an ANSI string, depending on whether you are using the Unicode or ANSI functions.
        eRegValue_ExpandSz '   A null terminated string that contains unexpanded references to environment variables (for example, "%PATH%"). It will be a Unicode or ANSI string depending on whether you are using the Unicode or ANSI functions. To expand the environment variable references, use the ExpandEnvironmentStrings function.
        eRegValue_Binary '  Binary data in any form.
        eRegValue_DWord '  A 32-bit number.
        eRegValue_DWordLittleEndian = 4 '  A 32-bit number in little-endian format. This is equivalent to REG_DWORD.
        eRegValue_DWordBigEndian '    A 32-bit number in big-endian format.
        eRegValue_Link '   A null terminated Unicode string that contains the target path of a symbolic link that was created by calling the RegCreateKeyEx function with REG_OPTION_CREATE_LINK.
        eRegValue_MultiSz '    A sequence of null terminated strings, terminated by an empty string (\0). The first _'l string is followed by a second string, and so on. The final string is followed by an empty _'l string.
        eRegValue_ResourceList '   A device-driver resource list.
        eRegValue_FullResourceDescriptor '   A hardware setting.
        eRegValue_ResourceRequirementsList '    A hardware resource requirements list.
    End Enum

    Private Const E_ERR_BASE As Integer = &H80040000 + 18000            ' OLE-Fehlerbasis aendern
    Private Const S_ERR_InvalidKeyName As String = "Invalid KeyName value"
    Private Const S_ERR_InvalidValueName As String = "Invalid value name"
    Private Const S_ERR_ComponentFailure As String = "CRegistry component failure"

    Private Structure SECURITY_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As Integer
        Dim bInheritHandle As Boolean
    End Structure

    ''' <summary>
    ''' These are the ANSI entry points, so key names, value names and string data are converted to
    ''' and from the system code page.
    ''' </summary>
    Private Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    ''' <summary>
    ''' The three RegSetValueEx declarations bind the same ANSI function with the data argument
    ''' typed as a string, as a 32-bit integer by reference or as a byte by reference. One entry
    ''' point therefore serves text, numbers and binary data, and cbData must give the size in
    ''' bytes.
    ''' </summary>
    Private Declare Function RegSetValueExStr Lib "advapi32" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal szData As String, ByVal cbData As Integer) As Integer
    Private Declare Function RegSetValueExLong Lib "advapi32" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef szData As Integer, ByVal cbData As Integer) As Integer
    Private Declare Function RegSetValueExByte Lib "advapi32" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef szData As Byte, ByVal cbData As Integer) As Integer

    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer
    ''' <summary>
    ''' Passing 0 for lpData hands the API a null pointer, so this form reports only the value's
    ''' type and the byte size needed in lpcbData.
    ''' </summary>
    Private Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As Integer, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegQueryValueExStr Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal szData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegQueryValueExLong Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef szData As Integer, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegQueryValueExByte Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef szData As Byte, ByRef lpcbData As Integer) As Integer

    Private Declare Function RegEnumKey Lib "advapi32.dll" Alias "RegEnumKeyA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpName As String, ByVal cbName As Integer) As Integer
    ''' <summary>
    ''' The type and data arguments are plain integers passed by value, so calling with 0 for them
    ''' requests names only.
    ''' </summary>
    Private Declare Function RegEnumValue Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByVal lpType As Integer, ByVal lpData As Integer, ByVal lpcbData As Integer) As Integer

    ''' <summary>
    ''' lpftLastWriteTime is a 64-bit Long by reference, which matches the size of the file time the
    ''' API writes.
    ''' </summary>
    Private Declare Function RegQueryInfoKey Lib "advapi32.dll" Alias "RegQueryInfoKeyA" (ByVal hKey As Integer, ByVal lpClass As String, ByRef lpcbClass As Integer, ByVal lpReserved As Integer, ByRef lpcSubKeys As Integer, ByRef lpcbMaxSubKeyLen As Integer, ByRef lpcbMaxClassLen As Integer, ByRef lpcValues As Integer, ByRef lpcbMaxValueNameLen As Integer, ByRef lpcbMaxValueLen As Integer, ByRef lpcbSecurityDescriptor As Integer, ByRef lpftLastWriteTime As Long) As Integer
    Private Declare Function RegDeleteKey Lib "advapi32.dll" Alias "RegDeleteKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String) As Integer
    Private Declare Function RegDeleteValue Lib "advapi32.dll" Alias "RegDeleteValueA" (ByVal hKey As Integer, ByVal lpValueName As String) As Integer

    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef lpvDest As Long, ByRef lpvSource As Long, ByVal cbCopy As Integer)

    ''' <summary>
    ''' When nSize is too small, the function returns the required buffer length, including the
    ''' terminating null.
    ''' </summary>
    Private Declare Function ExpandEnvironmentStrings Lib "kernel32" Alias "ExpandEnvironmentStringsA" (ByVal lpSrc As String, ByVal lpDst As String, ByVal nSize As Integer) As Integer

    Private Const READ_CONTROL As Integer = &H20000
    Private Const STANDARD_RIGHTS_READ As Integer = (READ_CONTROL)
    Private Const SYNCHRONIZE As Integer = &H100000
    Private Const KEY_QUERY_VALUE As Short = &H1S
    Private Const KEY_SET_VALUE As Short = &H2S
    Private Const KEY_CREATE_SUB_KEY As Short = &H4S
    Private Const KEY_ENUMERATE_SUB_KEYS As Short = &H8S
    Private Const KEY_NOTIFY As Short = &H10S
    Private Const KEY_CREATE_LINK As Short = &H20S
    ''' <summary>
    ''' &amp;H3F is the OR of the six specific rights listed above: 1, 2, 4, 8, &amp;H10 and
    ''' &amp;H20.
    ''' </summary>
    Private Const KEY_ALL_ACCESS As Short = &H3FS

    Private Const REG_OPTION_NON_VOLATILE As Short = 0
    Private Const REG_OPTION_VOLATILE As Short = &H1S
    Private Const REG_CREATED_NEW_KEY As Short = &H1S
    Private Const REG_OPENED_EXISTING_KEY As Short = &H2S

    Private Const STANDARD_RIGHTS_ALL As Integer = &H1F0000
    Private Const SPECIFIC_RIGHTS_ALL As Short = &HFFFFS
    Private Const ERROR_SUCCESS As Short = 0
    Private Const ERROR_ACCESS_DENIED As Short = 5S
    Private Const ERROR_INVALID_DATA As Short = 13S
    Private Const ERROR_MORE_DATA As Short = 234S
    Private Const ERROR_NO_MORE_ITEMS As Short = 259S

    Private Const MAX_Path As Short = 256S

    Private Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Private Const REG_SZ As Short = 1S

    ''' <summary>
    ''' There is one value for the whole process, so a change made through RootKey by one caller
    ''' also redirects the hive-based methods for every other caller.
    ''' </summary>
    Private Shared m_RootKey As ERegRoot

    Private vCommonString2 As String

    Public Shared Property RootKey() As ERegRoot
        Get
            RootKey = m_RootKey
        End Get
        Set(ByVal Value As ERegRoot)
            m_RootKey = Value
        End Set
    End Property

    ''' <summary>
    ''' KeyName is ByRef, so with UsePreset True the prefixed path is written back to the caller's
    ''' variable, and passing that same variable again adds the prefix a second time. CreateSubKey
    ''' also opens a key that already exists, so True means the key is present afterwards, not that
    ''' it was new.
    ''' </summary>
    Public Shared Function CreateKey(ByRef UsePreset As Boolean, ByRef KeyName As String) As Boolean

        On Error Resume Next
        Dim Key As RegistryKey = Nothing
        If (UsePreset) Then
            KeyName = "SOFTWARE\Ixvonix Software\" & Helper.SoftName & "\" & KeyName
        End If
        Select Case m_RootKey
            Case ERegRoot.eRegRoot_HKeyClassesRoot
                Key = My.Computer.Registry.ClassesRoot.CreateSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyCurrentConfig
                Key = My.Computer.Registry.CurrentConfig.CreateSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyCurrentUser
                Key = My.Computer.Registry.CurrentUser.CreateSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyDynData
                Key = My.Computer.Registry.DynData.CreateSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyLocalMachine
                Key = My.Computer.Registry.LocalMachine.CreateSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyUsers
                Key = My.Computer.Registry.Users.CreateSubKey(KeyName)
        End Select
        ' Key is tested first: an error in the condition would resume inside the If.
        If Key IsNot Nothing AndAlso Key.Name IsNot Nothing Then
            CreateKey = True
        End If
        ' This runs even when no hive matched and Key is Nothing; that error is swallowed and the
        ' result stays False.
        Key.Close()
        Return CreateKey
    End Function
    ''' <summary>
    ''' Unlike CreateKey, this builds the full path in a local, so the caller's KeyName stays
    ''' unchanged. DeleteSubKey raises when the key is missing or still has subkeys. Both cases are
    ''' swallowed, and the Sub gives no sign of whether anything was removed.
    ''' </summary>
    Public Shared Sub DeleteKey(ByRef UsePreset As Boolean, ByRef KeyName As String)
        On Error Resume Next
        Dim FullPath As String
        FullPath = ""
        If (UsePreset) Then
            FullPath = "SOFTWARE\Ixvonix Software\" & Helper.SoftName & "\" & KeyName
        Else
            FullPath = KeyName
        End If
        Select Case m_RootKey
            Case ERegRoot.eRegRoot_HKeyClassesRoot
                My.Computer.Registry.ClassesRoot.DeleteSubKey(FullPath)
            Case ERegRoot.eRegRoot_HKeyCurrentConfig
                My.Computer.Registry.CurrentConfig.DeleteSubKey(FullPath)
            Case ERegRoot.eRegRoot_HKeyCurrentUser
                My.Computer.Registry.CurrentUser.DeleteSubKey(FullPath)
            Case ERegRoot.eRegRoot_HKeyDynData
                My.Computer.Registry.DynData.DeleteSubKey(FullPath)
            Case ERegRoot.eRegRoot_HKeyLocalMachine
                My.Computer.Registry.LocalMachine.DeleteSubKey(FullPath)
            Case ERegRoot.eRegRoot_HKeyUsers
                My.Computer.Registry.Users.DeleteSubKey(FullPath)
        End Select

    End Sub
    ''' <summary>
    ''' OpenSubKey returns Nothing for a missing key. The DeleteValue call on it then raises, and
    ''' that error is swallowed: True only when the value was deleted.
    ''' </summary>
    Public Shared Function DeleteValue(ByRef UsePreset As Boolean, ByVal KeyName As String, ByVal ValueName As String) As Boolean
        On Error Resume Next
        Dim FullPath As String
        Dim Key As RegistryKey = Nothing
        FullPath = ""
        If (UsePreset) Then
            FullPath = "SOFTWARE\Ixvonix Software\" & Helper.SoftName & "\" & KeyName
        Else
            FullPath = KeyName
        End If
        Select Case m_RootKey
            Case ERegRoot.eRegRoot_HKeyClassesRoot
                Key = My.Computer.Registry.ClassesRoot.OpenSubKey(FullPath, True)
            Case ERegRoot.eRegRoot_HKeyCurrentConfig
                Key = My.Computer.Registry.CurrentConfig.OpenSubKey(FullPath, True)
            Case ERegRoot.eRegRoot_HKeyCurrentUser
                Key = My.Computer.Registry.CurrentUser.OpenSubKey(FullPath, True)
            Case ERegRoot.eRegRoot_HKeyDynData
                Key = My.Computer.Registry.DynData.OpenSubKey(FullPath, True)
            Case ERegRoot.eRegRoot_HKeyLocalMachine
                Key = My.Computer.Registry.LocalMachine.OpenSubKey(FullPath, True)
            Case ERegRoot.eRegRoot_HKeyUsers
                Key = My.Computer.Registry.Users.OpenSubKey(FullPath, True)
        End Select
        ' RegistryKey.DeleteValue raises when the value does not exist, so a missing value also
        ' yields False.
        Key.DeleteValue(ValueName)
        ' Err.Number holds any error raised so far in this call, including one from the open step,
        ' because nothing clears it in between.
        DeleteValue = (Err.Number = 0)
        Key.Close()

    End Function

    ''' <summary>
    ''' KeyName is a full path under the current m_RootKey and gets no preset prefix. Names land in
    ''' SubKeys from index 1 upward, and index 0 stays empty. With two subkeys the array has three
    ''' slots, SubKeys(1) and SubKeys(2) hold the names, and 2 is returned. If the key cannot be
    ''' opened, SubKeys is Nothing and the result is 0.
    ''' </summary>
    Public Shared Function GetAllSubKeys(ByVal KeyName As String, ByRef SubKeys() As String) As Integer
        Dim hKey As Integer
        Dim NullPos As Integer
        Dim SubKeyName As String
        Dim Ret As Integer
        Dim I As Integer
        Dim nNameSize As Integer
        On Error Resume Next

        SubKeys = Nothing
        GetAllSubKeys = 0
        I = 0

        Ret = RegOpenKeyEx(m_RootKey, KeyName, 0, KEY_ENUMERATE_SUB_KEYS, hKey)

        Do While Ret = ERROR_SUCCESS
            ' maximum size for a key name
            SubKeyName = New String(vbNullChar, MAX_Path)
            ' Get length of the string buffer.
            nNameSize = Len(SubKeyName)
            ' nNameSize is passed by value, so the API cannot report the name length back; the
            ' name is cut at its terminating null instead.
            Ret = RegEnumKey(hKey, I, SubKeyName, nNameSize)
            If Ret = ERROR_SUCCESS Then
                GetAllSubKeys = GetAllSubKeys + 1
                ReDim Preserve SubKeys(GetAllSubKeys)
                ' Find trailing Null character
                NullPos = InStr(SubKeyName, vbNullChar, CompareMethod.Text)
                ' If found, cut string
                If NullPos > 0 Then
                    SubKeys(GetAllSubKeys) = Left(SubKeyName, NullPos - 1)
                Else
                    SubKeys(GetAllSubKeys) = Left(SubKeyName, nNameSize)
                End If
            End If
            I = I + 1
        Loop

        If hKey <> 0 Then RegCloseKey(hKey)

    End Function
    ''' <summary>
    ''' This follows the same shape as GetAllSubKeys: names start at index 1, index 0 stays empty
    ''' and the count is returned. If the key cannot be opened, the result is Nothing and 0. The
    ''' buffer size comes from RegQueryInfoKey's longest value name, so names are read without a
    ''' retry for more room.
    ''' </summary>
    Public Shared Function GetAllValueNames(ByVal KeyName As String, ByRef ValueNames() As String) As Integer
        Dim hKey As Integer
        Dim Ret As Integer
        Dim nNameSize As Integer
        Dim ValueName As String
        Dim lpcMaxValueLen As Integer, LastWriteTime As Long
        Dim I As Integer
        On Error Resume Next

        GetAllValueNames = 0
        ValueNames = Nothing

        I = 0
        Ret = RegOpenKeyEx(m_RootKey, KeyName, 0, KEY_QUERY_VALUE, hKey)

        If Ret = ERROR_SUCCESS Then
            ' lpcMaxValueLen sits in the lpcbMaxValueNameLen position, so it receives the length
            ' of the longest value name in characters, without the terminating null, and not a
            ' data size.
            Ret = RegQueryInfoKey(hKey, vbNullString, 0&, 0, 0, 0, 0, 0, lpcMaxValueLen, 0, 0, LastWriteTime)

            Do While Ret = ERROR_SUCCESS
                ' This is recomputed on each pass because RegEnumValue overwrites nNameSize with
                ' the length it copied. The extra 1 leaves room for the terminating null, so a
                ' longest name of 7 characters gives an 8-character buffer.
                nNameSize = lpcMaxValueLen + 1
                ValueName = New String(vbNullChar, nNameSize)
                If nNameSize = 0 Then nNameSize = 1
                Ret = RegEnumValue(hKey, I, ValueName, nNameSize, 0, 0, 0, 0)
                If Ret = ERROR_SUCCESS Then
                    ' On success nNameSize holds the name length without the null, so Left trims
                    ' the buffer. For a value named Version the API returns 7, and the name is cut
                    ' to those 7 characters.
                    ValueName = Left(ValueName, nNameSize)
                    GetAllValueNames = GetAllValueNames + 1
                    ReDim Preserve ValueNames(GetAllValueNames)
                    ValueNames(GetAllValueNames) = ValueName
                End If
                I = I + 1
            Loop
        End If

        If hKey <> 0 Then RegCloseKey(hKey)
    End Function
    ''' <summary>
    ''' This always reads under HKEY_CURRENT_USER, whatever m_RootKey holds. Registry.GetValue
    ''' returns DefaultValue when only the value is missing, but Nothing when the key itself is
    ''' missing, and the check below turns that Nothing into DefaultValue as well. KeyName is ByVal,
    ''' so the prefix added here does not reach the caller.
    ''' </summary>
    Public Shared Function GetValue(ByRef UsePreset As Boolean, ByVal KeyName As String, ByVal ValueName As String, Optional ByVal DefaultValue As Object = Nothing) As Object
        On Error Resume Next
        If (UsePreset) Then
            KeyName = "SOFTWARE\Ixvonix Software\" & Helper.SoftName & "\" & KeyName
        End If

        GetValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & KeyName, ValueName, DefaultValue)


        If GetValue Is Nothing Then
            GetValue = DefaultValue
        End If
    End Function
    ''' <summary>
    ''' This reads under m_RootKey, takes KeyName as a full path with no preset option, and opens
    ''' the key read-only. A missing key leaves KeyToChange Nothing, so the GetValue call raises,
    ''' the error is swallowed and RetVal stays Nothing. Both a missing key and a missing value
    ''' therefore return DefaultValue.
    ''' </summary>
    Public Shared Function GetValueOtherKeys(ByVal KeyName As String, ByVal ValueName As String, Optional ByVal DefaultValue As Object = Nothing) As Object
        On Error Resume Next
        Dim RetVal As Object
        RetVal = Nothing

        Dim KeyToChange As RegistryKey = Nothing
        Select Case m_RootKey
            Case ERegRoot.eRegRoot_HKeyClassesRoot
                KeyToChange = My.Computer.Registry.ClassesRoot.OpenSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyCurrentConfig
                KeyToChange = My.Computer.Registry.CurrentConfig.OpenSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyCurrentUser
                KeyToChange = My.Computer.Registry.CurrentUser.OpenSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyDynData
                KeyToChange = My.Computer.Registry.DynData.OpenSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyLocalMachine
                KeyToChange = My.Computer.Registry.LocalMachine.OpenSubKey(KeyName)
            Case ERegRoot.eRegRoot_HKeyUsers
                KeyToChange = My.Computer.Registry.Users.OpenSubKey(KeyName)
        End Select

        RetVal = KeyToChange.GetValue(ValueName)
        KeyToChange.Close()

        If RetVal Is Nothing Then
            RetVal = DefaultValue
        End If

        Return RetVal
    End Function
    ''' <summary>
    ''' This opens an existing key under m_RootKey for writing but never creates one. For a missing
    ''' key the SetValue call raises on Nothing and nothing is written, with no sign to the caller.
    ''' RegistryKey.SetValue picks the stored kind from the value's .NET type, such as DWORD for an
    ''' Integer and a string for a String.
    ''' </summary>
    Public Shared Sub SetValueOtherKeys(ByVal UsePreset As Boolean, ByVal KeyName As String, ByVal ValueName As String, ByVal Value As Object)
        On Error Resume Next
        If (UsePreset) Then
            KeyName = "SOFTWARE\Ixvonix Software\" & Helper.SoftName & "\" & KeyName
        End If

        Dim KeyToChange As Microsoft.Win32.RegistryKey = Nothing
        Select Case m_RootKey
            Case ERegRoot.eRegRoot_HKeyClassesRoot
                KeyToChange = My.Computer.Registry.ClassesRoot.OpenSubKey(KeyName, True)
            Case ERegRoot.eRegRoot_HKeyCurrentConfig
                KeyToChange = My.Computer.Registry.CurrentConfig.OpenSubKey(KeyName, True)
            Case ERegRoot.eRegRoot_HKeyCurrentUser
                KeyToChange = My.Computer.Registry.CurrentUser.OpenSubKey(KeyName, True)
            Case ERegRoot.eRegRoot_HKeyDynData
                KeyToChange = My.Computer.Registry.DynData.OpenSubKey(KeyName, True)
            Case ERegRoot.eRegRoot_HKeyLocalMachine
                KeyToChange = My.Computer.Registry.LocalMachine.OpenSubKey(KeyName, True)
            Case ERegRoot.eRegRoot_HKeyUsers
                KeyToChange = My.Computer.Registry.Users.OpenSubKey(KeyName, True)
        End Select

        KeyToChange.SetValue(ValueName, Value)
        KeyToChange.Close()

    End Sub
    ''' <summary>
    ''' This uses the KeyType argument instead of m_RootKey and handles only current user, local
    ''' machine and classes root, so any other hive returns the default False. Each key is opened
    ''' with write access. A key the process can only read makes OpenSubKey raise, RegKey stays
    ''' Nothing and the result is False.
    ''' </summary>
    Public Shared Function KeyExists(ByVal UsePreset As Boolean, ByVal KeyName As String, ByVal KeyType As ERegRoot) As Boolean
        On Error Resume Next
        Dim RegKey As Microsoft.Win32.RegistryKey

        If (UsePreset) Then
            KeyName = "SOFTWARE\Ixvonix Software\" & Helper.SoftName & "\" & KeyName
        End If
        If KeyType = ERegRoot.eRegRoot_HKeyCurrentUser Then
            RegKey = Registry.CurrentUser.OpenSubKey(KeyName, True)
            If RegKey IsNot Nothing Then
                RegKey.Close()
                KeyExists = True
                Exit Function
            Else
                KeyExists = False
                Exit Function
            End If
        End If
        If KeyType = ERegRoot.eRegRoot_HKeyLocalMachine Then
            RegKey = Registry.LocalMachine.OpenSubKey(KeyName, True)
            If RegKey IsNot Nothing Then
                RegKey.Close()
                KeyExists = True
                Exit Function
            Else
                KeyExists = False
                Exit Function
            End If
        End If

        If KeyType = ERegRoot.eRegRoot_HKeyClassesRoot Then
            RegKey = Registry.ClassesRoot.OpenSubKey(KeyName, True)
            If RegKey IsNot Nothing Then
                RegKey.Close()
                KeyExists = True
            Else
                KeyExists = False
            End If
        End If
    End Function
    ''' <summary>
    ''' This always writes under HKEY_CURRENT_USER, whatever m_RootKey holds, and Registry.SetValue
    ''' creates the key path if it does not exist yet. With the default String kind the value is
    ''' first converted with CStr, so 5 is stored as the text "5". A value that does not fit another
    ''' requested kind makes the call raise, and that error is swallowed.
    ''' </summary>
    Public Shared Sub SetValue(ByRef UsePreset As Boolean, ByVal KeyName As String, ByVal ValueName As String, ByVal Value As Object, Optional ByVal ValueType As RegistryValueKind = RegistryValueKind.String)
        On Error Resume Next
        If (UsePreset) Then
            KeyName = "SOFTWARE\Ixvonix Software\" & Helper.SoftName & "\" & KeyName
        End If
        If ValueType = RegistryValueKind.String Then Value = CStr(Value)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & KeyName, ValueName, Value, ValueType)

    End Sub

    ''' <summary>
    ''' This calls ExpandEnvironmentStrings twice. The first call, with lRet at 0, only reports the
    ''' needed length including the terminating null. The second call uses a buffer one character
    ''' shorter, so the returned string carries no trailing null. For a 20-character expansion the
    ''' first call returns 21 and the buffer holds 20 characters.
    ''' </summary>
    Private Function ExpandEnvStr(ByRef sData As String) As String
        On Error Resume Next
        Dim lRet As Integer
        Dim sTemp As String

        sTemp = ""
        lRet = ExpandEnvironmentStrings(sData, sTemp, lRet)
        sTemp = New String(vbNullChar, lRet - 1)
        lRet = ExpandEnvironmentStrings(sData, sTemp, lRet)
        ExpandEnvStr = sTemp

    End Function
    ''' <summary>
    ''' This runs from the constructor, so a RootKey value set before a later New Reg is lost.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error Resume Next
        m_RootKey = ERegRoot.eRegRoot_HKeyClassesRoot

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Writes four keys under classes root. The extension key points to a ProgID made of the
    ''' assembly name plus the extension: "Editor" with ".edx" gives "Editor.edx". The ProgID then
    ''' holds the description, the icon and the open command. Errors are swallowed: True only when
    ''' every key was written.
    ''' </summary>
    Public Shared Function AssociateFile(ByVal Extension As String, ByRef Description As String, ByRef Icon As String) As Boolean
        On Error Resume Next
        Dim Key As RegistryKey
        ' Extension is used exactly as given, so it must include its leading dot to name a real
        ' extension key. Without the dot, both the extension key and the ProgID lack it.
        Dim ProgIDName As String = My.Application.Info.AssemblyName & Extension
        Dim CommandLine As String
        Dim AppPath As String = Path.Combine(My.Application.Info.DirectoryPath, My.Application.Info.AssemblyName & ".exe")
        ' CreateSubKey opens an existing key instead of failing, so running this again overwrites
        ' an earlier association for the same extension.
        Key = My.Computer.Registry.ClassesRoot.CreateSubKey(Extension, RegistryKeyPermissionCheck.ReadWriteSubTree)
        Key.SetValue("", ProgIDName)
        Key.SetValue("ContentType", "application/" & Description)
        Key.Close()

        Key = My.Computer.Registry.ClassesRoot.CreateSubKey(ProgIDName, RegistryKeyPermissionCheck.ReadWriteSubTree)
        Key.SetValue("", Description)
        Key.Close()

        Key = My.Computer.Registry.ClassesRoot.CreateSubKey(ProgIDName & "\DefaultIcon", RegistryKeyPermissionCheck.ReadWriteSubTree)
        ' Any non-empty Icon is stored as given; otherwise Main.ico from the program folder is
        ' used.
        If Icon > "" Then
            Key.SetValue("", Icon)
        Else
            Key.SetValue("", Path.Combine(My.Application.Info.DirectoryPath, "Main.ico"))
        End If
        Key.Close()


        Key = My.Computer.Registry.ClassesRoot.CreateSubKey(ProgIDName & "\shell\open\command", RegistryKeyPermissionCheck.ReadWriteSubTree)
        CommandLine = Chr(34) & AppPath & Chr(34) & " " & Chr(34) & "%1" & Chr(34)

        Key.SetValue("", CommandLine)
        Key.Close()
        Return Err.Number = 0
    End Function

End Class
