' Lets a user browse and edit menu types and their dishes, which are stored in the MENUTYPE and
' MENUITEM tables and reached through an ADODB connection. On load it builds a grid of type
' buttons from the database and a fixed 5x6 grid of item buttons. Clicking a type fills the item
' grid one 30-item page at a time, and each dish's button position comes from its ItemNo. Clicking
' a dish loads its record into the edit fields and stores the MENUITEM and MENUTYPE objects in
' tabItemData.Tag and tabMenuType.Tag, which saving, picture upload and DisplayItem later read
' back. Pictures are kept as ItemCode.jpg in a folder remembered through VB's
' GetSetting/SaveSetting store, and they are resized to a configured width on upload.
Imports C1.Win.C1FlexGrid

Public Class fmAP103
    ''' <summary>
    ''' Set from the global gCnt in initForm, so it is the same connection object that DispMENUTYPE
    ''' and DispItemByNo use directly; DispItemInfo, GetMenuType, SelectMenuType, cmdSelectImage and
    ''' cmdSave query through this field.
    ''' </summary>
    Dim mCnt As ADODB.Connection
    ''' <summary>
    ''' Dishes of the selected type keyed by ItemNo, filled by SelectMenuType; DisplayMenuItem finds
    ''' each button's dish by that key.
    ''' </summary>
    Dim mItemList As New FitsCollection(Of MENUITEM)
    ''' <summary>
    ''' MENUTYPE rows keyed by TypeNo, filled by GetMenuType and shown by DisplayMenuType in pages
    ''' of TypeMax.
    ''' </summary>
    Dim mTypeList As New FitsCollection(Of MENUTYPE)

    ''' <summary>
    ''' Buttons in the row-major order AddButton creates them, so index 0 is the top-left button;
    ''' DispItemByNo maps ItemNo to an index in mItemButtonList.
    ''' </summary>
    Dim mTypeButtonList As New List(Of Button)
    Dim mItemButtonList As New List(Of Button)
    ''' <summary>
    ''' One-based page numbers for the collection-based path (DisplayMenuType and DisplayMenuItem);
    ''' the database-driven path keeps its own item page in miItemPage.
    ''' </summary>
    Dim mTypePage As Int32, mItemPage As Int32
    Dim mTypePages As Int32
    ''' <summary>
    ''' TypeMax caps the type grid and sets the type page size; ItemMax is the item page size and
    ''' equals the 30 buttons of the 5x6 item grid.
    ''' </summary>
    Const TypeMax As Integer = 35
    Const ItemMax As Integer = 30

    Dim miImgWidth As Integer = 640 '圖片存入之寬度

    ''' <summary>
    ''' Type number and page currently shown by cmdMenuType and the page buttons; cmdMenuItem also
    ''' reads msTypeNo to find the clicked dish.
    ''' </summary>
    Dim msTypeNo As String
    Dim miItemPage As Integer
    Dim lang As String

    Private Declare Ansi Function GetSystemDefaultLCID Lib "kernel32" () As Long

    Private Sub fmAP103_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call initForm()
    End Sub

    ''' <summary>
    ''' Order matters: the global INI and connection come first because getIni, gCnt and
    ''' DispMENUTYPE depend on them, and the item buttons must exist with handlers attached before
    ''' the first type button is clicked.
    ''' </summary>
    Private Sub initForm()
        Dim ttp As New System.Windows.Forms.ToolTip()
        ttp.SetToolTip(Me.lblProgID, UpdateDate)

        Call InitGlobal("AP7.ini", ".")
        Call InitGCNT("")
        ' Val gives 0 for a missing or non-numeric entry, which the range check turns into 640; a
        ' value of 1200 also falls back to 640, while 800 is kept.
        miImgWidth = Val(getIni(gINIFile, "PARAM", "ImgWidth"))
        If miImgWidth < 300 Or miImgWidth > 1024 Then
            miImgWidth = 640
        End If

        Call showMemUsage()

        Call initCaption(Me)

        Me.lblDate.Text = Format(Now, gCalendar)

        Me.mCnt = gCnt

        ' Creates and fills the type buttons; the loop below can attach handlers only after this,
        ' because the list is empty before it.
        DispMENUTYPE()

        For i As Integer = 0 To Me.mTypeButtonList.Count - 1
            Dim b As Button = mTypeButtonList(i)
            AddHandler b.Click, AddressOf cmdMenuType
            b.Font = New Font(b.Font.FontFamily, 10.0)
        Next
        ' Five rows by six columns gives exactly ItemMax (30) item slots, matching the page size
        ' DispItemByNo uses.
        AddButton(5, 6, Me.plMenuItem, Me.mItemButtonList)
        For i As Integer = 0 To Me.mItemButtonList.Count - 1
            Dim b As Button = mItemButtonList(i)
            AddHandler b.Click, AddressOf cmdMenuItem
        Next

        ' Restores the picture folder saved by cmdSelectDir; an empty value disables picture
        ' loading and makes cmdSelectImage refuse to run.
        Me.txtImageDir.Text = GetSetting("BK35", EXEName, "ImageDir", "")

        Me.tabMenuNote.TabVisible = False
        Me.tabMenuType.TabVisible = False
        Me.tabItemData.TabVisible = False

        Me.C1SizerLight1.SetAutoResize(Me, True)

        Dim b1 As Button = mTypeButtonList(0)

        ' Simulating a click on the first type button runs cmdMenuType, so the item grid opens on
        ' page 1 of the lowest listed TypeNo.
        b1.PerformClick()

        Me.tabItemImage.Text = _T("菜式圖片", "")

        Me.btnPrevPage.Text = _T("上一頁", "")
        Me.btnNextPage.Text = _T("下一頁", "")

    End Sub


    ''' <summary>
    ''' Two queries share the same WHERE clause so that the count sizing the grid agrees with the
    ''' rows that fill it: TypeNo under 900, Remark not 'X', and, when a MenuID parameter exists,
    ''' Remark blank or containing that ID.
    ''' </summary>
    Private Sub DispMENUTYPE()
        On Error GoTo ERR1

        Dim i As Object, remark As Object, menuId As Object
        Dim rs As ADODB.Recordset
        Dim typeCount As Object

        ' Without a MenuID parameter no Remark filter is added; with one, the value is trimmed and
        ' upper-cased before going into the LIKE pattern.
        If Not GetParamValue("MenuID", menuId, Nothing) Then
            menuId = ""
        Else
            menuId = UCase(Trim(menuId))
        End If

        vSQL = "SELECT Count(TypeName) as CountType" &
                " FROM MENUTYPE"
        vSQL = vSQL & " WHERE TypeNo < 900 "
        vSQL = vSQL & " and remark <> 'X' "
        If menuId <> "" Then
            vSQL = vSQL & " and ( remark = '' or remark like " & QuotStr("%" & menuId & "%") & " ) "
        End If
        rs = gCnt.Execute(vSQL)
        ' A count query normally returns one row; EOF here returns before any type button is
        ' created.
        If rs.EOF Then
            Return
        End If
        typeCount = rs.Fields("CountType").Value
        ' The grid is capped at 35 types. Rows beyond typeCount are never displayed.
        If typeCount > TypeMax Then
            typeCount = TypeMax
        End If
        ' More than 30 types gives a 7x5 grid of 35 buttons, 25 to 30 gives 5x6, and fewer gives
        ' 4x6. Each grid has at least typeCount buttons.
        Select Case typeCount
            Case Is > ItemMax
                Call AddButton(7, 5, Me.plMenuType, mTypeButtonList)
            Case Is > 24
                Call AddButton(5, 6, Me.plMenuType, mTypeButtonList)
            Case Else
                Call AddButton(4, 6, Me.plMenuType, mTypeButtonList)
        End Select

        vSQL = "SELECT TypeNo, TypeName, Remark" &
                " FROM MENUTYPE"
        vSQL = vSQL & " WHERE TypeNo < 900 "
        vSQL = vSQL & " and remark <> 'X' "
        If menuId <> "" Then
            vSQL = vSQL & " and ( remark = '' or remark like " & QuotStr("%" & menuId & "%") & " ) "
        End If
        vSQL = vSQL & " ORDER By TypeNo"

        rs = gCnt.Execute(vSQL)
        ' i starts at -1 so the first row goes to button 0; because it is declared Object, the
        ' arithmetic and comparisons on it are late-bound.
        i = -1
        Do While Not rs.EOF
            i = i + 1
            If i >= typeCount Then
                Exit Do
            End If

            Dim b As Button = mTypeButtonList(i)
            b.Tag = rs.Fields("TypeNo").Value
            b.Text = rs.Fields("TypeName").Value
            remark = rs.Fields("Remark").Value
            ' A Remark starting with &H is converted to the button colour by TranlateColor, with
            ' Cyan passed as the colour argument; other remarks leave AddButton's PaleGreen.
            If Strings.Left(remark, 2) = "&H" Then
                b.BackColor = TranlateColor(remark, System.Drawing.Color.Cyan, False)
            End If
            rs.MoveNext()
        Loop

        ' Leftover buttons after the loop's final index are blanked and hidden; their Tag was
        ' never set, so cmdMenuType would also reject them.
        For i1 As Integer = i + 1 To Me.mTypeButtonList.Count - 1
            Dim b As Button = mTypeButtonList(i1)
            b.Text = ""
            b.Visible = False
        Next
        Exit Sub
' A runtime error in the queries or the loop jumps here and is reported through ErrorProc with the
' routine name, leaving the grid as far as it got.
ERR1:
        ErrorProc("DispMENUTYPE")
    End Sub


    ''' <summary>
    ''' Handler for the type buttons built by DispMENUTYPE. The type colour is carried forward on
    ''' the page buttons, because btnNextPage_Click and btnPrevPage_Click pass their own BackColor
    ''' back into DispItemByNo.
    ''' </summary>
    Private Sub cmdMenuType(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo ERR1

        Dim b As Button = TryCast(sender, Button)
        ' Appending an empty string turns a Nothing Tag into "", so buttons that never got a
        ' TypeNo exit below.
        Dim sTypeNo As Object = b.Tag & ""
        Dim typeName As Object = b.Text
        Dim MenuTypeColor As Color = b.BackColor

        If sTypeNo = "" Then
            Exit Sub
        End If
        Me.msTypeNo = sTypeNo
        ' Switching type always restarts at page 1.
        Me.miItemPage = 1

        DispItemByNo(msTypeNo, MenuTypeColor, miItemPage)

        Me.btnNextPage.BackColor = MenuTypeColor
        Me.btnPrevPage.BackColor = MenuTypeColor

        ' Here the Tag holds only the type number string; DispItemInfo later replaces it with a
        ' MENUTYPE object, which cmdSave and DisplayItem cast it to.
        Me.tabMenuType.Tag = sTypeNo
        Me.tabMenuType.Text = typeName
        Me.tabMenuType.Visible = True

        Exit Sub
ERR1:
        ErrorProc("cmdMenuType")
    End Sub

    ''' <summary>
    ''' Fills the item grid for one page of a type straight from the database; a dish's slot is
    ''' fixed by its ItemNo, so gaps in numbering leave blank buttons.
    ''' </summary>
    Private Sub DispItemByNo(ByVal psTypeNo As String, ByVal pTypeColor As Color, ByVal piPage As Integer)
        On Error GoTo ERR1
        Dim rs As ADODB.Recordset

        ' Page p covers ItemNo (p-1)*30+1 to p*30. On page 2, ItemNo 31 lands on button 0 while ItemNo
        ' 60 lands on button 29.
        Dim firstItemNo As Integer = (piPage - 1) * ItemMax + 1
        Dim lastItemNo As Integer = piPage * ItemMax

        vSQL = "SELECT RNo, ItemNo, ItemName, Remark,ItemCode, ImgFile" &
                " FROM MENUITEM"
        ' psTypeNo is concatenated without quotes, so it is expected to be a numeric TypeNo.
        vSQL = vSQL & " WHERE TypeNo = " & psTypeNo
        vSQL = vSQL & "   AND ItemNo < 900  "

        vSQL = vSQL & "   AND ItemNo >= " & firstItemNo
        ' The query reads one extra page, up to lastItemNo+30, so that any row past lastItemNo shows
        ' that a next page exists. Items that sit only beyond that range do not turn on Next.
        vSQL = vSQL & "   AND ItemNo <= " & (lastItemNo + ItemMax)

        vSQL = vSQL & " ORDER BY ItemNo"

        rs = gCnt.Execute(vSQL)

        ' Both page buttons start hidden on every call and come back only when a previous page
        ' exists or a row past lastItemNo is read.
        Me.btnNextPage.Visible = False
        Me.btnPrevPage.Visible = False

        ' Every slot's text is cleared and its Tag set to -1 before filling, so slots with no dish
        ' on this page show blank.
        For i As Integer = 0 To Me.mItemButtonList.Count - 1
            Dim b As Button = Me.mItemButtonList(i)
            b.Text = ""
            b.Tag = -1
        Next

        If piPage > 1 Then
            Me.btnPrevPage.Visible = True
            ' Tag records the target page, while btnPrevPage_Click computes its page from
            ' miItemPage instead.
            Me.btnPrevPage.Tag = piPage - 1
        End If

        Dim buttonIndex As Integer = 0, sItemCode As String = "", sImgFile As String = ""

        Do While Not rs.EOF
            ' Val of a blank or non-numeric ItemNo gives 0, which yields a negative buttonIndex,
            ' and the empty branch below skips the row.
            Dim itemno As Integer = Val(rs.Fields("ItemNo").Value & "")

            sItemCode = rs.Fields("ItemCode").Value & ""

            sImgFile = rs.Fields("ImgFile").Value & ""

            ' On page 2 (firstItemNo 31), ItemNo 45 gives index 14, the third button of the third
            ' row.
            buttonIndex = itemno - firstItemNo
            If buttonIndex < 0 Then
            ElseIf itemno > lastItemNo Then '只允許ItemMax筆資料在一個選項內
                Me.btnNextPage.Visible = True
                Me.btnNextPage.Tag = piPage + 1
                Exit Do
            Else
                Dim b As Button = Me.mItemButtonList(buttonIndex)
                b.Text = rs.Fields("ItemName").Value & ""
                ' Tag gets the item name, while cmdMenuItem reads the button Text instead.
                b.Tag = rs.Fields("ItemName").Value & ""
                b.Visible = True
                ' An ImgFile longer than two characters that starts with &H sets the button colour
                ' through TranlateColor; otherwise the button takes the type colour passed in.
                If sImgFile.Length > 2 Then
                    If sImgFile.Substring(0, 2) = "&H" Then
                        b.BackColor = TranlateColor(sImgFile, pTypeColor, False)
                    Else
                        b.BackColor = pTypeColor
                    End If
                Else
                    b.BackColor = pTypeColor
                End If
            End If

            rs.MoveNext()
        Loop


        Exit Sub
ERR1:
        ErrorProc("DispItemByNo")
    End Sub

    ''' <summary>
    ''' Looks the dish up by its displayed name within msTypeNo; a blank slot sends an empty name,
    ''' which finds no row unless a dish has an empty name, and DispItemInfo then exits.
    ''' </summary>
    Private Sub cmdMenuItem(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo ERR1

        Dim b As Button = TryCast(sender, Button)
        Me.DispItemInfo(Me.msTypeNo, b.Text)

        Return
ERR1:
        ErrorProc("cmdMenuItem")
    End Sub
    ''' <summary>
    ''' Loads one dish and its type, stores both objects in the tab Tags for cmdSave, cmdSelectImage
    ''' and DisplayItem, and copies the fields into the editors.
    ''' </summary>
    Private Sub DispItemInfo(ByVal psTypeNo As String, ByVal psItemName As String)
        On Error GoTo ERR1
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim item As MENUITEM
        Dim imgfile As String


        ' If several dishes in the type share the name, the first row returned is used.
        sql = "select * from menuitem where typeno = " & psTypeNo
        sql = sql & " and itemname = " & QuotStr(psItemName)
        rs = Me.mCnt.Execute(sql)
        ' A missing dish here, or a missing type below, returns before any field or Tag changes.
        If rs.EOF Then
            Exit Sub
        End If

        item = New MENUITEM(rs)

        Dim [type] As MENUTYPE

        sql = "select * from MenuType  where typeno = " & psTypeNo
        rs = Me.mCnt.Execute(sql)
        If rs.EOF Then
            Exit Sub
        End If

        [type] = New MENUTYPE(rs)


        Me.tabItemData.Tag = item
        Me.tabMenuType.Tag = [type]

        Me.lblItemName2.Text = item.ItemName

        Me.txtTypeNo2.Text = item.TypeNo
        Me.txtItemName.Text = item.ItemName
        Me.txtItemCode.Text = item.ItemCode
        Me.txtItemCode2.Text = item.ItemCode
        Me.txtItemType.Text = item.ItemType
        Me.txtKPType.Text = item.KPtype
        Me.txtAvailQty.Text = item.AvailQty
        Me.txtAvailTime.Text = item.AvailTime
        Me.txtPrice1.Text = item.Price1
        Me.txtPrice2.Text = item.Price2
        Me.txtPrice3.Text = item.Price3
        Me.txtRemark.Text = item.Remark
        Me.txtCtrlFlag.Text = item.CtrlFlag
        Me.txtItemNo.Text = item.ItemNo

        ' The checkbox mirrors CtrlFlag here, while cmdSave writes its state to OpenCode.
        If item.CtrlFlag = "Y" Then
            Me.chkOpenCode.Checked = True
        Else
            Me.chkOpenCode.Checked = False
        End If

        ' An empty Price1Cap falls back to the translated default caption; an empty Price2Cap or
        ' Price3Cap hides that price box and its label.
        If [type].Price1Cap = "" Then
            Me.lblPrice1.Text = _T("單價", "")
        Else
            Me.lblPrice1.Text = [type].Price1Cap
        End If
        If [type].Price2Cap = "" Then
            Me.txtPrice2.Visible = False
            Me.lblPrice2.Visible = False
        Else
            Me.lblPrice2.Visible = True
            Me.txtPrice2.Visible = True
            Me.lblPrice2.Text = [type].Price2Cap
        End If
        If [type].Price3Cap = "" Then
            Me.txtPrice3.Visible = False
            Me.lblPrice3.Visible = False
        Else
            Me.lblPrice3.Visible = True
            Me.txtPrice3.Visible = True
            Me.lblPrice3.Text = [type].Price3Cap
        End If
        ' The picture file is the folder path plus ItemCode.jpg; when the folder is unset or
        ' missing, or the code is empty, the previous picture stays on screen.
        If Me.txtImageDir.Text <> "" Then
            If DirExists(Me.txtImageDir.Text) AndAlso Me.txtItemCode.Text <> "" Then
                imgfile = AddBackslash(Me.txtImageDir.Text, "\") & Me.txtItemCode.Text & ".jpg"
                If FileExists(imgfile) Then
                    Me.picImage.Image = LoadImageFromFile(imgfile)
                Else
                    Me.picImage.Image = Nothing
                End If
            End If
        End If
        Exit Sub
ERR1:
        ErrorProc("DispItemInfo")
    End Sub
    ''' <summary>
    ''' Lays out the stacked panels inside plMenu and the function buttons inside plFunc. Its flag
    ''' locals start at 0 or "N", so each If below takes its computing branch and the note panel
    ''' stays hidden.
    ''' </summary>
    Private Sub InitMenuPanel()
        Dim spacing As Integer = 5, totalmenuHeight As Integer
        Dim spaceInBetween As Integer = 5

        Dim menuTypeNumOfRows As Integer = 0, menuItemNumOfRows As Integer = 0, menuNoteNumOfRows As Integer = 0
        Dim menuTypeRowAtTop As Integer = 0, menuItemRowAtTop As Integer = 0
        Dim menuNoteRowAtTop As Integer = 0

        Dim OtherFuncColAtLeft As Integer = 0, FuncButtonNum As Integer = 3
        Dim showMenuNote As String = "N"

        '************* Panel color setting *************
        Me.plMenuType.BackColor = Me.plMenu.BackColor
        Me.plMenuItem.BackColor = Me.plMenu.BackColor
        Me.plMenuNote.BackColor = Me.plMenu.BackColor
        Me.plFunc.BackColor = Me.plMenu.BackColor
        '************* End panel color setting *************

        totalmenuHeight = 0

        If showMenuNote = "Y" Then
            totalmenuHeight = Me.plMenu.Height - spaceInBetween * 4 - 5
        Else
            ' With the note panel hidden, three 5-pixel gaps plus 5 more are reserved; a plMenu
            ' 600 high leaves 580, and after the 50-pixel function bar 530 remain for the type and
            ' item panels.
            totalmenuHeight = Me.plMenu.Height - spaceInBetween * 3 - 5
        End If

        Me.plFunc.Height = 50
        totalmenuHeight = totalmenuHeight - Me.plFunc.Height

        ' More than 24 types picks a seven-wide row with a threshold of 14, otherwise six-wide and
        ' 12; the type panel gets 20% below the threshold and 40% otherwise, so 10 types give
        ' Int(530*0.2) = 106 pixels.
        If OtherFuncColAtLeft = 0 Then
            If Me.mTypeList.Count > 24 Then
                FuncButtonNum = 7
                OtherFuncColAtLeft = 5
            Else
                FuncButtonNum = 6
                OtherFuncColAtLeft = 4
            End If
        End If
        If menuTypeRowAtTop = 0 Then
            If Me.mTypeList.Count < FuncButtonNum * 2 Then
                Me.plMenuType.Height = Int(totalmenuHeight * 0.2)
            Else
                Me.plMenuType.Height = Int(totalmenuHeight * 0.4)
            End If
        End If

        If showMenuNote = "Y" Then
            If menuNoteRowAtTop = 0 Then
                Me.plMenuNote.Height = Int(totalmenuHeight * 0.2)
            End If
            Me.plMenuNote.Visible = True
        Else
            Me.plMenuNote.Visible = False
            Me.plMenuNote.Height = 0
            Me.plMenuNote.Tag = New Point(0, 0)
        End If

        ' The item panel takes what remains: 530 - 106 - 0 = 424 in the example above.
        If menuItemRowAtTop = 0 Then
            Me.plMenuItem.Height = (totalmenuHeight - Me.plMenuType.Height - Me.plMenuNote.Height)
        End If


        Me.plMenuType.Width = Me.plMenu.Width - 10
        Me.plMenuItem.Width = Me.plMenu.Width - 10
        Me.plMenuNote.Width = Me.plMenu.Width - 10
        Me.plFunc.Width = Me.plMenu.Width - 10

        ' Panels stack top to bottom with 5-pixel gaps: types, function bar, items, then notes
        ' when shown.
        Me.plMenuType.Top = 5
        Me.plMenuType.Left = 5
        Me.plFunc.Left = 5
        Me.plFunc.Top = Me.plMenuType.Top + Me.plMenuType.Height + 5

        Me.plMenuItem.Left = 5
        Me.plMenuItem.Top = Me.plFunc.Top + Me.plFunc.Height + 5

        If Me.plMenuNote.Visible Then
            Me.plMenuNote.Left = 5
            Me.plMenuNote.Top = Me.plMenuItem.Top + Me.plMenuItem.Height + 5
        End If

        Dim btHeight As Integer, btWidth As Integer

        ' Buttons are sized for six across with seven gaps and placed from the right edge
        ' leftwards; for plMenu 800 wide, plFunc is 790, btWidth = Int(755/6) = 125, and btnCheck
        ' sits at 660, then 530, 400, 270 and 140.
        btHeight = Me.plFunc.Height - spacing * 2
        btWidth = Int((Me.plFunc.Width - spaceInBetween * 7) / 6)

        Me.btnCheck.Top = spacing
        Me.btnCheck.Height = btHeight
        Me.btnCheck.Width = btWidth
        Me.btnCheck.Left = Me.plFunc.Width - btWidth - spacing
        Me.btnQuickCheck.Top = spacing
        Me.btnQuickCheck.Height = btHeight
        Me.btnQuickCheck.Width = btWidth
        Me.btnQuickCheck.Left = Me.btnCheck.Left - btWidth - spacing
        Me.btnNextPage.Top = spacing
        Me.btnNextPage.Height = btHeight
        Me.btnNextPage.Width = btWidth
        Me.btnNextPage.Left = Me.btnQuickCheck.Left - btWidth - spacing
        Me.btnPrevPage.Top = spacing
        Me.btnPrevPage.Height = btHeight
        Me.btnPrevPage.Width = btWidth
        Me.btnPrevPage.Left = Me.btnNextPage.Left - btWidth - spacing
        Me.btnItemNote.Top = spacing
        Me.btnItemNote.Height = btHeight
        Me.btnItemNote.Width = btWidth
        Me.btnItemNote.Left = Me.btnPrevPage.Left - btWidth - spacing


    End Sub
    ''' <summary>
    ''' Replaces a panel's controls with a rows-by-columns grid of equal buttons, with 5-pixel gaps
    ''' and edges, and leaves a hidden panel untouched. For a 300-high panel with 4 rows, h =
    ''' Int((300-25)/4) = 68.
    ''' </summary>
    Private Sub AddButtonToPanel(ByRef pPanel As Panel, ByVal piRows As Integer, ByVal piCols As Integer)
        Dim h As Integer, w As Integer, bt As Button
        If pPanel.Visible = False Then
            Exit Sub
        End If


        pPanel.Controls.Clear()
        Dim xMargin = 0
        xMargin = (piRows + 1) * 5
        h = Int((pPanel.Height - xMargin) / piRows)
        xMargin = (piCols + 1) * 5
        w = Int((pPanel.Width - xMargin) / piCols)
        For i As Integer = 0 To piRows - 1
            For j As Integer = 0 To piCols - 1
                bt = New Button
                bt.Width = w
                bt.Height = h
                bt.Left = 5 + j * (5 + w)
                bt.Top = 5 + i * (5 + h)
                bt.FlatStyle = FlatStyle.Standard
                ' The panel is matched by reference, so each button gets the click handler for the
                ' panel it is added to.
                If pPanel Is Me.plMenuType Then
                    AddHandler bt.Click, AddressOf Me.btnMenuType_Click
                End If
                If pPanel Is Me.plMenuItem Then
                    AddHandler bt.Click, AddressOf Me.btnMenuItem_Click
                End If
                If pPanel Is Me.plMenuNote Then
                    AddHandler bt.Click, AddressOf Me.btnMenuNote_Click
                End If
                pPanel.Controls.Add(bt)
            Next
        Next

    End Sub
    Private Sub btnMenuType_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub btnMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub btnMenuNote_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub SetMenuTypeMode()
    End Sub
    Private Sub SetMenuItemMode()
    End Sub

    ''' <summary>
    ''' Appends a RowCount by ColCount grid of buttons to both the panel and pList without clearing
    ''' either, so calling it twice for one panel doubles the set.
    ''' </summary>
    Private Sub AddButton(ByVal RowCount As Integer, ByVal ColCount As Integer, ByRef pl As Panel, ByRef pList As List(Of Button))
        Dim x As Integer = 1

        Dim innerWidth = pl.Width - 4
        Dim innerHeight = pl.Height - 4
        ' For a 570x235 panel with 4 rows and 6 columns, innerWidth = 566 and buttonWidth = 94 - 2 =
        ' 92, while innerHeight = 231 and buttonHeight = 57 - 2 = 55. That leaves a 2-pixel gap
        ' between buttons.
        Dim buttonWidth As Integer = Int(innerWidth / ColCount) - 2
        Dim buttonHeight As Integer = Int(innerHeight / RowCount) - 2
        For r As Integer = 1 To RowCount
            For c As Integer = 1 To ColCount
                ' Buttons are added row by row, so row r and column c land at list index
                ' (r-1)*ColCount + (c-1); DispMENUTYPE and DispItemByNo depend on that order.
                Dim b As Button = New Button
                b.Width = buttonWidth
                b.Height = buttonHeight
                b.Left = 4 + (c - 1) * (buttonWidth + 2)
                b.Top = 4 + (r - 1) * (buttonHeight + 2)
                b.FlatStyle = FlatStyle.Standard
                b.BackColor = Color.PaleGreen
                pl.Controls.Add(b)
                ' Placeholder text numbers the buttons from 1 until real names replace it.
                b.Text = x
                x = x + 1
                pList.Add(b)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Expects the Tag to be a MENUTYPE as set by DisplayMenuType; any other Tag becomes Nothing
    ''' through TryCast.
    ''' </summary>
    Private Sub MenuTypeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bt As Button = TryCast(sender, Button)
        If Not bt.Tag Is Nothing Then
            Dim mt As MENUTYPE = TryCast(bt.Tag, MENUTYPE)
            Me.SelectMenuType(mt)
        End If
    End Sub

    ''' <summary>
    ''' Empty Tags are ignored; otherwise the Tag is cast to the MENUITEM that DisplayMenuItem
    ''' stored.
    ''' </summary>
    Private Sub MenuItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bt As Button = TryCast(sender, Button), mi As MENUITEM
        If Not bt.Tag Is Nothing Then
            mi = TryCast(bt.Tag, MENUITEM)
        Else
            Exit Sub
        End If
        Me.SelectMenuItem(mi)

    End Sub

    Private Sub lblMsg_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMsg.DoubleClick
        showMemUsage()
    End Sub

    ''' <summary>
    ''' Byte counts are divided by 1024 to show kilobytes, so 8 GiB of total memory shows as
    ''' 8,388,608K; the Double quotient is rounded when stored in the Integer.
    ''' </summary>
    Private Sub showMemUsage()
        Dim apm As Integer, tpm As Integer
        apm = My.Computer.Info.AvailablePhysicalMemory / 1024
        tpm = My.Computer.Info.TotalPhysicalMemory / 1024
        Me.lblMsg.Text = _T("總記憶體", "") & ": " & Format(tpm, "#,##0") & "K," & _T("可用量:", "") & Format(apm, "#,##0") & "K"
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, without the usual form closing events.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    ''' <summary>
    ''' Shows one page of mTypeList: button j on page p shows entry (p-1)*35 + j, so page 2 starts
    ''' at entry 35, and buttons past the end of the list are hidden with no Tag.
    ''' </summary>
    Private Sub DisplayMenuType()
        Dim i As Integer = 0

        For j As Integer = 0 To mTypeButtonList.Count - 1
            Dim bt As Button = mTypeButtonList(j)
            bt.Visible = False
            bt.Text = ""
            bt.Tag = Nothing
            i = (mTypePage - 1) * TypeMax + j
            If i < mTypeList.Count Then
                Dim mt As MENUTYPE = mTypeList(i)
                bt.Text = mt.TypeName
                bt.Tag = mt
                bt.Visible = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Unlike DispMENUTYPE, this loads MENUTYPE rows with no TypeNo or Remark filter, keyed by
    ''' TypeNo, then shows page 1 and selects the first type.
    ''' </summary>
    Private Sub GetMenuType()
        Me.mTypeList.Clear()
        Dim rs As ADODB.Recordset = Me.mCnt.Execute("select * from menutype order by typeno ")
        Do While Not rs.EOF
            Dim mt As New MENUTYPE(rs)
            Me.mTypeList.AddItem(mt.TypeNo, mt)
            rs.MoveNext()
        Loop

        Me.mTypePage = 1
        DisplayMenuType()

        SelectMenuType(mTypeList(0))

    End Sub

    ''' <summary>
    ''' Reloads the type's dishes with ItemNo under 900 into mItemList, shows item page 1 and
    ''' selects the first dish; it also puts the MENUTYPE object in tabMenuType.Tag for DisplayItem.
    ''' </summary>
    Private Sub SelectMenuType(ByVal pItem As MENUTYPE)
        SetMenuTypeMode()
        Me.tabMenuType.Text = pItem.TypeName

        Dim mi As MENUITEM, sql As String
        sql = "select * from menuitem where typeno = " & pItem.TypeNo
        sql &= " and itemno < 900 "
        sql &= " order by itemno "
        Dim rs As ADODB.Recordset = Me.mCnt.Execute(sql)
        Me.mItemList.Clear()
        Do While Not rs.EOF
            mi = New MENUITEM(rs)
            Me.mItemList.AddItem(mi.ItemNo, mi)
            rs.MoveNext()
        Loop

        Me.tabMenuType.Tag = pItem
        Me.tabMenuType.Text = pItem.TypeName
        Me.tabMenuType.Visible = True
        Me.mItemPage = 1
        DisplayMenuItem()
        SelectMenuItem(Me.mItemList(0))

    End Sub

    ''' <summary>
    ''' The dish goes into tabItemData.Tag first because DisplayItem reads it from there.
    ''' </summary>
    Private Sub SelectMenuItem(ByVal pItem As MENUITEM)
        SetMenuItemMode()
        Me.tabItemData.Tag = pItem
        tabItemData.Text = pItem.ItemName
        DisplayItem()

    End Sub

    ''' <summary>
    ''' Slot j on page p shows the dish whose ItemNo is (p-1)*30 + j + 1, converted to a string for
    ''' the lookup, so slot 0 on page 2 looks up "31".
    ''' </summary>
    Private Sub DisplayMenuItem()
        Dim ii As Integer, sItemNo As String

        For j As Integer = 0 To mItemButtonList.Count - 1
            Dim bt As Button = mItemButtonList(j)
            bt.Text = ""
            bt.Tag = Nothing
            ii = (mItemPage - 1) * ItemMax + j + 1
            sItemNo = ii
            If Me.mItemList.ContainsKey(sItemNo) Then
                bt.Text = mItemList(sItemNo).ItemName
                bt.Tag = mItemList(sItemNo)
                ' An ImgFile starting with &H and longer than two characters colours the button
                ' through TranlateColor with Green passed in; otherwise the button is plain Green.
                If mItemList(sItemNo).ImgFile.Length > 2 AndAlso mItemList(sItemNo).ImgFile.Substring(0, 2) = "&H" Then
                    bt.BackColor = TranlateColor(mItemList(sItemNo).ImgFile, System.Drawing.Color.Green, False)
                Else
                    bt.BackColor = System.Drawing.Color.Green
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' No upper bound is checked; a page with no matching ItemNo keys shows empty buttons.
    ''' </summary>
    Private Sub cmdItemPageNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.mItemPage = Me.mItemPage + 1
        DisplayMenuItem()
    End Sub
    Private Sub cmdItemPagePrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.mItemPage = 1 Then Exit Sub

        Me.mItemPage = Me.mItemPage - 1
        DisplayMenuItem()
    End Sub
    Private Sub cmdTypePageNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stops when the current page equals mTypePages.
        If Me.mTypePage = Me.mTypePages Then Exit Sub

        Me.mTypePage = Me.mTypePage + 1
        DisplayMenuType()
    End Sub
    Private Sub cmdTypePagePrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.mTypePage = 1 Then Exit Sub
        Me.mTypePage = Me.mTypePage - 1
        DisplayMenuType()
    End Sub
    ''' <summary>
    ''' Fills the same fields as DispItemInfo, but from the objects already in the tab Tags, so
    ''' tabItemData.Tag must hold a MENUITEM and tabMenuType.Tag a MENUTYPE when it runs.
    ''' </summary>
    Private Sub DisplayItem()
        Dim mi As MENUITEM
        Dim mt As MENUTYPE
        Dim imgFile As String

        mi = TryCast(Me.tabItemData.Tag, MENUITEM)
        Me.lblItemName2.Text = mi.ItemName
        Me.txtTypeNo2.Text = mi.TypeNo
        Me.txtItemName.Text = mi.ItemName
        Me.txtItemCode.Text = mi.ItemCode
        Me.txtItemCode2.Text = mi.ItemCode
        Me.txtItemType.Text = mi.ItemType
        Me.txtKPType.Text = mi.KPtype
        Me.txtAvailQty.Text = mi.AvailQty
        Me.txtAvailTime.Text = mi.AvailTime
        Me.txtPrice1.Text = mi.Price1
        Me.txtPrice2.Text = mi.Price2
        Me.txtPrice3.Text = mi.Price3
        Me.txtRemark.Text = mi.Remark
        Me.txtCtrlFlag.Text = mi.CtrlFlag
        Me.txtItemNo.Text = mi.ItemNo

        If mi.CtrlFlag = "Y" Then
            Me.chkOpenCode.Checked = True
        Else
            Me.chkOpenCode.Checked = False
        End If

        mt = TryCast(Me.tabMenuType.Tag, MENUTYPE)
        If mt.Price1Cap = "" Then
            Me.lblPrice1.Text = _T("單價", "")
        Else
            Me.lblPrice1.Text = mt.Price1Cap
        End If
        If mt.Price2Cap = "" Then
            Me.txtPrice2.Visible = False
            Me.lblPrice2.Visible = False
        Else
            Me.lblPrice2.Visible = True
            Me.txtPrice2.Visible = True
            Me.lblPrice2.Text = mt.Price2Cap
        End If
        If mt.Price3Cap = "" Then
            Me.txtPrice3.Visible = False
            Me.lblPrice3.Visible = False
        Else
            Me.lblPrice3.Visible = True
            Me.txtPrice3.Visible = True
            Me.lblPrice3.Text = mt.Price3Cap
        End If
        If Me.txtImageDir.Text <> "" Then
            If DirExists(Me.txtImageDir.Text) AndAlso Me.txtItemCode.Text <> "" Then
                imgFile = AddBackslash(Me.txtImageDir.Text, IO.Path.DirectorySeparatorChar) & Me.txtItemCode.Text & ".jpg"
                If FileExists(imgFile) Then
                    ' Image.FromFile keeps the file open until the image is disposed.
                    Me.picImage.Image = Image.FromFile(imgFile)
                Else
                    Me.picImage.Image = Nothing
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Needs an item code and an existing picture folder before asking for a file; each missing
    ''' precondition shows its own message and returns.
    ''' </summary>
    Private Sub cmdSelectImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImage.Click
        On Error GoTo ERR1
        Dim d As OpenFileDialog, imageFile As String

        If Me.txtItemCode.Text = "" Then
            Dim msg As String = bmBase._T("請先設定代碼", "")
            fmMsg.ShowMsg(msg, "", False)
            Exit Sub
        End If

        If Me.txtImageDir.Text = "" Then
            Dim msg As String = bmBase._T("請先選擇圖檔存放目錄", "")
            fmMsg.ShowMsg(msg, "", False)
            Exit Sub
        End If


        If Not DirExists(Me.txtImageDir.Text) Then
            Dim msg As String = _T("圖檔存放目錄不存在", "")
            fmMsg.ShowMsg(msg, "", False)
            Exit Sub
        End If

        d = New OpenFileDialog
        d.InitialDirectory = "C:\"
        d.Filter = _T("菜式圖檔 (*.jpg)|*.jpg", "")

        If d.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            imageFile = d.FileName
            Dim img As Image, ws As Integer, hs As Integer, b As Bitmap, outFile As String, imgFormat As System.Drawing.Imaging.ImageFormat
            Dim mi As MENUITEM
            img = LoadImageFromFile(imageFile)
            ' The previous picture is disposed before it is replaced, which releases its
            ' resources.
            If Me.picImage.Image IsNot Nothing Then Me.picImage.Image.Dispose()
            Me.picImage.Image = img
            imgFormat = img.RawFormat
            ws = miImgWidth
            ' Height keeps the aspect ratio, and the / operator divides as Double so the ratio is
            ' not truncated: at width 640, a 1600x1200 source gives 640 / 1600 * 1200 = 480.
            hs = ws / img.Width * img.Height
            b = New Bitmap(img, ws, hs)
            ' Saved in the picture folder as the trimmed txtItemCode2 plus .jpg, in the source
            ' image's format; an existing file with that name is deleted first.
            outFile = AddBackslash(Me.txtImageDir.Text, IO.Path.DirectorySeparatorChar) & Trim(Me.txtItemCode2.Text) & ".jpg"
            If IO.File.Exists(outFile) Then
                IO.File.Delete(outFile)
            End If
            b.Save(outFile, imgFormat)
            b.Dispose()

            mi = TryCast(Me.tabItemData.Tag, MENUITEM)
            ' When txtItemCode2 differs from the stored item's code, the item is updated so its
            ' ItemCode matches the new picture's file name; a false result from Update shows an
            ' error message.
            If mi.ItemCode <> Me.txtItemCode2.Text Then
                mi.ItemCode = Me.txtItemCode2.Text
                If mi.Update(Me.mCnt) Then
                Else
                    fmMsg.ShowMsg(_T("菜式代碼存檔失敗", ""), "", False)
                End If
            End If

        End If
        Exit Sub
ERR1:
        ErrorProc("cmdSelectImage_Click")
    End Sub

    ''' <summary>
    ''' The chosen folder is written to the same setting initForm reads, so it persists across runs.
    ''' </summary>
    Private Sub cmdSelectDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectDir.Click
        Dim d As New FolderBrowserDialog

        If d.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtImageDir.Text = d.SelectedPath
            SaveSetting("BK35", EXEName, "ImageDir", d.SelectedPath)
        End If
    End Sub

    ''' <summary>
    ''' Copies every editor back onto the MENUITEM in tabItemData.Tag, saves it, and reloads the
    ''' type so the grid reflects the change.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim mi As MENUITEM, mt As MENUTYPE
        mi = TryCast(Me.tabItemData.Tag, MENUITEM)
        ' CInt, CLng and CDec throw on blank or non-numeric text, and with no error handler the
        ' exception leaves this method before anything is saved.
        mi.TypeNo = CInt(Me.txtTypeNo2.Text)
        mi.ItemNo = CLng(Me.txtItemNo.Text)

        mi.ItemName = Me.txtItemName.Text
        mi.ItemType = Me.txtItemType.Text
        mi.KPtype = Me.txtKPType.Text
        mi.CtrlFlag = Me.txtCtrlFlag.Text
        mi.AvailTime = Me.txtAvailTime.Text
        mi.AvailQty = CLng(Me.txtAvailQty.Text)
        mi.Remark = Me.txtRemark.Text
        mi.Price1 = CDec(Me.txtPrice1.Text)
        mi.Price2 = CDec(Me.txtPrice2.Text)
        mi.Price3 = CDec(Me.txtPrice3.Text)
        ' The record is stamped with the global gUserID.
        mi.UserID = gUserID
        If Me.chkOpenCode.Checked Then
            mi.OpenCode = "Y"
        Else
            mi.OpenCode = ""
        End If

        If Not mi Is Nothing Then
            mi.Save(Me.mCnt)

            mt = TryCast(Me.tabMenuType.Tag, MENUTYPE)
            ' SelectMenuType re-reads the dishes and reselects the first one, so afterwards the
            ' edited dish is no longer the one shown.
            Me.SelectMenuType(mt)
        End If

        Return
    End Sub

    ''' <summary>
    ''' The two code boxes mirror each other, and the echo stops after one round because setting
    ''' Text to its current value raises no further TextChanged.
    ''' </summary>
    Private Sub txtItemCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemCode.TextChanged
        Me.txtItemCode2.Text = Me.txtItemCode.Text
    End Sub

    Private Sub txtItemCode2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemCode2.TextChanged
        Me.txtItemCode.Text = Me.txtItemCode2.Text
    End Sub

    ''' <summary>
    ''' The dish tab's caption follows the name as it is typed.
    ''' </summary>
    Private Sub txtItemName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemName.TextChanged
        Me.tabItemData.Text = Me.txtItemName.Text
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    ''' <summary>
    ''' The button's BackColor is the type colour set in cmdMenuType, reused so the new page keeps
    ''' it; miItemPage goes up unchecked, but the button is shown only when DispItemByNo saw a later
    ''' item.
    ''' </summary>
    Private Sub btnNextPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextPage.Click
        Dim btn1 As Button = TryCast(sender, Button)

        miItemPage = miItemPage + 1

        DispItemByNo(Me.msTypeNo, btn1.BackColor, miItemPage)

    End Sub

    ''' <summary>
    ''' The Previous button is visible only above page 1, so clicking it cannot take the page below
    ''' 1.
    ''' </summary>
    Private Sub btnPrevPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrevPage.Click
        Dim btn1 As Button = TryCast(sender, Button)

        miItemPage = miItemPage - 1

        DispItemByNo(Me.msTypeNo, btn1.BackColor, miItemPage)
    End Sub

End Class
