<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmAP103
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意:  以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.tabLeft = New C1.Win.C1Command.C1DockingTab()
        Me.tabMenuType = New C1.Win.C1Command.C1DockingTabPage()
        Me.tabMenuNote = New C1.Win.C1Command.C1DockingTabPage()
        Me.tabItemData = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtItemNo = New System.Windows.Forms.TextBox()
        Me.lblItemNo = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtTypeNo2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkOpenCode = New System.Windows.Forms.CheckBox()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCtrlFlag = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAvailTime = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtAvailQty = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtKPType = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPrice3 = New System.Windows.Forms.TextBox()
        Me.lblPrice3 = New System.Windows.Forms.Label()
        Me.txtPrice2 = New System.Windows.Forms.TextBox()
        Me.lblPrice2 = New System.Windows.Forms.Label()
        Me.txtPrice1 = New System.Windows.Forms.TextBox()
        Me.lblPrice1 = New System.Windows.Forms.Label()
        Me.txtItemType = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabItemImage = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblItemName2 = New System.Windows.Forms.Label()
        Me.txtImageDir = New System.Windows.Forms.TextBox()
        Me.cmdSelectDir = New System.Windows.Forms.Button()
        Me.txtItemCode2 = New System.Windows.Forms.TextBox()
        Me.lblItemCode2 = New System.Windows.Forms.Label()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.cmdSelectImage = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.plMenu = New System.Windows.Forms.Panel()
        Me.plMenuNote = New System.Windows.Forms.Panel()
        Me.plMenuItem = New System.Windows.Forms.Panel()
        Me.plFunc = New System.Windows.Forms.Panel()
        Me.btnItemNote = New System.Windows.Forms.Button()
        Me.btnPrevPage = New System.Windows.Forms.Button()
        Me.btnNextPage = New System.Windows.Forms.Button()
        Me.btnQuickCheck = New System.Windows.Forms.Button()
        Me.btnCheck = New System.Windows.Forms.Button()
        Me.plMenuType = New System.Windows.Forms.Panel()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        CType(Me.tabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLeft.SuspendLayout()
        Me.tabItemData.SuspendLayout()
        Me.tabItemImage.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.plMenu.SuspendLayout()
        Me.plFunc.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.lblProgID)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(1016, 40)
        Me.pnlTop.TabIndex = 3
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(846, 6)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(146, 26)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "2014-09-11"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgID
        '
        Me.lblProgID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblProgID.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgID.Location = New System.Drawing.Point(12, 9)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(110, 26)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "AP103"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(380, 1)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(300, 35)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Menu設定作業"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Controls.Add(Me.lblMode)
        Me.pnlBottom.Controls.Add(Me.cmdExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 682)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1016, 41)
        Me.pnlBottom.TabIndex = 4
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(179, 3)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(697, 35)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMode.Location = New System.Drawing.Point(11, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 26)
        Me.lblMode.TabIndex = 11
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(906, 5)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(94, 31)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "結束"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'tabLeft
        '
        Me.tabLeft.BackColor = System.Drawing.SystemColors.Control
        Me.tabLeft.Controls.Add(Me.tabMenuType)
        Me.tabLeft.Controls.Add(Me.tabMenuNote)
        Me.tabLeft.Controls.Add(Me.tabItemData)
        Me.tabLeft.Controls.Add(Me.tabItemImage)
        Me.tabLeft.Font = New System.Drawing.Font("新細明體", 11.82536!)
        Me.tabLeft.Location = New System.Drawing.Point(0, 46)
        Me.tabLeft.Name = "tabLeft"
        Me.tabLeft.SelectedIndex = 4
        Me.tabLeft.SelectedTabBold = True
        Me.tabLeft.Size = New System.Drawing.Size(434, 636)
        Me.tabLeft.TabAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tabLeft.TabIndex = 6
        Me.tabLeft.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.tabLeft.VisualStyleBase = CType(11, C1.Win.C1Command.VisualStyle)
        '
        'tabMenuType
        '
        Me.tabMenuType.CaptionText = "類別資料"
        Me.tabMenuType.Location = New System.Drawing.Point(1, 31)
        Me.tabMenuType.Name = "tabMenuType"
        Me.tabMenuType.Size = New System.Drawing.Size(432, 604)
        Me.tabMenuType.TabBackColor = System.Drawing.SystemColors.ControlDark
        Me.tabMenuType.TabIndex = 2
        Me.tabMenuType.Text = "類別資料"
        '
        'tabMenuNote
        '
        Me.tabMenuNote.Location = New System.Drawing.Point(1, 31)
        Me.tabMenuNote.Name = "tabMenuNote"
        Me.tabMenuNote.Size = New System.Drawing.Size(432, 604)
        Me.tabMenuNote.TabBackColor = System.Drawing.SystemColors.ControlDark
        Me.tabMenuNote.TabIndex = 3
        Me.tabMenuNote.Text = "口味設定"
        '
        'tabItemData
        '
        Me.tabItemData.Controls.Add(Me.txtItemNo)
        Me.tabItemData.Controls.Add(Me.lblItemNo)
        Me.tabItemData.Controls.Add(Me.cmdSave)
        Me.tabItemData.Controls.Add(Me.txtTypeNo2)
        Me.tabItemData.Controls.Add(Me.Label12)
        Me.tabItemData.Controls.Add(Me.Button16)
        Me.tabItemData.Controls.Add(Me.Button15)
        Me.tabItemData.Controls.Add(Me.Button14)
        Me.tabItemData.Controls.Add(Me.Button13)
        Me.tabItemData.Controls.Add(Me.Button12)
        Me.tabItemData.Controls.Add(Me.Button11)
        Me.tabItemData.Controls.Add(Me.Button10)
        Me.tabItemData.Controls.Add(Me.Button9)
        Me.tabItemData.Controls.Add(Me.Button8)
        Me.tabItemData.Controls.Add(Me.Button7)
        Me.tabItemData.Controls.Add(Me.Button6)
        Me.tabItemData.Controls.Add(Me.Button5)
        Me.tabItemData.Controls.Add(Me.Button4)
        Me.tabItemData.Controls.Add(Me.Button3)
        Me.tabItemData.Controls.Add(Me.Button2)
        Me.tabItemData.Controls.Add(Me.Button1)
        Me.tabItemData.Controls.Add(Me.chkOpenCode)
        Me.tabItemData.Controls.Add(Me.txtItemName)
        Me.tabItemData.Controls.Add(Me.Label11)
        Me.tabItemData.Controls.Add(Me.txtRemark)
        Me.tabItemData.Controls.Add(Me.Label10)
        Me.tabItemData.Controls.Add(Me.txtCtrlFlag)
        Me.tabItemData.Controls.Add(Me.Label9)
        Me.tabItemData.Controls.Add(Me.txtAvailTime)
        Me.tabItemData.Controls.Add(Me.Label8)
        Me.tabItemData.Controls.Add(Me.txtAvailQty)
        Me.tabItemData.Controls.Add(Me.Label7)
        Me.tabItemData.Controls.Add(Me.txtKPType)
        Me.tabItemData.Controls.Add(Me.Label6)
        Me.tabItemData.Controls.Add(Me.txtPrice3)
        Me.tabItemData.Controls.Add(Me.lblPrice3)
        Me.tabItemData.Controls.Add(Me.txtPrice2)
        Me.tabItemData.Controls.Add(Me.lblPrice2)
        Me.tabItemData.Controls.Add(Me.txtPrice1)
        Me.tabItemData.Controls.Add(Me.lblPrice1)
        Me.tabItemData.Controls.Add(Me.txtItemType)
        Me.tabItemData.Controls.Add(Me.Label2)
        Me.tabItemData.Controls.Add(Me.txtItemCode)
        Me.tabItemData.Controls.Add(Me.Label1)
        Me.tabItemData.Location = New System.Drawing.Point(1, 31)
        Me.tabItemData.Name = "tabItemData"
        Me.tabItemData.Size = New System.Drawing.Size(432, 604)
        Me.tabItemData.TabBackColor = System.Drawing.SystemColors.ControlDark
        Me.tabItemData.TabIndex = 0
        Me.tabItemData.Text = "菜式資料"
        '
        'txtItemNo
        '
        Me.txtItemNo.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtItemNo.Location = New System.Drawing.Point(269, 12)
        Me.txtItemNo.Name = "txtItemNo"
        Me.txtItemNo.Size = New System.Drawing.Size(69, 26)
        Me.txtItemNo.TabIndex = 48
        '
        'lblItemNo
        '
        Me.lblItemNo.AutoSize = True
        Me.lblItemNo.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.lblItemNo.Location = New System.Drawing.Point(207, 17)
        Me.lblItemNo.Name = "lblItemNo"
        Me.lblItemNo.Size = New System.Drawing.Size(56, 16)
        Me.lblItemNo.TabIndex = 47
        Me.lblItemNo.Text = "項次號"
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSave.Location = New System.Drawing.Point(326, 543)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(103, 44)
        Me.cmdSave.TabIndex = 46
        Me.cmdSave.Text = "儲存"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'txtTypeNo2
        '
        Me.txtTypeNo2.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtTypeNo2.Location = New System.Drawing.Point(96, 12)
        Me.txtTypeNo2.Name = "txtTypeNo2"
        Me.txtTypeNo2.Size = New System.Drawing.Size(69, 26)
        Me.txtTypeNo2.TabIndex = 45
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label12.Location = New System.Drawing.Point(18, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "類別編號"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(238, 380)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(82, 32)
        Me.Button16.TabIndex = 43
        Me.Button16.Text = "清除部門"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.AutoEllipsis = True
        Me.Button15.Location = New System.Drawing.Point(216, 494)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(103, 44)
        Me.Button15.TabIndex = 42
        Me.Button15.Text = "不計服務費(NS)"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(121, 494)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(89, 44)
        Me.Button14.TabIndex = 41
        Me.Button14.Text = "海產多吃項目"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(12, 494)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(103, 44)
        Me.Button13.TabIndex = 40
        Me.Button13.Text = "口味項目(A1)"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(232, 418)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(103, 32)
        Me.Button12.TabIndex = 39
        Me.Button12.Text = "附餐(SX)"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(232, 456)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(103, 32)
        Me.Button11.TabIndex = 38
        Me.Button11.Text = "附餐(S2)"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(122, 456)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(103, 32)
        Me.Button10.TabIndex = 37
        Me.Button10.Text = "套餐(SN)"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(12, 456)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(103, 32)
        Me.Button9.TabIndex = 36
        Me.Button9.Text = "套餐(S1)"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(124, 418)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(103, 32)
        Me.Button8.TabIndex = 35
        Me.Button8.Text = "預收代收"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(12, 418)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(103, 32)
        Me.Button7.TabIndex = 34
        Me.Button7.Text = "折價項"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(150, 380)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(82, 32)
        Me.Button6.TabIndex = 33
        Me.Button6.Text = "其它部門"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(81, 380)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(63, 32)
        Me.Button5.TabIndex = 32
        Me.Button5.Text = "B部門"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(12, 380)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(63, 32)
        Me.Button4.TabIndex = 31
        Me.Button4.Text = "K部門"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(326, 380)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(90, 32)
        Me.Button3.TabIndex = 30
        Me.Button3.Text = "暫停銷售"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(269, 342)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 32)
        Me.Button2.TabIndex = 29
        Me.Button2.Text = "隱藏"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(173, 342)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 32)
        Me.Button1.TabIndex = 28
        Me.Button1.Text = "顏色"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'chkOpenCode
        '
        Me.chkOpenCode.AutoSize = True
        Me.chkOpenCode.Location = New System.Drawing.Point(210, 199)
        Me.chkOpenCode.Name = "chkOpenCode"
        Me.chkOpenCode.Size = New System.Drawing.Size(59, 20)
        Me.chkOpenCode.TabIndex = 27
        Me.chkOpenCode.Text = "時價"
        Me.chkOpenCode.UseVisualStyleBackColor = True
        '
        'txtItemName
        '
        Me.txtItemName.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtItemName.Location = New System.Drawing.Point(96, 49)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(228, 26)
        Me.txtItemName.TabIndex = 26
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label11.Location = New System.Drawing.Point(50, 54)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 16)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "名稱"
        '
        'txtRemark
        '
        Me.txtRemark.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtRemark.Location = New System.Drawing.Point(96, 308)
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.Size = New System.Drawing.Size(228, 26)
        Me.txtRemark.TabIndex = 24
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label10.Location = New System.Drawing.Point(50, 313)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 16)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "備註"
        '
        'txtCtrlFlag
        '
        Me.txtCtrlFlag.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtCtrlFlag.Location = New System.Drawing.Point(269, 160)
        Me.txtCtrlFlag.Name = "txtCtrlFlag"
        Me.txtCtrlFlag.Size = New System.Drawing.Size(69, 26)
        Me.txtCtrlFlag.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label9.Location = New System.Drawing.Point(207, 165)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "控制碼"
        '
        'txtAvailTime
        '
        Me.txtAvailTime.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtAvailTime.Location = New System.Drawing.Point(96, 271)
        Me.txtAvailTime.Name = "txtAvailTime"
        Me.txtAvailTime.Size = New System.Drawing.Size(69, 26)
        Me.txtAvailTime.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label8.Location = New System.Drawing.Point(18, 276)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "可售時間"
        '
        'txtAvailQty
        '
        Me.txtAvailQty.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtAvailQty.Location = New System.Drawing.Point(269, 271)
        Me.txtAvailQty.Name = "txtAvailQty"
        Me.txtAvailQty.Size = New System.Drawing.Size(69, 26)
        Me.txtAvailQty.TabIndex = 18
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label7.Location = New System.Drawing.Point(191, 276)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "可售數量"
        '
        'txtKPType
        '
        Me.txtKPType.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtKPType.Location = New System.Drawing.Point(269, 123)
        Me.txtKPType.Name = "txtKPType"
        Me.txtKPType.Size = New System.Drawing.Size(69, 26)
        Me.txtKPType.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label6.Location = New System.Drawing.Point(207, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "送廚別"
        '
        'txtPrice3
        '
        Me.txtPrice3.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtPrice3.Location = New System.Drawing.Point(96, 234)
        Me.txtPrice3.Name = "txtPrice3"
        Me.txtPrice3.Size = New System.Drawing.Size(69, 26)
        Me.txtPrice3.TabIndex = 14
        '
        'lblPrice3
        '
        Me.lblPrice3.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.lblPrice3.Location = New System.Drawing.Point(20, 239)
        Me.lblPrice3.Name = "lblPrice3"
        Me.lblPrice3.Size = New System.Drawing.Size(70, 16)
        Me.lblPrice3.TabIndex = 13
        Me.lblPrice3.Text = "單價3"
        Me.lblPrice3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrice2
        '
        Me.txtPrice2.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtPrice2.Location = New System.Drawing.Point(96, 197)
        Me.txtPrice2.Name = "txtPrice2"
        Me.txtPrice2.Size = New System.Drawing.Size(69, 26)
        Me.txtPrice2.TabIndex = 12
        '
        'lblPrice2
        '
        Me.lblPrice2.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.lblPrice2.Location = New System.Drawing.Point(20, 202)
        Me.lblPrice2.Name = "lblPrice2"
        Me.lblPrice2.Size = New System.Drawing.Size(70, 16)
        Me.lblPrice2.TabIndex = 11
        Me.lblPrice2.Text = "單價2"
        Me.lblPrice2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrice1
        '
        Me.txtPrice1.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtPrice1.Location = New System.Drawing.Point(96, 160)
        Me.txtPrice1.Name = "txtPrice1"
        Me.txtPrice1.Size = New System.Drawing.Size(69, 26)
        Me.txtPrice1.TabIndex = 10
        '
        'lblPrice1
        '
        Me.lblPrice1.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.lblPrice1.Location = New System.Drawing.Point(20, 165)
        Me.lblPrice1.Name = "lblPrice1"
        Me.lblPrice1.Size = New System.Drawing.Size(70, 16)
        Me.lblPrice1.TabIndex = 9
        Me.lblPrice1.Text = "單價1"
        Me.lblPrice1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtItemType
        '
        Me.txtItemType.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtItemType.Location = New System.Drawing.Point(96, 123)
        Me.txtItemType.Name = "txtItemType"
        Me.txtItemType.Size = New System.Drawing.Size(69, 26)
        Me.txtItemType.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label2.Location = New System.Drawing.Point(50, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "類別"
        '
        'txtItemCode
        '
        Me.txtItemCode.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtItemCode.Location = New System.Drawing.Point(96, 86)
        Me.txtItemCode.Name = "txtItemCode"
        Me.txtItemCode.Size = New System.Drawing.Size(173, 26)
        Me.txtItemCode.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.Label1.Location = New System.Drawing.Point(18, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "菜式代碼"
        '
        'tabItemImage
        '
        Me.tabItemImage.Controls.Add(Me.lblItemName2)
        Me.tabItemImage.Controls.Add(Me.txtImageDir)
        Me.tabItemImage.Controls.Add(Me.cmdSelectDir)
        Me.tabItemImage.Controls.Add(Me.txtItemCode2)
        Me.tabItemImage.Controls.Add(Me.lblItemCode2)
        Me.tabItemImage.Controls.Add(Me.picImage)
        Me.tabItemImage.Controls.Add(Me.cmdSelectImage)
        Me.tabItemImage.Location = New System.Drawing.Point(1, 31)
        Me.tabItemImage.Name = "tabItemImage"
        Me.tabItemImage.Size = New System.Drawing.Size(432, 604)
        Me.tabItemImage.TabBackColor = System.Drawing.SystemColors.ControlDark
        Me.tabItemImage.TabIndex = 1
        Me.tabItemImage.Text = "菜式圖片"
        '
        'lblItemName2
        '
        Me.lblItemName2.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.lblItemName2.Location = New System.Drawing.Point(27, 15)
        Me.lblItemName2.Name = "lblItemName2"
        Me.lblItemName2.Size = New System.Drawing.Size(386, 16)
        Me.lblItemName2.TabIndex = 7
        Me.lblItemName2.Text = "菜式代碼"
        '
        'txtImageDir
        '
        Me.txtImageDir.BackColor = System.Drawing.SystemColors.Control
        Me.txtImageDir.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtImageDir.Location = New System.Drawing.Point(114, 105)
        Me.txtImageDir.Name = "txtImageDir"
        Me.txtImageDir.ReadOnly = True
        Me.txtImageDir.Size = New System.Drawing.Size(311, 26)
        Me.txtImageDir.TabIndex = 6
        '
        'cmdSelectDir
        '
        Me.cmdSelectDir.Location = New System.Drawing.Point(17, 101)
        Me.cmdSelectDir.Name = "cmdSelectDir"
        Me.cmdSelectDir.Size = New System.Drawing.Size(82, 30)
        Me.cmdSelectDir.TabIndex = 5
        Me.cmdSelectDir.Text = "選擇目錄"
        Me.cmdSelectDir.UseVisualStyleBackColor = True
        '
        'txtItemCode2
        '
        Me.txtItemCode2.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.txtItemCode2.Location = New System.Drawing.Point(114, 49)
        Me.txtItemCode2.Name = "txtItemCode2"
        Me.txtItemCode2.Size = New System.Drawing.Size(228, 26)
        Me.txtItemCode2.TabIndex = 4
        '
        'lblItemCode2
        '
        Me.lblItemCode2.AutoSize = True
        Me.lblItemCode2.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.lblItemCode2.Location = New System.Drawing.Point(27, 52)
        Me.lblItemCode2.Name = "lblItemCode2"
        Me.lblItemCode2.Size = New System.Drawing.Size(72, 16)
        Me.lblItemCode2.TabIndex = 3
        Me.lblItemCode2.Text = "菜式代碼"
        '
        'picImage
        '
        Me.picImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picImage.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.picImage.Location = New System.Drawing.Point(11, 230)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(440, 284)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage.TabIndex = 2
        Me.picImage.TabStop = False
        '
        'cmdSelectImage
        '
        Me.cmdSelectImage.Font = New System.Drawing.Font("新細明體", 11.81038!)
        Me.cmdSelectImage.Location = New System.Drawing.Point(309, 157)
        Me.cmdSelectImage.Name = "cmdSelectImage"
        Me.cmdSelectImage.Size = New System.Drawing.Size(104, 29)
        Me.cmdSelectImage.TabIndex = 0
        Me.cmdSelectImage.Text = "選擇圖片"
        Me.cmdSelectImage.UseVisualStyleBackColor = True
        '
        'plMenu
        '
        Me.plMenu.BackColor = System.Drawing.Color.Navy
        Me.plMenu.Controls.Add(Me.plMenuNote)
        Me.plMenu.Controls.Add(Me.plMenuItem)
        Me.plMenu.Controls.Add(Me.plFunc)
        Me.plMenu.Controls.Add(Me.plMenuType)
        Me.plMenu.Location = New System.Drawing.Point(435, 47)
        Me.plMenu.Name = "plMenu"
        Me.plMenu.Size = New System.Drawing.Size(580, 636)
        Me.plMenu.TabIndex = 7
        '
        'plMenuNote
        '
        Me.plMenuNote.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.plMenuNote.Location = New System.Drawing.Point(5, 630)
        Me.plMenuNote.Name = "plMenuNote"
        Me.plMenuNote.Size = New System.Drawing.Size(570, 1)
        Me.plMenuNote.TabIndex = 3
        '
        'plMenuItem
        '
        Me.plMenuItem.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.plMenuItem.Location = New System.Drawing.Point(5, 296)
        Me.plMenuItem.Name = "plMenuItem"
        Me.plMenuItem.Size = New System.Drawing.Size(570, 332)
        Me.plMenuItem.TabIndex = 2
        '
        'plFunc
        '
        Me.plFunc.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.plFunc.Controls.Add(Me.btnItemNote)
        Me.plFunc.Controls.Add(Me.btnPrevPage)
        Me.plFunc.Controls.Add(Me.btnNextPage)
        Me.plFunc.Controls.Add(Me.btnQuickCheck)
        Me.plFunc.Controls.Add(Me.btnCheck)
        Me.plFunc.Location = New System.Drawing.Point(5, 240)
        Me.plFunc.Name = "plFunc"
        Me.plFunc.Size = New System.Drawing.Size(570, 50)
        Me.plFunc.TabIndex = 1
        '
        'btnItemNote
        '
        Me.btnItemNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnItemNote.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnItemNote.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btnItemNote.Location = New System.Drawing.Point(76, 4)
        Me.btnItemNote.Name = "btnItemNote"
        Me.btnItemNote.Size = New System.Drawing.Size(90, 40)
        Me.btnItemNote.TabIndex = 80
        Me.btnItemNote.Text = "口味備註"
        Me.btnItemNote.UseVisualStyleBackColor = False
        Me.btnItemNote.Visible = False
        '
        'btnPrevPage
        '
        Me.btnPrevPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPrevPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevPage.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btnPrevPage.Location = New System.Drawing.Point(168, 4)
        Me.btnPrevPage.Name = "btnPrevPage"
        Me.btnPrevPage.Size = New System.Drawing.Size(90, 40)
        Me.btnPrevPage.TabIndex = 79
        Me.btnPrevPage.Text = "上一頁"
        Me.btnPrevPage.UseVisualStyleBackColor = False
        Me.btnPrevPage.Visible = False
        '
        'btnNextPage
        '
        Me.btnNextPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNextPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNextPage.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btnNextPage.Location = New System.Drawing.Point(260, 4)
        Me.btnNextPage.Name = "btnNextPage"
        Me.btnNextPage.Size = New System.Drawing.Size(90, 40)
        Me.btnNextPage.TabIndex = 78
        Me.btnNextPage.Text = "下一頁"
        Me.btnNextPage.UseVisualStyleBackColor = False
        Me.btnNextPage.Visible = False
        '
        'btnQuickCheck
        '
        Me.btnQuickCheck.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnQuickCheck.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btnQuickCheck.Location = New System.Drawing.Point(352, 4)
        Me.btnQuickCheck.Name = "btnQuickCheck"
        Me.btnQuickCheck.Size = New System.Drawing.Size(100, 40)
        Me.btnQuickCheck.TabIndex = 77
        Me.btnQuickCheck.Text = "快速收款"
        Me.btnQuickCheck.UseVisualStyleBackColor = False
        Me.btnQuickCheck.Visible = False
        '
        'btnCheck
        '
        Me.btnCheck.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCheck.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btnCheck.Location = New System.Drawing.Point(454, 4)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(100, 40)
        Me.btnCheck.TabIndex = 76
        Me.btnCheck.Text = "結帳"
        Me.btnCheck.UseVisualStyleBackColor = False
        Me.btnCheck.Visible = False
        '
        'plMenuType
        '
        Me.plMenuType.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.plMenuType.Location = New System.Drawing.Point(5, 3)
        Me.plMenuType.Name = "plMenuType"
        Me.plMenuType.Size = New System.Drawing.Size(570, 235)
        Me.plMenuType.TabIndex = 0
        '
        'fmAP103
        '
        Me.C1SizerLight1.SetAutoResize(Me, True)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1016, 723)
        Me.Controls.Add(Me.plMenu)
        Me.Controls.Add(Me.tabLeft)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "fmAP103"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Menu設定作業"
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.tabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLeft.ResumeLayout(False)
        Me.tabItemData.ResumeLayout(False)
        Me.tabItemData.PerformLayout()
        Me.tabItemImage.ResumeLayout(False)
        Me.tabItemImage.PerformLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.plMenu.ResumeLayout(False)
        Me.plFunc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProgID As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents tabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabItemData As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabItemImage As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents txtItemCode2 As System.Windows.Forms.TextBox
    Friend WithEvents lblItemCode2 As System.Windows.Forms.Label
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSelectImage As System.Windows.Forms.Button
    Friend WithEvents tabMenuType As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabMenuNote As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents txtItemType As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPrice3 As System.Windows.Forms.TextBox
    Friend WithEvents lblPrice3 As System.Windows.Forms.Label
    Friend WithEvents txtPrice2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPrice2 As System.Windows.Forms.Label
    Friend WithEvents txtPrice1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPrice1 As System.Windows.Forms.Label
    Friend WithEvents txtKPType As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkOpenCode As System.Windows.Forms.CheckBox
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCtrlFlag As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAvailTime As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAvailQty As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTypeNo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtImageDir As System.Windows.Forms.TextBox
    Friend WithEvents cmdSelectDir As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtItemNo As System.Windows.Forms.TextBox
    Friend WithEvents lblItemNo As System.Windows.Forms.Label
    Friend WithEvents lblItemName2 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents plMenu As System.Windows.Forms.Panel
    Friend WithEvents plMenuNote As System.Windows.Forms.Panel
    Friend WithEvents plMenuItem As System.Windows.Forms.Panel
    Friend WithEvents plFunc As System.Windows.Forms.Panel
    Friend WithEvents btnItemNote As System.Windows.Forms.Button
    Friend WithEvents btnPrevPage As System.Windows.Forms.Button
    Friend WithEvents btnNextPage As System.Windows.Forms.Button
    Friend WithEvents btnQuickCheck As System.Windows.Forms.Button
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents plMenuType As System.Windows.Forms.Panel

End Class
