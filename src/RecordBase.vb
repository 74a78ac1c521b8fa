' Holds one database row as a dictionary that maps lower-cased field names to string values, and
' tracks an edit status that decides how Save writes the row. A record starts empty or is filled
' from the current row of an ADODB recordset, with date and numeric fields turned into normalised
' text. Writes through the indexer mark the record AddNew or Update, depending on whether its rno
' field is nonzero. Save then calls the subclass AddNew or Update, or deletes by rno, which needs
' both a positive RNo and a non-empty mTableName. LoadFG copies a list of records into a grid by
' matching column names to field keys.
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports ADODB
Imports C1.Win.C1Command

''' <summary>
''' 数据记录基类
''' </summary>
Public MustInherit Class RecordBase
    ''' <summary>
    ''' Every insert goes through ToLower, in both the indexer and the recordset constructor, so
    ''' keys are always lower case and lookups ignore case.
    ''' </summary>
    Protected mDict As Dictionary(Of String, String) = Nothing
    Protected mTableName As String = ""

    Private mStatus As RecordStatus
    ''' <summary>
    ''' 记录状态。编辑的过程
    ''' </summary>
    Public Property Status() As RecordStatus
        Get
            Return (mStatus)
        End Get
        Set(ByVal Value As RecordStatus)

            ' A record with RNo 0 was never stored. Asking to delete it makes it Empty, so Save
            ' does nothing, and asking to update it makes it AddNew.
            If (Value = RecordStatus.Delete) AndAlso (Me.RNo = 0) Then
                mStatus = RecordStatus.Empty
            ElseIf (Me.RNo = 0) AndAlso (Value = RecordStatus.Update) Then
                mStatus = RecordStatus.AddNew
            Else
                mStatus = Value
            End If
        End Set
    End Property

    Public MustOverride Function AddNew(ByRef pCnt As FitsConnection) As Boolean
    Public MustOverride Function Update(ByVal pCnt As FitsConnection) As Boolean

    Public MustOverride Function AddNew(ByRef pCnt As ADODB.Connection) As Boolean
    Public MustOverride Function Update(ByVal pCnt As ADODB.Connection) As Boolean

    ''' <summary>
    ''' 数据个数
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return (Me.mDict.Count)
        End Get
    End Property
    ''' <summary>
    ''' 数据项。目前RNo是集合的key，应保留
    ''' </summary>
    Default Public Property Item(ByVal psKey As String) As String
        Get
            ' A missing field reads as "" instead of throwing, so callers cannot tell an absent
            ' field from a blank one.
            Dim lsFldNm As String = psKey.ToLower
            If mDict.ContainsKey(lsFldNm) = False Then
                Return ("")
            Else
                Return (mDict(lsFldNm))
            End If
        End Get
        Set(ByVal Value As String)
            Dim lsKey As String = psKey.ToLower
            If (mDict.ContainsKey(lsKey) = False) Then
                Me.mDict.Add(lsKey, Value)
            Else
                Me.mDict(lsKey) = Value
            End If

            ' Any assignment marks the record dirty by writing mStatus directly, skipping the
            ' Status setter rules. Assigning "rno" itself changes RNo, so writing rno = 5 leaves
            ' the status at Update.
            If (Me.RNo = 0) Then
                Me.mStatus = RecordStatus.AddNew
            Else
                Me.mStatus = RecordStatus.Update
            End If

        End Set
    End Property

    ''' <summary>
    ''' 记录编号
    ''' </summary>
    Public ReadOnly Property RNo() As Long
        Get
            If (Me.mDict.ContainsKey("rno") = False) Then
                Return (0)
            Else
                ' Val takes only the leading numeric part: "12abc" gives 12 and "" gives 0, so a
                ' blank rno counts as a new record.
                Return CLng(Val(Me.mDict("rno")))
            End If
        End Get
    End Property
    ''' <summary>
    ''' 备注
    ''' </summary>
    Public Property Remark() As String
        Get
            Return (Me.Item("Remark"))
        End Get
        Set(ByVal Value As String)
            Me.Item("Remark") = Value
        End Set
    End Property

    ''' <summary>
    ''' 最后更新用户号 UserID
    ''' </summary>
    Public Property UserID() As String
        Get
            Return (Me.Item("UserID"))
        End Get
        Set(ByVal Value As String)
            Me.Item("UserID") = Value
        End Set
    End Property

    ''' <summary>
    ''' 文件日期
    ''' </summary>
    Public ReadOnly Property FileDate() As String
        Get
            Return Item("FileDate")
        End Get
    End Property

    ''' <summary>
    ''' 最后更新日期，一般用于记录NOTES
    ''' </summary>
    Public ReadOnly Property UpdDate() As String
        Get
            Return (Me.Item("UpdDate"))
        End Get
    End Property

    Public Sub New()
        Me.mDict = New Dictionary(Of String, String)
        mStatus = RecordStatus.Empty
    End Sub

    Public Sub New(ByRef pRS As Recordset)
        Me.mDict = New Dictionary(Of String, String)
        Dim lsFldNm As String
        Dim liType As ADODB.DataTypeEnum
        Dim lsValue As String
        Dim lfValue As Double

        ' On EOF the dictionary stays empty and mStatus keeps its field default of 0, which is
        ' Original, not Empty.
        If pRS.EOF Then
            Exit Sub
        End If

        For lii As Integer = 0 To pRS.Fields.Count - 1

            lsFldNm = pRS.Fields(lii).Name.ToLower
            ' Appending "" turns a DBNull field value into an empty string.
            lsValue = pRS.Fields(lii).Value & ""
            liType = pRS.Fields(lii).Type
            Select Case liType
                Case DataTypeEnum.adDate, DataTypeEnum.adDBTimeStamp, DataTypeEnum.adFileTime  ' 时间
                    lsValue = Me.FormatDate(lsValue)
                Case DataTypeEnum.adCurrency, DataTypeEnum.adDecimal, DataTypeEnum.adInteger, DataTypeEnum.adNumeric
                    ' 数值
                    lfValue = Val(lsValue)
                    lsValue = CStr(lfValue)
                Case Else
            End Select
            ' Dictionary.Add throws on a duplicate key, so two columns whose names differ only in
            ' case stop the constructor.
            Me.mDict.Add(lsFldNm, lsValue)
        Next

        Me.mStatus = RecordStatus.Original

    End Sub


    ''' <summary>
    ''' 填充FlexGrid。每一行将数据填写入列中
    ''' </summary>
    Public Shared Sub LoadFG(ByRef pGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                            ByVal pList As List(Of RecordBase))
        Dim liRno As Integer, liCol As Integer
        Dim lo As RecordBase
        Dim lsFldNm As String, lsvalue As String

        ' Cutting the grid back to FixedRows clears old data rows but keeps the header rows, and
        ' each record then appends exactly one row.
        pGrid.Rows = pGrid.FixedRows

        For liRno = 0 To pList.Count - 1
            lo = pList.Item(liRno)
            pGrid.AddItem("")


            For liCol = 0 To pGrid.Cols - 1
                ' The grid column Name is the field key. A column with no matching field gets "".
                lsFldNm = pGrid.ColumnCollection(liCol).Name
                lsvalue = lo.Item(lsFldNm)
                pGrid.Item(pGrid.Rows - 1, liCol) = lsvalue
            Next

        Next

    End Sub

    ''' <summary>
    ''' 保存记录。根据状态新增、更新或删除
    ''' </summary>
    Public Function Save(ByRef pCnt As FitsConnection) As Boolean
        ' Empty means there is nothing to write, so Save reports success. For any status other
        ' than Delete, an RNo of 0 or an AddNew status inserts, and all other cases, Original
        ' included, update.
        If Me.Status = RecordStatus.Empty Then
            Return (True)
        End If

        If Me.Status = RecordStatus.Delete Then
            If Me.mTableName = "" Then
                Return (False)
            Else
                Return (pCnt.DelByRNo(Me.mTableName, Me.RNo))
            End If
        Else
            If Me.RNo = 0 Then
                Return (Me.AddNew(pCnt))
            ElseIf Me.Status = RecordStatus.AddNew Then
                Return (Me.AddNew(pCnt))
            Else
                Return (Me.Update(pCnt))
            End If
        End If
    End Function

    ''' <summary>
    ''' 删除记录
    ''' </summary>
    Public Function Delete(ByVal pCnt As FitsConnection) As Boolean
        Dim lbResult As Boolean
        Dim liCnt As Integer
        Dim llRNo As Long = Me.RNo
        Dim lsSQL As String

        ' When nothing can be deleted, the method returns True without running SQL. Otherwise it
        ' returns True only if at least one row was affected.
        If Not Me.CanDelete Then
            lbResult = True
        Else
            ' The table name is joined into the SQL as it stands, and the rno is the Long value
            ' from RNo.
            lsSQL = "delete from " & Me.mTableName & " where rno =  " & CStr(llRNo)
            liCnt = 0
            Try
                pCnt.Execute(lsSQL, liCnt)
                If liCnt > 0 Then
                    Return (True)
                End If
                lbResult = False
            Catch ex As Exception
                ' Exceptions are logged along with the SQL text and reported as False.
                bmBase.WriteErr(ex, "", lsSQL)
                lbResult = False
            End Try
        End If

        Return (lbResult)
    End Function

    ''' <summary>
    ''' 是否有数据可删除？必须RNo>0，且有表名
    ''' </summary>
    Public ReadOnly Property CanDelete() As Boolean
        Get
            If (Me.RNo > 0) AndAlso (Me.mTableName <> "") Then
                Return (True)
            Else
                Return (False)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Empty or unparseable input gives "". Trimmed input longer than 10 characters is treated as
    ''' carrying a time and formatted with hours, minutes and seconds. Anything shorter keeps only
    ''' the date part.
    ''' </summary>
    Private Function FormatDate(psDate As String) As String
        Dim ldt As DateTime
        Dim liLen As Integer

        If psDate = "" Then
            Return ("")
        End If

        If (IsDate(psDate) = False) Then
            Return ("")
        End If

        psDate = psDate.Trim
        liLen = psDate.Length
        ldt = CVDate(psDate)
        If liLen > 10 Then
            Return (Format(ldt, "yyyy-MM-dd HH:mm:ss"))
        Else
            Return (Format(ldt, "yyyy-MM-dd"))
        End If
    End Function
End Class

''' <summary>
''' Unknow is 0, and the others count up from MSSQL = 1, so Access is 2, Postgres 3, SQLite 4 and
''' Oracle 5.
''' </summary>
Public Enum DBType
    MSSQL = 1
    Access
    Postgres
    SQLite
    Oracle
    Unknow = 0
End Enum

''' <summary>
''' Original is 0, which makes it the default value of an unset RecordStatus field. Update follows
''' AddNew as 2, Delete is 3 and Empty is -1.
''' </summary>
Public Enum RecordStatus
    AddNew = 1
    Update
    Original = 0
    Delete = 3
    Empty = -1
End Enum
