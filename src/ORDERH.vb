' Maps one ORDERH table row onto RecordBase's field indexer and writes it back with SQL built by
' string concatenation. Each value is read through Me(...): numeric columns pass through Val and
' are written unquoted, text columns go through QuotStr, and date columns through a date-quoting
' helper. Two pairs of AddNew and Update sit side by side, one executing on a FitsConnection and
' the other on a raw ADODB.Connection with global date and new-key expressions. AddNew stores the
' new key into RNO after the insert, and Update finds its row by RNo, so a record needs that key
' before Update can reach the right row. The typed properties wrap the same indexer.
Option Strict Off
Option Explicit On
Public Class ORDERH
    Inherits RecordBase

    '
    Sub New()
        ' Without an explicit MyBase.New call the parameterless base constructor runs first, so
        ' the table name is only assigned after it returns.
        MyBase.mTableName = "ORDERH"
    End Sub

    Public Sub New(ByRef pRS As ADODB.Recordset)
        ' MyBase.New must come first, so the base constructor receives the recordset before
        ' mTableName is set on the next line and cannot see ORDERH while it runs.
        MyBase.New(pRS)
        MyBase.mTableName = "ORDERH"
    End Sub

    ''' <summary>
    ''' Builds one INSERT whose 21 column names and 21 values must stay in the same order; a new
    ''' column has to be added to both lists at the same position. FileDate is not read from the
    ''' record but from pCnt.GetDateString. If the insert or the key lookup throws, WriteErr gets
    ''' the statement and False is returned.
    ''' </summary>
    Public Overrides Function AddNew(ByRef pCnt As FitsConnection) As Boolean
        '
        Dim lsSql As String = ""

        lsSql = "INSERT INTO ORDERH ( "
        lsSql = lsSql & " OPDate,"
        lsSql = lsSql & " OrderPID,"
        lsSql = lsSql & " OrderDate,"
        lsSql = lsSql & " AreaNo,"
        lsSql = lsSql & " TblNo,"
        lsSql = lsSql & " TblName,"
        lsSql = lsSql & " TblSeq,"
        lsSql = lsSql & " OrderAmt,"
        lsSql = lsSql & " CheckNo,"
        lsSql = lsSql & " BillTime,"
        lsSql = lsSql & " CustTotal,"
        lsSql = lsSql & " CustCount01,"
        lsSql = lsSql & " CustCount02,"
        lsSql = lsSql & " CustCount03,"
        lsSql = lsSql & " CustCount04,"
        lsSql = lsSql & " ServID,"
        lsSql = lsSql & " UserID,"
        lsSql = lsSql & " Remark,"
        lsSql = lsSql & " POSID,"
        lsSql = lsSql & " StoreID,"
        lsSql = lsSql & " FileDate"
        lsSql = lsSql & " ) VALUES ( "
        lsSql = lsSql & pCnt.QuotDate(Me("OPDate")) & ","
        lsSql = lsSql & QuotStr(Me("OrderPID")) & ","
        lsSql = lsSql & pCnt.QuotDate(Me("OrderDate")) & ","
        ' Val parses the leading number and yields 0 for empty or non-numeric text, so AreaNo "7"
        ' writes 7, "7A" writes 7 and "" writes 0.
        lsSql = lsSql & Val(Me("AreaNo")) & ","
        lsSql = lsSql & Val(Me("TblNo")) & ","
        lsSql = lsSql & QuotStr(Me("TblName")) & ","
        lsSql = lsSql & Val(Me("TblSeq")) & ","
        lsSql = lsSql & Val(Me("OrderAmt")) & ","
        lsSql = lsSql & QuotStr(Me("CheckNo")) & ","
        lsSql = lsSql & QuotStr(Me("BillTime")) & ","
        lsSql = lsSql & Val(Me("CustTotal")) & ","
        ' CustCount01 through CustCount04 are quoted as text through QuotStr, while CustTotal goes
        ' through Val.
        lsSql = lsSql & QuotStr(Me("CustCount01")) & ","
        lsSql = lsSql & QuotStr(Me("CustCount02")) & ","
        lsSql = lsSql & QuotStr(Me("CustCount03")) & ","
        lsSql = lsSql & QuotStr(Me("CustCount04")) & ","
        lsSql = lsSql & QuotStr(Me("ServID")) & ","
        lsSql = lsSql & QuotStr(Me("UserID")) & ","
        lsSql = lsSql & QuotStr(Me("Remark")) & ","
        lsSql = lsSql & QuotStr(Me("POSID")) & ","
        lsSql = lsSql & QuotStr(Me("StoreID")) & ","
        ' The closing parenthesis of the VALUES list is appended together with the date
        ' expression.
        lsSql = lsSql & pCnt.GetDateString & ")"

        Try
            pCnt.Execute(lsSql, 0)
            ' Reached only after Execute succeeded; this value becomes RNO, which Update later
            ' puts in its WHERE clause.
            Me("RNO") = pCnt.GetNewRNo
            Return True
        Catch ex As Exception
            WriteErr(ex, lsSql)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites every listed column on the row whose RNo matches. FileDate is left untouched and
    ''' UpdDate is stamped from pCnt.GetDateString instead. True is returned whenever Execute does
    ''' not throw, whether or not any row matched.
    ''' </summary>
    Public Overrides Function Update(ByVal pCnt As FitsConnection) As Boolean

        Dim lsSql As String = ""

        lsSql = "UPDATE ORDERH SET "
        lsSql = lsSql & " OPDate = " & pCnt.QuotDate(Me("OPDate")) & ", "
        lsSql = lsSql & " OrderPID = " & QuotStr(Me("OrderPID")) & ", "
        lsSql = lsSql & " OrderDate = " & pCnt.QuotDate(Me("OrderDate")) & ", "
        lsSql = lsSql & " AreaNo = " & Val(Me("AreaNo")) & ", "
        lsSql = lsSql & " TblNo = " & Val(Me("TblNo")) & ", "
        lsSql = lsSql & " TblName = " & QuotStr(Me("TblName")) & ", "
        lsSql = lsSql & " TblSeq = " & Val(Me("TblSeq")) & ", "
        lsSql = lsSql & " OrderAmt = " & Val(Me("OrderAmt")) & ", "
        lsSql = lsSql & " CheckNo = " & QuotStr(Me("CheckNo")) & ", "
        lsSql = lsSql & " BillTime = " & QuotStr(Me("BillTime")) & ", "
        lsSql = lsSql & " CustTotal = " & Val(Me("CustTotal")) & ", "
        lsSql = lsSql & " CustCount01 = " & QuotStr(Me("CustCount01")) & ", "
        lsSql = lsSql & " CustCount02 = " & QuotStr(Me("CustCount02")) & ", "
        lsSql = lsSql & " CustCount03 = " & QuotStr(Me("CustCount03")) & ", "
        lsSql = lsSql & " CustCount04 = " & QuotStr(Me("CustCount04")) & ", "
        lsSql = lsSql & " ServID = " & QuotStr(Me("ServID")) & ", "
        lsSql = lsSql & " UserID = " & QuotStr(Me("UserID")) & ", "
        lsSql = lsSql & " Remark = " & QuotStr(Me("Remark")) & ", "
        lsSql = lsSql & " POSID = " & QuotStr(Me("POSID")) & ", "
        lsSql = lsSql & " StoreID = " & QuotStr(Me("StoreID")) & ", "
        lsSql = lsSql & " UpdDate = " & pCnt.GetDateString
        ' Val turns an empty or non-numeric RNo into 0, so a record without a key produces WHERE
        ' RNo = 0.
        lsSql = lsSql & " WHERE RNo = " & Val(Me("RNo"))

        Try
            pCnt.Execute(lsSql, 0)
            Return True
        Catch ex As Exception
            WriteErr(ex, lsSql)
            Return False
        End Try
    End Function

    '以下為舊版
    Overloads Overrides Function AddNew(ByRef pCnt As ADODB.Connection) As Boolean
        '
        Dim lsSql As String = ""
        ' Holds the one-row result of the gGetNEWRNO query that fills RNO after the insert.
        Dim prs As ADODB.Recordset = Nothing

        ' Same column list as the FitsConnection overload, but the values use the QuotDate helper
        ' and gGetDate instead of the connection's own formatting.
        lsSql = "INSERT INTO ORDERH ( "
        lsSql = lsSql & " OPDate,"
        lsSql = lsSql & " OrderPID,"
        lsSql = lsSql & " OrderDate,"
        lsSql = lsSql & " AreaNo,"
        lsSql = lsSql & " TblNo,"
        lsSql = lsSql & " TblName,"
        lsSql = lsSql & " TblSeq,"
        lsSql = lsSql & " OrderAmt,"
        lsSql = lsSql & " CheckNo,"
        lsSql = lsSql & " BillTime,"
        lsSql = lsSql & " CustTotal,"
        lsSql = lsSql & " CustCount01,"
        lsSql = lsSql & " CustCount02,"
        lsSql = lsSql & " CustCount03,"
        lsSql = lsSql & " CustCount04,"
        lsSql = lsSql & " ServID,"
        lsSql = lsSql & " UserID,"
        lsSql = lsSql & " Remark,"
        lsSql = lsSql & " POSID,"
        lsSql = lsSql & " StoreID,"
        lsSql = lsSql & " FileDate"
        lsSql = lsSql & " ) VALUES ( "
        lsSql = lsSql & QuotDate(Me("OPDate"), "") & ","
        lsSql = lsSql & QuotStr(Me("OrderPID")) & ","
        ' OrderDate goes through QuotStr in this insert, whereas the Update overload below writes
        ' it through QuotDate.
        lsSql = lsSql & QuotStr(Me("OrderDate")) & ","
        lsSql = lsSql & Val(Me("AreaNo")) & ","
        lsSql = lsSql & Val(Me("TblNo")) & ","
        lsSql = lsSql & QuotStr(Me("TblName")) & ","
        lsSql = lsSql & Val(Me("TblSeq")) & ","
        lsSql = lsSql & Val(Me("OrderAmt")) & ","
        lsSql = lsSql & QuotStr(Me("CheckNo")) & ","
        lsSql = lsSql & QuotStr(Me("BillTime")) & ","
        lsSql = lsSql & Val(Me("CustTotal")) & ","
        lsSql = lsSql & QuotStr(Me("CustCount01")) & ","
        lsSql = lsSql & QuotStr(Me("CustCount02")) & ","
        lsSql = lsSql & QuotStr(Me("CustCount03")) & ","
        lsSql = lsSql & QuotStr(Me("CustCount04")) & ","
        lsSql = lsSql & QuotStr(Me("ServID")) & ","
        lsSql = lsSql & QuotStr(Me("UserID")) & ","
        lsSql = lsSql & QuotStr(Me("Remark")) & ","
        lsSql = lsSql & QuotStr(Me("POSID")) & ","
        lsSql = lsSql & QuotStr(Me("StoreID")) & ","
        lsSql = lsSql & gGetDate & ")"

        Try
            ' Strips every Chr(0) from the finished statement, so NUL characters carried in any
            ' field value never reach pCnt.Execute.
            lsSql = lsSql.Replace(Chr(0), "")
            pCnt.Execute(lsSql)
            ' gGetNEWRNO is run as a query on the same connection after the insert, and the first
            ' column of its first row becomes RNO.
            prs = pCnt.Execute(gGetNEWRNO)
            If prs.EOF Then
                ' An empty result stores "0", which a later Update turns into WHERE RNo = 0
                ' through Val.
                Me("RNO") = "0"
            Else
                ' Concatenating with "" makes a DBNull value an empty string rather than an error.
                Me("RNO") = prs.Fields(0).Value & ""
            End If
            prs.Close()
            Return True
        Catch ex As Exception
            WriteErr(ex, lsSql)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same statement shape as the FitsConnection Update, run directly on the ADODB connection with
    ''' gGetDate for UpdDate; unlike the AddNew overload above, it does not strip Chr(0) first.
    ''' </summary>
    Overloads Overrides Function Update(ByVal pCnt As ADODB.Connection) As Boolean

        Dim lsSql As String = ""

        lsSql = "UPDATE ORDERH SET "
        lsSql = lsSql & " OPDate = " & QuotDate(Me("OPDate"), "") & ", "
        lsSql = lsSql & " OrderPID = " & QuotStr(Me("OrderPID")) & ", "
        lsSql = lsSql & " OrderDate = " & QuotDate(Me("OrderDate"), "") & ", "
        lsSql = lsSql & " AreaNo = " & Val(Me("AreaNo")) & ", "
        lsSql = lsSql & " TblNo = " & Val(Me("TblNo")) & ", "
        lsSql = lsSql & " TblName = " & QuotStr(Me("TblName")) & ", "
        lsSql = lsSql & " TblSeq = " & Val(Me("TblSeq")) & ", "
        lsSql = lsSql & " OrderAmt = " & Val(Me("OrderAmt")) & ", "
        lsSql = lsSql & " CheckNo = " & QuotStr(Me("CheckNo")) & ", "
        lsSql = lsSql & " BillTime = " & QuotStr(Me("BillTime")) & ", "
        lsSql = lsSql & " CustTotal = " & Val(Me("CustTotal")) & ", "
        lsSql = lsSql & " CustCount01 = " & QuotStr(Me("CustCount01")) & ", "
        lsSql = lsSql & " CustCount02 = " & QuotStr(Me("CustCount02")) & ", "
        lsSql = lsSql & " CustCount03 = " & QuotStr(Me("CustCount03")) & ", "
        lsSql = lsSql & " CustCount04 = " & QuotStr(Me("CustCount04")) & ", "
        lsSql = lsSql & " ServID = " & QuotStr(Me("ServID")) & ", "
        lsSql = lsSql & " UserID = " & QuotStr(Me("UserID")) & ", "
        lsSql = lsSql & " Remark = " & QuotStr(Me("Remark")) & ", "
        lsSql = lsSql & " POSID = " & QuotStr(Me("POSID")) & ", "
        lsSql = lsSql & " StoreID = " & QuotStr(Me("StoreID")) & ", "
        lsSql = lsSql & " UpdDate = " & gGetDate
        lsSql = lsSql & " WHERE RNo = " & Val(Me("RNo"))

        Try
            pCnt.Execute(lsSql)
            Return True
        Catch ex As Exception
            WriteErr(ex, lsSql)
            Return False
        End Try
    End Function

    '============================================================
    '用AutoGen的程式，再進行調整
    '============================================================

    '   OPDate As DateTime 
    Property [OPDate]() As String
        Get
            ' Under Option Strict Off the raw indexer value is returned as String; no date parsing
            ' happens here.
            Return Me("OPDate")
        End Get
        Set(ByVal pValue As String)
            Me("OPDate") = pValue
        End Set
    End Property
    Function GetOPDate() As DateTime
        ' Hands the stored value to CVDate to get a DateTime, while the OPDate property returns it
        ' unchanged.
        Return CVDate(Me("OPDate"))
    End Function

    '   OrderPID As String 
    Property [OrderPID]() As String
        Get
            Return Me("OrderPID")
        End Get
        Set(ByVal pValue As String)
            Me("OrderPID") = pValue
        End Set
    End Property

    '   OrderDate As DateTime 
    Property [OrderDate]() As String
        Get
            Return Me("OrderDate")
        End Get
        Set(ByVal pValue As String)
            Me("OrderDate") = pValue
        End Set
    End Property
    Function GetOrderDate() As DateTime
        ' Same conversion as GetOPDate, applied to OrderDate.
        Return CVDate(Me("OrderDate"))
    End Function

    '   AreaNo As Decimal
    Property [AreaNo]() As Integer 'decimal ->改long
        Get
            ' Val returns a Double that Option Strict Off narrows to Integer with banker's
            ' rounding: "2.5" reads as 2, "3.5" as 4, and empty text as 0.
            Return Val(Me("AreaNo"))
        End Get
        Set(ByVal pValue As Integer)
            ' Stores the Integer itself rather than text; AddNew and Update pass it back through
            ' Val.
            Me("AreaNo") = pValue
        End Set
    End Property

    '   TblNo As Decimal 
    Property [TblNo]() As Integer 'decimal ->改long
        Get
            Return Val(Me("TblNo"))
        End Get
        Set(ByVal pValue As Integer)
            Me("TblNo") = pValue
        End Set
    End Property

    '   TblName As String 
    Property [TblName]() As String
        Get
            Return Me("TblName")
        End Get
        Set(ByVal pValue As String)
            Me("TblName") = pValue
        End Set
    End Property

    '   TblSeq As Integer 
    Property [TblSeq]() As Integer
        Get
            Return Val(Me("TblSeq"))
        End Get
        Set(ByVal pValue As Integer)
            Me("TblSeq") = pValue
        End Set
    End Property

    '   OrderAmt As Decimal 
    Property [OrderAmt]() As Decimal
        Get
            ' The Double from Val is converted to Decimal, so "12.30" reads as 12.3 and
            ' non-numeric text as 0.
            Return Val(Me("OrderAmt"))
        End Get
        Set(ByVal pValue As Decimal)
            Me("OrderAmt") = pValue
        End Set
    End Property

    '   CheckNo As String 
    Property [CheckNo]() As String
        Get
            Return Me("CheckNo")
        End Get
        Set(ByVal pValue As String)
            Me("CheckNo") = pValue
        End Set
    End Property

    '   BillTime As String 
    Property [BillTime]() As String
        Get
            Return Me("BillTime")
        End Get
        Set(ByVal pValue As String)
            Me("BillTime") = pValue
        End Set
    End Property

    '   CustTotal As Integer 
    Property [CustTotal]() As Integer
        Get
            ' Same Val-then-Integer narrowing as AreaNo, so fractional text rounds to even.
            Return Val(Me("CustTotal"))
        End Get
        Set(ByVal pValue As Integer)
            Me("CustTotal") = pValue
        End Set
    End Property

    '   CustCount01 As Integer 
    Property [CustCount01]() As String
        Get
            ' Unlike CustTotal, the four CustCount properties return the raw value as String,
            ' matching how AddNew and Update quote them.
            Return Me("CustCount01")
        End Get
        Set(ByVal pValue As String)
            Me("CustCount01") = pValue
        End Set
    End Property

    '   CustCount02 As Integer 
    Property [CustCount02]() As String
        Get
            Return Me("CustCount02")
        End Get
        Set(ByVal pValue As String)
            Me("CustCount02") = pValue
        End Set
    End Property

    '   CustCount03 As Integer 
    Property [CustCount03]() As String
        Get
            Return Me("CustCount03")
        End Get
        Set(ByVal pValue As String)
            Me("CustCount03") = pValue
        End Set
    End Property

    '   CustCount04 As Integer 
    Property [CustCount04]() As String
        Get
            Return Me("CustCount04")
        End Get
        Set(ByVal pValue As String)
            Me("CustCount04") = pValue
        End Set
    End Property

    '   ServID As String 
    Property [ServID]() As String
        Get
            ' UserID and Remark have no typed property here; AddNew and Update read both straight
            ' from the indexer.
            Return Me("ServID")
        End Get
        Set(ByVal pValue As String)
            Me("ServID") = pValue
        End Set
    End Property

    '   POSID As String 
    Property [POSID]() As String
        Get
            Return Me("POSID")
        End Get
        Set(ByVal pValue As String)
            Me("POSID") = pValue
        End Set
    End Property

    '   StoreID As String 
    Property [StoreID]() As String
        Get
            Return Me("StoreID")
        End Get
        Set(ByVal pValue As String)
            Me("StoreID") = pValue
        End Set
    End Property

End Class
