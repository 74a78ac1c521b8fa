Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Threading
Imports System.Security.Cryptography

Module bmBase
    ''' <summary>
    ''' Declared without an As clause, so it is typed Object and can hold any value.
    ''' </summary>
    Public gPrintCheckLogo

    Public gCorpName As String
    Public gCustName As String
    ''' <summary>
    ''' The date pattern that InitGlobal loads. DateDisp uses it when no format is passed, and
    ''' DateSave chooses its parsing positions by it, comparing in upper case.
    ''' </summary>
    Public gCalendar As String

    Public gAmtFmt As String
    ''' <summary>
    ''' The separator that DateAddSep and DateDisp insert between date parts. InitGlobal sets it to
    ''' "-" when the INI leaves it empty.
    ''' </summary>
    Public gDateSep As String

    Public gUserID As String
    Public gUserName As String
    Public gUserPwd As String

    Public gGrpID As String

    '====== INI 檔案的定義 ===============================================================================
    Public gLocale As String = ""

    ''' <summary>
    ''' These short names resolve against the current directory until InitGlobal replaces them with
    ''' full paths, so log or error lines written before that call land wherever the process is
    ''' running.
    ''' </summary>
    Public gLOGFile As String = "Log.txt"
    Public gERRFile As String = "Err.txt"
    ''' <summary>
    ''' The file that the getIni and putIni overloads without a file argument read and write. It
    ''' must be set by InitGlobal before those calls can find the application's settings.
    ''' </summary>
    Public gINIFile As String = "App.INI"
    Public gLogoFile As String = "Logo.bmp"

    ''' <summary>
    ''' Selects how QuotDate wraps a date for SQL. "TO_DATE" produces a TO_DATE call, and any other
    ''' value is placed on both sides of the date text, so the empty default gives bare text.
    ''' </summary>
    Public gQuotDateChar As String = ""
    Public gIDMENUCNTSTR As String = ""

    Public gGetDate As String = ""

    ''' <summary>
    ''' Read from PARAM/LLID by InitGlobal. When it equals "GB" in any letter case, _T converts
    ''' every translated text to Simplified Chinese.
    ''' </summary>
    Public LLID As String = ""

    ''' <summary>
    ''' Returns the image built from the file's bytes. When any step fails, ErrorProc reports it and
    ''' Resume Next continues with the following statement, so the caller can receive Nothing
    ''' instead of an exception.
    ''' </summary>
    Public Function LoadImageFromFile(ByVal psFileName As String) As Image
        On Error GoTo L1
        Dim L_FS As New FileStream(psFileName, FileMode.Open, FileAccess.Read)
        Dim L_MS As New MemoryStream
        ' Image.FromStream needs its stream for as long as the image lives. Copying into a
        ' MemoryStream lets the file handle be closed at once while the image keeps the memory
        ' copy.
        L_FS.CopyTo(L_MS)
        LoadImageFromFile = Image.FromStream(L_MS)
        L_FS.Close()
        Exit Function
L1:
        ErrorProc("LoadImageFromFile")
        Resume Next
    End Function

    ''' <summary>
    ''' The error-handling pattern the module's other routines follow: jump to a label, report
    ''' through ErrorProc while Err still holds the error, then Resume Next.
    ''' </summary>
    Private Sub ProtoSub()
        On Error GoTo L1
        Exit Sub
L1:
        ErrorProc("ProtoSub")
        Resume Next
    End Sub

    ''' <summary>
    ''' Debug.Print is conditional on the DEBUG symbol, so its argument, the TestDebugMode call,
    ''' runs only in builds that define DEBUG. In other builds lbDebugMode stays False.
    ''' </summary>
    Public Function CheckDebugMode() As Boolean
        Dim lbDebugMode As Boolean = False

        Debug.Print(TestDebugMode(lbDebugMode))
        CheckDebugMode = lbDebugMode
    End Function
    ''' <summary>
    ''' The useful output is the ByRef flag. The returned text only exists so the call can sit
    ''' inside Debug.Print.
    ''' </summary>
    Private Function TestDebugMode(ByRef pbMode As Boolean) As String
        pbMode = True
        TestDebugMode = _T("在IDE環境執行中")
    End Function

    ''' <summary>
    ''' Deletes the whole file, rather than trimming it, once it grows past piChkSize kilobytes. A
    ''' missing file is skipped, and any failure is written by ErrorSave instead of being raised.
    ''' </summary>
    Public Sub ClearFile(ByVal psFile As String, Optional ByVal piChkSize As Integer = 1024)
        Dim L_lSize As Long
        Dim L_File As FileInfo

        Try
            If Not File.Exists(psFile) Then Exit Sub

            L_File = New FileInfo(psFile)
            L_lSize = L_File.Length

            ' With the default 1024 the limit is 1,048,576 bytes. InitGlobal passes 512 for the
            ' error file, giving 524,288 bytes.
            If L_lSize > piChkSize * 1024 Then L_File.Delete()
        Catch ex As Exception
            ErrorSave("ClearFile")
        End Try

        _T("SSS")
    End Sub

    Public Sub InitFormText(ByRef fm As Form)
    End Sub
    ''' <summary>
    ''' Must run before any getIni or putIni call without a file argument and before logging,
    ''' because it sets gINIFile, gLOGFile and gERRFile and then reads the PARAM settings through
    ''' them. Empty arguments select the default file name and folders.
    ''' </summary>
    Public Sub InitGlobal(Optional ByVal psIniFile As String = "", Optional ByVal psPath As String = "")
        Dim L_sPath As String = Application.StartupPath
        Dim L_sName As String = System.Diagnostics.Process.GetCurrentProcess().ProcessName
        Dim L_sExePath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        ' Replaces the process name just read with the file name of the assembly that contains
        ' this module, so the INI and log names follow that assembly. For a program Sample.exe the
        ' defaults become Sample.INI, Sample.LOG and Sample.ERR.
        L_sName = Path.GetFileNameWithoutExtension(L_sExePath)
        Dim L_sIniFile As String
        If psIniFile = "" Then
            L_sIniFile = L_sName & ".INI"
        Else
            L_sIniFile = psIniFile
        End If

        If psPath = "" Then
            ' The relative segment points to sibling folders of the startup folder. A program in
            ' X\BIN therefore reads X\DAT and writes to X\LOG.
            gINIFile = L_sPath & "\..\DAT\" & L_sIniFile
            gLOGFile = L_sPath & "\..\LOG\" & L_sName & ".LOG"
            gERRFile = L_sPath & "\..\LOG\" & L_sName & ".ERR"
        Else
            gINIFile = psPath & "\" & L_sIniFile
            gLOGFile = psPath & "\" & L_sName & ".LOG"
            gERRFile = psPath & "\" & L_sName & ".ERR"
        End If

        ' Oversized logs are removed before any INI read, so this run starts with files under the
        ' limits (1024 KB for the log, 512 KB for errors).
        ClearFile(gLOGFile)
        ClearFile(gERRFile, 512)

        ' gINIFile was assigned above, so these reads use the resolved path. Missing keys come
        ' back as empty strings, which the defaults below replace.
        LLID = getIni("PARAM", "LLID")

        gCustName = getIni("PARAM", "CustName")
        gCorpName = getIni("PARAM", "CorpName")

        gLogoFile = getIni("PARAM", "LogoFile")
        If gLogoFile = "" Then gLogoFile = "Logo.bmp"

        gCalendar = getIni("PARAM", "Calendar")
        If gCalendar = "" Then gCalendar = "yyyy-MM-dd"
        ' Makes the upper-case year and day letters valid .NET format letters, while MM stays as
        ' months. "YYYY/MM/DD" becomes "yyyy/MM/dd", and DateDisp and DateSave still match it
        ' because they compare in upper case.
        gCalendar = Replace(gCalendar, "YYYY", "yyyy")
        gCalendar = Replace(gCalendar, "DD", "dd")

        gAmtFmt = getIni("PARAM", "AmtFmt")
        ' Amount display pattern. The default "#,##0" shows 1234567.8 as 1,234,568.
        If gAmtFmt = "" Then gAmtFmt = "#,##0"
        gDateSep = getIni("PARAM", "DateSep")
        If gDateSep = "" Then gDateSep = "-"
    End Sub

    ''' <summary>
    ''' Translates captions through _T for controls whose names start with cmd or lbl, and recurses
    ''' into pnl, tab and pag containers. Children of any other control are not visited. An empty
    ''' translation keeps the old text. A name shorter than three characters raises an error that
    ''' ErrorProc reports before Resume Next moves on.
    ''' </summary>
    Public Sub initCaption(ByRef container As Control)
        On Error GoTo L1
        Dim cCtl As Control
        Dim sCap As String

        For Each cCtl In container.Controls
            Select Case cCtl.Name.Substring(0, 3)
                Case "cmd"
                    sCap = _T(cCtl.Text)
                    If sCap <> "" Then cCtl.Text = sCap
                Case "lbl"
                    sCap = _T(cCtl.Text)
                    If sCap <> "" Then cCtl.Text = sCap
                Case "pnl"
                    initCaption(cCtl)
                Case "tab"
                    initCaption(cCtl)
                Case "pag"
                    initCaption(cCtl)
                Case Else
            End Select
        Next cCtl
        Exit Sub
L1:
        ErrorProc("initCaption")
        Resume Next
    End Sub

    ''' <summary>
    ''' Replaces every "%%" with psParam1, so "Total %% rows" with "5" gives "Total 5 rows". With no
    ''' parameter, placeholders are simply removed. When LLID is GB the result is converted to
    ''' Simplified Chinese with locale 2052, otherwise it comes back unchanged.
    ''' </summary>
    Public Function _T(ByVal psMsg As String, Optional ByVal psParam1 As String = "") As String
        psMsg = Replace(psMsg, "%%", psParam1)
        If LLID.ToUpper = "GB" Then psMsg = StrConv(psMsg, VbStrConv.SimplifiedChinese, 2052)
        _T = psMsg
    End Function

'======================================================================
    Public Function AppPath() As String
        AppPath = Application.StartupPath
    End Function

    Public Function FileExists(ByVal psFile As String) As Boolean
        FileExists = My.Computer.FileSystem.FileExists(psFile)
    End Function

    Public Function DirExists(ByVal psDir As String) As Boolean
        DirExists = My.Computer.FileSystem.DirectoryExists(psDir)
    End Function

    ''' <summary>
    ''' No As clause, so the result is returned as Object. FileInfo splits off only the last
    ''' extension: "C:\a\b.txt" gives "b" and "x.tar.gz" gives "x.tar". IsProcessRunning depends on
    ''' this to turn a file name into a process name.
    ''' </summary>
    Public Function GetFileNameNoExt(ByVal psFileName As String)
        If psFileName = "" Then
            GetFileNameNoExt = ""
        Else
            Dim L_oFile As New FileInfo(psFileName)
            Dim L_sExt As String = L_oFile.Extension
            Dim L_sName As String = L_oFile.Name

            GetFileNameNoExt = Mid$(L_sName, 1, L_sName.Length - L_sExt.Length)
        End If
    End Function

    Private Declare Function GetWindow Lib "user32" (ByVal hwnd As Long, ByVal wCmd As Long) As Long
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Long, ByVal lpString As String, ByVal cch As Long) As Long
    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Long, ByVal dwMilliseconds As Long) As Long
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Long, ByVal lpdwProcessId As Long) As Long
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Long, ByVal bInheritHandle As Long, ByVal dwProcessId As Long) As Long
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Long) As Long
    Private Declare Function ExitWindowsEx Lib "user32" (ByVal uFlags As Long, ByVal dwReserved As Long) As Long
    Private Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Long, ByVal lpExitCode As Long) As Long

    ''' <summary>
    ''' The ANSI entry points, so section, key, value and file name pass through the system code
    ''' page.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Function GetModuleFileName Lib "kernel32" Alias "GetModuleFileNameA" (ByVal hModule As Long, ByVal lpFileName As String, ByVal nSize As Long) As Long
    Private Declare Function GetWindowWord Lib "user32" (ByVal hwnd As Long, ByVal nIndex As Long) As Integer

    ''' <summary>
    ''' The three getIni overloads converge on the file-based one. This one uses gINIFile, and the
    ''' one-argument form also fixes the section to PARAM.
    ''' </summary>
    Public Function getIni(ByVal psSection As String, ByVal psKey As String) As String
        getIni = getIni(gINIFile, psSection, psKey)
    End Function

    Public Function getIni(ByVal psKey As String) As String
        getIni = getIni(gINIFile, "PARAM", psKey)
    End Function

    ''' <summary>
    ''' The buffer holds 255 characters including the terminator, so longer values come back cut
    ''' short. A missing file, section or key yields the empty default, and On Error Resume Next
    ''' turns a failed call into "" as well.
    ''' </summary>
    Public Function getIni(ByVal psIniFile As String, ByVal psSection As String, ByVal psKey As String) As String
        On Error Resume Next
        Dim L_iRet As Integer
        Dim _strBuilder As New StringBuilder(255)

        L_iRet = GetPrivateProfileString(psSection, psKey, "", _strBuilder, 255, psIniFile)
        getIni = _strBuilder.ToString
    End Function

    ''' <summary>
    ''' Writes through the same gINIFile and PARAM defaults as getIni. The API result is stored but
    ''' never checked, so a failed write goes unnoticed by the caller.
    ''' </summary>
    Public Sub putIni(ByVal psSection As String, ByVal psKey As String, ByVal psValue As String)
        Dim L_lRet As Long
        L_lRet = WritePrivateProfileString(psSection, psKey, psValue, gINIFile)
    End Sub

    Public Sub putIni(ByVal psKey As String, ByVal psValue As String)
        Dim L_lRet As Long
        L_lRet = WritePrivateProfileString("PARAM", psKey, psValue, gINIFile)
    End Sub

    Public Sub putIni(ByVal psInifile As String, ByVal psSection As String, ByVal psKey As String, ByVal psValue As String)
        Dim L_lRet As Long
        L_lRet = WritePrivateProfileString(psSection, psKey, psValue, psInifile)
    End Sub

    ''' <summary>
    ''' Size in units of 1000 bytes, rounded down: 2,500 bytes gives 2. An empty name or a missing
    ''' file gives 0. This unit differs from the 1024-byte kilobytes ClearFile uses.
    ''' </summary>
    Public Function FileSize(ByVal psFile As String) As Long
        If psFile = "" Then
            FileSize = 0
        Else
            FileSize = FileSize(My.Computer.FileSystem.GetFileInfo(psFile))
        End If
    End Function

    Public Function FileSize(ByVal pFile As FileInfo) As Long
        If Not pFile.Exists Then
            FileSize = 0
        Else
            FileSize = CLng(Int(pFile.Length() / 1000))
        End If
    End Function

    ''' <summary>
    ''' Right-aligns: the padding goes in front, so ("AB", 5) gives "   AB".
    ''' </summary>
    Public Function FixLenRight(ByVal psText As String, ByVal piLen As Integer) As String
        FixLenRight = FixLenString(psText, piLen, True)
    End Function

    ''' <summary>
    ''' Right-aligns with zeros: ("42", 5) gives "00042".
    ''' </summary>
    Public Function FixLenRightWith0(ByVal psText As String, ByVal piLen As Integer) As String
        FixLenRightWith0 = FixLenString(psText, piLen, True, "0")
    End Function

    ''' <summary>
    ''' Left-aligns: the padding goes after, so ("AB", 5) gives "AB   ".
    ''' </summary>
    Public Function FixLenLeft(ByVal psText As String, ByVal piLen As Integer) As String
        FixLenLeft = FixLenString(psText, piLen, False)
    End Function

    ''' <summary>
    ''' Length is counted in bytes of the system ANSI code page, so on a double-byte code page each
    ''' such character takes two of piLen. Only the first character of psChar is used as padding.
    ''' Longer text is cut to piLen bytes, and a cut through a double-byte character drops that
    ''' character and pads instead.
    ''' </summary>
    Private Function FixLenString(ByVal psText As String, ByVal piLen As Integer, Optional ByVal pbRight As Boolean = True, Optional ByVal psChar As String = " ") As String
        Dim L_zBytes() As Byte
        Dim L_iLen As Integer
        Dim L_sTmp As String

        Dim L_tBytes() As Byte

        If psText = "" Then
            ' An empty text becomes piLen padding characters.
            Return New String(CChar(psChar), piLen)
        End If

        L_tBytes = Encoding.Unicode.GetBytes(psText)
        L_zBytes = Encoding.Convert(Encoding.Unicode, Encoding.Default, L_tBytes)
        L_iLen = L_zBytes.Length()
        If L_iLen <= piLen Then
            L_sTmp = New String(CChar(psChar), piLen - L_iLen)
            If pbRight Then
                Return L_sTmp & psText
            Else
                Return psText & L_sTmp
            End If
        Else
            ' Keeps only the first piLen bytes before decoding them back to text.
            ReDim Preserve L_zBytes(piLen - 1)
            L_tBytes = Encoding.Convert(Encoding.Default, Encoding.Unicode, L_zBytes)
            L_sTmp = Encoding.Unicode.GetString(L_tBytes)
            '切在雙位元字中間時，去掉半個字再補足長度
            If Left(psText, Len(L_sTmp)) <> L_sTmp Then Return FixLenString(Left(L_sTmp, Len(L_sTmp) - 1), piLen, pbRight, psChar)
            Return L_sTmp
        End If
    End Function

    ''' <summary>
    ''' Byte length in the system ANSI code page, matching how FixLenString and CutField count. On a
    ''' double-byte code page, one ASCII letter plus one double-byte character gives 3.
    ''' </summary>
    Public Function LenB(ByVal psText As String) As Integer
        Dim L_zBytes() As Byte
        Dim L_tBytes() As Byte

        If psText = "" Then
            LenB = 0
        Else
            L_tBytes = Encoding.Unicode.GetBytes(psText)
            L_zBytes = Encoding.Convert(Encoding.Unicode, Encoding.Default, L_tBytes)
            LenB = L_zBytes.Length()
        End If
    End Function

    ''' <summary>
    ''' Appends psChar only when the text does not already end with it. An empty path stays empty,
    ''' so it never turns into a root path.
    ''' </summary>
    Public Function AddBackslash(ByVal psPath As String, Optional ByVal psChar As String = "\") As String
        If (psPath = "") Then
            AddBackslash = ""
        ElseIf (Right$(psPath, 1) <> psChar) Then
            AddBackslash = psPath & psChar
        Else
            AddBackslash = psPath
        End If
    End Function

    ''' <summary>
    ''' Invalid text returns Nothing, which for Date is the minimum date value, not an error.
    ''' Date.Parse follows the current culture, as IsDate does.
    ''' </summary>
    Public Function CVDate(ByVal psDate As String) As Date
        If Not IsDate(psDate) Then
            CVDate = Nothing
        Else
            CVDate = Date.Parse(psDate)
        End If
    End Function

    Public Function CWeekDay(ByVal psDate As String) As String
        Dim L_sWeek As String

        If Not IsDate(psDate) Then
            CWeekDay = ""
            Exit Function
        End If

        L_sWeek = ""
        ' With Monday as the first day, Weekday returns 1 to 7 for Monday to Sunday. Subtracting 1
        ' gives 0 to 6, and Sunday maps to the last case. Text that is not a date has already
        ' returned "".
        Select Case Weekday(CVDate(psDate), FirstDayOfWeek.Monday) - 1
            Case 0
                L_sWeek = _T("一")
            Case 1
                L_sWeek = _T("二")
            Case 2
                L_sWeek = _T("三")
            Case 3
                L_sWeek = _T("四")
            Case 4
                L_sWeek = _T("五")
            Case 5
                L_sWeek = _T("六")
            Case 6
                L_sWeek = _T("日")
        End Select

        CWeekDay = L_sWeek
    End Function

    ''' <summary>
    ''' Blocks the calling thread; on a UI thread the window stops repainting meanwhile. 1.5 seconds
    ''' becomes 1500 ms.
    ''' </summary>
    Public Sub Pause(ByVal seconds As Single)
        Thread.Sleep(CInt(seconds * 1000))
    End Sub

    ''' <summary>
    ''' Produces a SQL string literal: each single quote is doubled and the value is trimmed, so "
    ''' O'Neil " becomes 'O''Neil'.
    ''' </summary>
    Public Function QuotStr(ByVal pvStr As String) As String
        If InStr(1, pvStr, "'") > 0 Then
            QuotStr = "'" & Trim(Replace(pvStr, "'", "''")) & "'"
        Else
            QuotStr = "'" & Trim(pvStr) & "'"
        End If
    End Function

    Public Function QuotDate(ByVal psDate As Date, Optional ByVal psDBType As String = "") As String
        ' In a .NET format pattern the "/" stands for the current culture's date separator. The
        ' text is then re-read by the string overload, which parses it with the same culture.
        QuotDate = QuotDate(Format(psDate, "yyyy/MM/dd HH:mm:ss"), psDBType)
    End Function

    ''' <summary>
    ''' Text that is not a date gives the bare keyword NULL, without quotes, so it can be placed
    ''' straight into SQL.
    ''' </summary>
    Public Function QuotDate(ByVal psDate As String, Optional ByVal psDBType As String = "") As String
        Dim L_sDate As String
        If Not IsDate(psDate) Then
            QuotDate = "NULL"
            Exit Function
        End If

        Select Case gQuotDateChar
            Case "TO_DATE"
                L_sDate = Format(CVDate(psDate), "yyyy/MM/dd HH:mm:ss")
                ' Builds a SQL TO_DATE call whose mask, yyyy/mm/dd hh24:mi:ss, matches the 24-hour
                ' text formatted just above.
                QuotDate = "TO_DATE('" & L_sDate & "','yyyy/mm/dd hh24:mi:ss')"
            Case Else
                L_sDate = Format(CVDate(psDate), "yyyy/MM/dd HH:mm:ss")
                QuotDate = gQuotDateChar & L_sDate & gQuotDateChar
        End Select

    End Function

    ''' <summary>
    ''' Only text of at least 8 characters that is numeric gets separators; anything else comes back
    ''' unchanged. Characters 1-4, 5-6 and 7-8 are joined with gDateSep and anything after the
    ''' eighth is dropped, so an 8-digit yyyyMMdd value becomes yyyy-MM-dd with the default
    ''' separator.
    ''' </summary>
    Public Function DateAddSep(ByVal psDate As String) As String
        Dim L_sResult As String

        If psDate = "" Then
            DateAddSep = psDate
            Exit Function
        End If

        If psDate.Length < 8 Then
            DateAddSep = psDate
            Exit Function
        End If

        If Not IsNumeric(psDate) Then
            DateAddSep = psDate
            Exit Function
        End If
        L_sResult = Left(psDate, 4) & gDateSep
        L_sResult = L_sResult & Mid(psDate, 5, 2) & gDateSep
        L_sResult = L_sResult & Mid(psDate, 7, 2)

        DateAddSep = L_sResult
    End Function

    ''' <summary>
    ''' Text that is not a date gives "". Otherwise the text is parsed and formatted by the Date
    ''' overload.
    ''' </summary>
    Public Function DateDisp(ByVal psDate As String, Optional ByVal psDispFmt As String = "") As String
        If Not IsDate(psDate) Then
            DateDisp = ""
            Exit Function
        End If
        Dim L_sDate As Date = CVDate(psDate)

        DateDisp = DateDisp(L_sDate, psDispFmt)
    End Function

    ''' <summary>
    ''' The pattern, or gCalendar when none is given, is compared in upper case. The listed names
    ''' are built piece by piece with gDateSep between parts, whatever separator the name shows. Any
    ''' other pattern goes to Format unchanged, as the InitGlobal default "yyyy-MM-dd" does.
    ''' </summary>
    Public Function DateDisp(ByVal pDate As Date, Optional ByVal psDispFmt As String = "") As String
        Dim L_sMon As String
        Dim L_sDay As String
        Dim L_sYear As String

        If psDispFmt = "" Then
            psDispFmt = gCalendar
        End If

        L_sMon = Format(pDate.Month(), "00")
        L_sDay = Format(pDate.Day(), "00")

        Select Case UCase(psDispFmt)
            Case "CCCMMDD"
                ' The year is counted from 1911 and shown in three digits: 2011 gives 100 and 1999
                ' gives 088.
                L_sYear = Format(pDate.Year() - 1911, "000")
                DateDisp = L_sYear & L_sMon & L_sDay
            Case "CCMMDD"
                ' Only the last two digits of the 1911-based year are kept: 2012 gives 101, which
                ' becomes "01".
                L_sYear = Right(Format(pDate.Year() - 1911, "00"), 2)
                DateDisp = L_sYear & L_sMon & L_sDay
            Case "YYYY/MM"
                L_sYear = Format(pDate.Year(), "0000")
                DateDisp = L_sYear & gDateSep & L_sMon
            Case "YYMMDD"
                ' Keeps the last two digits of the four-digit year.
                L_sYear = Right(Format(pDate.Year(), "0000"), 2)
                DateDisp = L_sYear & L_sMon & L_sDay
            Case "CCC/MM/DD"
                L_sYear = Format(pDate.Year() - 1911, "000")
                DateDisp = L_sYear & gDateSep & L_sMon & gDateSep & L_sDay
            Case "CC/MM/DD"
                L_sYear = Right(Format(pDate.Year() - 1911, "00"), 2)
                DateDisp = L_sYear & gDateSep & L_sMon & gDateSep & L_sDay
            Case "YYYY/MM/DD"
                L_sYear = Format(pDate.Year(), "0000")
                DateDisp = L_sYear & gDateSep & L_sMon & gDateSep & L_sDay
            Case "YY/MM/DD"
                L_sYear = Right(Format(pDate.Year(), "0000"), 2)
                DateDisp = L_sYear & gDateSep & L_sMon & gDateSep & L_sDay
            Case Else
                DateDisp = Format(pDate, psDispFmt)
        End Select
    End Function

    ''' <summary>
    ''' Reads a date typed in the gCalendar layout and returns it as yyyy/MM/dd. Each layout uses
    ''' fixed character positions, so separators must be exactly one character. Month-only layouts
    ''' get day 01, and a layout not listed returns "".
    ''' </summary>
    Public Function DateSave(ByVal psDate As String) As String
        Dim L_sMon As String
        Dim L_sDay As String
        Dim L_sYear As String

        Select Case UCase(gCalendar)
            Case "CCCMMDD"
                ' A three-digit year is counted from 1911: 102 becomes 2013. The month follows at
                ' positions 4-5.
                L_sYear = Val(Mid(psDate, 1, 3)) + 1911
                L_sMon = Mid(psDate, 4, 2)
                L_sDay = Mid(psDate, 6, 2)
            Case "CCMMDD"
                L_sYear = Val(Mid(psDate, 1, 2)) + 2011
                L_sMon = Mid(psDate, 3, 2)
                L_sDay = Mid(psDate, 5, 2)
            Case "YYYY/MM"
                L_sYear = Mid(psDate, 1, 4)
                L_sMon = Mid(psDate, 6, 2)
                L_sDay = "01"
            Case "YYMMDD"
                ' Two-digit years are always placed in the 2000s.
                L_sYear = "20" & Mid(psDate, 1, 2)
                L_sMon = Mid(psDate, 3, 2)
                L_sDay = Mid(psDate, 5, 2)
            Case "CCC/MM/DD"
                ' Same 1911 offset as CCCMMDD, with the month at positions 5-6 and the day at 8-9
                ' after the separators.
                L_sYear = Val(Mid(psDate, 1, 3)) + 1911
                L_sMon = Mid(psDate, 5, 2)
                L_sDay = Mid(psDate, 8, 2)
            Case "CC/MM/DD"
                L_sYear = Val(Mid(psDate, 1, 2)) + 2011
                L_sMon = Mid(psDate, 4, 2)
                L_sDay = Mid(psDate, 7, 2)
            ' The InitGlobal default "yyyy-MM-dd" reaches this case after upper-casing, so an
            ' empty Calendar setting still saves correctly.
            Case "YYYY/MM/DD", "YYYY-MM-DD"
                L_sYear = Mid(psDate, 1, 4)
                L_sMon = Mid(psDate, 6, 2)
                L_sDay = Mid(psDate, 9, 2)
            Case "YY/MM/DD"
                L_sYear = "20" & Mid(psDate, 1, 2)
                L_sMon = Mid(psDate, 4, 2)
                L_sDay = Mid(psDate, 7, 2)
            Case Else
                DateSave = ""
                Exit Function
        End Select

        DateSave = L_sYear & "/" & L_sMon & "/" & L_sDay
    End Function

    ''' <summary>
    ''' Dumps the UTF-16 little-endian bytes, two per character for common text: "AB" gives "41 00
    ''' 42 00 ", with a line break every piLineLen bytes.
    ''' </summary>
    Public Function HexDump(ByVal psText As String, Optional ByVal piLineLen As Integer = 10) As String
        If psText = "" Then
            HexDump = ""
            Exit Function
        End If

        Dim L_tBytes() As Byte
        L_tBytes = Encoding.Unicode.GetBytes(psText)
        HexDump = HexDumpA(L_tBytes, piLineLen)
    End Function

    ''' <summary>
    ''' Same bytes with no separator and no line breaks: "AB" gives "41004200". IDCryptB relies on
    ''' this four-digits-per-character form.
    ''' </summary>
    Public Function HexOut(ByVal psText As String) As String
        If psText = "" Then
            HexOut = ""
            Exit Function
        End If

        Dim L_tBytes() As Byte
        L_tBytes = Encoding.Unicode.GetBytes(psText)
        HexOut = HexDumpA(L_tBytes, -1, "")
    End Function

    ''' <summary>
    ''' Each byte becomes two upper-case hex digits followed by psSep, including after the last
    ''' byte. A line break is inserted before each byte whose index is a positive multiple of
    ''' piLineLen. Zero or a negative length means no breaks, and an empty array gives "".
    ''' </summary>
    Public Function HexDumpA(ByVal pByteArray() As Byte, Optional ByVal piLineLen As Integer = 10, Optional ByVal psSep As String = " ") As String
        Dim L_sResult As String
        Dim L_sTmp As String
        Dim L_iRec As Integer

        If pByteArray.Length() = 0 Then
            HexDumpA = ""
            Exit Function
        End If

        L_sResult = ""
        For L_iRec = 0 To pByteArray.Length() - 1
            If piLineLen > 0 AndAlso L_iRec > 0 AndAlso L_iRec Mod piLineLen = 0 Then
                L_sResult = L_sResult & vbCrLf
            End If
            L_sTmp = Hex(pByteArray(L_iRec))
            If L_sTmp.Length() = 1 Then
                L_sTmp = "0" & L_sTmp
            End If
            L_sResult = L_sResult & L_sTmp & psSep
        Next

        HexDumpA = L_sResult
    End Function

    '加密（文字,密码）
    Function Encrypt(ByVal strInput As String, Optional ByVal strKey As String = "ID_KIT") As String
        ' XORs each character code with one key character, moving through the key and wrapping
        ' around, so the seventh character of a six-character key cycle reuses the first key
        ' character. Running it twice with the same key gives back the input, which DecryptPWD
        ' depends on.
        Dim i&, intKey&
        For i = 1 To Len(strInput)
            ' The Mid statement replaces that character in place. intKey starts at 0, so the first
            ' input character uses the first key character.
            Mid(strInput, i, 1) = Chr(Asc(Mid(strInput, i, 1)) Xor Asc(Mid(strKey, intKey + 1, 1)))
            intKey = ((intKey + 1) Mod Len(strKey))
        Next

        Encrypt = strInput
    End Function

    ''' <summary>
    ''' Enter and Down send Tab and Up sends Shift+Tab to the active window. Focus therefore moves
    ''' to the next or previous control in tab order, and other keys do nothing.
    ''' </summary>
    Public Sub KeyMove(ByVal KeyCode As System.Windows.Forms.Keys)
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Enter
                System.Windows.Forms.SendKeys.Send("{TAB}")
            Case System.Windows.Forms.Keys.Down
                System.Windows.Forms.SendKeys.Send("{TAB}")
            Case System.Windows.Forms.Keys.Up
                System.Windows.Forms.SendKeys.Send("+{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Centers within the primary screen's working area, the part not covered by docked bars,
    ''' rounding down. A 400-pixel-high form on a 1080-pixel working area gets Top 340. Errors are
    ''' ignored, and a Nothing form is skipped.
    ''' </summary>
    Public Sub CCenterForm(ByVal frm As System.Windows.Forms.Form)
        On Error Resume Next
        If (frm Is Nothing) Then Exit Sub
        Dim L_iHeight, L_iLeft, L_iTop, L_iWidth As Integer

        L_iWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width()
        L_iHeight = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height()

        L_iTop = CInt(Int((L_iHeight - frm.Size.Height) / 2))
        L_iLeft = CInt(Int((L_iWidth - frm.Size.Width) / 2))

        frm.Top = L_iTop
        frm.Left = L_iLeft
    End Sub

    Public Sub RBottomForm(ByVal frm As System.Windows.Forms.Form)
        On Error Resume Next
        If (frm Is Nothing) Then Exit Sub
        Dim L_iHeight, L_iLeft, L_iTop, L_iWidth As Integer

        L_iWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width()
        L_iHeight = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height()

        ' Aligns the form's bottom-right corner with the working area's bottom-right corner.
        L_iTop = L_iHeight - frm.Size.Height
        L_iLeft = L_iWidth - frm.Size.Width

        frm.Top = L_iTop
        frm.Left = L_iLeft
    End Sub

    '========================================================================
    '   錯誤處理
    '========================================================================
    Public Sub ErrorProc(ByVal psProcedureName As String)
        ' Must be called from an On Error handler before Resume, because it reads the pending
        ' error from Err. It shows a critical message box and then appends a timestamped line to
        ' gERRFile.
        Dim L_sErrMsg As String

        L_sErrMsg = "[" & psProcedureName & "]" & vbCrLf
        L_sErrMsg = "Err No: " & Err.Number & " => " & Err.Description
        MsgBox(L_sErrMsg, MsgBoxStyle.Critical, psProcedureName)

        ' Opened in append mode with the ANSI encoding, so each call adds one line and creates the
        ' file if it is missing.
        Dim osw As New StreamWriter(gERRFile, True, Encoding.Default)

        L_sErrMsg = Format(Now, "yyyy-MM-dd HH:mm:ss") & " [" & psProcedureName & "]: Err(" & Err.Number() & ") => " & Err.Description

        osw.WriteLine(L_sErrMsg)
        osw.Close()
    End Sub

    Public Sub ErrorSave(ByVal psProcedureName As String)
        ' Same log line as ErrorProc without the message box. Inside a Catch block, Err describes
        ' the caught exception, and any failure while logging is ignored.
        On Error Resume Next
        Dim L_sErrMsg As String
        L_sErrMsg = Format(Now, "yyyy-MM-dd HH:mm:ss") & " [" & psProcedureName & "]: Err(" & Err.Number() & ") => " & Err.Description

        Dim osw As New StreamWriter(gERRFile, True, Encoding.Default)
        osw.WriteLine(L_sErrMsg)
        osw.Close()
    End Sub

    Public Sub WriteLog(ByVal psLogMsg As String)
        ' Writes to gLOGFile, so InitGlobal should run first for the entry to reach the LOG
        ' folder.
        WriteLog(psLogMsg, gLOGFile)
    End Sub
    '========================================================================
    '   寫入LOG檔
    '========================================================================
    Public Sub WriteLog(ByVal psLogMsg As String, ByVal psFileName As String)
        ' An empty file name or empty message writes nothing. Each entry is "timestamp =>
        ' message", and a failure to write is recorded by ErrorSave, tagged with the file name.
        Dim L_sErrMsg As String

        If psFileName = "" Then
            Exit Sub
        End If

        If psLogMsg = "" Then Exit Sub

        Try
            L_sErrMsg = Format(Now(), "yyyy-MM-dd HH:mm:ss")
            L_sErrMsg = L_sErrMsg & " => " & psLogMsg
            Dim osw As New StreamWriter(psFileName, True, Encoding.Default)

            osw.WriteLine(L_sErrMsg)
            osw.Close()
        Catch ex As Exception
            ErrorSave("WriteLog:" & psFileName)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line, using the ANSI encoding when none is given. Failures are shown in a
    ''' message box rather than logged, and an empty file name does nothing.
    ''' </summary>
    Public Sub WriteText(ByVal psText As String, ByVal psFileName As String, Optional ByVal pEncoding As System.Text.Encoding = Nothing)
        If psFileName = "" Then
            Exit Sub
        End If

        Try
            If pEncoding Is Nothing Then
                pEncoding = System.Text.Encoding.Default
            End If

            Dim L_oSW As New StreamWriter(psFileName, True, pEncoding)
            L_oSW.WriteLine(psText)
            L_oSW.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The public WriteErr overloads pass the exception message on. The tag defaults to empty and
    ''' the file to gERRFile.
    ''' </summary>
    Public Sub WriteErr(ByVal ex As Exception)
        WriteErr("", ex.Message, ex.Source, "", gERRFile)
    End Sub
    Public Sub WriteErr(ByVal ex As Exception, ByVal psTag As String)
        WriteErr(psTag, ex.Message, ex.Source, "", gERRFile)
    End Sub
    Public Sub WriteErr(ByVal ex As Exception, ByVal psTag As String, ByVal psFileName As String)
        WriteErr(psTag, ex.Message, ex.Source, "", psFileName)
    End Sub
    ''' <summary>
    ''' Writes "timestamp [tag] message" and, when extra text is given, a second line indented by 16
    ''' spaces. Output goes through WriteText, so a write failure appears as a message box.
    ''' </summary>
    Private Sub WriteErr(ByVal psTag As String, ByVal psErrMsg As String, ByVal psSource As String, ByVal psExtraMsg As String, ByVal psFileName As String)
        On Error Resume Next
        Dim L_sTxt As String

        L_sTxt = Format(Now(), "yyyy-MM-dd HH:mm:ss")
        L_sTxt &= " [" & psTag & "] " & psErrMsg

        If psExtraMsg <> "" Then
            L_sTxt &= vbCrLf & Space(16) & "Log => " & psExtraMsg
        End If

        WriteText(L_sTxt, psFileName)
    End Sub

    ''' <summary>
    ''' Removes one leading and one trailing quote, either ' or ", independently, so they need not
    ''' match: 'abc' gives abc, and "abc' gives abc. Text shorter than 2 characters, the exact text
    ''' '', and text that would become empty come back unchanged.
    ''' </summary>
    Public Function UnQuot(ByVal psString As String) As String
        On Error Resume Next
        Dim L_iStart As Integer = 1
        Dim L_iLen As Integer = psString.Length()

        If L_iLen < 2 Then
            UnQuot = psString
            Exit Function
        End If

        If psString = "''" Then
            UnQuot = psString
            Exit Function
        End If

        If Left(psString, 1) = "'" Or Left(psString, 1) = """" Then
            L_iStart = 2
            L_iLen = L_iLen - 1
        End If

        If Right(psString, 1) = "'" Or Right(psString, 1) = """" Then
            L_iLen = L_iLen - 1
        End If

        If L_iLen < 1 Then
            UnQuot = psString
            Exit Function
        End If

        UnQuot = Mid(psString, L_iStart, L_iLen)
    End Function

    ''' <summary>
    ''' Only text longer than 2 characters that starts with "&amp;H" is translated; anything else
    ''' returns pDefColor.
    ''' </summary>
    Public Function TranlateColor(ByVal psColorString As String, ByVal pDefColor As Color, Optional ByVal pbVB6 As Boolean = False) As Color
        If psColorString.Length <= 2 Then
            Return pDefColor
        End If

        If psColorString.Substring(0, 2) <> "&H" Then
            Return pDefColor
        End If

        Dim L_sColor As String = psColorString

        ' A VB6 color is &HBBGGRR. It is left-padded to six digits and reordered to &HFFRRGGBB
        ' with full alpha, so "&HFF" (red in VB6) becomes "&HFFFF0000", opaque red.
        If pbVB6 Then
            L_sColor = psColorString.Substring(2)
            L_sColor = New String("0"c, 6 - L_sColor.Length) & L_sColor

            L_sColor = "&HFF" & L_sColor.Substring(4, 2) & L_sColor.Substring(2, 2) & L_sColor.Substring(0, 2)
        End If

        Return System.Drawing.ColorTranslator.FromHtml(L_sColor)
    End Function

    ''' <summary>
    ''' Reverses IDCryptB. Each group of four hex digits has its byte pairs swapped, because HexOut
    ''' writes the low byte first, and becomes one character. The result is then XORed by Encrypt
    ''' with its default key, the same one IDCryptB uses. Input under 4 characters gives "", and 1
    ''' to 3 leftover digits at the end are ignored.
    ''' </summary>
    Public Function DecryptPWD(ByVal psPWD As String) As String
        If Len(psPWD) < 4 Then
            DecryptPWD = ""
            Exit Function
        End If

        Dim L_sTail, L_sHex

        Dim L_sResult As String

        L_sTail = psPWD
        L_sResult = ""
        Do While Len(L_sTail) >= 4
            L_sHex = Left(L_sTail, 4)
            L_sTail = Mid(L_sTail, 5)

            ' "4100" becomes &H0041, the character code 65, before the XOR step.
            L_sResult = L_sResult & Chr("&H" + Right(L_sHex, 2) + Left(L_sHex, 2))
        Loop

        DecryptPWD = Encrypt(L_sResult)
    End Function

    ''' <summary>
    ''' Applies the same cycling XOR as Encrypt with an identical key, then writes each character as
    ''' four hex digits through HexOut. The output is therefore four times the input length, and
    ''' DecryptPWD restores the input.
    ''' </summary>
    Public Function IDCryptB(ByVal pInStr As String) As String
        Dim L_sResult As String
        Dim L_sKey As String = "ID_KIT"
        Dim L_iKey As Long
        Dim i As Long

        L_sResult = pInStr
        For i = 1 To Len(L_sResult)
            Mid(L_sResult, i, 1) = Chr(Asc(Mid(L_sResult, i, 1)) Xor Asc(Mid(L_sKey, L_iKey + 1, 1)))
            L_iKey = ((L_iKey + 1) Mod Len(L_sKey))
        Next

        IDCryptB = HexOut(L_sResult)
    End Function

    '依台灣財政部之計算法來驗證營利事業統一發票上的統一編號
    '驗證方法如下：
    '各數字乘上所對應的係數，為7-1-7-1-7-1-7-1。
    '各積數的個位數與十位數相加。
    '相加總和可被10整除。
    '第7位數如果是7的話，則第7位數乘上4的個位數與十位數，亦可被10整除。
    'http://www.openfoundry.org/tw/foundry/515/7420/
    Public Function CheckBNo(ByVal psBNo As String) As Boolean
        ' Input that is not exactly 8 characters, or not numeric, is rejected before any digit is
        ' read.
        If Len(psBNo) <> 8 Then
            CheckBNo = False
            Exit Function
        End If
        If Not IsNumeric(psBNo) Then
            CheckBNo = False
            Exit Function
        End If

        Dim L_iNo(7) As Integer
        Dim L_iTot As Integer
        Dim L_iRec As Integer

        For L_iRec = 0 To 7
            L_iNo(L_iRec) = Val(Mid(psBNo, L_iRec + 1, 1))
        Next
        ' The weights the code actually applies are 1,2,1,2,1,2,4,1 by position.
        L_iNo(0) *= 1
        L_iNo(1) *= 2
        L_iNo(2) *= 1
        L_iNo(3) *= 2
        L_iNo(4) *= 1
        L_iNo(5) *= 2
        L_iNo(6) *= 4
        L_iNo(7) *= 1

        '計算十位數及個位數之和
        For L_iRec = 0 To 7
            ' Folds each product to the sum of its tens and units digits: 9×2=18 becomes 9. A 7 in
            ' the seventh place gives 7×4=28, which becomes 10 and stays two-digit.
            L_iNo(L_iRec) = Int((L_iNo(L_iRec)) / 10) + (L_iNo(L_iRec)) Mod 10
        Next

        '把全部數字加起來
        L_iTot = 0
        For L_iRec = 0 To 7
            ' When the seventh digit is 7, its folded 10 is left out of the sum here, and the
            ' final test decides how it counts.
            If L_iRec = 6 And Mid(psBNo, L_iRec + 1, 1) = "7" Then
            Else
                L_iTot += L_iNo(L_iRec)
            End If

        Next

        ' A sum that is a multiple of 10 passes. When the seventh digit is 7, a sum one short of a
        ' multiple also passes, so that position counts as either 0 or 1.
        If L_iTot Mod 10 <> 0 And Not (Mid(psBNo, 7, 1) = "7" And (L_iTot + 1) Mod 10 = 0) Then
            CheckBNo = False
        Else
            CheckBNo = True
        End If
    End Function

    Public Sub DoEvents()
        ' Processes pending window messages, so event handlers can run again before the caller
        ' continues.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The blank check uses the trimmed text, but FileInfo gets the original. A relative name is
    ''' resolved against the current directory, so the folder comes back as a full path.
    ''' </summary>
    Public Function GetPath(ByVal psFileName As String) As String
        Dim L_sFileName As String = psFileName.Trim()
        Dim L_objFileInfo As FileInfo

        If L_sFileName = "" Then
            Return ""
        End If

        L_objFileInfo = New FileInfo(psFileName)
        GetPath = L_objFileInfo.DirectoryName
    End Function

    Public Function GetFileName(ByVal psFileName As String) As String
        Dim L_sFileName As String = psFileName.Trim()
        Dim L_objFileInfo As FileInfo

        If L_sFileName = "" Then
            Return ""
        End If

        L_objFileInfo = New FileInfo(psFileName)
        GetFileName = L_objFileInfo.Name
    End Function

    ''' <summary>
    ''' Returns the extension without its dot: "a.TXT" gives "TXT". A name without an extension, or
    ''' a blank name, gives "".
    ''' </summary>
    Public Function GetFileExt(ByVal psFileName As String) As String
        Dim L_objFileInfo As FileInfo
        Dim L_sFileExt As String
        Dim L_sFileName As String = psFileName.Trim

        If L_sFileName = "" Then
            Return ""
        End If

        L_objFileInfo = New FileInfo(psFileName)
        L_sFileExt = L_objFileInfo.Extension

        If L_sFileExt = "" Then
            Return ""
        End If

        Return Mid(L_sFileExt, 2)
    End Function

    Public Function GetUserName() As String
        ' The name of the current principal as My.User reports it.
        Return My.User.Name
    End Function

    Public Function GetComputerName() As String
        Return My.Computer.Name
    End Function

    ''' <summary>
    ''' Returns True when the folder already exists or was created, including any missing parent
    ''' folders. A failure is logged through WriteErr under the bmBase.MakeDirPath tag and returns
    ''' False.
    ''' </summary>
    Public Function MakeDirPath(ByVal psDir As String) As Boolean
        Dim oDirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(psDir)

        If oDirInfo.Exists Then
            Return True
        End If

        Try
            oDirInfo.Create()
            Return True

        Catch ex As Exception
            WriteErr(ex, "bmBase.MakeDirPath")
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Chooses the card type by length and then by prefix. The checks run in order, so a later
    ''' match overwrites an earlier one. Prefix digits that are not numeric read as 0, and any
    ''' unmatched number returns "".
    ''' </summary>
    Public Function GetCreditCardType(ByVal psCardNo As String) As String
        Dim L_xType As String = ""

        If Len(psCardNo) = 16 Then
            If Left(psCardNo, 1) = "4" Then
                L_xType = "VISA"
            End If

            If Left(psCardNo, 1) = "3" Then
                L_xType = "JCB"
            End If

            If Left(psCardNo, 2) = "62" Then
                L_xType = "UC"
            End If

            ' A 16-digit number starting 51 to 55, such as one beginning 5412, is reported as
            ' Master.
            If Val(Left(psCardNo, 2)) >= 51 And Val(Left(psCardNo, 2)) <= 55 Then
                L_xType = "Master"
            End If
        End If

        If Len(psCardNo) = 15 Then
            ' Among 15-digit numbers, the three-digit prefixes 340 to 379 are reported as AE. The
            ' four-digit prefixes 1800 and 2131 are then checked separately.
            If Val(Left(psCardNo, 3)) >= 340 And Val(Left(psCardNo, 3)) <= 379 Then
                L_xType = "AE"
            End If

            Dim L_sTmp As String
            L_sTmp = Left(psCardNo, 4)
            Select Case L_sTmp
                Case "1800", "2131"
                    L_xType = "JCB"
                Case Else

            End Select
        End If

        GetCreditCardType = L_xType
    End Function

    ''' <summary>
    ''' Empty or non-numeric text gives "". CInt rounds fractions half to even, so "12.5" becomes
    ''' 12, and values beyond the Integer range raise an error.
    ''' </summary>
    Public Function Num2Cstr8(ByVal psNum As String) As String
        If psNum = "" Then
            Num2Cstr8 = ""
            Exit Function
        End If
        If Not IsNumeric(psNum) Then
            Num2Cstr8 = ""
            Exit Function
        End If
        Num2Cstr8 = Num2Cstr8(CInt(psNum))
    End Function

    ''' <summary>
    ''' Writes each digit as its upper-case Chinese numeral, left-padded with 零 to eight characters.
    ''' 305 becomes 零零零零零參零伍. Every character passes through _T, so GB mode converts them as well.
    ''' </summary>
    Public Function Num2Cstr8(ByVal piNum As Integer) As String
        Dim L_sNum As String
        L_sNum = piNum
        Dim L_sCstr As String = ""
        Dim L_sStr As String = ""
        Dim L_iRec As Integer

        L_sCstr = New String(CChar(_T("零")), 8 - Len(L_sNum))

        For L_iRec = 1 To Len(L_sNum)
            L_sStr = Mid(L_sNum, L_iRec, 1)
            Select Case L_sStr
                Case "1"
                    L_sCstr = L_sCstr & _T("壹")
                Case "2"
                    L_sCstr = L_sCstr & _T("貳")
                Case "3"
                    L_sCstr = L_sCstr & _T("參")
                Case "4"
                    L_sCstr = L_sCstr & _T("肆")
                Case "5"
                    L_sCstr = L_sCstr & _T("伍")
                Case "6"
                    L_sCstr = L_sCstr & _T("陸")
                Case "7"
                    L_sCstr = L_sCstr & _T("柒")
                Case "8"
                    L_sCstr = L_sCstr & _T("捌")
                Case "9"
                    L_sCstr = L_sCstr & _T("玖")
                Case "0"
                    L_sCstr = L_sCstr & _T("零")
                Case Else

            End Select
        Next

        Num2Cstr8 = L_sCstr
    End Function

    Public Function IsProcessRunning(ByVal FileName As String) As Boolean
        ' Removes folder and extension, so "C:\Tools\app.exe" and "app" both search for app. Any
        ' matching process on this machine counts, including the calling process itself.
        Dim L_sTmp As String = GetFileNameNoExt(FileName)
        Dim ps() As Process

        ps = System.Diagnostics.Process.GetProcessesByName(L_sTmp)

        If ps.Length() > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' OTHER is 0, the value an unassigned variable of this type holds.
    ''' </summary>
    Public Enum DBTYPE
        MSSQL = 1
        MDB = 2
        POSTGRES = 3
        SQLITE = 4
        OTHER = 0
    End Enum

    ''' <summary>
    ''' piStart is a 1-based byte position and piLen a byte count in the system ANSI code page. The
    ''' chosen bytes are decoded back to text. The range must lie within the text's byte length.
    ''' </summary>
    Public Function CutField(ByVal psText As String, ByVal piStart As Integer, ByVal piLen As Integer) As String
        Dim L_tBytes() As Byte
        Dim L_zBytes() As Byte
        Dim L_tField() As Byte

        If psText = "" Then
            CutField = ""
            Exit Function
        End If

        ' On a double-byte code page, "AB" followed by one double-byte character and "C" has that
        ' character at byte 3, so (3, 2) returns it.
        L_tBytes = Encoding.Unicode.GetBytes(psText)
        L_zBytes = Encoding.Convert(Encoding.Unicode, Encoding.Default, L_tBytes)
        ReDim L_tField(piLen - 1)
        For i = 0 To piLen - 1
            L_tField(i) = L_zBytes(piStart + i - 1)
        Next

        L_tBytes = Encoding.Convert(Encoding.Default, Encoding.Unicode, L_tField)

        CutField = Encoding.Unicode.GetString(L_tBytes)
    End Function

    Public Function ShellAndLoop(ByVal JobToDo As String, _
         Optional ByVal ExecMode As AppWinStyle = AppWinStyle.MinimizedNoFocus) As Long
        Return 0
    End Function

End Module
