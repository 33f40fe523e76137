''' <summary>
''' Wraps the Windows CE coredll registry functions for string values under HKEY_CURRENT_USER. A
''' caller opens a subkey with RegistryOpenKey to get a handle, passes that handle to
''' RegistryGetValue or RegistrySetValue, and then releases it with RegistryCloseKey. Each wrapper
''' swallows exceptions and reports failure as a neutral result: a 0 handle, an empty string or
''' False.
''' </summary>
Public Module RegEdit

    'Windows API declarations - Registry
    Public Declare Function PlaySound Lib "coredll.dll" (ByVal pszSound As String, ByVal hMod As IntPtr, ByVal fdwSound As Integer) As Integer
    Private Declare Function RegQueryValueEx Lib "coredll.dll" (ByVal hKey As Integer, ByVal pszValueName As String, ByVal lpReserved As String, ByRef lpType As Integer, ByVal pszData As System.Text.StringBuilder, ByRef size As Integer) As Integer
    Private Declare Function RegSetValueEx Lib "coredll.dll" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal size As Integer) As Integer
    Private Declare Function RegCloseKey Lib "coredll.dll" (ByVal hKey As Integer) As Integer
    Private Declare Function RegistryGetString Lib "coredll.dll" (ByVal hKey As Integer, ByVal pszSubKey As String, ByVal pszValueName As String, ByVal pszData As System.Text.StringBuilder, ByVal size As Integer) As Integer
    Public Declare Function RegOpenKeyEx Lib "coredll.dll" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    ''' <summary>
    ''' These are the standard predefined root handles and value type codes; of them, only
    ''' HKEY_CURRENT_USER and REG_SZ are passed by the code here.
    ''' </summary>
    Private Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Private Const HKEY_CURRENT_USER As Integer = &H80000001
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private Const REG_SZ As Integer = 1
    Private Const REG_BINARY As Integer = 3
    Private Const REG_DWORD As Integer = 4

    Function RegistryOpenKey(ByVal sSubKey As String) As Integer

        Dim iValue As Integer = 0

        Try
            ' The status code is discarded, so a 0 return is the only sign that no key was opened;
            ' iValue keeps its starting 0 if the call throws.
            Dim iError As Integer = RegOpenKeyEx(HKEY_CURRENT_USER, sSubKey, 0, 0, iValue)
        Catch ex As Exception
        End Try

        Return iValue
    End Function

    Function RegistryCloseKey(ByVal iKey As Integer) As Boolean

        Dim bReturn As Boolean = False

        Try
            Dim iError As Integer = RegCloseKey(iKey)
            ' Win32 registry calls return 0 (ERROR_SUCCESS) on success, so any other code leaves
            ' the result False.
            If iError = 0 Then
                bReturn = True
            End If
        Catch ex As Exception

        End Try

        Return bReturn
    End Function

    Function RegistryGetValue(ByVal iKey As Integer, ByVal sValueName As String) As String

        Dim sbValue As New System.Text.StringBuilder(255)
        Dim iType As Integer = 0
        Dim size As Integer = 255
        Dim sReturn As String = String.Empty

        Try
            Dim iError As Integer = RegQueryValueEx(iKey, sValueName, String.Empty, iType, sbValue, size)
            ' Any non-zero status, for example a value that doesn't fit the 255-character buffer,
            ' leaves sReturn empty, which looks the same to the caller as an empty stored value.
            If iError = 0 Then
                'read the value
                sReturn = sbValue.ToString()
            End If
        Catch ex As Exception
        End Try

        Return sReturn
    End Function

    Function RegistrySetValue(ByVal iKey As Integer, ByVal sValueName As String, ByVal sValue As String) As Boolean

        Dim bReturn As Boolean = False

        Try
            ' The size passed is the UTF-16 byte count with the terminating null: "abc" gives 8.
            Dim btValue() As Byte = System.Text.Encoding.Unicode.GetBytes(sValue)
            ' The string is written as REG_SZ, so later reads through RegistryGetValue return it
            ' as text.
            Dim iError As Integer = RegSetValueEx(iKey, sValueName, _
                                                  0, REG_SZ, _
                                                  sValue, btValue.Length + 2)
            If iError = 0 Then
                bReturn = True
            End If
        Catch ex As Exception

        End Try

        Return bReturn
    End Function

End Module
