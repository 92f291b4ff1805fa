Partial Class FrmRentador
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRentador))
        Me.BtnClr = New System.Windows.Forms.Button
        Me.BtnSlct = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.ChkBxDelay = New System.Windows.Forms.CheckBox
        Me.NumUpDn = New System.Windows.Forms.NumericUpDown
        Me.GrpBxInfo = New System.Windows.Forms.GroupBox
        Me.LblDT = New System.Windows.Forms.Label
        Me.LblUser = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BtnSaveTherapy = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LstGroups = New System.Windows.Forms.ListBox
        Me.LstFoods = New System.Windows.Forms.ListBox
        Me.TxtCnt = New System.Windows.Forms.TextBox
        Me.LstDiscard = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtDscrdCnt = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnPrsnData = New System.Windows.Forms.Button
        Me.BtnLicense = New System.Windows.Forms.Button
        Me.BtnExit = New System.Windows.Forms.Button
        Me.BtnRegisterMe = New System.Windows.Forms.Button
        Me.TxtSNum = New System.Windows.Forms.TextBox
        Me.BtnStopTest = New System.Windows.Forms.Button
        Me.BtnTestPatch = New System.Windows.Forms.Button
        Me.BtnPrintTherapy = New System.Windows.Forms.Button
        Me.BtnStart = New System.Windows.Forms.Button
        Me.BtnAdjast = New System.Windows.Forms.Button
        Me.BtnRmvFood = New System.Windows.Forms.Button
        Me.BtnAddDscrdFood = New System.Windows.Forms.Button
        Me.BtnAdd = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.CmbCulture = New System.Windows.Forms.ComboBox
        Me.BtnHelp = New System.Windows.Forms.Button
        Me.BtnRestoreTherapy = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.RTxtPersonal = New System.Windows.Forms.RichTextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.GrpBxOrganon = New System.Windows.Forms.GroupBox
        Me.LblSN = New System.Windows.Forms.Label
        Me.LblName = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.LblType = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.LblPatch = New System.Windows.Forms.Label
        Me.LblPort = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.LblConct = New System.Windows.Forms.Label
        Me.TxtLicense = New System.Windows.Forms.TextBox
        Me.PrgrsBarConn = New System.Windows.Forms.ProgressBar
        Me.LblY = New System.Windows.Forms.Label
        Me.LblStat = New System.Windows.Forms.Label
        Me.LblR = New System.Windows.Forms.Label
        Me.LblG = New System.Windows.Forms.Label
        Me.LblSP = New System.Windows.Forms.Label
        Me.LblWait = New System.Windows.Forms.Label
        Me.PrgrsBar = New System.Windows.Forms.ProgressBar
        Me.LstSPorts = New System.Windows.Forms.ListBox
        Me.LstBxRdPort = New System.Windows.Forms.ListBox
        Me.TxtPtCnt = New System.Windows.Forms.TextBox
        Me.GenikoPDoc = New System.Drawing.Printing.PrintDocument
        CType(Me.NumUpDn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxInfo.SuspendLayout()
        Me.GrpBxOrganon.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnClr
        '
        resources.ApplyResources(Me.BtnClr, "BtnClr")
        Me.BtnClr.Name = "BtnClr"
        Me.ToolTip1.SetToolTip(Me.BtnClr, resources.GetString("BtnClr.ToolTip"))
        Me.BtnClr.UseVisualStyleBackColor = True
        '
        'BtnSlct
        '
        resources.ApplyResources(Me.BtnSlct, "BtnSlct")
        Me.BtnSlct.Name = "BtnSlct"
        Me.ToolTip1.SetToolTip(Me.BtnSlct, resources.GetString("BtnSlct.ToolTip"))
        Me.BtnSlct.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'ChkBxDelay
        '
        resources.ApplyResources(Me.ChkBxDelay, "ChkBxDelay")
        Me.ChkBxDelay.Name = "ChkBxDelay"
        Me.ToolTip1.SetToolTip(Me.ChkBxDelay, resources.GetString("ChkBxDelay.ToolTip"))
        Me.ChkBxDelay.UseVisualStyleBackColor = True
        '
        'NumUpDn
        '
        resources.ApplyResources(Me.NumUpDn, "NumUpDn")
        Me.NumUpDn.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumUpDn.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumUpDn.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumUpDn.Name = "NumUpDn"
        Me.ToolTip1.SetToolTip(Me.NumUpDn, resources.GetString("NumUpDn.ToolTip"))
        Me.NumUpDn.Value = New Decimal(New Integer() {45, 0, 0, 0})
        '
        'GrpBxInfo
        '
        resources.ApplyResources(Me.GrpBxInfo, "GrpBxInfo")
        Me.GrpBxInfo.Controls.Add(Me.LblDT)
        Me.GrpBxInfo.Controls.Add(Me.LblUser)
        Me.GrpBxInfo.Controls.Add(Me.Label5)
        Me.GrpBxInfo.Name = "GrpBxInfo"
        Me.GrpBxInfo.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GrpBxInfo, resources.GetString("GrpBxInfo.ToolTip"))
        '
        'LblDT
        '
        resources.ApplyResources(Me.LblDT, "LblDT")
        Me.LblDT.Name = "LblDT"
        Me.ToolTip1.SetToolTip(Me.LblDT, resources.GetString("LblDT.ToolTip"))
        '
        'LblUser
        '
        resources.ApplyResources(Me.LblUser, "LblUser")
        Me.LblUser.Name = "LblUser"
        Me.ToolTip1.SetToolTip(Me.LblUser, resources.GetString("LblUser.ToolTip"))
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        '
        'BtnSaveTherapy
        '
        resources.ApplyResources(Me.BtnSaveTherapy, "BtnSaveTherapy")
        Me.BtnSaveTherapy.Name = "BtnSaveTherapy"
        Me.ToolTip1.SetToolTip(Me.BtnSaveTherapy, resources.GetString("BtnSaveTherapy.ToolTip"))
        Me.BtnSaveTherapy.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'LstGroups
        '
        resources.ApplyResources(Me.LstGroups, "LstGroups")
        Me.LstGroups.BackColor = System.Drawing.Color.NavajoWhite
        Me.LstGroups.FormattingEnabled = True
        Me.LstGroups.Name = "LstGroups"
        Me.ToolTip1.SetToolTip(Me.LstGroups, resources.GetString("LstGroups.ToolTip"))
        '
        'LstFoods
        '
        resources.ApplyResources(Me.LstFoods, "LstFoods")
        Me.LstFoods.BackColor = System.Drawing.Color.Khaki
        Me.LstFoods.FormattingEnabled = True
        Me.LstFoods.Name = "LstFoods"
        Me.ToolTip1.SetToolTip(Me.LstFoods, resources.GetString("LstFoods.ToolTip"))
        '
        'TxtCnt
        '
        resources.ApplyResources(Me.TxtCnt, "TxtCnt")
        Me.TxtCnt.Name = "TxtCnt"
        Me.TxtCnt.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TxtCnt, resources.GetString("TxtCnt.ToolTip"))
        '
        'LstDiscard
        '
        resources.ApplyResources(Me.LstDiscard, "LstDiscard")
        Me.LstDiscard.BackColor = System.Drawing.Color.SandyBrown
        Me.LstDiscard.FormattingEnabled = True
        Me.LstDiscard.Name = "LstDiscard"
        Me.ToolTip1.SetToolTip(Me.LstDiscard, resources.GetString("LstDiscard.ToolTip"))
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'TxtDscrdCnt
        '
        resources.ApplyResources(Me.TxtDscrdCnt, "TxtDscrdCnt")
        Me.TxtDscrdCnt.Name = "TxtDscrdCnt"
        Me.TxtDscrdCnt.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TxtDscrdCnt, resources.GetString("TxtDscrdCnt.ToolTip"))
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'BtnPrsnData
        '
        resources.ApplyResources(Me.BtnPrsnData, "BtnPrsnData")
        Me.BtnPrsnData.Name = "BtnPrsnData"
        Me.ToolTip1.SetToolTip(Me.BtnPrsnData, resources.GetString("BtnPrsnData.ToolTip"))
        Me.BtnPrsnData.UseVisualStyleBackColor = True
        '
        'BtnLicense
        '
        resources.ApplyResources(Me.BtnLicense, "BtnLicense")
        Me.BtnLicense.Name = "BtnLicense"
        Me.ToolTip1.SetToolTip(Me.BtnLicense, resources.GetString("BtnLicense.ToolTip"))
        Me.BtnLicense.UseVisualStyleBackColor = True
        '
        'BtnExit
        '
        resources.ApplyResources(Me.BtnExit, "BtnExit")
        Me.BtnExit.Name = "BtnExit"
        Me.ToolTip1.SetToolTip(Me.BtnExit, resources.GetString("BtnExit.ToolTip"))
        Me.BtnExit.UseVisualStyleBackColor = True
        '
        'BtnRegisterMe
        '
        resources.ApplyResources(Me.BtnRegisterMe, "BtnRegisterMe")
        Me.BtnRegisterMe.ForeColor = System.Drawing.Color.Blue
        Me.BtnRegisterMe.Name = "BtnRegisterMe"
        Me.ToolTip1.SetToolTip(Me.BtnRegisterMe, resources.GetString("BtnRegisterMe.ToolTip"))
        Me.BtnRegisterMe.UseVisualStyleBackColor = True
        '
        'TxtSNum
        '
        resources.ApplyResources(Me.TxtSNum, "TxtSNum")
        Me.TxtSNum.Name = "TxtSNum"
        Me.TxtSNum.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TxtSNum, resources.GetString("TxtSNum.ToolTip"))
        '
        'BtnStopTest
        '
        resources.ApplyResources(Me.BtnStopTest, "BtnStopTest")
        Me.BtnStopTest.BackColor = System.Drawing.SystemColors.ControlLight
        Me.BtnStopTest.Name = "BtnStopTest"
        Me.ToolTip1.SetToolTip(Me.BtnStopTest, resources.GetString("BtnStopTest.ToolTip"))
        Me.BtnStopTest.UseVisualStyleBackColor = False
        '
        'BtnTestPatch
        '
        resources.ApplyResources(Me.BtnTestPatch, "BtnTestPatch")
        Me.BtnTestPatch.BackColor = System.Drawing.SystemColors.ControlLight
        Me.BtnTestPatch.Name = "BtnTestPatch"
        Me.ToolTip1.SetToolTip(Me.BtnTestPatch, resources.GetString("BtnTestPatch.ToolTip"))
        Me.BtnTestPatch.UseVisualStyleBackColor = False
        '
        'BtnPrintTherapy
        '
        resources.ApplyResources(Me.BtnPrintTherapy, "BtnPrintTherapy")
        Me.BtnPrintTherapy.Name = "BtnPrintTherapy"
        Me.ToolTip1.SetToolTip(Me.BtnPrintTherapy, resources.GetString("BtnPrintTherapy.ToolTip"))
        Me.BtnPrintTherapy.UseVisualStyleBackColor = True
        '
        'BtnStart
        '
        resources.ApplyResources(Me.BtnStart, "BtnStart")
        Me.BtnStart.Name = "BtnStart"
        Me.ToolTip1.SetToolTip(Me.BtnStart, resources.GetString("BtnStart.ToolTip"))
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'BtnAdjast
        '
        resources.ApplyResources(Me.BtnAdjast, "BtnAdjast")
        Me.BtnAdjast.Name = "BtnAdjast"
        Me.ToolTip1.SetToolTip(Me.BtnAdjast, resources.GetString("BtnAdjast.ToolTip"))
        Me.BtnAdjast.UseVisualStyleBackColor = True
        '
        'BtnRmvFood
        '
        resources.ApplyResources(Me.BtnRmvFood, "BtnRmvFood")
        Me.BtnRmvFood.BackColor = System.Drawing.Color.SandyBrown
        Me.BtnRmvFood.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.BtnRmvFood.Name = "BtnRmvFood"
        Me.ToolTip1.SetToolTip(Me.BtnRmvFood, resources.GetString("BtnRmvFood.ToolTip"))
        Me.BtnRmvFood.UseVisualStyleBackColor = False
        '
        'BtnAddDscrdFood
        '
        resources.ApplyResources(Me.BtnAddDscrdFood, "BtnAddDscrdFood")
        Me.BtnAddDscrdFood.BackColor = System.Drawing.Color.SandyBrown
        Me.BtnAddDscrdFood.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.BtnAddDscrdFood.Name = "BtnAddDscrdFood"
        Me.ToolTip1.SetToolTip(Me.BtnAddDscrdFood, resources.GetString("BtnAddDscrdFood.ToolTip"))
        Me.BtnAddDscrdFood.UseVisualStyleBackColor = False
        '
        'BtnAdd
        '
        resources.ApplyResources(Me.BtnAdd, "BtnAdd")
        Me.BtnAdd.BackColor = System.Drawing.Color.DarkCyan
        Me.BtnAdd.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.BtnAdd.Name = "BtnAdd"
        Me.ToolTip1.SetToolTip(Me.BtnAdd, resources.GetString("BtnAdd.ToolTip"))
        Me.BtnAdd.UseVisualStyleBackColor = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        Me.ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        '
        'CmbCulture
        '
        resources.ApplyResources(Me.CmbCulture, "CmbCulture")
        Me.CmbCulture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCulture.ForeColor = System.Drawing.Color.Blue
        Me.CmbCulture.FormattingEnabled = True
        Me.CmbCulture.Name = "CmbCulture"
        Me.ToolTip1.SetToolTip(Me.CmbCulture, resources.GetString("CmbCulture.ToolTip"))
        '
        'BtnHelp
        '
        resources.ApplyResources(Me.BtnHelp, "BtnHelp")
        Me.BtnHelp.Name = "BtnHelp"
        Me.ToolTip1.SetToolTip(Me.BtnHelp, resources.GetString("BtnHelp.ToolTip"))
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnRestoreTherapy
        '
        resources.ApplyResources(Me.BtnRestoreTherapy, "BtnRestoreTherapy")
        Me.BtnRestoreTherapy.Name = "BtnRestoreTherapy"
        Me.ToolTip1.SetToolTip(Me.BtnRestoreTherapy, resources.GetString("BtnRestoreTherapy.ToolTip"))
        Me.BtnRestoreTherapy.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        Me.ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        '
        'RTxtPersonal
        '
        resources.ApplyResources(Me.RTxtPersonal, "RTxtPersonal")
        Me.RTxtPersonal.BackColor = System.Drawing.Color.Moccasin
        Me.RTxtPersonal.Name = "RTxtPersonal"
        Me.ToolTip1.SetToolTip(Me.RTxtPersonal, resources.GetString("RTxtPersonal.ToolTip"))
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Name = "Label9"
        Me.ToolTip1.SetToolTip(Me.Label9, resources.GetString("Label9.ToolTip"))
        '
        'GrpBxOrganon
        '
        resources.ApplyResources(Me.GrpBxOrganon, "GrpBxOrganon")
        Me.GrpBxOrganon.BackColor = System.Drawing.Color.Moccasin
        Me.GrpBxOrganon.Controls.Add(Me.BtnHelp)
        Me.GrpBxOrganon.Controls.Add(Me.Label6)
        Me.GrpBxOrganon.Controls.Add(Me.CmbCulture)
        Me.GrpBxOrganon.Controls.Add(Me.BtnStart)
        Me.GrpBxOrganon.Controls.Add(Me.BtnAdjast)
        Me.GrpBxOrganon.Controls.Add(Me.BtnRegisterMe)
        Me.GrpBxOrganon.Controls.Add(Me.LblSN)
        Me.GrpBxOrganon.Controls.Add(Me.LblName)
        Me.GrpBxOrganon.Controls.Add(Me.Label11)
        Me.GrpBxOrganon.Controls.Add(Me.TxtSNum)
        Me.GrpBxOrganon.Controls.Add(Me.LblType)
        Me.GrpBxOrganon.Controls.Add(Me.Label10)
        Me.GrpBxOrganon.Controls.Add(Me.LblPatch)
        Me.GrpBxOrganon.Controls.Add(Me.BtnLicense)
        Me.GrpBxOrganon.Controls.Add(Me.LblPort)
        Me.GrpBxOrganon.Controls.Add(Me.Label8)
        Me.GrpBxOrganon.Controls.Add(Me.LblConct)
        Me.GrpBxOrganon.Controls.Add(Me.TxtLicense)
        Me.GrpBxOrganon.Controls.Add(Me.PrgrsBarConn)
        Me.GrpBxOrganon.Controls.Add(Me.LblY)
        Me.GrpBxOrganon.Controls.Add(Me.LblStat)
        Me.GrpBxOrganon.Controls.Add(Me.LblR)
        Me.GrpBxOrganon.Controls.Add(Me.LblG)
        Me.GrpBxOrganon.Controls.Add(Me.LblSP)
        Me.GrpBxOrganon.Controls.Add(Me.LblWait)
        Me.GrpBxOrganon.Controls.Add(Me.PrgrsBar)
        Me.GrpBxOrganon.Controls.Add(Me.BtnExit)
        Me.GrpBxOrganon.Controls.Add(Me.BtnSlct)
        Me.GrpBxOrganon.Controls.Add(Me.BtnClr)
        Me.GrpBxOrganon.ForeColor = System.Drawing.Color.Blue
        Me.GrpBxOrganon.Name = "GrpBxOrganon"
        Me.GrpBxOrganon.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GrpBxOrganon, resources.GetString("GrpBxOrganon.ToolTip"))
        '
        'LblSN
        '
        resources.ApplyResources(Me.LblSN, "LblSN")
        Me.LblSN.ForeColor = System.Drawing.Color.Blue
        Me.LblSN.Name = "LblSN"
        Me.ToolTip1.SetToolTip(Me.LblSN, resources.GetString("LblSN.ToolTip"))
        '
        'LblName
        '
        resources.ApplyResources(Me.LblName, "LblName")
        Me.LblName.ForeColor = System.Drawing.Color.Maroon
        Me.LblName.Name = "LblName"
        Me.ToolTip1.SetToolTip(Me.LblName, resources.GetString("LblName.ToolTip"))
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        Me.ToolTip1.SetToolTip(Me.Label11, resources.GetString("Label11.ToolTip"))
        '
        'LblType
        '
        resources.ApplyResources(Me.LblType, "LblType")
        Me.LblType.ForeColor = System.Drawing.Color.Maroon
        Me.LblType.Name = "LblType"
        Me.ToolTip1.SetToolTip(Me.LblType, resources.GetString("LblType.ToolTip"))
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        Me.ToolTip1.SetToolTip(Me.Label10, resources.GetString("Label10.ToolTip"))
        '
        'LblPatch
        '
        resources.ApplyResources(Me.LblPatch, "LblPatch")
        Me.LblPatch.ForeColor = System.Drawing.Color.DarkGreen
        Me.LblPatch.Name = "LblPatch"
        Me.ToolTip1.SetToolTip(Me.LblPatch, resources.GetString("LblPatch.ToolTip"))
        '
        'LblPort
        '
        resources.ApplyResources(Me.LblPort, "LblPort")
        Me.LblPort.Name = "LblPort"
        Me.ToolTip1.SetToolTip(Me.LblPort, resources.GetString("LblPort.ToolTip"))
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Name = "Label8"
        Me.ToolTip1.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip"))
        '
        'LblConct
        '
        resources.ApplyResources(Me.LblConct, "LblConct")
        Me.LblConct.Name = "LblConct"
        Me.ToolTip1.SetToolTip(Me.LblConct, resources.GetString("LblConct.ToolTip"))
        '
        'TxtLicense
        '
        resources.ApplyResources(Me.TxtLicense, "TxtLicense")
        Me.TxtLicense.Name = "TxtLicense"
        Me.TxtLicense.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TxtLicense, resources.GetString("TxtLicense.ToolTip"))
        '
        'PrgrsBarConn
        '
        resources.ApplyResources(Me.PrgrsBarConn, "PrgrsBarConn")
        Me.PrgrsBarConn.Name = "PrgrsBarConn"
        Me.ToolTip1.SetToolTip(Me.PrgrsBarConn, resources.GetString("PrgrsBarConn.ToolTip"))
        '
        'LblY
        '
        resources.ApplyResources(Me.LblY, "LblY")
        Me.LblY.BackColor = System.Drawing.Color.Yellow
        Me.LblY.ForeColor = System.Drawing.Color.Black
        Me.LblY.Name = "LblY"
        Me.ToolTip1.SetToolTip(Me.LblY, resources.GetString("LblY.ToolTip"))
        '
        'LblStat
        '
        resources.ApplyResources(Me.LblStat, "LblStat")
        Me.LblStat.Name = "LblStat"
        Me.ToolTip1.SetToolTip(Me.LblStat, resources.GetString("LblStat.ToolTip"))
        '
        'LblR
        '
        resources.ApplyResources(Me.LblR, "LblR")
        Me.LblR.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblR.ForeColor = System.Drawing.Color.Black
        Me.LblR.Name = "LblR"
        Me.ToolTip1.SetToolTip(Me.LblR, resources.GetString("LblR.ToolTip"))
        '
        'LblG
        '
        resources.ApplyResources(Me.LblG, "LblG")
        Me.LblG.BackColor = System.Drawing.Color.Gold
        Me.LblG.ForeColor = System.Drawing.Color.Black
        Me.LblG.Name = "LblG"
        Me.ToolTip1.SetToolTip(Me.LblG, resources.GetString("LblG.ToolTip"))
        '
        'LblSP
        '
        resources.ApplyResources(Me.LblSP, "LblSP")
        Me.LblSP.Name = "LblSP"
        Me.ToolTip1.SetToolTip(Me.LblSP, resources.GetString("LblSP.ToolTip"))
        '
        'LblWait
        '
        resources.ApplyResources(Me.LblWait, "LblWait")
        Me.LblWait.Name = "LblWait"
        Me.ToolTip1.SetToolTip(Me.LblWait, resources.GetString("LblWait.ToolTip"))
        '
        'PrgrsBar
        '
        resources.ApplyResources(Me.PrgrsBar, "PrgrsBar")
        Me.PrgrsBar.Name = "PrgrsBar"
        Me.ToolTip1.SetToolTip(Me.PrgrsBar, resources.GetString("PrgrsBar.ToolTip"))
        '
        'LstSPorts
        '
        resources.ApplyResources(Me.LstSPorts, "LstSPorts")
        Me.LstSPorts.FormattingEnabled = True
        Me.LstSPorts.Name = "LstSPorts"
        Me.ToolTip1.SetToolTip(Me.LstSPorts, resources.GetString("LstSPorts.ToolTip"))
        '
        'LstBxRdPort
        '
        resources.ApplyResources(Me.LstBxRdPort, "LstBxRdPort")
        Me.LstBxRdPort.FormattingEnabled = True
        Me.LstBxRdPort.Name = "LstBxRdPort"
        Me.ToolTip1.SetToolTip(Me.LstBxRdPort, resources.GetString("LstBxRdPort.ToolTip"))
        '
        'TxtPtCnt
        '
        resources.ApplyResources(Me.TxtPtCnt, "TxtPtCnt")
        Me.TxtPtCnt.Name = "TxtPtCnt"
        Me.TxtPtCnt.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TxtPtCnt, resources.GetString("TxtPtCnt.ToolTip"))
        '
        'FrmRentador
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BtnRestoreTherapy)
        Me.Controls.Add(Me.TxtPtCnt)
        Me.Controls.Add(Me.LstBxRdPort)
        Me.Controls.Add(Me.LstSPorts)
        Me.Controls.Add(Me.BtnPrintTherapy)
        Me.Controls.Add(Me.BtnStopTest)
        Me.Controls.Add(Me.BtnTestPatch)
        Me.Controls.Add(Me.GrpBxOrganon)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.BtnPrsnData)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.RTxtPersonal)
        Me.Controls.Add(Me.TxtDscrdCnt)
        Me.Controls.Add(Me.BtnRmvFood)
        Me.Controls.Add(Me.BtnAddDscrdFood)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BtnAdd)
        Me.Controls.Add(Me.LstDiscard)
        Me.Controls.Add(Me.TxtCnt)
        Me.Controls.Add(Me.LstFoods)
        Me.Controls.Add(Me.LstGroups)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnSaveTherapy)
        Me.Controls.Add(Me.GrpBxInfo)
        Me.Controls.Add(Me.NumUpDn)
        Me.Controls.Add(Me.ChkBxDelay)
        Me.Controls.Add(Me.Label2)
        Me.Name = "FrmRentador"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.NumUpDn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxInfo.ResumeLayout(False)
        Me.GrpBxInfo.PerformLayout()
        Me.GrpBxOrganon.ResumeLayout(False)
        Me.GrpBxOrganon.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSlct As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnClr As System.Windows.Forms.Button

End Class
