' Reads and writes one MENUTYPE row through the record's named fields (Me!Name). There is an
' insert and an update method for each of two connection kinds: a raw ADODB connection and a
' FitsConnection. Each method joins the field values into a SQL string and executes it. On any
' exception it passes the exception and the statement to WriteErr and returns False. An insert
' also stores the new row number in RNO, and typed properties wrap the fields.
Imports C1.Win.C1FlexGrid
Imports ADODB

Public Class MENUTYPE
    Inherits RecordBase

    Public Overrides Function AddNew(ByRef pCnt As ADODB.Connection) As Boolean
        Dim lsSql As String = ""

        lsSql = "INSERT INTO MENUTYPE ( "
        lsSql &= " TypeNo,"
        lsSql &= " TypeName,"
        lsSql &= " Price1Cap,"
        lsSql &= " Price2Cap,"
        lsSql &= " Price3Cap,"
        lsSql &= " Discount,"
        lsSql &= " Remark,"
        lsSql &= " FileDate"
        lsSql &= " ) VALUES ( "
        ' Numeric columns pass through Val, so text like "12a" becomes 12 and "abc" becomes 0;
        ' text columns pass through QuotStr.
        lsSql &= Val(Me!TypeNo) & ","
        lsSql &= QuotStr(Me!TypeName) & ","
        lsSql &= QuotStr(Me!Price1Cap) & ","
        lsSql &= QuotStr(Me!Price2Cap) & ","
        lsSql &= QuotStr(Me!Price3Cap) & ","
        lsSql &= Val(Me!Discount) & ","
        lsSql &= QuotStr(Me!Remark) & ","
        lsSql &= gGetDate & ")"

        Try
            ' Removes any Chr(0) characters that came in with the field values before the
            ' statement is sent.
            lsSql = lsSql.Replace(Chr(0), "")
            pCnt.Execute(lsSql)
            ' Runs right after the insert on the same connection, and the first column of the
            ' result is taken as the new row number; an empty result stores "0".
            Dim lrsT As ADODB.Recordset = pCnt.Execute(gGetNEWRNO)

            If lrsT.EOF Then
                Me!RNO = "0"
            Else
                Me!RNO = lrsT(0).Value & ""
            End If
            lrsT.Close()

            Return True
        Catch ex As Exception
            WriteErr(ex, lsSql)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Same insert as the ADODB version, but the date comes from pCnt.GetDateString, Chr(0) is not
    ''' stripped, and the new row number comes from pCnt.GetNewRNo.
    ''' </summary>
    Public Overrides Function AddNew(ByRef pCnt As FitsConnection) As Boolean
        Dim lsSql As String = ""

        lsSql = "INSERT INTO MENUTYPE ( "
        lsSql &= " TypeNo,"
        lsSql &= " TypeName,"
        lsSql &= " Price1Cap,"
        lsSql &= " Price2Cap,"
        lsSql &= " Price3Cap,"
        lsSql &= " Discount,"
        lsSql &= " Remark,"
        lsSql &= " FileDate"
        lsSql &= " ) VALUES ( "
        lsSql &= Val(Me!TypeNo) & ","
        lsSql &= QuotStr(Me!TypeName) & ","
        lsSql &= QuotStr(Me!Price1Cap) & ","
        lsSql &= QuotStr(Me!Price2Cap) & ","
        lsSql &= QuotStr(Me!Price3Cap) & ","
        lsSql &= Val(Me!Discount) & ","
        lsSql &= QuotStr(Me!Remark) & ","
        lsSql &= pCnt.GetDateString & ")"

        Try
            pCnt.Execute(lsSql, 0)
            Me!RNO = pCnt.GetNewRNo
            Return True
        Catch ex As Exception
            WriteErr(ex, lsSql)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Rewrites every column and stamps UpdDate. It returns True whenever Execute does not throw,
    ''' even if no row has that RNo.
    ''' </summary>
    Public Overrides Function Update(ByVal pCnt As ADODB.Connection) As Boolean
        Dim lsSql As String = ""

        lsSql = "UPDATE MENUTYPE SET "
        lsSql &= " TypeNo = " & Val(Me!TypeNo) & ", "
        lsSql &= " TypeName = " & QuotStr(Me!TypeName) & ", "
        lsSql &= " Price1Cap = " & QuotStr(Me!Price1Cap) & ", "
        lsSql &= " Price2Cap = " & QuotStr(Me!Price2Cap) & ", "
        lsSql &= " Price3Cap = " & QuotStr(Me!Price3Cap) & ", "
        lsSql &= " Discount = " & Val(Me!Discount) & ", "
        lsSql &= " Remark = " & QuotStr(Me!Remark) & ", "
        lsSql &= " UpdDate = " & gGetDate

        ' Val turns an empty or non-numeric RNO into 0, which gives WHERE RNo = 0.
        lsSql &= " WHERE RNo = " & Val(Me!RNo)

        Try
            pCnt.Execute(lsSql)

            Return True
        Catch ex As Exception
            WriteErr(ex, lsSql)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Same update as the ADODB version, with the timestamp taken from pCnt.GetDateString.
    ''' </summary>
    Public Overrides Function Update(ByVal pCnt As FitsConnection) As Boolean
        Dim lsSql As String = ""

        lsSql = "UPDATE MENUTYPE SET "
        lsSql &= " TypeNo = " & Val(Me!TypeNo) & ", "
        lsSql &= " TypeName = " & QuotStr(Me!TypeName) & ", "
        lsSql &= " Price1Cap = " & QuotStr(Me!Price1Cap) & ", "
        lsSql &= " Price2Cap = " & QuotStr(Me!Price2Cap) & ", "
        lsSql &= " Price3Cap = " & QuotStr(Me!Price3Cap) & ", "
        lsSql &= " Discount = " & Val(Me!Discount) & ", "
        lsSql &= " Remark = " & QuotStr(Me!Remark) & ", "
        lsSql &= " UpdDate = " & pCnt.GetDateString

        lsSql &= " WHERE RNo = " & Val(Me!RNo)

        Try
            pCnt.Execute(lsSql, 0)

            Return True
        Catch ex As Exception
            WriteErr(ex, lsSql)
            Return False
        End Try

    End Function


    Sub New()
        MyBase.New()
        ' Set after the base constructor, so the table name holds whatever the base class did.
        mTableName = "MENUTYPE"
    End Sub


    Sub New(ByRef pRS As Recordset)
        MyBase.new(pRS)
        mTableName = "MENUTYPE"
    End Sub


    Property TypeNo As Integer
        Get
            ' Val returns a Double, and converting it to Integer rounds to even, so "3.5" gives 4
            ' and "2.5" gives 2.
            Return Val(Me!TypeNo)
        End Get
        Set(ByVal pValue As Integer)
            Me!TypeNo = pValue
        End Set
    End Property


    Property TypeName As String
        Get
            Return Me!TypeName
        End Get
        Set(ByVal pValue As String)
            Me!TypeName = pValue
        End Set
    End Property


    Property Price1Cap As String
        Get
            Return Me!Price1Cap
        End Get
        Set(ByVal pValue As String)
            Me!Price1Cap = pValue
        End Set
    End Property


    Property Price2Cap As String
        Get
            Return Me!Price2Cap
        End Get
        Set(ByVal pValue As String)
            Me!Price2Cap = pValue
        End Set
    End Property


    Property Price3Cap As String
        Get
            Return Me!Price3Cap
        End Get
        Set(ByVal pValue As String)
            Me!Price3Cap = pValue
        End Set
    End Property


    Property Discount As Integer
        Get
            ' Uses the same Val-based conversion as TypeNo, so non-numeric text reads as 0.
            Return Val(Me!Discount)
        End Get
        Set(ByVal pValue As Integer)
            Me!Discount = pValue
        End Set
    End Property


End Class
