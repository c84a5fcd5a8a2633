''' <summary>
''' Reads and writes Windows CE registry values through Coredll declarations, with helpers that open
''' a key, do one read or write, and close the handle again before returning. SetRegValue first
''' makes sure the key exists with CreateNewKey, then reopens it and passes the value to SetValueEx,
''' which chooses the byte layout and size by registry type. GetRegValue reads through QueryValueEx,
''' which asks for the type and size first and then reads again with an overload typed for that
''' value. GetRegKeyX reads raw bytes and decodes them as UTF-16 text itself. QueryValueEx also
''' leaves the length of the last string read in the shared LenValue.
''' </summary>
Module RegEdit

    Public Const ERROR_SUCCESS = 0
    Public Declare Function shellY Lib "shelly.dll" (ByVal lptstr As String) As Int32
    Public Declare Function RegCloseKey Lib "Coredll" (ByVal hkey As Integer) As Integer
    Public Declare Function RegCreateKeyEx Lib "Coredll" Alias "RegCreateKeyExW" (ByVal hkey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As Integer, ByRef phkResult As Integer, ByVal lpdwDisposition As Integer) As Integer
    Public Declare Function RegDeleteKey Lib "Coredll" Alias "RegDeleteKeyW" (ByVal hkey As Integer, ByVal lpSubKey As String) As Integer
    Public Declare Function RegDeleteValue Lib "Coredll.dll" Alias "RegDeleteValueW" (ByVal hkey As Integer, ByVal lpValueName As String) As Integer
    Public Declare Function RegOpenKeyEx Lib "Coredll" Alias "RegOpenKeyExW" (ByVal hkey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegQueryValueEx Lib "Coredll" Alias "RegQueryValueExW" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer
    ''' <summary>
    ''' The same native entry point is declared under several names so that each one marshals lpData
    ''' as a different type. ByVal or ByRef on each parameter decides whether the native side gets a
    ''' value or a location it can write to.
    ''' </summary>
    Public Declare Function RegQueryValueExinteger Lib "Coredll" Alias "RegQueryValueExW" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByVal lpType As Integer, ByRef lpData As Integer, ByVal lpcbData As Integer) As Integer
    Public Declare Function RegQueryValueExLong Lib "Coredll" Alias "RegQueryValueExW" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer
    Public Declare Function RegSetValueExLong Lib "Coredll" Alias "RegSetValueExW" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpValue As Integer, ByVal cbData As Integer) As Integer
    Public Declare Function RegQueryValueExString Lib "Coredll" Alias "RegQueryValueExW" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As String, ByRef lpcbData As Integer) As Integer
    ''' <summary>
    ''' Unlike RegSetValueExLong, this passes lpValue ByRef, so the native side receives the address
    ''' of the integer. SetValueEx uses this form for REG_DWORD.
    ''' </summary>
    Public Declare Function RegSetValueExinteger Lib "Coredll" Alias "RegSetValueExW" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpValue As Integer, ByVal cbData As Integer) As Integer
    Public Declare Function RegSetValueExString Lib "Coredll" Alias "RegSetValueExW" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpValue As String, ByVal cbData As Integer) As Integer
    Public Declare Function RegEnumKeyEx Lib "Coredll" Alias "RegEnumKeyExW" (ByVal hkey As Integer, ByVal dwIndex As Integer, ByVal lpName As String, ByVal lpcbName As Integer, ByVal lpReserved As Integer, ByVal lpClass As String, ByVal lpcbClass As Integer, ByVal lpftLastWriteTime As Integer) As Integer
    Public Declare Function RegEnumValue Lib "Coredll" Alias "RegEnumValueW" (ByVal hkey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByVal lpcbValueName As Integer, ByVal lpReserved As Integer, ByVal lpType As Integer, ByVal lpData As Integer, ByVal lpcbData As Integer) As Integer

    Public Const NO_ERROR = 0
    Public Const ERROR_NONE = 0
    ''' <summary>
    ''' As Integer these root handles are negative numbers, matching the platform's predefined key
    ''' handles.
    ''' </summary>
    Public Const HKEY_CLASSES_ROOT = &H80000000
    Public Const HKEY_CURRENT_USER = &H80000001
    Public Const HKEY_LOCAL_MACHINE = &H80000002
    Public Const HKEY_USERS = &H80000003
    Public Const HKEY_PERFORMANCE_DATA = &H80000004
    Public Const HKEY_CURRENT_CONFIG = &H80000005
    Public Const HKEY_DYN_DATA = &H80000006
    Public Const KEY_ALL_ACCESS = &H3F
    Public Const REG_DWORD = 4
    Public Const REG_OPTION_NON_VOLATILE = 0
    Public Const REG_SZ = 1
    Public Const REG_BINARY = 3
    Public Const REG_MULTI_SZ = 7

    ''' <summary>
    ''' QueryValueEx stores the character count of its last successful string read in LenValue.
    ''' </summary>
    Public bIndex, fpx, lbx, LenValue, rIndex As Object


    ''' <summary>
    ''' The handle is closed before the function returns, so callers must not use the number it
    ''' gives back; SetRegValue opens the key again before writing.
    ''' </summary>
    Public Function CreateNewKey(ByVal lSection As Integer, ByRef sNewKeyName As String) As Object 'create new reg-key or change-keyname
        Dim t, lx As Integer
        t = RegCreateKeyEx(lSection, sNewKeyName, Nothing, Nothing, Nothing, KEY_ALL_ACCESS, Nothing, lx, t)
        CreateNewKey = lx
        t = RegCloseKey(lx)
    End Function

    ''' <summary>
    ''' vValueSetting is converted to String when it is passed to SetValueEx. lValue is used as the
    ''' byte count only for REG_BINARY. None of the status codes is checked.
    ''' </summary>
    Public Sub SetRegValue(ByVal lSection As Integer, ByVal sKeyname As String, ByVal sValueName As String, ByVal vValueSetting As Object, ByVal lValue As Integer, ByVal lValueType As Integer)
        Dim lng, lx As Integer, ly As Object
        lng = CreateNewKey(lSection, sKeyname)
        lng = RegOpenKeyEx(lSection, sKeyname, 0, KEY_ALL_ACCESS, lx)
        lng = SetValueEx(lx, sValueName, lValueType, vValueSetting, lValue)
        ly = RegCloseKey(lx)
    End Sub

    ''' <summary>
    ''' The value is read as text and converted with CInt, so a DWORD of 42 comes back as "42" and
    ''' then 42. A missing or unreadable value gives 0, and text that is not a number throws.
    ''' </summary>
    Public Function GetRegValue(ByVal lSection As Integer, ByVal sKeyname As String, ByVal sValueName As String) As Integer
        Dim lng, ly As Integer, sy As String
        lng = RegOpenKeyEx(lSection, sKeyname, 0, KEY_ALL_ACCESS, ly)
        lng = QueryValueEx(ly, sValueName, sy)
        GetRegValue = CInt(sy)
        lng = RegCloseKey(ly)
    End Function

    ''' <summary>
    ''' The value is read into a 256-byte buffer, so at most 128 characters come back. It is
    ''' returned as a String inside an Object.
    ''' </summary>
    Public Function GetRegKeyX(ByVal hkey As Integer, ByVal nkey As String, ByVal subkey As String) As Object
        Dim iBuffer(255) As Byte
        Dim lhKey, ret, iBufferSize As Integer
        iBufferSize = 256
        ret = RegOpenKeyEx(hkey, nkey, 0, 0, lhKey)
        ret = RegQueryValueEx(lhKey, subkey, 0, 0, iBuffer(0), iBufferSize)
        Dim sBuffer As String
        Dim i As Integer
        sBuffer = ""
        ' After the call, iBufferSize holds the number of bytes written; for 10 bytes the loop
        ' runs i = 0 to 4.
        For i = 0 To Math.Min(iBufferSize, iBuffer.Length) \ 2 - 1
            If iBuffer(i * 2 + 1) = 0 And iBuffer(i * 2) = 0 Then Exit For
            ' The text is little-endian UTF-16, with the high byte at the odd index: the bytes 41
            ' 00 decode to "A", and 00 00 ends the string.
            sBuffer = sBuffer + ChrW(iBuffer(i * 2 + 1) * 256 + iBuffer(i * 2))
        Next
        GetRegKeyX = sBuffer
        ret = RegCloseKey(lhKey)
    End Function

    ''' <summary>
    ''' The value is read in two passes: a one-byte probe with cch = 0 reports the type and the
    ''' needed size, then the typed read follows. On Error Resume Next means exceptions do not stop
    ''' the function. The return value is the status code, or -1 for unhandled types.
    ''' </summary>
    Public Function QueryValueEx(ByVal lhKey As Integer, ByVal szValueName As String, ByRef vValue As String) As Integer
        On Error Resume Next

        Dim cch, lrc, lType, lValue, lDataBufferSize As Integer
        Dim sBuffer As String
        Dim begbyte As Byte = 0
        lrc = RegQueryValueEx(lhKey, szValueName, 0&, lType, begbyte, cch)

        Select Case lType
            Case REG_SZ
                ' The buffer must hold the cch bytes the first call asked for.
                sBuffer = Space(cch)
                lrc = RegQueryValueExString(lhKey, szValueName, 0&, lType, sBuffer, cch)
                ' The raw buffer is shown in a message box on every string read, before the status
                ' is checked.
                MsgBox(sBuffer)
                If lrc = ERROR_NONE Then
                    ' This keeps the first cch - 1 characters and records that count; for example,
                    ' cch = 6 keeps five.
                    vValue = Mid(sBuffer, 1, cch - 1)
                    LenValue = cch - 1
                Else
                    ' On failure the result is "0", which GetRegValue turns into 0.
                    vValue = CStr(0)
                End If
            Case REG_DWORD
                Dim lBuffer As Integer
                lrc = RegQueryValueExLong(lhKey, szValueName, 0&, lType, lBuffer, cch)
                If lrc = ERROR_NONE Then
                    vValue = CStr(lBuffer)
                End If
            Case Else
                ' REG_BINARY and REG_MULTI_SZ values can be written by SetValueEx but not read
                ' here.
                lrc = -1
        End Select
        QueryValueEx = lrc
    End Function
    ''' <summary>
    ''' REG_SZ adds a terminating null and sends two bytes per character, so "abc" becomes 8 bytes.
    ''' REG_DWORD sends 4 bytes after CInt, which throws on text that is not a number. REG_BINARY
    ''' uses the caller's lxValue as the size. REG_MULTI_SZ sends the string as given, so it must
    ''' already contain its separating and final nulls. Any other type writes nothing and returns 0.
    ''' </summary>
    Public Function SetValueEx(ByVal hkey As Integer, ByVal sValueName As String, ByVal lType As Integer, ByVal vValue As String, ByVal lxValue As Integer) As Integer
        Dim lValue As Integer, sValue As String, lrc As Integer
        Select Case lType
            Case REG_SZ
                sValue = vValue & Chr(0)
                lrc = RegSetValueExString(hkey, sValueName, 0&, lType, sValue, Len(sValue) * 2)
            Case REG_DWORD
                lValue = CInt(vValue)
                lrc = RegSetValueExinteger(hkey, sValueName, 0&, lType, lValue, 4)
            Case REG_BINARY
                sValue = vValue
                lrc = RegSetValueExString(hkey, sValueName, 0&, lType, sValue, lxValue)
            Case REG_MULTI_SZ
                sValue = vValue
                lrc = RegSetValueExString(hkey, sValueName, 0&, lType, sValue, Len(sValue) * 2)
        End Select
        SetValueEx = lrc
    End Function

End Module
