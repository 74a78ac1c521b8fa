''' <summary>
''' Checks which menu types the form shows on start and in what order. With MenuID m1, only types
''' with no remark or remark M1 appear, sorted by TypeNo. Type 900 and the types marked X or M2 are
''' left out. Without MenuID, every shop's types show, and a colour remark colours its button.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsTheShopsTypesInOrderAndTheFirstTypesDishes()
        Dim cnt As ADODB.Connection = Reset()
        cnt.Execute("INSERT INTO xxPARAM (ParamID, ParamValue) VALUES ('MenuID', 'm1')")
        AddType(cnt, 3, "麵類")
        AddType(cnt, 1, "湯類")
        AddType(cnt, 900, "隱藏")
        AddType(cnt, 4, "不用", "X")
        AddType(cnt, 5, "別的店", "M2")
        AddType(cnt, 6, "本店", "M1")
        AddDish(cnt, 1, 2, "紫菜湯")

        Dim f As fmAP103 = StartForm()
        Try
            Assert.Equal({"湯類", "麵類", "本店"}, Texts(f.plMenuType))
            ' The first type's dish has ItemNo 2, so slot 0 is blank.
            Assert.Equal({"", "紫菜湯"}, Texts(f.plMenuItem).Take(2))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub WithoutMenuIDEveryShopsTypeShowsAndAColourRemarkColoursItsButton()
        Dim cnt As ADODB.Connection = Reset()
        AddType(cnt, 1, "湯類", "&HFF8080")
        AddType(cnt, 2, "別的店", "M2")

        Dim f As fmAP103 = StartForm()
        Try
            Assert.Equal({"湯類", "別的店"}, Texts(f.plMenuType))
            Assert.Equal(Color.FromArgb(&HFF, &H80, &H80).ToArgb, f.plMenuType.Controls(0).BackColor.ToArgb)
            ' A type with no colour remark keeps PaleGreen.
            Assert.Equal(Color.PaleGreen, f.plMenuType.Controls(1).BackColor)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
