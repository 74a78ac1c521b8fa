''' <summary>
''' Maps rows of the MENUITEM and MENUNOTE tables onto RecordBase objects, whose default indexer
''' holds each column value by name. Each class has the same two-step life cycle: AddNew builds an
''' INSERT from the indexed values, runs it and stores the new row key in RNO; Update later rewrites
''' every column of the row with that key. Each operation comes in two overloads, one for a raw
''' ADODB.Connection and one for a FitsConnection, and the pairs differ only in where the timestamp
''' and new key come from. The typed properties read and write the same indexed values the SQL
''' builders use, so a value set through a property is what the next AddNew or Update sends.
''' </summary>
Public Class MENUITEM
    Inherits RecordBase
    ''' <summary>
    ''' Builds an empty record bound to the MENUITEM table name; its column values are filled later
    ''' through the indexer or the typed properties.
    ''' </summary>
    Public Sub New()
        mTableName = "MENUITEM"
    End Sub
    Public Sub New(ByRef pRS As ADODB.Recordset)
        ' The base constructor receives the recordset first, and mTableName is assigned only after
        ' it returns.
        MyBase.New(pRS)
        mTableName = "MENUITEM"
    End Sub
    ''' <summary>
    ''' Returns True only if both the INSERT and the following key read succeed. Any exception is
    ''' logged by WriteErr together with the SQL text, and the method returns False.
    ''' </summary>
    Public Overrides Function AddNew(ByRef pCnt As ADODB.Connection) As Boolean
        Dim mSQLCmd As String = ""
        Dim mRs As ADODB.Recordset

        ' The column list and the VALUES list are matched by position: 18 columns, then 18 values
        ' in the same order. Adding or moving a column means editing both lists at the same point,
        ' and the last entry of each must not end in a comma.
        mSQLCmd = "INSERT INTO MENUITEM ( "
        mSQLCmd += " TypeNo,"
        mSQLCmd += " ItemNo,"
        mSQLCmd += " ItemName,"
        mSQLCmd += " ItemType,"
        mSQLCmd += " Price1,"
        mSQLCmd += " Price2,"
        mSQLCmd += " Price3,"
        mSQLCmd += " KPtype,"
        mSQLCmd += " OpenCode,"
        mSQLCmd += " ImgFile,"
        mSQLCmd += " Remark,"
        mSQLCmd += " FileDate,"
        mSQLCmd += " ItemCode,"
        mSQLCmd += " AvailQty,"
        mSQLCmd += " AvailTime,"
        mSQLCmd += " CtrlFlag,"
        mSQLCmd += " Price4,"
        mSQLCmd += " Price5"
        mSQLCmd += " ) VALUES ( "
        ' Numeric columns pass through Val, so text that is not a number still yields valid SQL.
        ' For example, "12abc" becomes 12, while "" and "abc" both become 0. Text columns go
        ' through QuotStr instead.
        mSQLCmd += Val(Me("TypeNo")) & ","
        mSQLCmd += Val(Me("ItemNo")) & ","
        mSQLCmd += QuotStr(Me("ItemName")) & ","
        mSQLCmd += QuotStr(Me("ItemType")) & ","
        mSQLCmd += Val(Me("Price1")) & ","
        mSQLCmd += Val(Me("Price2")) & ","
        mSQLCmd += Val(Me("Price3")) & ","
        mSQLCmd += QuotStr(Me("KPtype")) & ","
        mSQLCmd += QuotStr(Me("OpenCode")) & ","
        mSQLCmd += QuotStr(Me("ImgFile")) & ","
        mSQLCmd += QuotStr(Me("Remark")) & ","
        ' FileDate is stamped only on insert, from gGetDate. Update writes UpdDate and leaves
        ' FileDate as it was.
        mSQLCmd += gGetDate & ","
        mSQLCmd += QuotStr(Me("ItemCode")) & ","
        mSQLCmd += Val(Me("AvailQty")) & ","
        mSQLCmd += QuotStr(Me("AvailTime")) & ","
        mSQLCmd += QuotStr(Me("CtrlFlag")) & ","
        mSQLCmd += Val(Me("Price4")) & ","
        mSQLCmd += Val(Me("Price5")) & ")"

        Try
            ' Strips embedded null characters from the finished command text before ADO receives
            ' it; the FitsConnection overload does not do this.
            mSQLCmd = mSQLCmd.Replace(vbNullChar, "")
            pCnt.Execute(mSQLCmd)

            ' The gGetNEWRNO command runs on the same connection straight after the insert. The
            ' first column of its first row becomes this record's RNO, the key that Update later
            ' uses in its WHERE clause.
            mRs = pCnt.Execute(gGetNEWRNO)
            ' An empty result leaves RNO as "0", so a later Update would target RNo = 0 rather
            ' than the row just inserted.
            If mRs.EOF Then
                Me("RNO") = "0"
            Else
                ' Appending "" turns the field value into a string before it is stored in the
                ' indexer.
                Me("RNO") = mRs.Fields(0).Value & ""
            End If
            mRs.Close()


            Return True

        Catch ex As Exception
            ' If the INSERT succeeded but the key read then threw, the row is already in the table
            ' even though False is returned.
            WriteErr(ex, mSQLCmd)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Same INSERT as the ADODB overload, but the timestamp text comes from pCnt.GetDateString and
    ''' the new key from pCnt.GetNewRNo. The null-character stripping step is absent here.
    ''' </summary>
    Public Overrides Function AddNew(ByRef pCnt As FitsConnection) As Boolean
        Dim mSQLCmd As String = ""

        mSQLCmd = "INSERT INTO MENUITEM ( "
        mSQLCmd += " TypeNo,"
        mSQLCmd += " ItemNo,"
        mSQLCmd += " ItemName,"
        mSQLCmd += " ItemType,"
        mSQLCmd += " Price1,"
        mSQLCmd += " Price2,"
        mSQLCmd += " Price3,"
        mSQLCmd += " KPtype,"
        mSQLCmd += " OpenCode,"
        mSQLCmd += " ImgFile,"
        mSQLCmd += " Remark,"
        mSQLCmd += " FileDate,"
        mSQLCmd += " ItemCode,"
        mSQLCmd += " AvailQty,"
        mSQLCmd += " AvailTime,"
        mSQLCmd += " CtrlFlag,"
        mSQLCmd += " Price4,"
        mSQLCmd += " Price5"
        mSQLCmd += " ) VALUES ( "
        mSQLCmd += Val(Me("TypeNo")) & ","
        mSQLCmd += Val(Me("ItemNo")) & ","
        mSQLCmd += QuotStr(Me("ItemName")) & ","
        mSQLCmd += QuotStr(Me("ItemType")) & ","
        mSQLCmd += Val(Me("Price1")) & ","
        mSQLCmd += Val(Me("Price2")) & ","
        mSQLCmd += Val(Me("Price3")) & ","
        mSQLCmd += QuotStr(Me("KPtype")) & ","
        mSQLCmd += QuotStr(Me("OpenCode")) & ","
        mSQLCmd += QuotStr(Me("ImgFile")) & ","
        mSQLCmd += QuotStr(Me("Remark")) & ","
        mSQLCmd += pCnt.GetDateString & ","
        mSQLCmd += QuotStr(Me("ItemCode")) & ","
        mSQLCmd += Val(Me("AvailQty")) & ","
        mSQLCmd += QuotStr(Me("AvailTime")) & ","
        mSQLCmd += QuotStr(Me("CtrlFlag")) & ","
        mSQLCmd += Val(Me("Price4")) & ","
        mSQLCmd += Val(Me("Price5")) & ")"


        Try
            pCnt.Execute(mSQLCmd)

            ' The key is taken from the connection right after Execute, with no EOF check of its
            ' own, so the shape of the returned value depends on GetNewRNo.
            Me("RNO") = pCnt.GetNewRNo

            Return True

        Catch ex As Exception
            WriteErr(ex, mSQLCmd)
            Return False

        End Try



    End Function

    ''' <summary>
    ''' Overwrites every column of the row whose RNo matches this record's key, including TypeNo and
    ''' ItemNo, so fields left empty are written as 0 or as QuotStr of an empty value.
    ''' </summary>
    Public Overrides Function Update(ByVal pCnt As ADODB.Connection) As Boolean
        Dim mSQLCmd As String = ""

        '更新資料庫之SQL Command
        mSQLCmd = "UPDATE MENUITEM SET "
        mSQLCmd += " TypeNo = " & Val(Me("TypeNo")) & ", "
        mSQLCmd += " ItemNo = " & Val(Me("ItemNo")) & ", "
        mSQLCmd += " ItemName = " & QuotStr(Me("ItemName")) & ", "
        mSQLCmd += " ItemType = " & QuotStr(Me("ItemType")) & ", "
        mSQLCmd += " Price1 = " & Val(Me("Price1")) & ", "
        mSQLCmd += " Price2 = " & Val(Me("Price2")) & ", "
        mSQLCmd += " Price3 = " & Val(Me("Price3")) & ", "
        mSQLCmd += " KPtype = " & QuotStr(Me("KPtype")) & ", "
        mSQLCmd += " OpenCode = " & QuotStr(Me("OpenCode")) & ", "
        mSQLCmd += " ImgFile = " & QuotStr(Me("ImgFile")) & ", "
        mSQLCmd += " Remark = " & QuotStr(Me("Remark")) & ", "
        ' Only UpdDate is refreshed on update; FileDate is not part of the SET list.
        mSQLCmd += " UpdDate = " & gGetDate & ","
        mSQLCmd += " ItemCode = " & QuotStr(Me("ItemCode")) & ", "
        mSQLCmd += " AvailQty = " & Val(Me("AvailQty")) & ", "
        mSQLCmd += " AvailTime = " & QuotStr(Me("AvailTime")) & ", "
        mSQLCmd += " CtrlFlag = " & QuotStr(Me("CtrlFlag")) & ", "
        mSQLCmd += " Price4 = " & Val(Me("Price4")) & ", "
        mSQLCmd += " Price5 = " & Val(Me("Price5"))
        ' The key goes through Val as well. An unset RNo gives "WHERE RNo = 0", and a key such as
        ' "57" gives "WHERE RNo = 57".
        mSQLCmd += " WHERE RNo = " & Val(Me("RNo"))

        Try
            ' The affected-row count is not checked, so True is returned even when no row matched
            ' the key.
            pCnt.Execute(mSQLCmd)
            Return True

        Catch ex As Exception
            WriteErr(ex, mSQLCmd)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Same UPDATE as the ADODB overload, with the timestamp text taken from pCnt.GetDateString.
    ''' </summary>
    Public Overrides Function Update(ByVal pCnt As FitsConnection) As Boolean
        Dim mSQLCmd As String = ""

        '更新資料庫之SQL Command
        mSQLCmd = "UPDATE MENUITEM SET "
        mSQLCmd += " TypeNo = " & Val(Me("TypeNo")) & ", "
        mSQLCmd += " ItemNo = " & Val(Me("ItemNo")) & ", "
        mSQLCmd += " ItemName = " & QuotStr(Me("ItemName")) & ", "
        mSQLCmd += " ItemType = " & QuotStr(Me("ItemType")) & ", "
        mSQLCmd += " Price1 = " & Val(Me("Price1")) & ", "
        mSQLCmd += " Price2 = " & Val(Me("Price2")) & ", "
        mSQLCmd += " Price3 = " & Val(Me("Price3")) & ", "
        mSQLCmd += " KPtype = " & QuotStr(Me("KPtype")) & ", "
        mSQLCmd += " OpenCode = " & QuotStr(Me("OpenCode")) & ", "
        mSQLCmd += " ImgFile = " & QuotStr(Me("ImgFile")) & ", "
        mSQLCmd += " Remark = " & QuotStr(Me("Remark")) & ", "
        mSQLCmd += " UpdDate = " & pCnt.GetDateString & ","
        mSQLCmd += " ItemCode = " & QuotStr(Me("ItemCode")) & ", "
        mSQLCmd += " AvailQty = " & Val(Me("AvailQty")) & ", "
        mSQLCmd += " AvailTime = " & QuotStr(Me("AvailTime")) & ", "
        mSQLCmd += " CtrlFlag = " & QuotStr(Me("CtrlFlag")) & ", "
        mSQLCmd += " Price4 = " & Val(Me("Price4")) & ", "
        mSQLCmd += " Price5 = " & Val(Me("Price5"))
        mSQLCmd += " WHERE RNo = " & Val(Me("RNo"))

        Try
            pCnt.Execute(mSQLCmd)
            Return True

        Catch ex As Exception
            WriteErr(ex, mSQLCmd)
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Numeric getters parse the stored value with Val, which returns a Double that is then
    ''' converted to the property type. For an Integer or Long this rounds, so a stored "3.7" reads
    ''' back as 4, and an empty or non-numeric value reads as 0.
    ''' </summary>
    Public Property TypeNo As Integer
        Get
            Return Val(Me("TypeNo"))
        End Get
        Set(value As Integer)
            Me("TypeNo") = value
        End Set
    End Property
    Public Property ItemNo As Long
        Get
            Return Val(Me("ItemNo"))
        End Get
        Set(value As Long)
            Me("ItemNo") = value
        End Set
    End Property
    Public Property ItemName As String
        Get
            Return Me("ItemName")
        End Get
        Set(value As String)
            Me("ItemName") = value
        End Set
    End Property
    Public Property ItemType As String
        Get
            Return Me("ItemType")
        End Get
        Set(value As String)
            Me("ItemType") = value
        End Set
    End Property
    ''' <summary>
    ''' Price values go from Val's Double to Decimal. The setter stores the Decimal as given, and
    ''' AddNew and Update parse it again with Val.
    ''' </summary>
    Public Property Price1 As Decimal
        Get
            Return Val(Me("Price1"))
        End Get
        Set(value As Decimal)
            Me("Price1") = value
        End Set
    End Property
    Public Property Price2 As Decimal
        Get
            Return Val(Me("Price2"))
        End Get
        Set(value As Decimal)
            Me("Price2") = value
        End Set
    End Property
    Public Property Price3 As Decimal
        Get
            Return Val(Me("Price3"))
        End Get
        Set(value As Decimal)
            Me("Price3") = value
        End Set
    End Property
    Public Property KPtype As String
        Get
            ' String getters return the indexed value as stored, without conversion. Remark has no
            ' property here, so it is reachable only through the indexer.
            Return Me("KPtype")
        End Get
        Set(value As String)
            Me("KPtype") = value
        End Set
    End Property
    Public Property OpenCode As String
        Get
            Return Me("OpenCode")
        End Get
        Set(value As String)
            Me("OpenCode") = value
        End Set
    End Property
    Public Property ImgFile As String
        Get
            Return Me("ImgFile")
        End Get
        Set(value As String)
            Me("ImgFile") = value
        End Set
    End Property
    Public Property ItemCode As String
        Get
            Return Me("ItemCode")
        End Get
        Set(value As String)
            Me("ItemCode") = value
        End Set
    End Property
    Public Property AvailQty As Long
        Get
            Return Val(Me("AvailQty"))
        End Get
        Set(value As Long)
            Me("AvailQty") = value
        End Set
    End Property
    Public Property AvailTime As String
        Get
            Return Me("AvailTime")
        End Get
        Set(value As String)
            Me("AvailTime") = value
        End Set
    End Property
    Public Property CtrlFlag As String
        Get
            Return Me("CtrlFlag")
        End Get
        Set(value As String)
            Me("CtrlFlag") = value
        End Set
    End Property
    Public Property Price4 As Decimal
        Get
            Return Val(Me("Price4"))
        End Get
        Set(value As Decimal)
            Me("Price4") = value
        End Set
    End Property
    Public Property Price5 As Decimal
        Get
            Return Val(Me("Price5"))
        End Get
        Set(value As Decimal)
            Me("Price5") = value
        End Set
    End Property

End Class

''' <summary>
''' Record for the MENUNOTE table, built like MENUITEM but with five inserted columns: TypeNo,
''' ListNo, ItemNote, Remark and FileDate.
''' </summary>
Public Class MENUNOTE
    Inherits RecordBase
    Public Sub New()
        mTableName = "MENUNOTE"
    End Sub
    Public Sub New(ByRef pRS As ADODB.Recordset)
        ' As in MENUITEM, the table name is assigned after the base constructor has taken the
        ' recordset.
        MyBase.New(pRS)
        mTableName = "MENUNOTE"
    End Sub

    ''' <summary>
    ''' Inserts the note, then reads its new key through gGetNEWRNO. An empty result sets RNO to
    ''' "0", and any exception is logged with the SQL text before False is returned.
    ''' </summary>
    Public Overrides Function AddNew(ByRef pCnt As ADODB.Connection) As Boolean
        Dim mSQLCmd As String = ""
        Dim mRs As ADODB.Recordset

        mSQLCmd = "INSERT INTO MENUNOTE ( "
        mSQLCmd += " TypeNo,"
        mSQLCmd += " ListNo,"
        mSQLCmd += " ItemNote,"
        mSQLCmd += " Remark,"
        mSQLCmd += " FileDate"
        mSQLCmd += " ) VALUES ( "
        mSQLCmd += Val(Me("TypeNo")) & ","
        mSQLCmd += Val(Me("ListNo")) & ","
        mSQLCmd += QuotStr(Me("ItemNote")) & ","
        mSQLCmd += QuotStr(Me("Remark")) & ","
        ' The timestamp is the last value, so it closes the VALUES list.
        mSQLCmd += gGetDate & ")"


        Try
            mSQLCmd = mSQLCmd.Replace(vbNullChar, "")
            pCnt.Execute(mSQLCmd)
            mRs = pCnt.Execute(gGetNEWRNO)
            If mRs.EOF Then
                Me("RNO") = "0"
            Else
                Me("RNO") = mRs.Fields(0).Value & ""
            End If
            mRs.Close()

            Return True

        Catch ex As Exception
            WriteErr(ex, mSQLCmd)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Uses the connection's own date text and key source, and does not strip null characters
    ''' before executing.
    ''' </summary>
    Public Overrides Function AddNew(ByRef pCnt As FitsConnection) As Boolean
        Dim mSQLCmd As String = ""

        mSQLCmd = "INSERT INTO MENUNOTE ( "
        mSQLCmd += " TypeNo,"
        mSQLCmd += " ListNo,"
        mSQLCmd += " ItemNote,"
        mSQLCmd += " Remark,"
        mSQLCmd += " FileDate"
        mSQLCmd += " ) VALUES ( "
        mSQLCmd += Val(Me("TypeNo")) & ","
        mSQLCmd += Val(Me("ListNo")) & ","
        mSQLCmd += QuotStr(Me("ItemNote")) & ","
        mSQLCmd += QuotStr(Me("Remark")) & ","
        mSQLCmd += pCnt.GetDateString & ")"


        Try
            pCnt.Execute(mSQLCmd)
            Me("RNO") = pCnt.GetNewRNo

            Return True

        Catch ex As Exception
            WriteErr(ex, mSQLCmd)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Rewrites all four data columns and UpdDate of the row whose RNo equals Val of this record's
    ''' key; the result is True even if no row matched.
    ''' </summary>
    Public Overrides Function Update(ByVal pCnt As ADODB.Connection) As Boolean
        Dim mSQLCmd As String = ""

        '更新資料庫之SQL Command
        mSQLCmd = "UPDATE MENUNOTE SET "
        mSQLCmd += " TypeNo = " & Val(Me("TypeNo")) & ", "
        mSQLCmd += " ListNo = " & Val(Me("ListNo")) & ", "
        mSQLCmd += " ItemNote = " & QuotStr(Me("ItemNote")) & ", "
        mSQLCmd += " Remark = " & QuotStr(Me("Remark")) & ", "
        ' UpdDate is the last SET entry, so the WHERE clause follows it directly.
        mSQLCmd += " UpdDate = " & gGetDate
        mSQLCmd += " WHERE RNo = " & Val(Me("RNo"))

        Try
            pCnt.Execute(mSQLCmd)
            Return True

        Catch ex As Exception
            WriteErr(ex, mSQLCmd)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Same statement as the ADODB overload, with the timestamp text taken from pCnt.GetDateString.
    ''' </summary>
    Public Overrides Function Update(ByVal pCnt As FitsConnection) As Boolean
        Dim mSQLCmd As String = ""

        '更新資料庫之SQL Command
        mSQLCmd = "UPDATE MENUNOTE SET "
        mSQLCmd += " TypeNo = " & Val(Me("TypeNo")) & ", "
        mSQLCmd += " ListNo = " & Val(Me("ListNo")) & ", "
        mSQLCmd += " ItemNote = " & QuotStr(Me("ItemNote")) & ", "
        mSQLCmd += " Remark = " & QuotStr(Me("Remark")) & ", "
        mSQLCmd += " UpdDate = " & pCnt.GetDateString
        mSQLCmd += " WHERE RNo = " & Val(Me("RNo"))

        Try
            pCnt.Execute(mSQLCmd)
            Return True

        Catch ex As Exception
            WriteErr(ex, mSQLCmd)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' The value is read through Val and rounded into an Integer, so an empty field reads as 0.
    ''' </summary>
    Public Property TypeNo As Integer
        Get
            Return Val(Me("TypeNo"))
        End Get
        Set(value As Integer)
            Me("TypeNo") = value
        End Set
    End Property

    ''' <summary>
    ''' ListNo follows the same pattern, parsed by Val and converted to Long.
    ''' </summary>
    Public Property ListNo As Long
        Get
            Return Val(Me("ListNo"))
        End Get
        Set(value As Long)
            Me("ListNo") = value
        End Set
    End Property

    ''' <summary>
    ''' The note text is returned as stored. On save it goes through QuotStr.
    ''' </summary>
    Public Property ItemNote As String
        Get
            Return Me("ItemNote")
        End Get
        Set(value As String)
            Me("ItemNote") = value
        End Set
    End Property
End Class
