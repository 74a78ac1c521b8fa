''' <summary>
''' Drives fmAP103's dish browser against the emptied test database. Each test seeds types and
''' dishes through TestDb, starts the form as the main menu does, clicks panel buttons, and checks
''' the buttons, paging arrows, data fields, picture and status line. ExitTests instead runs the
''' built program as a separate Mono process and presses its exit button with xdotool, so it needs
''' an X display.
''' </summary>
Public Class BrowseTests
    <Fact>
    Public Sub ATypeShowsItsDishesByItemNoAndPagesBy30()
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類")
        AddType(cnt, 2, "飯類", "&HFF8080")
        AddDish(cnt, 2, 1, "炒飯", "", "&H80FF80")
        AddDish(cnt, 2, 3, "燴飯")
        AddDish(cnt, 2, 30, "第30")
        AddDish(cnt, 2, 31, "第31")

        Dim f As fmAP103 = StartForm()
        Try
            Click(f.plMenuType, 1)
            Dim dishes As Button() = f.plMenuItem.Controls.OfType(Of Button).ToArray
            Assert.Equal({"炒飯", "", "燴飯"}, dishes.Take(3).Select(Function(b) b.Text))
            Assert.Equal("第30", dishes(29).Text)
            ' The remark's hex digits are expected as red, green and blue, in the order written.
            Assert.Equal(Color.FromArgb(&H80, &HFF, &H80).ToArgb, dishes(0).BackColor.ToArgb)
            Assert.Equal(Color.FromArgb(&HFF, &H80, &H80).ToArgb, dishes(2).BackColor.ToArgb)
            Assert.True(f.btnNextPage.Visible)
            Assert.False(f.btnPrevPage.Visible)

            f.btnNextPage.PerformClick()
            Assert.Equal("第31", dishes(0).Text)
            ' Slot 2 of page two would hold ItemNo 33, which does not exist.
            Assert.Equal("", dishes(2).Text)
            Assert.False(f.btnNextPage.Visible)
            Assert.True(f.btnPrevPage.Visible)

            f.btnPrevPage.PerformClick()
            Assert.Equal("炒飯", dishes(0).Text)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NextShowsOnlyWhenTheNextPageHoldsADishAndATypeWithoutDishesShowsNone()
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類")
        AddType(cnt, 2, "空類")
        AddDish(cnt, 1, 30, "第30")
        AddDish(cnt, 1, 61, "第61")

        Dim f As fmAP103 = StartForm()
        Try
            Assert.False(f.btnNextPage.Visible)
            ' 空類 has no dishes, so every slot is blank and neither arrow shows.
            Click(f.plMenuType, 1)
            Assert.All(f.plMenuItem.Controls.OfType(Of Button), Sub(b) Assert.Equal("", b.Text))
            Assert.False(f.btnNextPage.Visible)
            Assert.False(f.btnPrevPage.Visible)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ADishButtonShowsTheDishAndItsPicture()
        Dim cnt As ADODB.Connection = Reset()
        Dim t As MENUTYPE = AddType(cnt, 1, "湯類")
        t.Price1Cap = "小"
        t.Price2Cap = "大"
        Assert.True(t.Update(cnt))
        AddType(cnt, 2, "飯類")
        Dim m As MENUITEM = AddDish(cnt, 1, 1, "紫菜湯", "S01")
        m.Price1 = 120
        m.Price2 = 150.5D
        Assert.True(m.Update(cnt))
        AddDish(cnt, 2, 1, "炒飯", "R01")
        Dim dir As String = WriteJpeg(IO.Path.Combine(WorkDir, "img", "S01.jpg"), 40, 30)

        Dim f As fmAP103 = StartForm()
        Try
            ShowDataTab(f)
            ' Set before the click, because the picture is found in this folder under the dish's
            ' code (S01.jpg) even though ImgFile is empty.
            f.txtImageDir.Text = dir
            Click(f.plMenuItem, 0)
            Assert.Equal("紫菜湯", f.lblItemName2.Text)
            Assert.Equal("S01", f.txtItemCode2.Text)
            Assert.Equal("120", f.txtPrice1.Text)
            Assert.Equal("150.5", f.txtPrice2.Text)
            Assert.Equal({"小", "大"}, {f.lblPrice1.Text, f.lblPrice2.Text})
            ' Price2Cap is set, so its box shows; Price3Cap is left unset, so its box stays
            ' hidden.
            Assert.True(f.txtPrice2.Visible)
            Assert.False(f.txtPrice3.Visible)
            Assert.Equal(40, f.picImage.Image.Width)

            ' A dish without a picture file clears it; its type's empty captions show the default
            Click(f.plMenuType, 1)
            Click(f.plMenuItem, 0)
            Assert.Equal("炒飯", f.lblItemName2.Text)
            Assert.Equal("單價", f.lblPrice1.Text)
            Assert.False(f.txtPrice2.Visible)
            Assert.Null(f.picImage.Image)

            ' An empty button changes nothing
            Click(f.plMenuItem, 5)
            Assert.Equal("炒飯", f.lblItemName2.Text)
            Assert.Equal("R01", f.txtItemCode.Text)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ADoubleClickOnTheStatusLineShowsTheMemoryFigures()
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類")

        Dim f As fmAP103 = StartForm()
        Try
            f.lblMsg.Text = ""
            ' OnDoubleClick is protected and is raised through reflection. The expected total is
            ' physical memory in kilobytes, rounded by CInt and grouped by thousands. Only the
            ' start is compared, because free memory changes between reads.
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.lblMsg, {EventArgs.Empty})
            Dim total As String = Format(CInt(My.Computer.Info.TotalPhysicalMemory / 1024), "#,##0")
            Assert.StartsWith("總記憶體: " & total & "K,可用量:", f.lblMsg.Text)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class

Public Class ExitTests
    ''' <summary>
    ''' Reads all of standard output before waiting, so a child that fills the pipe cannot stall
    ''' WaitForExit.
    ''' </summary>
    Private Shared Function Run(ByVal file As String, ByVal args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Trim
    End Function

    <Fact>
    Public Sub ExitEndsTheProgram()
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類")
        Prepare()
        ' Only top-level windows: the title label lblTitle is an X window with the same name
        Dim before As String() = Run("xdotool", "search --maxdepth 1 --onlyvisible --name ^Menu").Split(ControlChars.Lf)
        Dim app As Process = Process.Start(New ProcessStartInfo("mono", """" & GetType(fmAP103).Assembly.Location & """") With {.UseShellExecute = False, .WorkingDirectory = WorkDir})
        Try
            Dim window As String = ""
            For i As Integer = 1 To 120
                ' Windows that were listed before the start are removed, which leaves the
                ' program's own window; polls up to 120 times, 500 ms apart.
                window = Run("xdotool", "search --maxdepth 1 --onlyvisible --name ^Menu").Split(ControlChars.Lf).Except(before).FirstOrDefault
                If window <> "" Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.NotEqual("", window)
            Assert.False(app.HasExited)
            ' 結束 (cmdExit) sits at (906, 5), 94 x 31, on the bottom panel from y 682
            Run("xdotool", "mousemove --window " & window & " 953 702 click 1")
            Assert.True(app.WaitForExit(30000))
        Finally
            ' Keeps a failed test from leaving the program running.
            If Not app.HasExited Then app.Kill()
        End Try
    End Sub
End Class
