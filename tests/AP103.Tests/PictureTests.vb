Imports System.IO

Public Class PictureTests
    ''' <summary>
    ''' Answers the dialog that the program opens: sets its path and clicks its OK or Open button.
    ''' </summary>
    Private Shared Sub AnswerDialog(ByVal path As String)
        Answer(Sub(d)
                   ' Reads the dialog form's non-public owner field: a FolderBrowserDialog gets
                   ' its SelectedPath set, and a file dialog instead gets the path typed into its
                   ' blank plain ComboBox.
                   Dim owner As Object = d.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d)
                   If TypeOf owner Is FolderBrowserDialog Then
                       CType(owner, FolderBrowserDialog).SelectedPath = path
                   Else
                       d.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.Text = "").Text = path
                   End If
                   d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK" OrElse b.Text = "Open").PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectDirRemembersTheFolderForTheNextStart()
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類")
        Dim dir As String = Path.Combine(WorkDir, "pictures")
        Directory.CreateDirectory(dir)
        ' Clears the remembered folder, so the value checked on the second start can only come
        ' from the selection.
        SaveSetting("BK35", "AP103", "ImageDir", "")

        Dim f As fmAP103 = StartForm()
        AnswerDialog(dir)
        f.cmdSelectDir.PerformClick()
        Assert.Equal(dir, f.txtImageDir.Text)
        f.Dispose()

        ' A fresh form reads the folder back from the settings.
        f = StartForm()
        Assert.Equal(dir, f.txtImageDir.Text)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Without a code, without a folder, or with a folder ("gone") that was never created, the form
    ''' refuses with its message. It shows only the cancel button and writes no file.
    ''' </summary>
    <Theory>
    <InlineData("", "img", "請先設定代碼")>
    <InlineData("C01", "", "請先選擇圖檔存放目錄")>
    <InlineData("C01", "gone", "圖檔存放目錄不存在")>
    Public Sub SelectImageRefusesWithoutCodeOrFolder(ByVal code As String, ByVal dirName As String, ByVal message As String)
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類")
        AddDish(cnt, 1, 1, "紫菜湯", code)
        Directory.CreateDirectory(Path.Combine(WorkDir, "img"))
        Dim before As Integer = Directory.GetFiles(Path.Combine(WorkDir, "img")).Length

        Dim f As fmAP103 = StartForm()
        Try
            Click(f.plMenuItem, 0)
            ' An empty dirName leaves the field blank; any other name becomes a path under
            ' WorkDir.
            f.txtImageDir.Text = If(dirName = "", "", Path.Combine(WorkDir, dirName))
            Dim shown As String = Nothing, okShown As Boolean = True
            Answer(Sub(d)
                       Dim m As fmMsg = CType(d, fmMsg)
                       shown = m.txtMsg.Text
                       okShown = m.cmdOK.Visible
                       m.cmdExit.PerformClick()
                   End Sub)
            f.cmdSelectImage.PerformClick()
            Assert.Equal(message, shown)
            Assert.False(okShown)
            Assert.Equal(before, Directory.GetFiles(Path.Combine(WorkDir, "img")).Length)
        Finally
            f.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The 1280 × 960 source is resized to the ini's ImgWidth, up to 640: 400 gives 400 × 300 and
    ''' 2000 gives 640 × 480. The height keeps the 3:4 ratio.
    ''' </summary>
    <Theory>
    <InlineData("ImgWidth=400", 400)>
    <InlineData("ImgWidth=2000", 640)>
    Public Sub SelectImageWritesTheResizedPictureAndStoresAnEditedCode(ByVal ini As String, ByVal width As Integer)
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類")
        Dim m As MENUITEM = AddDish(cnt, 1, 1, "紫菜湯", "C01")
        Dim source As String = Path.Combine(WorkDir, "source.jpg")
        WriteJpeg(source, 1280, 960)
        ' An old 10 × 10 C02.jpg is already there, so the width check proves that it was
        ' overwritten.
        Dim dir As String = WriteJpeg(Path.Combine(WorkDir, "img", "C02.jpg"), 10, 10)

        Dim f As fmAP103 = StartForm(ini)
        Try
            f.txtImageDir.Text = dir
            Click(f.plMenuItem, 0)
            ' The code is edited before the picture is chosen. The written file takes the edited
            ' code, and that code is stored in the row.
            f.txtItemCode2.Text = "C02"
            AnswerDialog(source)
            f.cmdSelectImage.PerformClick()

            Using written As Image = Image.FromFile(Path.Combine(dir, "C02.jpg"))
                Assert.Equal(width, written.Width)
                Assert.Equal(width * 3 \ 4, written.Height)
            End Using
            Assert.Equal("C02", Scalar("SELECT ItemCode FROM MENUITEM WHERE RNo = ?", CInt(m.RNo)))
            ' The picture box shows the chosen source at full size, not the resized copy.
            Assert.Equal(1280, f.picImage.Image.Width)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
