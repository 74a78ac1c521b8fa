' The test database, and the window started as the main menu starts it.
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestDb
    Public ReadOnly CntStr As String = If(Environment.GetEnvironmentVariable("AP103_TEST_CNT"),
        "Provider=PostgreSQL;Host=127.0.0.1;Database=ap7_test;Username=ap7;Password=ap7")
    Public ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "ap103-test")

    ''' <summary>
    ''' Empties the tables; returns the program's connection to the test database.
    ''' </summary>
    Public Function Reset() As ADODB.Connection
        Dim cnt As ADODB.Connection = Nothing
        Assert.True(CBool(ConnectADO(CntStr, cnt)))
        SetDBType(cnt)
        cnt.Execute("TRUNCATE menutype, menuitem, menunote, orderh, xxparam RESTART IDENTITY")
        Return cnt
    End Function

    Public Function AddType(ByVal cnt As ADODB.Connection, ByVal typeNo As Integer, ByVal name As String,
                            Optional ByVal remark As String = "", Optional ByVal price2Cap As String = "") As MENUTYPE
        Dim t As New MENUTYPE With {.TypeNo = typeNo, .TypeName = name, .Remark = remark, .Price1Cap = "", .Price2Cap = price2Cap}
        Assert.True(t.AddNew(cnt))
        Return t
    End Function

    Public Function AddDish(ByVal cnt As ADODB.Connection, ByVal typeNo As Integer, ByVal itemNo As Integer, ByVal name As String,
                            Optional ByVal code As String = "", Optional ByVal imgFile As String = "") As MENUITEM
        Dim m As New MENUITEM With {.TypeNo = typeNo, .ItemNo = itemNo, .ItemName = name, .ItemCode = code, .ImgFile = imgFile, .Price1 = 100}
        Assert.True(m.AddNew(cnt))
        Return m
    End Function

    ''' <summary>
    ''' The first column of the first row; "?" takes the values in order.
    ''' </summary>
    Public Function Scalar(ByVal sql As String, ParamArray values() As Object) As String
        Dim cnt As New ADODB.Connection
        cnt.Open(CntStr)
        Dim cmd As New ADODB.Command With {.ActiveConnection = cnt, .CommandText = sql}
        For Each v As Object In values
            cmd.Parameters.Append(New ADODB.Parameter With {.Value = v})
        Next
        Dim rs As ADODB.Recordset = cmd.Execute()
        If rs.EOF Then Return Nothing
        Return rs(0).Value & ""
    End Function

    ''' <summary>
    ''' Makes the folder AP103 starts from, holding AP7.ini, and records the settings that the
    ''' main menu records (a Release build reads them); a Debug build reads AP7.ini's GCNT instead.
    ''' </summary>
    Public Sub Prepare(Optional ByVal iniLines As String = "ImgWidth=640")
        Directory.CreateDirectory(WorkDir)
        Directory.SetCurrentDirectory(WorkDir)
#If DEBUG Then
        iniLines &= vbLf & "GCNT=" & CntStr
        SaveSetting("ID_KIT", "ADOCntStr", "AP103TEST", "")
#Else
        SaveSetting("ID_KIT", "ADOCntStr", "AP103TEST", CntStr)
#End If
        SaveSetting("SYS", "ID", "APID", "AP103TEST")
        File.WriteAllText(Path.Combine(WorkDir, "AP7.ini"), "[PARAM]" & vbLf & iniLines & vbLf)
    End Sub

    ''' <summary>
    ''' Starts fmAP103 as the program starts it, from the folder that Prepare makes.
    ''' </summary>
    Public Function StartForm(Optional ByVal iniLines As String = "ImgWidth=640") As fmAP103
        Prepare(iniLines)
        Dim f As New fmAP103
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Clicks a button of a panel, as a user does.
    ''' </summary>
    Public Sub Click(ByVal panel As Panel, ByVal index As Integer)
        CType(panel.Controls(index), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Puts back the data tab, which initForm hides, and selects it.
    ''' </summary>
    Public Sub ShowDataTab(ByVal f As fmAP103)
        f.tabItemData.TabVisible = True
        f.tabLeft.SelectedTab = f.tabItemData
    End Sub

    ''' <summary>
    ''' Writes a JPEG of the given size; returns its folder.
    ''' </summary>
    Public Function WriteJpeg(ByVal file As String, ByVal width As Integer, ByVal height As Integer) As String
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using b As New Bitmap(width, height)
            b.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
        Return Path.GetDirectoryName(file)
    End Function

    ''' <summary>
    ''' The texts of the visible buttons of a panel, in order.
    ''' </summary>
    Public Function Texts(ByVal panel As Panel) As String()
        Return panel.Controls.OfType(Of Button).Where(Function(b) b.Visible).Select(Function(b) b.Text).ToArray
    End Function

    ''' <summary>
    ''' Hands the next modal window that opens to pAnswer, which closes it, once it has been
    ''' open for a tick.
    ''' </summary>
    Public Sub Answer(ByVal pAnswer As Action(Of Form))
        Dim t As New Timer With {.Interval = 300}
        Dim seen As Form = Nothing
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If o.Visible AndAlso o.Modal Then
                                       If o IsNot seen Then
                                           seen = o
                                       Else
                                           t.Stop()
                                           pAnswer(o)
                                       End If
                                       Exit Sub
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub
End Module
