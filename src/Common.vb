Imports System.IO
Imports System.Reflection

''' <summary>
''' Holds settings computed once for the whole program, the text names for the enums, the trial and
''' license checks kept in a registry value, and a native shell launch helper.
''' </summary>
Module Common

    Public Const CLicenseKey = "list"
    Public Const CTrialPeriod = 30

    Public AppName As String = Assembly.GetExecutingAssembly.GetName().Name
    Public AppMajorVer As String = Assembly.GetExecutingAssembly.GetName().Version.Major
    Public AppMinorVer As String = Assembly.GetExecutingAssembly.GetName().Version.Minor
    ''' <summary>
    ''' The assembly's CodeBase is a file URI. It is converted to a local path, and then its
    ''' directory is taken.
    ''' </summary>
    Public AppPath As String = Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly.GetName().CodeBase).LocalPath)

    Public SupportEmail As String = "support@vendor.example"

    ''' <summary>
    ''' This is the registry subkey under which the "Options" value stores either the license key or
    ''' the encrypted trial start date.
    ''' </summary>
    Public RegSettingsPath As String = "Software\WeltaDor\" + AppName + "\Settings"
    Public TableName As String = "ShoppingList"

    ''' <summary>
    ''' The default file is built from AppPath, so it sits beside the executable.
    ''' </summary>
    Public gsMasterDataFile As String = AppPath + "\Favorites.spl"

    ''' <summary>
    ''' The enums used with Choose start at 1 because Choose is 1-based. Priority starts at 0, which
    ''' is why GetPriority adds 1.
    ''' </summary>
    Public Enum DialogType
        Open = 1
        Save = 2
        Import = 3
        Export = 4
    End Enum

    Public Enum FileType
        CSV = 1
        Xml = 2
    End Enum

    Public Enum FontSize
        Small = 1
        Medium = 2
        Large = 3
    End Enum

    Public Enum SortType
        Asc = 1
        Desc = 2
    End Enum

    Public Enum Priority
        Low
        Normal
        High
    End Enum

    Public Enum ShowType
        All = 0
        Active = 1
        Completed = 2
    End Enum

    ''' <summary>
    ''' ApplicationData's Edit uses Id for its lookup, while Add ignores it. The constructor sets
    ''' only Quantity and Active, so the other fields keep their defaults.
    ''' </summary>
    Public Structure ShoppingRecord
        Dim Id As Integer
        Dim Description As String
        Dim Quantity As Decimal
        Dim Unit As String
        Dim Priority As Short
        Dim Notes As String
        Dim Active As Boolean

        Public Sub New(ByVal Qty As Decimal, ByVal bActive As Boolean)
            Quantity = Qty
            Active = bActive
        End Sub
    End Structure

    ''' <summary>
    ''' For example, "C:\Lists\Week.spl" gives a start of 9 and an end of 13, so the result is
    ''' "Week". When there is no dot after the last backslash, the input is returned unchanged with
    ''' its path.
    ''' </summary>
    Public Function ExtractFileName(ByVal sFileName As String) As String
        Dim iStartPos As Integer = sFileName.LastIndexOf("\") + 1
        Dim iEndPos As Integer = sFileName.LastIndexOf(".")
        If iEndPos > iStartPos Then
            Return sFileName.Substring(iStartPos, iEndPos - iStartPos)
        Else
            Return sFileName
        End If
    End Function

    Public Function GetDialogType(ByVal iDialogType As DialogType) As String
        ' Choose returns Nothing for an index outside 1 to 4.
        Return Choose(iDialogType, "Open", "Save", "Import", "Export")
    End Function

    Public Function GetFileType(ByVal iFileType As FileType) As String
        ' FileType.Xml maps to "SPL", not "XML".
        Return Choose(iFileType, "CSV", "SPL")
    End Function
    Public Function GetFontSize(ByVal iFontSize As FontSize) As String
        Return Choose(iFontSize, "Small", "Medium", "Large")
    End Function

    Public Function GetSortType(ByVal iSort As SortType) As String
        Return Choose(iSort, "Asc", "Desc")
    End Function

    Public Function GetPriority(ByVal iPriority As Priority) As String
        ' Priority.Low is 0, so adding 1 gives Choose index 1, which is "Low".
        Return Choose(iPriority + 1, "Low", "Normal", "High")
    End Function

    ''' <summary>
    ''' Each character becomes its code plus a random digit 0–9, padded to three decimal digits,
    ''' followed by that digit, and the result is written as hex. The same input gives different
    ''' output on each call.
    ''' </summary>
    Public Function Encrypt(ByVal sGivenStr As String) As String  ' Function to encrypt a string to string representing numbers
        Dim sOutStr As String = ""
        Try
            'if key is 3 for eg  random no is 345 etc
            Dim iRandNo As Integer
            Dim sEncrptChar As String
            Dim iCount As Integer
            For iCount = 1 To Len(sGivenStr) ' for every character in string ( INCLUDES SPACE AS WELL)
                iRandNo = Int(Rnd() * 10)
                ' For example, "A" (65) with a random digit of 3 gives 68, then "068" followed by
                ' "3", which is "0683".
                sEncrptChar = Format((Asc(Mid(sGivenStr, iCount, 1)) + iRandNo), "000") + iRandNo.ToString
                ' Continuing the example, 683 becomes hex "2AB". For codes whose sum with the
                ' digit is at least 26, up to 255 + 9, the hex always has three digits, which
                ' Decrypt relies on.
                sOutStr = sOutStr + Hex(CInt(sEncrptChar))
            Next
        Catch except As Exception
        End Try
        Return sOutStr
    End Function

    Public Function Decrypt(ByVal sGivenStr As String) As String  ' Function to decrypt a string from a string consisting of only numbers
        Dim sOutStr As String = ""
        Dim iAscCode, iCount, iRandNo1, iStepChars As Integer
        Dim sMyStr As String = ""
        iStepChars = 3 ' key is 3 for eg if function encrpts using &3
        Try
            ' Reads the input three hex characters at a time, matching Encrypt's output width.
            For iCount = 1 To Len(sGivenStr) Step iStepChars
                sMyStr = Mid(sGivenStr, iCount, iStepChars)
                If sMyStr <> "" Then
                    iAscCode = CInt("&H" & sMyStr)
                    iRandNo1 = Right(iAscCode.ToString, 1)
                    ' Continuing the example, "2AB" becomes 683. The last digit, 3, is the random
                    ' digit, and 68 - 3 gives 65, which is "A".
                    iAscCode = Left(iAscCode.ToString, Len(iAscCode.ToString) - 1) - iRandNo1
                    ' Any code above 255 is dropped rather than converted.
                    If iAscCode <= 255 Then
                        sOutStr = sOutStr + Chr(iAscCode).ToString
                    End If
                End If
            Next
        Catch except As Exception
        End Try
        Return sOutStr
    End Function

    ''' <summary>
    ''' Returns True as soon as the key decrypts to CLicenseKey, whether or not the registry write
    ''' then succeeds. The handle is closed in Finally on every path that opens it.
    ''' </summary>
    Public Function RegisterKey(ByVal sKey As String)
        Dim hKey As Integer
        Dim bResult As Boolean = False
        If sKey.Trim = "" Then
            MessageBox.Show("Please enter a valid key!", "Invalid key", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        ElseIf Decrypt(sKey) = CLicenseKey Then
            Try
                hKey = RegistryOpenKey(RegSettingsPath)
                Dim oResult = RegistrySetValue(hKey, "Options", sKey)
                If CBool(oResult) Then
                    MessageBox.Show("Congratulations! Registration is successful. Thank you for your support and enjoy this application! Please save this key, you will need it if you reinstall the application!", "Registered", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If
            Catch except As Exception
                MessageBox.Show("Sorry for the inconvenience! There is an error when registering the license key! Please report this to developer at " + SupportEmail + "!" + ControlChars.NewLine + except.Message, "Error")
            Finally
                Dim bCloseResult = RegistryCloseKey(hKey)
            End Try
            bResult = True
        Else
            MessageBox.Show("Please enter a valid key!", "Invalid key", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Returns "Valid", the number of days left as text, "Expired", or "NotValid". It returns an
    ''' empty string when a registry call throws.
    ''' </summary>
    Public Function ValidateKey() As String
        Dim hKey As Integer
        Dim bResult As Boolean
        Dim sDays As String = ""
        Dim sKey As String = ""
        Try
            hKey = RegistryOpenKey(RegSettingsPath)
            sKey = RegistryGetValue(hKey, "Options")
            If sKey = "" Then
                ' On the first run, today's encrypted short date is stored as the trial start, and
                ' the full period "30" is returned.
                bResult = RegistrySetValue(hKey, "Options", Encrypt(FormatDateTime(Now.Date, DateFormat.ShortDate)))
                sDays = CTrialPeriod.ToString
            Else
                Dim oResult = Decrypt(sKey)
                If oResult = CLicenseKey Then
                    sDays = "Valid"
                ElseIf IsDate(oResult) Then
                    ' For example, a start date 12 days before today gives 30 - 12 = 18. A start
                    ' date 2 days in the future gives 32, which is above 30 and so is reported as
                    ' Expired.
                    Dim iRemainDays As Long = CTrialPeriod - DateDiff(DateInterval.Day, CDate(oResult), Now.Date)
                    If iRemainDays <= 0 Or iRemainDays > 30 Then
                        sDays = "Expired"
                    Else
                        sDays = iRemainDays.ToString
                    End If
                Else
                    sDays = "NotValid"
                End If
            End If
        Catch except As Exception
            MessageBox.Show("Sorry for the inconvenience! There is an error when validating the license key! Please report this to developer at " + SupportEmail + "!" + ControlChars.NewLine + except.Message, "Error")
        Finally
            bResult = RegistryCloseKey(hKey)
        End Try
        Return sDays
    End Function

    ''' <summary>
    ''' The fields are laid out in the order the native structure expects. There are 15 fields, each
    ''' four bytes on a 32-bit device, which is where cbSize's 60 comes from.
    ''' </summary>
    Public Structure SHELLEXECUTEINFO
        Public cbSize As UInt32
        Public fMask As UInt32
        Public hwnd As IntPtr
        Public lpVerb As IntPtr
        Public lpFile As IntPtr
        Public lpParameters As IntPtr
        Public lpDirectory As IntPtr
        Public nShow As Int32
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        Public lpClass As IntPtr
        Public hkeyClass As IntPtr
        Public dwHotKey As UInt32
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure

    Private Const LMEM_ZEROINIT As Int32 = &H40
    Private Const SEE_MASK_INVOKEIDLIST As Int32 = &HC
    Private Const SEE_MASK_FLAG_NO_UI As Int32 = &H400
    ''' <summary>
    ''' coredll.dll is the Windows CE system library, so these declarations bind only on that
    ''' platform.
    ''' </summary>
    Public Declare Function ShellExecuteEx Lib "coredll.dll" (ByRef ex As SHELLEXECUTEINFO) As Integer
    Public Declare Function LocalAlloc Lib "coredll.dll" (ByVal flags As Int32, ByVal size As Int32) As IntPtr
    Public Declare Sub LocalFree Lib "coredll.dll" (ByVal ptr As IntPtr)

    Public Sub ExecuteApp(ByVal sAppPath As String)
        ' For example, a 6-character path needs 12 bytes of UTF-16 plus 2 bytes for the null
        ' terminator, giving 14.
        Dim cbMsg As Int32 = (sAppPath.Length * 2) + 2 ' length of message + null char 

        Dim hglobal As IntPtr = LocalAlloc(LMEM_ZEROINIT, cbMsg) ' allocate native memory for the string

        Try
            ' copy our string into the native memory
            Runtime.InteropServices.Marshal.Copy(System.Text.UnicodeEncoding.Unicode.GetBytes(sAppPath), 0, hglobal, cbMsg - 2)

            Dim seInfo As New SHELLEXECUTEINFO()
            seInfo.cbSize = 60
            seInfo.dwHotKey = 0
            seInfo.fMask = 0
            seInfo.hIcon = IntPtr.Zero
            seInfo.hInstApp = IntPtr.Zero
            seInfo.hProcess = IntPtr.Zero
            seInfo.lpClass = IntPtr.Zero
            seInfo.lpDirectory = IntPtr.Zero
            seInfo.lpIDList = IntPtr.Zero
            seInfo.lpParameters = IntPtr.Zero
            seInfo.lpVerb = IntPtr.Zero
            seInfo.nShow = 0
            ' lpFile points at the native buffer. With lpVerb left at zero, the shell runs the
            ' file's default action.
            seInfo.lpFile = hglobal

            ' The return value of ShellExecuteEx is not checked.
            ShellExecuteEx(seInfo)

            ' The buffer is freed once the call returns.
            LocalFree(hglobal)
        Catch except As Exception
            MessageBox.Show(except.Message)
        End Try
    End Sub

End Module
