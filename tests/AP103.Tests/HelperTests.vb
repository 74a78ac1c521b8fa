Imports System.IO

''' <summary>
''' The shared helpers of bmBase and bmADODB, and the message window's Sure.
''' </summary>
Public Class HelperTests
    ''' <summary>
    ''' An empty ini and YYYY/MM/DD both show the western date. CCC/MM/DD shows year 115, which is
    ''' 2026 − 1911. DateSave turns every typed form back into yyyy/MM/dd.
    ''' </summary>
    <Theory>
    <InlineData("", "2026-12-15", "2026-12-15")>
    <InlineData("Calendar=YYYY/MM/DD", "2026-12-15", "2026-12-15")>
    <InlineData("Calendar=CCC/MM/DD", "115-12-15", "115-12-15")>
    Public Sub DateDispAndDateSaveFollowTheCalendarOfTheIni(ByVal ini As String, ByVal shown As String, ByVal typed As String)
        Prepare(ini)
        ' "." is WorkDir, because Prepare made it the current directory.
        InitGlobal("AP7.ini", ".")
        Assert.Equal(shown, DateDisp(#12/15/2026#))
        Assert.Equal("2026/12/15", DateSave(typed))
    End Sub

    <Fact>
    Public Sub CheckBNoTriesBothValuesOfASeventhDigit7()
        ' Two numbers differing only in their last digit: one passes the check and the other
        ' fails.
        Assert.True(CheckBNo("12345675"))
        Assert.False(CheckBNo("12345674"))
    End Sub

    <Fact>
    Public Sub DecryptPWDReadsWhatIDCryptBWrote()
        Assert.Equal("Pwd-123", DecryptPWD(IDCryptB("Pwd-123")))
    End Sub

    <Fact>
    Public Sub AFailedQueryIsReportedAsFalse()
        Dim closed As New ADODB.Connection, keep As ADODB.Connection = gCnt, value As String = "old"
        Try
            ' The global connection is swapped for one that was never opened, so each helper's
            ' query fails. The Finally block restores it for later tests.
            gCnt = closed
            Assert.False(ChkRight("G1", "AP103"))
            Assert.False(GetCodeDscp("T", "C", value, , closed))
            Assert.False(GetParamValue("MenuID", value, closed))
            ' GetParamValue empties the out value when it fails.
            Assert.Equal("", value)
        Finally
            gCnt = keep
        End Try
    End Sub

    <Fact>
    Public Sub SetRightReturnsItsMessageWithoutThePassword()
        ' Points the main menu's connection at a database that does not exist, so the connect
        ' fails.
        SaveSetting("SYS", "ID", "IDMENUCNTSTR", "Provider=PostgreSQL;Host=127.0.0.1;Database=no_such_db;Username=ap7;Password=secret")
        Dim keep As ADODB.Connection = gCnt, msg As String = ""
        Try
            ' Closes the message window that SetRight opens.
            Answer(Sub(d) d.Close())
            Assert.False(SetRight("AP103", msg))
            Assert.StartsWith("Connect_IDMENU_Fail" & vbCrLf, msg)
            ' The message keeps the connection string but drops its password.
            Assert.Contains("Database=no_such_db", msg)
            Assert.DoesNotContain("secret", msg)
        Finally
            gCnt = keep
        End Try
    End Sub

    <Fact>
    Public Sub GetNextXXNoFailsOnADatabaseItHasNoNumberingFor()
        Dim keep As String = gDBDscp
        Try
            ' ORACLE is a database this helper has no numbering for, so it returns False.
            gDBDscp = "ORACLE"
            Assert.False(GetNextXXNo("ORD", "A", 0, ""))
        Finally
            gDBDscp = keep
        End Try
    End Sub

    <Fact>
    Public Sub LoadTextToDBFillsTheTableTheFileNames()
        Dim cnt As ADODB.Connection = Reset()
        Dim file As String = Path.Combine(WorkDir, "xxPARAM.txt")
        Directory.CreateDirectory(WorkDir)
        ' The file's name picks the table; its first line lists the columns and the next line
        ' holds quoted values.
        IO.File.WriteAllText(file, "ParamID,ParamValue" & vbCrLf & "'MenuID','M1'" & vbCrLf)
        Assert.True(LoadTextToDB(file, True, cnt))
        Assert.Equal("M1", Scalar("SELECT ParamValue FROM xxPARAM WHERE ParamID = ?", "MenuID"))
    End Sub

    <Fact>
    Public Sub SureShowsTheCaptionsItIsGiven()
        Dim m As New fmMsg, captions As String() = Nothing
        ' The captions are read while the window is up, then OK is pressed, so Sure returns True.
        Answer(Sub(d)
                   captions = {m.cmdOK.Text, m.cmdExit.Text}
                   m.cmdOK.PerformClick()
               End Sub)
        Assert.True(m.Sure("刪除?", "", "是", "否"))
        Assert.Equal({"是", "否"}, captions)
        m.Dispose()
    End Sub
End Class
