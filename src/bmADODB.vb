#Region "Imports"

Imports System.Data.SqlClient
Imports System.IO
Imports ADODB

Imports System.Text.Encoding

#End Region

''' <summary>
''' Keeps the shared ADO connection and global state that the rest of the program reads, and wraps
''' common database chores around that connection. Startup routines build a connection string from
''' INI or registry settings and open it into gCnt through ConnectADO. They then call SetDBType,
''' which fills dialect-specific SQL pieces (date expression, wildcard, identity query and gDBDscp)
''' that later queries and the numbering dispatcher rely on. InitMsgDB opens a separate Jet message
''' database and prepares one parameterised command that IDMsg reuses for every lookup. The
''' remaining routines read and write code, parameter, rights and log tables, hand out sequence
''' numbers per backend, and move rows between recordsets, text files and tables; many take an
''' optional connection and otherwise fall back to gCnt.
''' </summary>
Module bmADODB

#Region "Global Variables"

    ''' <summary>
    ''' GCNT 系統預設的DB連線物件
    ''' </summary>
    ''' <remarks></remarks>
    Public gCnt As ADODB.Connection
    Public gCntStr As String


    ''' <summary>
    ''' SQL command
    ''' </summary>
    ''' <remarks></remarks>
    Public vSQL As String

    ''' <summary>
    ''' 異動的筆數
    ''' </summary>
    ''' <remarks></remarks>
    Public vRecAffected

    ''' <summary>
    ''' 取得編號的SQL字串 
    ''' </summary>
    ''' <remarks>此SQL字串由bmADODB.SetDBType()設定</remarks>
    Public gGetNEWRNO As String = ""
    ''' <summary>
    ''' 此DB的<I>Wild Card</I>
    ''' </summary>
    ''' <remarks>此SQL字串由bmADODB.SetDBType()設定</remarks>
    Public gWildCard As String = ""

    ''' <summary>
    ''' ContionString of System DataBase
    ''' </summary>
    Public gDS As String = ""
    ''' <summary>
    ''' Database user name kept beside the password; nothing in this module reads or writes it.
    ''' </summary>
    Public gDBUser As String = ""
    ''' <summary>
    ''' InitGCNT fills this from the registry key for the current APID and passes it through Encrypt
    ''' with the key ID_KIT; InitINIgCNT fills it from an input box instead. It is appended to gDS
    ''' only when the connection string has no Password= of its own.
    ''' </summary>
    Public gDBPwd As String = ""
    Public gIDMENUPwd As String = ""
    ''' <summary>
    ''' SetDBType sets this to MS_SQL, ORACLE, PG_SQL, ACCESS or SQL_DB. GetNextXXNo picks its
    ''' numbering method from it, and the value PG_SQL makes the code and parameter lookups compare
    ''' upper-cased keys.
    ''' </summary>
    Public gDBDscp As String = ""

    ''' <summary>
    ''' 群組帳號
    ''' </summary>
    Public Structure GrpUserRight
        Dim GrpID As String
        Dim UserID As String
        Dim ProgID As String
        ''' <summary>
        ''' SetRight treats exactly "N" as no right to run the program, while ChkRight grants access
        ''' only for "Y" in any letter case, so an empty value passes SetRight but fails ChkRight.
        ''' </summary>
        Dim RFlag As String
        ''' <summary>
        ''' SetRight copies this flag and the three after it unchanged from the ID_Right row into
        ''' both this structure and the matching gAFlag, gDFlag, gUFlag, gQFlag and gPFlag globals,
        ''' and callers read the globals.
        ''' </summary>
        Dim AFlag As String
        Dim DFlag As String
        Dim UFlag As String
        Dim QFlag As String
        Dim PFlag As String
    End Structure

    ''' <summary>
    ''' Global var for DB connection to MSG DB
    ''' </summary>
    ''' <remarks></remarks>
    Dim cnMsgDB As ADODB.Connection

    ''' <summary>
    ''' Recordset for Reading Messages
    ''' </summary>
    ''' <remarks></remarks>
    Dim rsMsg As ADODB.Recordset

    ''' <summary>
    ''' SP Command
    ''' </summary>
    ''' <remarks></remarks>
    Dim spGetMsg As ADODB.Command

    ''' <summary>
    ''' Delete Flag
    ''' </summary>
    ''' <remarks></remarks>
    Public gDFlag
    ''' <summary>
    ''' Update Flag
    ''' </summary>
    ''' <remarks></remarks>
    Public gUFlag
    ''' <summary>
    ''' Add Flag
    ''' </summary>
    ''' <remarks></remarks>
    Public gAFlag
    ''' <summary>
    ''' Print Flag
    ''' </summary>
    ''' <remarks></remarks>
    Public gPFlag
    ''' <summary>
    ''' Query Flag
    ''' </summary>
    ''' <remarks></remarks>
    Public gQFlag

    ''' <summary>
    ''' InitGCNT sets this to the fixed value BHQ in debug mode; otherwise it uses psAPID or, when
    ''' that is empty, the APID stored in the registry under SYS/ID.
    ''' </summary>
    Public gAPID As String

#End Region

#Region "訊息"

    ''' <summary>
    ''' Transfer the Msg according to the MsgID
    ''' </summary>
    ''' <param name="psMsgID"></param>
    ''' <param name="ps1"></param>
    ''' <param name="ps2"></param>
    ''' <param name="ps3"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function IDMsg(ByVal psMsgID As String, _
                    Optional ByVal ps1 As String = "", _
                    Optional ByVal ps2 As String = "", _
                    Optional ByVal ps3 As String = "") As String
        ' Looks up a message template by ID and fills the %%1..%%3 placeholders. When the message
        ' database is unavailable or the ID is unknown, the ID itself is returned, so the result
        ' is never Nothing.
        Dim varMsg
        ' spGetMsg stays Nothing until InitMsgDB succeeds, so before that, or after it fails,
        ' callers simply get the raw message ID back as text.
        If spGetMsg Is Nothing Then
            IDMsg = psMsgID
            Exit Function
        End If


        ' Sets the single ? parameter that InitMsgDB appended as a varchar of size 30; the command
        ' object is reused, so each call only changes this value.
        spGetMsg.Parameters(0).Value = psMsgID

        ' Each call replaces the shared rsMsg with a new recordset from the prepared command.
        rsMsg = spGetMsg.Execute

        If rsMsg.EOF Then
            IDMsg = psMsgID
            Exit Function
        End If
        ' Concatenating with an empty string turns a Null MsgText into an empty string instead of
        ' an error.
        varMsg = rsMsg.Fields("MsgText").Value & ""
        ' Placeholders are filled strictly in order and an empty argument stops the substitution,
        ' so later arguments are ignored. Example: template "File %%1 not in %%2" called with
        ' ps1="a.txt" and nothing else gives "File a.txt not in %%2".
        If ps1 = "" Then
            IDMsg = varMsg
            Exit Function
        End If
        varMsg = Replace(varMsg, "%%1", ps1)
        If ps2 = "" Then
            IDMsg = varMsg
            Exit Function
        End If
        varMsg = Replace(varMsg, "%%2", ps2)
        If ps3 = "" Then
            IDMsg = varMsg
            Exit Function
        End If
        varMsg = Replace(varMsg, "%%3", ps3)
        IDMsg = varMsg

    End Function

#End Region

#Region "連線設定"

    ''' <summary>
    ''' 設定DB的型態:SETDBTYPE()
    ''' </summary>
    ''' <param name="pCnt">資料庫連線物件，未給或給NULL時為系統連線物件</param>
    ''' <param name="psDBTYPE"></param>
    ''' <remarks>設定目前DB形態，以利程式編寫(分辨FOXPRO,SQL-SERVER)</remarks>
    Public Sub SetDBType(Optional ByVal pCnt As ADODB.Connection = Nothing, Optional ByVal psDBTYPE As String = "")
        ' When pCnt is omitted the provider and connection string come from gCnt, so gCnt must
        ' already exist; callers in this module call this right after a successful ConnectADO.
        Dim GDB, DBTYPE, GPROVIDER
        If pCnt Is Nothing Then
            GPROVIDER = gCnt.Provider
            GDB = gCnt.ConnectionString
        Else
            GPROVIDER = pCnt.Provider
            GDB = pCnt.ConnectionString
        End If

        ' InStr returns 1 for a match at the first character, so only a "PostgreSQL" found after
        ' position 1 selects POSTGRE; otherwise the provider name decides.
        If InStr(1, GDB, "PostgreSQL", CompareMethod.Text) > 1 Then
            DBTYPE = "POSTGRE"
        Else
            ' Uses the first seven characters of the provider in upper case, e.g. "SQLOLEDB.1"
            ' gives SQLOLED, "MSDASQL.1" gives MSDASQL and "Microsoft.Jet.OLEDB.4.0" gives
            ' MICROSO, matching the Case labels below.
            DBTYPE = UCase(Left(GPROVIDER, 7))
        End If

        ' An explicit psDBTYPE overrides detection; it must be one of the seven-character keys
        ' below to reach a specific branch, otherwise the default branch applies.
        If psDBTYPE <> "" Then
            DBTYPE = psDBTYPE
        End If

        ' Every branch assigns the same five globals (date expression, wildcard, date quote,
        ' new-record-number query and gDBDscp), so a later call fully replaces the previous
        ' dialect.
        Select Case DBTYPE
          Case "SQLOLED"
            gGetDate = "getDate()"
            gWildCard = "%"
            gQuotDateChar = "'"
            gGetNEWRNO = " SELECT @@IDENTITY AS 'NewRNo' "
            gDBDscp = "MS_SQL"

          Case "MSDAORA"
            gGetDate = "SYSDATE"
            gWildCard = "%"
            gQuotDateChar = "TO_DATE"
            gGetNEWRNO = " SELECT @@IDENTITY AS 'NewRNo' "
            gDBDscp = "ORACLE"
          ' An ODBC provider gets the same settings as the PostgreSQL branch, including lastval()
          ' for new record numbers and gDBDscp PG_SQL.
          Case "MSDASQL"
            gGetDate = "now()"
            gWildCard = "%"
            gQuotDateChar = "'"
            gGetNEWRNO = " SELECT lastval() AS NewRNo "
            gDBDscp = "PG_SQL"

          Case "MICROSO"
            gGetDate = "now()"
            gWildCard = "%"
            gQuotDateChar = "#"
            gGetNEWRNO = " SELECT @@IDENTITY AS 'NewRNo' "
            gDBDscp = "ACCESS"

          Case "POSTGRE"
            gGetDate = "now()"
            gWildCard = "%"
            gQuotDateChar = "'"
            gGetNEWRNO = " SELECT lastval() AS NewRNo "
            gDBDscp = "PG_SQL"

          ' Any unrecognised provider gets SQL Server syntax but the separate label SQL_DB, which
          ' GetNextXXNo handles the same way as MS_SQL.
          Case Else
            '  DEFAULT IS MS-SQL SERVER
            gGetDate = "getDate()"
            gWildCard = "%"
            gQuotDateChar = "'"
            gGetNEWRNO = " SELECT @@IDENTITY AS 'NewRNo' "
            gDBDscp = "SQL_DB"
        End Select
    End Sub

    ''' <summary>
    ''' Open an ADO connection
    ''' </summary>
    ''' <param name="psCntStr"></param>
    ''' <param name="pCnt"></param>
    ''' <param name="pvTimeOut"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConnectADO(ByVal psCntStr As String, ByRef pCnt As ADODB.Connection, Optional ByVal pvTimeOut As Integer = 10)
        ' Returns an untyped Boolean. pCnt is replaced by a new object before opening, so even on
        ' failure the caller's variable no longer refers to its previous connection.
        ConnectADO = False
        pCnt = New FitsConnection

        Try
            pCnt.ConnectionString = psCntStr
            ' Login timeout defaults to 10 seconds, while every command on this connection gets a
            ' fixed 30-second timeout.
            pCnt.ConnectionTimeout = pvTimeOut
            pCnt.CommandTimeout = 30
            pCnt.Open()
            ConnectADO = True
        Catch ex As Exception
            ' Any failure while setting properties or opening is recorded through ErrorSave and
            ' reported only through the False result; nothing is rethrown.
            ErrorSave("ConnectADO")
        End Try
    End Function

    ''' <summary>
    ''' The connection string with its password hidden, for messages
    ''' </summary>
    Private Function HidePwd(ByVal psCntStr As String) As String
        ' The case-insensitive pattern replaces each Password= value up to the next semicolon,
        ' e.g. "Server=s;Password=abc;User ID=u" becomes "Server=s;Password=***;User ID=u". The
        ' Jet form "Database Password=" is masked the same way.
        Return System.Text.RegularExpressions.Regex.Replace(psCntStr, "(?i)Password=[^;]*", "Password=***")
    End Function

#End Region

#Region "InitAPP"

    ''' <summary>
    ''' TO INITIALGE GCNT CONNECTION STRING:INITGCNT()
    ''' </summary>
    ''' <param name="psAPID"></param>
    ''' <returns></returns>
    ''' <remarks>Do not use "GCN"</remarks>
    Public Function InitGCNT(Optional ByVal psAPID As String = "") As Boolean

        ' In debug mode the connection string comes from the GCNT key of the INI file, psAPID is
        ' ignored and gAPID is forced to BHQ. A failed connection ends the whole process through
        ' End.
        If CheckDebugMode() = True Then
            gDS = getIni(gINIFile, "PARAM", "GCNT")
            If ConnectADO(gDS, gCnt) = False Then
                MsgBox(_T("連線失敗!", "") & vbCrLf & HidePwd(gDS))
                End
            End If
            ' SetDBType has to run after the connection opens, because it reads gCnt's provider
            ' and connection string.
            Call SetDBType()
            gAPID = "BHQ"
            InitGCNT = True
            Exit Function
        End If


        Dim lsAPID As String
        Dim MSG0 As String


        ' With no psAPID, the application ID saved under SYS/ID/APID selects which stored
        ' connection to use.
        If psAPID = "" Then
            lsAPID = GetSetting("SYS", "ID", "APID", "")

            gAPID = lsAPID
        Else
            lsAPID = psAPID
            gAPID = psAPID
        End If

        ' Both the connection string and the stored password are kept per application ID under the
        ' ID_KIT registry section.
        gDS = GetSetting("ID_KIT", "ADOCntStr", lsAPID, "")
        gDBPwd = GetSetting("ID_KIT", "DBPWD", lsAPID, "")
        gDBPwd = Encrypt(gDBPwd, "ID_KIT")

        MSG0 = ""
        ' A missing connection string ends the process, so this function never returns False;
        ' reaching the end means gCnt is open.
        If gDS = "" Then
            MSG0 = _T("未設定連線字串!", "") & vbCrLf & _T("請系統管理人員檢查主選單系統設定", "")
            MsgBox(MSG0, MsgBoxStyle.Critical)
            End
        End If

        ' A password is appended only when the string carries none. Jet strings get the Jet
        ' property name, e.g. "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=a.mdb" plus ";Jet
        ' OLEDB:Database Password=pwd;".
        If InStr(1, gDS, "Password=", CompareMethod.Text) < 1 Then
            If InStr(1, gDS, ".Jet.", CompareMethod.Text) > 1 Then
                gDS = gDS & ";Jet OLEDB:Database Password=" & gDBPwd & ";"
            Else
                gDS = gDS & ";Password=" & gDBPwd & ";"
            End If
        End If

        ' Connection failure again terminates the process; the message masks the password through
        ' HidePwd.
        If ConnectADO(gDS, gCnt) = False Then
            MSG0 = _T("連線失敗!", "") & vbCrLf & HidePwd(gDS) & vbCrLf
            MsgBox(MSG0, MsgBoxStyle.Critical)
            End
        Else
            Call SetDBType()
        End If

        InitGCNT = True
        Exit Function

    End Function

    ''' <summary>
    ''' from INI File, don't select AP ID
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InitINIgCNT()
        ' Unlike InitGCNT, this variant reports failure by returning False instead of ending the
        ' process, and never touches gAPID.
        Dim MSG0 As String

        InitINIgCNT = False

        gDS = getIni(gINIFile, "PARAM", "GCNT")

        ' Only SQLOLE connection strings without a password prompt the user for one. The box
        ' starts with "xxxx"; cancelling returns an empty string, which is appended as an empty
        ' password.
        If InStr(1, gDS, "SQLOLE", CompareMethod.Text) > 1 Then
            If InStr(1, gDS, "Password=", CompareMethod.Text) < 1 Then
                gDBPwd = InputBox(gDS, _T("資料庫連線密碼", ""), "xxxx")
                gDS = gDS & ";Password=" & gDBPwd & ";"
            End If
        End If

        If ConnectADO(gDS, gCnt) = False Then
            MSG0 = _T("連線失敗!", "") & vbCrLf & HidePwd(gDS) & vbCrLf & _T("請檢查GCNT設定:", "") & gINIFile
            MsgBox(MSG0)
            InitINIgCNT = False

        Else
            ' The dialect globals are refreshed only when the connection succeeded.
            Call SetDBType()
            InitINIgCNT = True
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' To open message Access Database IDMSG.MDB 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InitMsgDB() As Boolean
        Dim MsgFile, DS
        Dim MSG As String

        'Get Message DB File Name from INI File
        MsgFile = getIni(gINIFile, "PARAM", "IDMSG")
        ' The INI value, or the default name, is always joined to the application directory, so it
        ' is treated as a file name relative to that directory.
        If MsgFile = "" Then MsgFile = "IDMSG.MDB"
        MsgFile = My.Application.Info.DirectoryPath & "\" & MsgFile

        MSG = ""
        ' A missing message file is reported and returns False; IDMsg then keeps returning bare
        ' message IDs.
        If Not FileExists(MsgFile) Then
            MSG = _T("無法開啟訊息檔", "") & ":" & MsgFile
            MsgBox(MSG, MsgBoxStyle.Information)
            InitMsgDB = False
            Exit Function
        End If


        Try
            cnMsgDB = New ADODB.Connection
            ' The message file is always opened through the Jet 4.0 OLE DB provider, whatever
            ' backend gCnt uses.
            DS = "Provider=Microsoft.Jet.OLEDB.4.0;" & "data source=" & MsgFile & ";"
            cnMsgDB.Open(DS)

            ' The lookup command is built once here with a single positional parameter; IDMsg only
            ' changes the parameter value and executes it.
            spGetMsg = New ADODB.Command
            With spGetMsg
                .ActiveConnection = cnMsgDB
                .CommandText = "Select * From Msg Where MsgID = ?"
                .CommandTimeout = 5

                Dim objPmtr As New ADODB.Parameter
                objPmtr.Name = ""
                objPmtr.Type = ADODB.DataTypeEnum.adVarChar
                objPmtr.Direction = ADODB.ParameterDirectionEnum.adParamInput
                objPmtr.Size = 30

                .Parameters.Append(objPmtr)
            End With

            ' rsMsg only needs to exist; each IDMsg call overwrites it with the command's result.
            rsMsg = New ADODB.Recordset
        Catch ex As Exception
            ' Any failure while opening or building the command is logged and returns False.
            WriteErr(ex, "bmADODB.InitMsgDB")
            InitMsgDB = False
            Exit Function
        End Try

        InitMsgDB = True
    End Function

#End Region

#Region "用戶帳號維護"

    ''' <summary>
    ''' Update the password of user
    ''' </summary>
    ''' <param name="pvPWD"></param>
    ''' <param name="pvUserID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdUserPwd(ByVal pvPWD, ByVal pvUserID) As Boolean
        ' The local vSQL hides the module-level vSQL, so this statement is not left in the shared
        ' variable.
        Dim strTableName, strPwd, vSQL

        strTableName = "ID_User"
        ' The password is passed through IDCryptB before it is stored; the raw value never reaches
        ' the SQL text.
        strPwd = IDCryptB(pvPWD)

        Try
            ' gGetDate comes from SetDBType, so that has to have run on gCnt's dialect before this
            ' call.
            vSQL = "UPDATE " & strTableName _
                    & " SET UserPwd = " & QuotStr(strPwd) _
                    & " , PwdUpdDate = " & gGetDate _
                    & " WHERE UserID = " & QuotStr(pvUserID)
            gCnt.Execute(vSQL)
            ' True means only that the statement ran without error; it is also returned when no
            ' row matches the user ID.
            UpdUserPwd = True

        Catch ex As Exception
            WriteErr(ex, "bmADODB.UpdUserPwd")
            UpdUserPwd = False
            Exit Function
        End Try

    End Function

#End Region

#Region "權限處理"

    ''' <summary>
    ''' Get the Rights of a group
    ''' </summary>
    ''' <param name="pvGrpID"></param>
    ''' <param name="pvProgID"></param>
    ''' <returns>True = Rights ; False = No Rights</returns>
    ''' <remarks></remarks>
    Public Function ChkRight(ByVal pvGrpID As String, ByVal pvProgID As String) As Boolean
        Dim vRight As String, vRs As ADODB.Recordset

        vRight = ""
        vRs = Nothing

        ' The IDKIT group and user pair bypasses the table and is granted every program. gGrpID
        ' and gUserID are loaded by SetRight.
        If gGrpID = "IDKIT" And gUserID = "IDKIT" Then
            ChkRight = True
            Exit Function
        End If

        Try
            vSQL = "Select * from ID_Right " _
                    & " Where GrpID = " & QuotStr(pvGrpID) _
                    & " And ProgID = " & QuotStr(pvProgID)

            ' Any failure of the query is logged and treated as no right.
            vRs = gCnt.Execute(vSQL)

        Catch ex As Exception
            WriteErr(ex, "ADODB.ChkRight")
            ChkRight = False
            Exit Function
        End Try

        ' No ID_Right row for the group and program means no right.
        If vRs.EOF Then
            ChkRight = False
            Exit Function
        End If

        ' Only the run flag is checked: it must be Y in either case, and a Null reads as "" and is
        ' refused.
        vRight = vRs.Fields("RFlag").Value & ""
        If UCase(vRight) <> "Y" Then
            ChkRight = False
            Exit Function
        End If

        ChkRight = True
    End Function

    ''' <summary>
    ''' Set the rights of the current user for a program
    ''' </summary>
    ''' <param name="psProgID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetRight(ByVal psProgID As String, ByRef psRetMsg As String, Optional ByVal pForm As System.Windows.Forms.Form = Nothing) As Boolean
        Dim vRight As String, vRs As ADODB.Recordset
        Dim vGrpRight As GrpUserRight
        Dim vCntStr
        Dim APID As String

        psRetMsg = ""

        ' The menu's connection string, group and user are read from the registry and then
        ' blanked, so they are consumed by the first call; a second call in the same session reads
        ' empty values.
        gIDMENUCNTSTR = GetSetting("SYS", "ID", "IDMENUCNTSTR", "")

        APID = GetSetting("SYS", "ID", "APID", "")
        gGrpID = GetSetting("SYS", "ID", "GrpID", "")
        gUserID = GetSetting("SYS", "ID", "UserID", "")
        SaveSetting("SYS", "ID", "IDMENUCNTSTR", "")
        SaveSetting("SYS", "ID", "GrpID", "")
        SaveSetting("SYS", "ID", "UserID", "")

        psRetMsg = ""
        ' gCnt is replaced by a new connection to the menu database; on failure the function
        ' returns its default False after showing the message.
        If ConnectADO(gIDMENUCNTSTR, gCnt) = False Then
            ' Messages come through IDMsg, so they are readable text only if InitMsgDB ran first;
            ' otherwise psRetMsg holds the message IDs.
            psRetMsg = IDMsg("Connect_IDMENU_Fail") & vbCrLf & HidePwd(gIDMENUCNTSTR)
            MsgBox(psRetMsg, MsgBoxStyle.Critical)
            Exit Function
        End If

        vRs = Nothing

        'CHECK THE USER PASSWORD
        vSQL = "Select * from ID_User  Where UserID = " & QuotStr(gUserID)
        ' These queries are not wrapped in Try, so database errors propagate to the caller.
        vRs = gCnt.Execute(vSQL)
        WriteLog(vSQL)
        ' A missing user or rights row returns False with the reason in psRetMsg and no message
        ' box; showing it is left to the caller.
        If vRs.EOF Then
            psRetMsg = IDMsg("ErrorNoUserRec")
            Exit Function
        End If
        ' The stored password value is kept in gUserPwd for callers to compare.
        gUserPwd = vRs.Fields("UserPwd").Value & ""

        'Check RIGHT
        vSQL = "Select * from ID_Right " _
                & " Where GrpID = " & QuotStr(gGrpID) _
                & " And ProgID = " & QuotStr(psProgID)
        vRs = gCnt.Execute(vSQL)
        If vRs.EOF Then
            psRetMsg = IDMsg("ErrorNoRightRec")
            Exit Function
        End If

        With vGrpRight
            .RFlag = vRs.Fields("RFlag").Value & ""

            ' Only exactly "N" blocks the program; an empty or any other value lets it run, unlike
            ' ChkRight.
            If .RFlag = "N" Then
                psRetMsg = IDMsg("ErrorNoRunRight")
                Exit Function
            End If


            ' Each remaining flag is copied raw, Null becoming "", into the matching global;
            ' vGrpRight itself is local and not returned.
            .AFlag = vRs.Fields("AFlag").Value & ""
            gAFlag = .AFlag

            .DFlag = vRs.Fields("DFlag").Value & ""
            gDFlag = .DFlag

            .UFlag = vRs.Fields("UFlag").Value & ""
            gUFlag = .UFlag

            .QFlag = vRs.Fields("QFlag").Value & ""
            gQFlag = .QFlag

            .PFlag = vRs.Fields("PFlag").Value & ""
            gPFlag = .PFlag
        End With

        On Error Resume Next 'control menu maybe not valid option

        SetRight = True

    End Function
#End Region


#Region "參數設定"

    ''' <summary>
    ''' GET CODE DESCRIPTION
    ''' </summary>
    ''' <param name="psCodeType"></param>
    ''' <param name="psCode"></param>
    ''' <param name="psDscp"></param>
    ''' <param name="psRemark"></param>
    ''' <param name="pCnt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCodeDscp(ByVal psCodeType As String _
                                , ByVal psCode As String _
                                , ByRef psDscp As String _
                                , Optional ByRef psRemark As String = "" _
                                , Optional ByRef pCnt As ADODB.Connection = Nothing _
                                    ) As Boolean
        ' Looks up one description and remark from the code table; returns False on error or no
        ' match, and then leaves psDscp and psRemark untouched.
        Dim rst As Recordset = Nothing

        vSQL = "Select *  from xxCODE "
        ' On PostgreSQL the CodeType match is made case-insensitive by upper-casing both sides;
        ' Code is compared exactly as given on every backend.
        If gDBDscp = "PG_SQL" Then
            vSQL = vSQL & " WHERE upper(CodeType) = " & QuotStr(UCase(psCodeType))
        Else
            vSQL = vSQL & " WHERE CodeType = " & QuotStr(psCodeType)
        End If
        vSQL = vSQL & "   AND Code = " & QuotStr(psCode)

        Try
            If pCnt IsNot Nothing Then
                rst = pCnt.Execute(vSQL)
            Else
                rst = gCnt.Execute(vSQL)
            End If
        Catch ex As Exception
            WriteErr(ex, "ADODB.getCodeDscp")
            Return False
        End Try

        ' When several rows match, the first one the database returns is used.
        If rst.EOF Then
            Return False
        End If

        ' Null columns become empty strings through the concatenation.
        psDscp = rst.Fields("Dscp").Value & ""
        psRemark = rst.Fields("Remark").Value & ""

        Return True
    End Function

    ''' <summary>
    ''' GET PARAM VALUE
    ''' </summary>
    ''' <param name="psParamID"></param>
    ''' <param name="psParamValue"></param>
    ''' <param name="pCnt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetParamValue(ByVal psParamID As String _
                                  , ByRef psParamValue As String _
                                  , Optional ByVal pCnt As ADODB.Connection = Nothing _
                                      ) As Boolean
        Dim ID As String

        ' The ID is trimmed first; a blank ID returns False without touching psParamValue.
        ID = psParamID.Trim
        If ID = "" Then
            Return False
        End If

        vSQL = "select paramvalue from xxparam "
        ' As in GetCodeDscp, only PostgreSQL compares the ID case-insensitively.
        If gDBDscp = "PG_SQL" Then
            vSQL = vSQL + " WHERE upper(ParamID) = " + QuotStr(ID.ToUpper)
        Else
            vSQL = vSQL + " WHERE ParamID = " + QuotStr(ID)
        End If

        Dim rst As Recordset = Nothing
        Try
            If pCnt IsNot Nothing Then
                rst = pCnt.Execute(vSQL)
            Else
                rst = gCnt.Execute(vSQL)
            End If

        Catch ex As Exception
            WriteErr(ex, "bmADODB.GetParamValue")
            psParamValue = ""
            Return False
        End Try

        ' On error or no row the output is cleared to "" before returning False.
        If rst.EOF Then
            psParamValue = ""
            Return False
        End If

        ' Reads the first and only selected column; a Null reads as "".
        psParamValue = rst.Fields(0).Value & ""

        ' An empty stored value also returns False, so callers cannot tell an empty parameter from
        ' a missing one.
        If psParamValue = "" Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' SET PARAM VALUE
    '''  replaced setparamvalue, set getparamvalue
    ''' </summary>
    ''' <param name="psParamID"></param>
    ''' <param name="psParamValue"></param>
    ''' <param name="pCnt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetParamValue(ByVal psParamID As String _
                                  , ByRef psParamValue As String _
                                  , Optional ByVal pCnt As ADODB.Connection = Nothing _
                                      ) As Boolean

        ' Works as an upsert: try an UPDATE first and INSERT only when no row changed. On
        ' PostgreSQL the update matches the ID case-insensitively, but the insert stores psParamID
        ' as given.
        vSQL = "Update xxPARAM " _
              & " Set ParamValue = " & QuotStr(psParamValue) _
              & " , UpdDate = " & gGetDate
        If gDBDscp = "PG_SQL" Then
            vSQL = vSQL & " WHERE upper(ParamID) = " & QuotStr(psParamID.ToUpper)
        Else
            vSQL = vSQL & " WHERE ParamID = " & QuotStr(psParamID)
        End If

        ' Execute reports the affected row count through this ByRef argument; it starts at 0 so
        ' that a failed update leads into the insert path.
        Dim varRecAffected As Integer
        varRecAffected = 0

        Try
            If pCnt IsNot Nothing Then
                pCnt.Execute(vSQL, varRecAffected)
            Else
                gCnt.Execute(vSQL, varRecAffected)
            End If
        Catch ex As Exception
            ' A failed update is only logged; the count stays 0 and the insert is tried next.
            WriteErr(ex, "bmADBODB.SetParamValue")
        End Try

        ' The first-time row sets FileDate, while the update path sets UpdDate.
        If varRecAffected < 1 Then
            'Do the insert for the first time
            vSQL = "INSERT INTO xxPARAM (ParamID, ParamValue, FileDate) " _
                  & " VALUES ( " & QuotStr(psParamID) _
                  & " , " & QuotStr(psParamValue) _
                  & " , " & gGetDate & ")"

            ' The insert has no Try, so its errors propagate to the caller instead of returning
            ' False.
            If pCnt IsNot Nothing Then
                pCnt.Execute(vSQL, varRecAffected)
            Else
                gCnt.Execute(vSQL, varRecAffected)
            End If

            If varRecAffected < 1 Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Write log to xxAPLOG
    ''' </summary>
    ''' <param name="psProgID"></param>
    ''' <param name="psActionID"></param>
    ''' <param name="psLogMsg"></param>
    ''' <param name="psRemark"></param>
    ''' <remarks></remarks>
    Public Sub WriteAPLog(ByVal psProgID As String, _
                          ByVal psActionID As String, _
                          ByVal psLogMsg As String, _
                          Optional ByVal psRemark As String = "", _
                          Optional ByRef pCnt As ADODB.Connection = Nothing)

        ' Each entry records the current gUserID, this machine's name and the database's own
        ' current date expression from SetDBType.
        vSQL = "INSERT INTO xxAPLOG ( " _
                    & " UserID, " _
                    & " LoginWS, " _
                    & " ProgID, " _
                    & " ActionID, " _
                    & " LogMsg, " _
                    & " Remark, " _
                    & " FileDate " _
                    & " ) VALUES ( " _
                    & QuotStr(gUserID) & ", " _
                    & QuotStr(My.Computer.Name) & ", " _
                    & QuotStr(psProgID) & ", " _
                    & QuotStr(psActionID) & ", " _
                    & QuotStr(psLogMsg) & ", " _
                    & QuotStr(psRemark) & ", " _
                    & gGetDate _
                    & ") "
        ' Failures are logged and swallowed, so writing a log entry never interrupts the caller.
        Try
            If pCnt IsNot Nothing Then
                pCnt.Execute(vSQL)
            Else
                gCnt.Execute(vSQL)
            End If
        Catch ex As Exception
            WriteErr(ex, "bmADODB.WriteAPLog")
        End Try

    End Sub

#End Region

#Region "編號處理"

    ''' <summary>
    ''' Replace getNoNext(), getNoMDB(), getNoPG()
    ''' </summary>
    ''' <param name="psNoCode"></param>
    ''' <param name="psNoBy"></param>
    ''' <param name="piNoNext"></param>
    ''' <param name="psNoStr"></param>
    ''' <param name="pCnt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNextXXNo(ByVal psNoCode As String _
                                , ByVal psNoBy As String _
                                , ByRef piNoNext As Integer _
                                , ByRef psNoStr As String _
                                , Optional ByVal pCnt As ADODB.Connection = Nothing _
                                    ) As Boolean
        Dim vRst As Recordset
        Dim vMsg As String

        ' With no connection given, numbers are drawn through gCnt.
        If pCnt Is Nothing Then pCnt = gCnt

        vMsg = ""

        ' The method depends on gDBDscp from SetDBType; ORACLE or an unset value falls to Case
        ' Else and returns False without logging.
        Select Case gDBDscp
          Case "ACCESS"
            ' piNoNext is Integer but the helpers take ByRef Long, so VB passes a temporary copy
            ' and writes the result back after the call.
            If Not getNoMDB(psNoCode, psNoBy, piNoNext, psNoStr, pCnt) Then
                vMsg = _T("編號程序錯誤", "") & "-NoCode:" & psNoCode & "/NoBy:" & psNoBy
                WriteAPLog(My.Application.Info.AssemblyName, _
                           "getNo_MDB", vMsg)
                Return False
            End If

          Case "PG_SQL"
            'Get Next XXNO from PG_SQL
            vSQL = "Select * From getnonext( " & QuotStr(psNoCode) & ", " & QuotStr(psNoBy) & " )"

            ' Unlike the other branches this Execute has no Try, so a database error propagates to
            ' the caller.
            vRst = pCnt.Execute(vSQL)

            If vRst.EOF Then
                vMsg = _T("編號程序錯誤", "") & "-NoCode:" & psNoCode & "/NoBy:" & psNoBy
                WriteAPLog(My.Application.Info.AssemblyName, _
                           "getNo_PGSQL", vMsg)
                Return False
            End If
            ' Val turns a Null or non-numeric value into 0.
            piNoNext = Val(vRst.Fields("pnonext").Value & "")
            psNoStr = vRst.Fields("pnonextstr").Value & ""

          Case "MS_SQL", "SQL_DB"
            If Not getNoNext(psNoCode, psNoBy, piNoNext, psNoStr, pCnt) Then
                vMsg = _T("編號程序錯誤", "") & "-NoCode:" & psNoCode & "/NoBy:" & psNoBy
                WriteAPLog(My.Application.Info.AssemblyName, _
                           "getNo_MSSQL", vMsg)
                Return False
            Else
                Debug.Print(piNoNext)
            End If

          Case Else
            Return False
        End Select

        Return True
    End Function


    ''' <summary>
    ''' get next no sp for pc
    ''' </summary>
    ''' <param name="psNoCode"></param>
    ''' <param name="psNoBy"></param>
    ''' <param name="piNoNext"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getNoNext(ByVal psNoCode As String _
                          , ByVal psNoBy As String _
                          , ByRef piNoNext As Long _
                          , ByRef psNoStr As String _
                          , ByRef pCnt As ADODB.Connection _
                          ) As Boolean
        ' Calls the getNoNext stored procedure. Parameters.Refresh asks the provider for its
        ' parameter list, so items 1 and 2 are set as inputs and items 3 and 4 are read back as
        ' the next number and its text; item 0 is not touched.
        Dim cmdNO As New ADODB.Command

        Try
            With cmdNO
                .ActiveConnection = pCnt
                .CommandText = "getNoNext"
                .CommandType = CommandTypeEnum.adCmdStoredProc
                .Parameters.Refresh()

                .Parameters.Item(1).Value = psNoCode
                .Parameters.Item(2).Value = psNoBy

                ' No recordset is requested because the results arrive in the output parameters.
                .Execute(, , ExecuteOptionEnum.adExecuteNoRecords)
                psNoStr = .Parameters.Item(4).Value & ""
                piNoNext = Val(.Parameters.Item(3).Value & "")

            End With

            Return True
        Catch ex As Exception
            WriteErr(ex, "bmADBODB.getNoNext")
            Return False
        End Try
    End Function


    Private Function getNoMDB(ByVal psNoCode As String _
                          , ByVal psNoBy As String _
                          , ByRef piNoNext As Long _
                          , ByRef psNoStr As String _
                          , ByRef pCnt As ADODB.Connection _
                          ) As Boolean
        Dim rstNo As Recordset

        rstNo = New Recordset

        vSQL = "Select * From xxNO Where NoCode = " & QuotStr(psNoCode) _
             & "   And NoBy = " & QuotStr(psNoBy)

        Try
            ' A dynamic cursor with pessimistic locking keeps the counter row locked while it is
            ' read and advanced, so two callers do not get the same number.
            rstNo.Open(vSQL, pCnt, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        Catch ex As Exception
            Return False
        End Try

        ' First use of a NoCode and NoBy pair creates the row, hands out 1 and stores 2 as the
        ' next value.
        If rstNo.EOF Then
            rstNo.AddNew()
            rstNo.Fields("NoCode").Value = psNoCode
            rstNo.Fields("NoBy").Value = psNoBy
            rstNo.Fields("NoNext").Value = 2
            rstNo.Fields("FileDate").Value = Now
            rstNo.Fields("UpdDate").Value = Now

            piNoNext = 1

        Else
            rstNo.Fields("UpdDate").Value = Now

            ' Otherwise the stored NoNext is returned and advanced by one, e.g. stored 7 returns 7
            ' and leaves 8.
            piNoNext = Val(rstNo.Fields("NoNext").Value & "")
            rstNo.Fields("NoNext").Value = piNoNext + 1
        End If

        Try
            ' If the write fails, the pending edit is cancelled and no number is returned.
            rstNo.Update()
        Catch ex As Exception
            rstNo.CancelUpdate()
            rstNo.Close()
            Return False
        End Try


        ' Up to 999 the text is psNoBy plus a dash and three digits, e.g. "A" with 7 gives
        ' "A-007". From 1000 on, four or more digits follow with no dash, e.g. 1234 gives "A1234".
        If piNoNext > 999 Then
            psNoStr = psNoBy & Format(piNoNext, "0000")
        Else
            psNoStr = psNoBy & Format(piNoNext, "-000")
        End If

        rstNo.Close()
        rstNo = Nothing

        Return True
    End Function

#End Region

#Region "針對資料表處理"
    ''' <summary>
    ''' Use a text file to populate a table
    ''' </summary>
    ''' <param name="psFileName"></param>
    ''' <param name="pbClearData"></param>
    ''' <param name="pCnt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadTextToDB(ByVal psFileName As String _
                                 , Optional ByVal pbClearData As Boolean = True _
                                 , Optional ByVal pCnt As ADODB.Connection = Nothing _
                                    ) As Boolean

        ' An empty or missing file, or no connection at all, returns False before anything is
        ' read.
        If psFileName = "" Then
            Return False
        End If

        If Not FileExists(psFileName) Then
            Return False
        End If

        If pCnt Is Nothing Then
            pCnt = gCnt
        End If

        If pCnt Is Nothing Then
            Return False
        End If

        ' The file name without extension is the target table until a TABLECSV_ line names another
        ' one.
        Dim tbName As String = GetFileNameNoExt(psFileName)

        ' Reads with the system's default ANSI encoding, the same encoding the CSV writers in this
        ' module use.
        Dim fl As New StreamReader(psFileName, System.Text.Encoding.Default)

        Dim sql As String = "", lin As String
        Dim number As Integer, sqlcmd As String

        Try
            Do Until fl.EndOfStream
                lin = fl.ReadLine
                ' A TABLECSV_ line, as WriteToCSV writes, switches the target table and clears sql
                ' so the next line is taken as the column list.
                If Strings.Left(lin.ToUpper, 9) = "TABLECSV_" Then
                    tbName = Mid(lin, 10)
                    sql = ""
                ElseIf sql = "" AndAlso tbName <> "" Then   'get fields
                    sql = lin
                    If pbClearData Then
                        sqlcmd = "delete from " & tbName
                        pCnt.Execute(sqlcmd)
                    End If

                ElseIf tbName = "" Then     'cannot get table name

                Else
                    ' TableExists is called late-bound, so the runtime connection object must
                    ' provide it. When the table is missing, tbName is cleared and the rest of
                    ' that section is skipped until the next marker.
                    If CObj(pCnt).TableExists(tbName) = False Then
                        tbName = ""
                    Else    'insert sql, get sql string
                        ' The data line is used verbatim as the VALUES list, so it must already
                        ' hold SQL literals, as WriteToCSV produces.
                        sqlcmd = "insert into " & tbName & " (" & sql & ") values (" & lin & ")"
                        pCnt.Execute(sqlcmd, number)
                        ' An insert that affects no rows stops the whole load with False; rows
                        ' already inserted stay in the database.
                        If number <= 0 Then
                            Call fl.Close()
                            Return False
                        End If
                    End If

                End If
            Loop
        Finally
            Call fl.Close()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 依主鍵刪除一筆資料
    ''' </summary>
    ''' <param name="psTableName"></param>
    ''' <param name="psKey"></param>
    ''' <param name="pCnt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteByKey(ByVal psTableName As String _
                                , ByVal psFieldName As String _
                                , ByVal psKey As String _
                                , Optional ByVal pCnt As ADODB.Connection = Nothing _
                                    ) As Boolean

        If pCnt Is Nothing Then
            pCnt = gCnt
        End If
        ' Returns False when neither the given connection nor gCnt exists.
        If pCnt Is Nothing Then Return False

        Dim vSQL As String
        Dim varRecAffected As Integer

        ' The table and field names go into the SQL as they are; only the key value passes through
        ' QuotStr.
        vSQL = "delete from " & psTableName _
                & " where " & psFieldName & "  = " & QuotStr(psKey)
        Try
            ' On error ErrorProc is called and the count stays 0, so the result is False.
            pCnt.Execute(vSQL, varRecAffected)
        Catch ex As Exception
            ErrorProc("DeleteByKey:" & psTableName)
        End Try

        ' True when at least one row was deleted, including when several rows share the key.
        If varRecAffected > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function DeleteByRNo(ByVal psTableName As String _
                                , ByVal psRNo As String _
                                , Optional ByVal pCnt As ADODB.Connection = Nothing _
                                    ) As Boolean

        If pCnt Is Nothing Then
            pCnt = gCnt
        End If
        If pCnt Is Nothing Then Return False

        ' An empty table name or record number returns False before any SQL is built.
        If psTableName = "" Or psRNo = "" Then Return False

        Dim vSQL As String
        Dim varRecAffected As Integer
        ' Val turns the text into a number, so "12abc" deletes rno 12 and non-numeric text targets
        ' rno 0.
        vSQL = "delete from " & psTableName _
               & " where rno = " & Val(psRNo)
        Try
            pCnt.Execute(vSQL, varRecAffected)
        Catch ex As Exception
            ErrorProc("DeleteByKey:" & psTableName)
        End Try

        If varRecAffected > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing only when there is no connection. A missing record gives an empty recordset
    ''' already at EOF, and database errors propagate.
    ''' </summary>
    Public Function GetRecByRNo(ByVal psTableName As String _
                                , ByVal psRNo As String _
                                , Optional ByVal pCnt As ADODB.Connection = Nothing _
                                    ) As Recordset

        If pCnt Is Nothing Then
            pCnt = gCnt
        End If
        If pCnt Is Nothing Then Return Nothing

        Dim vSQL As String
        vSQL = "select * from " & psTableName _
               & " where rno = " & Val(psRNo)
        Return pCnt.Execute(vSQL)
    End Function


#End Region

#Region "資料移轉"

    ''' <summary>
    ''' Convert recordset to text file
    ''' </summary>
    ''' <param name="psFile"></param>
    ''' <param name="pRst"></param>
    ''' <param name="pbHead"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WriteToText(ByVal psFile As String, ByVal pRst As ADODB.Recordset, Optional ByVal pbHead As Boolean = False) As Boolean
        Dim sR As String, I As Integer
        Dim oRW As StreamWriter, sW As String, J As Integer

        ' A missing recordset or file name returns False.
        If pRst Is Nothing OrElse psFile = "" Then
            WriteToText = False
            Exit Function
        End If

        ' An existing file is deleted first, so the append-mode writer below always starts a fresh
        ' file; if the delete fails, nothing is written.
        If FileExists(psFile) Then
          Try
            My.Computer.FileSystem.DeleteFile(psFile)
          Catch ex As Exception
            WriteLog(_T("無法刪除檔案", "") & ":" & psFile)
            Return False
          End Try
        End If

        oRW = New StreamWriter(psFile, True, System.Text.Encoding.Default)

        Try

            ' The optional header is the comma-joined field names in recordset order.
            If pbHead Then
                sR = ""

                For I = 0 To pRst.Fields.Count - 1
                    If I > 0 Then sR = sR & ","
                    sR = sR & pRst.Fields(I).Name
                Next
                oRW.WriteLine(sR)
                oRW.Flush()
            End If

            ' Values are joined with commas as plain text, without quotes or type handling; a Null
            ' becomes an empty string.
            While Not pRst.EOF
                sW = ""

                For J = 0 To pRst.Fields.Count - 1
                    If J > 0 Then sW = sW & ","
                    sW = sW & pRst.Fields(J).Value
                Next

                oRW.WriteLine(sW)
                oRW.Flush()

                ' The recordset is consumed, so the caller's cursor is left at EOF.
                pRst.MoveNext()
            End While
        Catch ex As Exception
            WriteErr(ex, "WriteToText", _T("寫入檔案錯誤", "") & ":" & psFile)
            oRW.Close()
            Return False
        End Try

        oRW.Close()

        WriteToText = True
    End Function

    ''' <summary>
    ''' Write recordset to a .csv file
    ''' </summary>
    ''' <param name="psFileName"></param>
    ''' <param name="psTableName"></param>
    ''' <param name="pRst"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WriteToCSV(ByVal psFileName As String _
                                , ByVal psTableName As String _
                                , ByVal pRst As ADODB.Recordset _
                                ) As Boolean
        Dim I As Integer
        Dim oRW As StreamWriter, sW As String, J As Integer
        Dim vType As Integer 'ADODB.DataTypeEnum

        ' An empty file name or table name returns False without creating a file.
        If psFileName = "" OrElse psTableName = "" Then
            WriteToCSV = False
            Exit Function
        End If

        ' An empty recordset returns True and writes nothing, not even the TABLECSV_ marker.
        If pRst.EOF Then
            WriteToCSV = True
            Exit Function
        End If

        ' Opened in append mode, so several tables can be written into one file in turn, each as
        ' its own TABLECSV_ section that LoadTextToDB reads back.
        oRW = New StreamWriter(psFileName, True, System.Text.Encoding.Default)

        Try
            sW = "TABLECSV_" & psTableName
            oRW.WriteLine(sW)
            oRW.Flush()

            'write fields' name for the first record
            sW = ""
            ' Any field named rno, in any case, is left out of both the header and the rows, so
            ' the file carries no rno values.
            For I = 0 To pRst.Fields.Count - 1
                If pRst.Fields(I).Name.ToLower <> "rno" Then
                    If sW <> "" Then sW = sW & ","
                    sW = sW & pRst.Fields(I).Name
                End If
            Next
            oRW.WriteLine(sW)
            oRW.Flush()

            While Not pRst.EOF

                sW = ""
                For J = 0 To pRst.Fields.Count - 1
                    If pRst.Fields(J).Name.ToLower <> "rno" Then
                        If sW <> "" Then sW = sW & ","
                        vType = pRst.Fields(J).Type
                        ' Numeric types are written bare and every other type goes through
                        ' QuotStr, which makes each line usable as a SQL VALUES list. Example: rno
                        ' 5, Code "A1", Qty 3 gives the header "Code,Qty" and a line of the quoted
                        ' "A1" followed by 3.
                        Select Case vType
                          Case ADODB.DataTypeEnum.adInteger, ADODB.DataTypeEnum.adBigInt, _
                              ADODB.DataTypeEnum.adSmallInt, ADODB.DataTypeEnum.adTinyInt
                            sW = sW & pRst.Fields(J).Value

                          Case ADODB.DataTypeEnum.adUnsignedTinyInt, ADODB.DataTypeEnum.adUnsignedSmallInt, _
                              ADODB.DataTypeEnum.adUnsignedBigInt, ADODB.DataTypeEnum.adUnsignedInt
                            sW = sW & pRst.Fields(J).Value

                          Case ADODB.DataTypeEnum.adCurrency, ADODB.DataTypeEnum.adDecimal, _
                              ADODB.DataTypeEnum.adNumeric
                            sW = sW & pRst.Fields(J).Value

                          Case ADODB.DataTypeEnum.adSingle, ADODB.DataTypeEnum.adDouble
                            sW = sW & pRst.Fields(J).Value

                          ' Strings, dates and any type not listed above are all quoted the same
                          ' way.
                          Case Else
                            sW = sW & QuotStr(pRst.Fields(J).Value)
                        End Select
                    End If
                Next

                oRW.WriteLine(sW)
                oRW.Flush()

                pRst.MoveNext()
            End While
            oRW.Close()
        Catch ex As Exception
            WriteErr(ex, "WriteToCSV", _T("寫入檔案錯誤", "") & ":" & psFileName)
            oRW.Close()
            Return False
        End Try

        WriteToCSV = True

    End Function


    ''' <summary>
    ''' Save the recordset to a csv file
    ''' </summary>
    ''' <param name="pRST"></param>
    ''' <param name="psFileName"></param>
    ''' <param name="pbAppendMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveRST2CSV(ByVal pRST As ADODB.Recordset _
                                , ByVal psFileName As String _
                                , Optional ByVal pbAppendMode As Boolean = False) As Boolean

        ' Unlike WriteToCSV, an empty recordset returns False and no file is opened.
        If pRST.EOF Then
            Return False
        End If

        Dim wt1 As StreamWriter = Nothing

        Try
            ' With pbAppendMode False an existing file is overwritten; with True the header is
            ' written again after the existing content.
            wt1 = New StreamWriter(psFileName, pbAppendMode, System.Text.Encoding.Default)

            Dim recCount As Object, varCol As Object
            Dim varValue
            Dim varType
            Dim vstr As String
            Dim varFirstCol As Integer

            recCount = 0
            varCol = 0
            vstr = ""
            varFirstCol = 0

            ' Only a first column named RNO, in any case, is skipped; an rno in any other position
            ' is written.
            If UCase(pRST.Fields(0).Name) = "RNO" Then
                varFirstCol = 1
            Else
                varFirstCol = 0
            End If

            For varCol = varFirstCol To pRST.Fields.Count - 1 Step 1
                If varCol = varFirstCol Then
                    vstr = pRST.Fields(varCol).Name & ""
                Else
                    vstr = vstr & "," & pRST.Fields(varCol).Name & ""
                End If
            Next

            wt1.WriteLine(vstr)

            While Not pRST.EOF
                recCount = recCount + 1
                For varCol = varFirstCol To pRST.Fields.Count - 1 Step 1
                    ' Each value is first read as text, Null becoming "", and then formatted
                    ' according to the field's ADO type.
                    varValue = pRST.Fields(varCol).Value & ""
                    varType = pRST.Fields(varCol).Type

                    Select Case varType
                      'Alphabet, change into string with quot
                      Case _
                      ADODB.DataTypeEnum.adBSTR, _
                      ADODB.DataTypeEnum.adChar, _
                      ADODB.DataTypeEnum.adLongVarChar, _
                      ADODB.DataTypeEnum.adLongVarWChar
                        varValue = bmBase.QuotStr(varValue)

                      Case _
                      ADODB.DataTypeEnum.adVarChar, _
                      ADODB.DataTypeEnum.adVarWChar, _
                      ADODB.DataTypeEnum.adWChar
                        varValue = bmBase.QuotStr(varValue)

                      Case _
                      ADODB.DataTypeEnum.adDate, _
                      ADODB.DataTypeEnum.adDBDate, _
                      ADODB.DataTypeEnum.adDBTimeStamp, _
                      ADODB.DataTypeEnum.adDBTime
                        ' An empty date is written as the bare literal NULL; otherwise it is
                        ' formatted as year/month/day with a 24-hour time and then quoted.
                        If varValue = "" Then
                            varValue = "NULL"
                        Else
                            varValue = bmBase.QuotStr(Format(varValue, "yyyy/MM/dd HH:mm:ss"))
                        End If

                      Case _
                      ADODB.DataTypeEnum.adInteger, _
                      ADODB.DataTypeEnum.adBigInt, _
                      ADODB.DataTypeEnum.adCurrency, _
                      ADODB.DataTypeEnum.adDecimal, _
                      ADODB.DataTypeEnum.adNumeric
                        ' Numeric types go through Val, so an empty or Null value becomes 0
                        ' instead of NULL.
                        varValue = Val(varValue)

                      Case _
                      ADODB.DataTypeEnum.adSingle, _
                      ADODB.DataTypeEnum.adDouble, _
                      ADODB.DataTypeEnum.adSmallInt, _
                      ADODB.DataTypeEnum.adTinyInt
                        varValue = Val(varValue)

                      Case _
                      ADODB.DataTypeEnum.adUnsignedBigInt, _
                      ADODB.DataTypeEnum.adUnsignedInt
                        varValue = Val(varValue)

                      Case _
                      ADODB.DataTypeEnum.adUnsignedTinyInt, _
                      ADODB.DataTypeEnum.adUnsignedSmallInt
                        varValue = Val(varValue)

                    End Select

                    ' Types not listed above, such as booleans, pass through as their text.
                    ' Example: values "B2", Null date, 4.5 give the quoted "B2", then NULL, then
                    ' 4.5.
                    If varCol = varFirstCol Then
                        vstr = varValue & ""
                    Else
                        vstr = vstr & "," & varValue & ""
                    End If
                Next

                wt1.WriteLine(vstr)

                pRST.MoveNext()
            End While

            wt1.Close()

            Return True

        Catch ex As Exception
            ' Errors are shown directly in a message box, the writer is closed and False is
            ' returned.
            MsgBox(ex.Message)
            If Not wt1 Is Nothing Then
                wt1.Close()
            End If
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Insert the (comma delemeter) text file to the target table.   
    ''' Create the insert sql and execute it to insert the data to the target table. 
    ''' The function is designed for table field which counts the column not greater than 30 columns. 
    ''' </summary>
    ''' <param name="psFileName"></param>
    ''' <param name="psTable">The target table name</param>
    ''' <param name="pCnt"></param>
    ''' <param name="pvRecCount">record count that had been read from text file</param>
    ''' <param name="pvErrCount">record count that fail execonnection, record in Sqlst</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadText2DB(ByVal psFileName As String, ByVal psTable$, ByRef pCnt As ADODB.Connection _
                                 , ByRef pvRecCount As Integer, ByRef pvErrCount As Integer) As Boolean

        Dim oRD As StreamReader = Nothing

        ' Error and record counters start at zero on every call and are only ever increased below.
        pvErrCount = 0          'count for failure result from connection.Execute
        pvRecCount = 0          'count for record dat of the text file which has successfully read out.

        Dim varHead As Object
        Dim varValues As Object
        Dim varIndex As Integer
        Dim sLine As String = ""
        Dim sFields As String = ""
        Dim sValues As String = ""
        Dim varIndex2 As Integer = 0
        Dim sMsg As String

        ' A missing file returns False with both counters still 0.
        If Not My.Computer.FileSystem.FileExists(psFileName) Then
            Return False
        End If

        Try
            oRD = New StreamReader(psFileName, System.Text.Encoding.Default)


            ' The first line is the header; each comma-separated name goes through UnQuot and is
            ' rejoined as the INSERT column list.
            sLine = oRD.ReadLine()
            'sjNo, retkind, retno, whno1, Rtnrat
            varHead = Split(sLine, ",")        'read out first line data, the variable is array data type
            For varIndex = 0 To UBound(varHead)
                If varIndex = 0 Then
                    sFields = UnQuot(varHead(0)) 'Remove quot in field name
                Else
                    sFields = sFields & "," & UnQuot(varHead(varIndex))
                End If
            Next
            sMsg = ""

            While Not oRD.EndOfStream
                ' pvRecCount counts every data line read, including lines later rejected or
                ' failing to insert.
                pvRecCount = pvRecCount + 1
                sLine = oRD.ReadLine()
                ' Lines are split on every comma, quoted or not; a line whose piece count differs
                ' from the header's is logged, counted as an error and not inserted.
                varValues = Split(sLine, ",")      'When Read out data from the second line data
                If UBound(varValues) <> UBound(varHead) Then
                    sMsg = _T("行號:", "") & pvRecCount & _T("欄位數不符,", "") & sLine
                    WriteLog(sMsg)
                    pvErrCount = pvErrCount + 1                     'count for Err data
                    Continue While                                  'continue for reading next record
                End If
                For varIndex2 = 0 To UBound(varValues)
                    ' An empty piece becomes the SQL literal NULL.
                    If Len(varValues(varIndex2)) < 1 Then
                        varValues(varIndex2) = "NULL"
                    End If
                    ' A piece starting with # has every # replaced by a single quote, e.g. #abc#
                    ' becomes 'abc'.
                    If (Left(varValues(varIndex2), 1) = "#") Then
                        varValues(varIndex2) = Replace(varValues(varIndex2), "#", "'")
                    End If

                    If varIndex2 = 0 Then
                        sValues = varValues(0)
                    Else
                        sValues = sValues & "," & varValues(varIndex2)
                    End If
                Next 'varIndex2


                ' The pieces are otherwise used verbatim, so text values must already be quoted in
                ' the file.
                vSQL = "INSERT INTO " & psTable _
                     & " ( " & sFields & " )  Values ( " & sValues & " ) "

                Try
                    'Insert data from crtable
                    pCnt.Execute(vSQL)
                Catch ex As Exception
                    ' A failed insert logs the source line, the SQL and the error text, counts one
                    ' error and loading continues with the next line.
                    WriteLog(sLine)
                    WriteLog(vSQL)
                    If ex.Message <> "" Then WriteLog(ex.Message)
                    pvErrCount = pvErrCount + 1                        'A failure data number 
                End Try
            End While

            oRD.Close()

            ' True means the file was read to the end, even if rows failed; callers check
            ' pvErrCount.
            Return True

        Catch ex As Exception
            ' Failures outside the per-row insert, such as opening or reading the file, close the
            ' reader and return False.
            WriteErr(ex, "bmADODB.LoadText2DB")
            If Not oRD Is Nothing Then oRD.Close()
            Return False
        End Try

    End Function


#End Region



End Module
