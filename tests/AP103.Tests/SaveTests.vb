''' <summary>
''' Checks the record classes through RecordBase on both a plain ADODB connection and a
''' FitsConnection: insert, update, delete, the Status rules that Save follows, and reading values
''' back as text. It also covers the form's save button, FitsCollection lookups, LoadFG and
''' QuotDate. Row, Count and Scalar read through fresh connections, so the checks see what the
''' database holds rather than what the objects hold.
''' </summary>
Public Class SaveTests
    ''' <summary>
    ''' A connection of either kind on the emptied test database.
    ''' </summary>
    Private Shared Function Connect(ByVal fits As Boolean) As ADODB.Connection
        ' Reset empties the tables. The connection it returns is not used; a new one of the chosen
        ' kind is opened and typed by SetDBType.
        Reset()
        Dim cnt As ADODB.Connection = If(fits, New FitsConnection, New ADODB.Connection)
        cnt.Open(CntStr)
        SetDBType(cnt)
        Return cnt
    End Function

    Private Shared Function Row(ByVal table As String, ByVal rno As Long) As ADODB.Recordset
        Dim cnt As New ADODB.Connection
        cnt.Open(CntStr)
        Dim cmd As New ADODB.Command With {.ActiveConnection = cnt, .CommandText = "SELECT * FROM " & table & " WHERE RNo = ?"}
        ' RNo is passed as Integer, as the other queries here pass it.
        cmd.Parameters.Append(New ADODB.Parameter With {.Value = CInt(rno)})
        Return cmd.Execute()
    End Function

    Private Shared Function Count(ByVal table As String) As Integer
        Return CInt(Scalar("SELECT count(*) FROM " & table))
    End Function

    <Fact>
    Public Sub SaveStoresTheEditedDishAndShowsItsTypeAgain()
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類")
        Dim m As MENUITEM = AddDish(cnt, 1, 1, "紫菜湯", "S01")
        Dim dir As String = WriteJpeg(IO.Path.Combine(WorkDir, "img", "S01.jpg"), 40, 30)

        Dim f As fmAP103 = StartForm()
        Try
            Click(f.plMenuItem, 0)
            f.txtImageDir.Text = dir
            ShowDataTab(f)
            f.txtItemName.Text = "蛋花湯"
            f.txtPrice1.Text = "130"
            ' The saved row gets the new name and price, keeps its code and gets an UpdDate. The
            ' type's buttons, the name label and the picture are then shown again.
            f.cmdSave.PerformClick()

            Dim saved As New MENUITEM(Row("MENUITEM", m.RNo))
            Assert.Equal({"蛋花湯", "130", "S01"}, {saved.ItemName, saved("Price1"), saved.ItemCode})
            Assert.NotEqual("", saved.UpdDate)
            Assert.Equal("蛋花湯", f.plMenuItem.Controls(0).Text)
            Assert.Equal("蛋花湯", f.lblItemName2.Text)
            Assert.Equal(40, f.picImage.Image.Width)
        Finally
            f.Dispose()
        End Try
    End Sub

    Private Shared Function AddNew(ByVal rec As RecordBase, ByVal cnt As ADODB.Connection) As Boolean
        ' Overloads are chosen from the declared type at compile time, so the FitsConnection
        ' overload is reached only through this runtime check and cast.
        If TypeOf cnt Is FitsConnection Then Return rec.AddNew(CType(cnt, FitsConnection))
        Return rec.AddNew(cnt)
    End Function

    Private Shared Function Update(ByVal rec As RecordBase, ByVal cnt As ADODB.Connection) As Boolean
        If TypeOf cnt Is FitsConnection Then Return rec.Update(CType(cnt, FitsConnection))
        Return rec.Update(cnt)
    End Function

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub EachRecordClassInsertsAndUpdatesOnEitherConnection(ByVal fits As Boolean)
        Dim cnt As ADODB.Connection = Connect(fits)
        Dim t As New MENUTYPE With {.TypeNo = 7, .TypeName = "湯類", .Price1Cap = "小", .Discount = 10}
        Dim m As New MENUITEM With {.TypeNo = 7, .ItemNo = 2, .ItemName = "紫菜湯", .ItemCode = "S02", .Price1 = 120.5D, .AvailTime = "11-14"}
        Dim n As New MENUNOTE With {.TypeNo = 7, .ListNo = 1, .ItemNote = "少鹽"}
        Dim o As New ORDERH With {.OPDate = "2026-12-15", .OrderDate = "2026-12-15 10:11:12", .TblName = "A1", .OrderAmt = 350, .CustCount01 = "2"}
        For Each rec As RecordBase In {t, m, n, o}
            Assert.True(AddNew(rec, cnt))
            ' Each AddNew fills RNo from the inserted row.
            Assert.True(rec.RNo > 0)
        Next
        t.TypeName = "湯"
        m.Price1 = 130
        n.ItemNote = "少辣"
        o.OrderAmt = 400
        For Each rec As RecordBase In {t, m, n, o}
            Assert.True(Update(rec, cnt))
        Next

        Dim t2 As New MENUTYPE(Row("MENUTYPE", t.RNo))
        ' Numbers come back as text: Discount 10 reads as "10".
        Assert.Equal({"7", "湯", "小", "10"}, {t2("TypeNo"), t2.TypeName, t2.Price1Cap, t2("Discount")})
        Dim m2 As New MENUITEM(Row("MENUITEM", m.RNo))
        Assert.Equal({"紫菜湯", "S02", "130", "11-14"}, {m2.ItemName, m2.ItemCode, m2("Price1"), m2.AvailTime})
        Dim n2 As New MENUNOTE(Row("MENUNOTE", n.RNo))
        Assert.Equal({"1", "少辣"}, {n2("ListNo"), n2.ItemNote})
        Dim o2 As New ORDERH(Row("ORDERH", o.RNo))
        Assert.Equal({"2026-12-15", "2026-12-15 10:11:12", "A1", "400", "2"}, {o2.OPDate, o2.OrderDate, o2.TblName, o2("OrderAmt"), o2.CustCount01})
        For Each rec As RecordBase In {t2, m2, n2, o2}
            ' Both stamps are filled by the saves even though no test code set them.
            Assert.NotEqual("", rec("FileDate"))
            Assert.NotEqual("", rec.UpdDate)
        Next
    End Sub

    <Fact>
    Public Sub SaveFollowsTheStatus()
        Dim cnt As FitsConnection = CType(Connect(True), FitsConnection)
        Dim m As New MENUITEM
        Assert.Equal(RecordStatus.Empty, m.Status)
        Assert.True(m.Save(cnt))
        m.Status = RecordStatus.Delete
        Assert.Equal(RecordStatus.Empty, m.Status)
        m.Status = RecordStatus.Update
        Assert.Equal(RecordStatus.AddNew, m.Status)
        Assert.Equal(0, Count("MENUITEM"))

        m.ItemName = "A"
        Assert.True(m.Save(cnt))
        Assert.Equal(1, Count("MENUITEM"))
        m.ItemName = "B"
        ' Changing a field of a stored record marks it Update.
        Assert.Equal(RecordStatus.Update, m.Status)
        Assert.True(m.Save(cnt))
        Assert.Equal("B", Scalar("SELECT ItemName FROM MENUITEM WHERE RNo = ?", CInt(m.RNo)))
        Assert.Equal(1, Count("MENUITEM"))

        m.Status = RecordStatus.Delete
        Assert.True(m.Save(cnt))
        Assert.Equal(0, Count("MENUITEM"))
        ' With the row already deleted, a second Save reports False.
        Assert.False(m.Save(cnt))
    End Sub

    <Fact>
    Public Sub DeleteIsTrueWhenARowWentOrNothingWasStored()
        Dim cnt As FitsConnection = CType(Connect(True), FitsConnection)
        Dim n As New MENUNOTE With {.ItemNote = "少鹽"}
        ' Deleting a record that was never stored counts as success; deleting one whose row is
        ' already gone returns False.
        Assert.True(n.Delete(cnt))
        Assert.True(n.AddNew(cnt))
        Assert.True(n.Delete(cnt))
        Assert.Equal(0, Count("MENUNOTE"))
        Assert.False(n.Delete(cnt))
    End Sub

    <Fact>
    Public Sub ARecordReadsNumbersDatesAndNullsAsText()
        Dim cnt As ADODB.Connection = Connect(True)
        Dim r As New MENUITEM(cnt.Execute("SELECT 120.00::numeric AS Price1, 7 AS ItemNo, timestamp '2026-12-15 10:11:12' AS FileDate, NULL::text AS ItemName"))
        ' 120.00 reads as "120", a timestamp reads as yyyy-MM-dd HH:mm:ss and NULL reads as "".
        ' The field name matches without regard to case ("price1"). A record read from a query
        ' starts as Original.
        Assert.Equal({"120", "7", "2026-12-15 10:11:12", ""}, {r("price1"), r("ItemNo"), r.FileDate, r.ItemName})
        Assert.Equal(RecordStatus.Original, r.Status)
    End Sub

    <Fact>
    Public Sub FitsCollectionKeysIgnoreCaseAndKeepTheFirstItem()
        Dim c As New FitsCollection(Of MENUTYPE)
        Dim a As New MENUTYPE With {.TypeName = "A"}
        Dim b As New MENUTYPE With {.TypeName = "B"}
        c.AddItem("Soup", a)
        ' A second key that differs only in case is ignored, so the first item stays. A missing
        ' key and an index out of range (1 or −1) give Nothing.
        c.AddItem("SOUP", b)
        Assert.Equal(1, c.Count)
        Assert.Same(a, c("soup"))
        Assert.Same(a, c(0))
        Assert.True(c.ContainsKey("sOuP"))
        Assert.Null(c("rice"))
        Assert.Null(c(1))
        Assert.Null(c(-1))
    End Sub

    <Fact>
    Public Sub LoadFGFillsTheGridByColumnName()
        Dim grid As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Cols = 3}
        grid.ColumnCollection(0).Name = "ItemName"
        grid.ColumnCollection(1).Name = "itemcode"
        grid.ColumnCollection(2).Name = "Nothing"
        Dim list As New List(Of RecordBase) From {New MENUITEM With {.ItemName = "A", .ItemCode = "C1"}, New MENUITEM With {.ItemName = "B"}}
        RecordBase.LoadFG(grid, list)
        ' Loading twice still leaves the header row plus two rows, so each load replaces the rows.
        ' "itemcode" matches ItemCode regardless of case. A column named after no field
        ' ("Nothing") stays blank.
        RecordBase.LoadFG(grid, list)
        Assert.Equal(3, grid.Rows)
        Assert.Equal({"A", "C1", ""}, {grid(1, 0), grid(1, 1), grid(1, 2)})
        Assert.Equal({"B", ""}, {grid(2, 0), grid(2, 1)})
    End Sub

    <Fact>
    Public Sub QuotDateQuotesTheDateItsTextHolds()
        Dim keep As String = gQuotDateChar
        Try
            gQuotDateChar = "'"
            ' Dashes become slashes and the time is kept. Text that is not a date gives NULL.
            Assert.Equal("'2026/12/15 10:11:12'", QuotDate("2026-12-15 10:11:12"))
            Assert.Equal("NULL", QuotDate("not a date"))
            gQuotDateChar = "TO_DATE"
            ' With TO_DATE, the date is wrapped in that function with its format mask, and a bare
            ' date gets 00:00:00.
            Assert.Equal("TO_DATE('2026/12/15 00:00:00','yyyy/mm/dd hh24:mi:ss')", QuotDate("2026-12-15"))
        Finally
            gQuotDateChar = keep
        End Try
    End Sub
End Class
