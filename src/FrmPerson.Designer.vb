<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPerson
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPerson))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtLName = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.BtnIns = New System.Windows.Forms.Button()
        Me.BtnEpilogi = New System.Windows.Forms.Button()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnUpDt = New System.Windows.Forms.Button()
        Me.BtnAddItem = New System.Windows.Forms.Button()
        Me.BtnRmveItem = New System.Windows.Forms.Button()
        Me.ChkBxHanker = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RBttn2 = New System.Windows.Forms.RadioButton()
        Me.RBttn1 = New System.Windows.Forms.RadioButton()
        Me.RBttn3 = New System.Windows.Forms.RadioButton()
        Me.BtnSel = New System.Windows.Forms.Button()
        Me.TxtSel = New System.Windows.Forms.TextBox()
        Me.BtnSxolia = New System.Windows.Forms.Button()
        Me.TxtFName = New System.Windows.Forms.TextBox()
        Me.TxtHght = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TxtWeight = New System.Windows.Forms.TextBox()
        Me.LstEatBehv = New System.Windows.Forms.ListBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmbYear = New System.Windows.Forms.ComboBox()
        Me.CmbMonth = New System.Windows.Forms.ComboBox()
        Me.CmbDate = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RBtnMale = New System.Windows.Forms.RadioButton()
        Me.RBtnFeMale = New System.Windows.Forms.RadioButton()
        Me.RBtn3 = New System.Windows.Forms.RadioButton()
        Me.RBtn2 = New System.Windows.Forms.RadioButton()
        Me.RBtn1 = New System.Windows.Forms.RadioButton()
        Me.TxtSlct = New System.Windows.Forms.TextBox()
        Me.TxtCnt = New System.Windows.Forms.TextBox()
        Me.LstPersons = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtLastUpdate = New System.Windows.Forms.TextBox()
        Me.TxtSxolio = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LstFoods = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFdCnt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtEBCntMinus = New System.Windows.Forms.TextBox()
        Me.CmbFdGrps = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtEBCntPlus = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TxtLName
        '
        resources.ApplyResources(Me.TxtLName, "TxtLName")
        Me.TxtLName.Name = "TxtLName"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        '
        'BtnExit
        '
        resources.ApplyResources(Me.BtnExit, "BtnExit")
        Me.BtnExit.ForeColor = System.Drawing.Color.Black
        Me.BtnExit.Name = "BtnExit"
        Me.ToolTip1.SetToolTip(Me.BtnExit, resources.GetString("BtnExit.ToolTip"))
        Me.BtnExit.UseVisualStyleBackColor = True
        '
        'BtnIns
        '
        resources.ApplyResources(Me.BtnIns, "BtnIns")
        Me.BtnIns.ForeColor = System.Drawing.Color.Black
        Me.BtnIns.Name = "BtnIns"
        Me.ToolTip1.SetToolTip(Me.BtnIns, resources.GetString("BtnIns.ToolTip"))
        Me.BtnIns.UseVisualStyleBackColor = True
        '
        'BtnEpilogi
        '
        Me.BtnEpilogi.BackColor = System.Drawing.Color.Tomato
        resources.ApplyResources(Me.BtnEpilogi, "BtnEpilogi")
        Me.BtnEpilogi.ForeColor = System.Drawing.Color.Black
        Me.BtnEpilogi.Name = "BtnEpilogi"
        Me.ToolTip1.SetToolTip(Me.BtnEpilogi, resources.GetString("BtnEpilogi.ToolTip"))
        Me.BtnEpilogi.UseVisualStyleBackColor = False
        '
        'BtnDel
        '
        resources.ApplyResources(Me.BtnDel, "BtnDel")
        Me.BtnDel.ForeColor = System.Drawing.Color.Black
        Me.BtnDel.Name = "BtnDel"
        Me.ToolTip1.SetToolTip(Me.BtnDel, resources.GetString("BtnDel.ToolTip"))
        Me.BtnDel.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.ForeColor = System.Drawing.Color.Black
        Me.BtnCancel.Name = "BtnCancel"
        Me.ToolTip1.SetToolTip(Me.BtnCancel, resources.GetString("BtnCancel.ToolTip"))
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnUpDt
        '
        resources.ApplyResources(Me.BtnUpDt, "BtnUpDt")
        Me.BtnUpDt.ForeColor = System.Drawing.Color.Black
        Me.BtnUpDt.Name = "BtnUpDt"
        Me.ToolTip1.SetToolTip(Me.BtnUpDt, resources.GetString("BtnUpDt.ToolTip"))
        Me.BtnUpDt.UseVisualStyleBackColor = True
        '
        'BtnAddItem
        '
        resources.ApplyResources(Me.BtnAddItem, "BtnAddItem")
        Me.BtnAddItem.ForeColor = System.Drawing.Color.Black
        Me.BtnAddItem.Name = "BtnAddItem"
        Me.ToolTip1.SetToolTip(Me.BtnAddItem, resources.GetString("BtnAddItem.ToolTip"))
        Me.BtnAddItem.UseVisualStyleBackColor = True
        '
        'BtnRmveItem
        '
        resources.ApplyResources(Me.BtnRmveItem, "BtnRmveItem")
        Me.BtnRmveItem.ForeColor = System.Drawing.Color.Black
        Me.BtnRmveItem.Name = "BtnRmveItem"
        Me.ToolTip1.SetToolTip(Me.BtnRmveItem, resources.GetString("BtnRmveItem.ToolTip"))
        Me.BtnRmveItem.UseVisualStyleBackColor = True
        '
        'ChkBxHanker
        '
        resources.ApplyResources(Me.ChkBxHanker, "ChkBxHanker")
        Me.ChkBxHanker.Name = "ChkBxHanker"
        Me.ToolTip1.SetToolTip(Me.ChkBxHanker, resources.GetString("ChkBxHanker.ToolTip"))
        Me.ChkBxHanker.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RBttn2)
        Me.GroupBox2.Controls.Add(Me.RBttn1)
        Me.GroupBox2.Controls.Add(Me.RBttn3)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox2, resources.GetString("GroupBox2.ToolTip"))
        '
        'RBttn2
        '
        resources.ApplyResources(Me.RBttn2, "RBttn2")
        Me.RBttn2.Name = "RBttn2"
        Me.RBttn2.TabStop = True
        Me.ToolTip1.SetToolTip(Me.RBttn2, resources.GetString("RBttn2.ToolTip"))
        Me.RBttn2.UseVisualStyleBackColor = True
        '
        'RBttn1
        '
        resources.ApplyResources(Me.RBttn1, "RBttn1")
        Me.RBttn1.Name = "RBttn1"
        Me.RBttn1.TabStop = True
        Me.ToolTip1.SetToolTip(Me.RBttn1, resources.GetString("RBttn1.ToolTip"))
        Me.RBttn1.UseVisualStyleBackColor = True
        '
        'RBttn3
        '
        resources.ApplyResources(Me.RBttn3, "RBttn3")
        Me.RBttn3.Name = "RBttn3"
        Me.RBttn3.TabStop = True
        Me.ToolTip1.SetToolTip(Me.RBttn3, resources.GetString("RBttn3.ToolTip"))
        Me.RBttn3.UseVisualStyleBackColor = True
        '
        'BtnSel
        '
        Me.BtnSel.BackColor = System.Drawing.Color.Khaki
        resources.ApplyResources(Me.BtnSel, "BtnSel")
        Me.BtnSel.ForeColor = System.Drawing.Color.Black
        Me.BtnSel.Name = "BtnSel"
        Me.ToolTip1.SetToolTip(Me.BtnSel, resources.GetString("BtnSel.ToolTip"))
        Me.BtnSel.UseVisualStyleBackColor = False
        '
        'TxtSel
        '
        Me.TxtSel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        resources.ApplyResources(Me.TxtSel, "TxtSel")
        Me.TxtSel.Name = "TxtSel"
        Me.ToolTip1.SetToolTip(Me.TxtSel, resources.GetString("TxtSel.ToolTip"))
        '
        'BtnSxolia
        '
        Me.BtnSxolia.BackColor = System.Drawing.Color.MediumAquamarine
        resources.ApplyResources(Me.BtnSxolia, "BtnSxolia")
        Me.BtnSxolia.ForeColor = System.Drawing.Color.Black
        Me.BtnSxolia.Name = "BtnSxolia"
        Me.ToolTip1.SetToolTip(Me.BtnSxolia, resources.GetString("BtnSxolia.ToolTip"))
        Me.BtnSxolia.UseVisualStyleBackColor = False
        '
        'TxtFName
        '
        resources.ApplyResources(Me.TxtFName, "TxtFName")
        Me.TxtFName.Name = "TxtFName"
        '
        'TxtHght
        '
        resources.ApplyResources(Me.TxtHght, "TxtHght")
        Me.TxtHght.Name = "TxtHght"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'TxtWeight
        '
        resources.ApplyResources(Me.TxtWeight, "TxtWeight")
        Me.TxtWeight.Name = "TxtWeight"
        '
        'LstEatBehv
        '
        Me.LstEatBehv.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LstEatBehv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LstEatBehv, "LstEatBehv")
        Me.LstEatBehv.FormattingEnabled = True
        Me.LstEatBehv.Name = "LstEatBehv"
        Me.LstEatBehv.Sorted = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'CmbYear
        '
        resources.ApplyResources(Me.CmbYear, "CmbYear")
        Me.CmbYear.FormattingEnabled = True
        Me.CmbYear.Name = "CmbYear"
        '
        'CmbMonth
        '
        resources.ApplyResources(Me.CmbMonth, "CmbMonth")
        Me.CmbMonth.FormattingEnabled = True
        Me.CmbMonth.Name = "CmbMonth"
        '
        'CmbDate
        '
        resources.ApplyResources(Me.CmbDate, "CmbDate")
        Me.CmbDate.FormattingEnabled = True
        Me.CmbDate.Name = "CmbDate"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'RBtnMale
        '
        resources.ApplyResources(Me.RBtnMale, "RBtnMale")
        Me.RBtnMale.Name = "RBtnMale"
        Me.RBtnMale.TabStop = True
        Me.RBtnMale.UseVisualStyleBackColor = True
        '
        'RBtnFeMale
        '
        resources.ApplyResources(Me.RBtnFeMale, "RBtnFeMale")
        Me.RBtnFeMale.Name = "RBtnFeMale"
        Me.RBtnFeMale.TabStop = True
        Me.RBtnFeMale.UseVisualStyleBackColor = True
        '
        'RBtn3
        '
        resources.ApplyResources(Me.RBtn3, "RBtn3")
        Me.RBtn3.Name = "RBtn3"
        Me.RBtn3.TabStop = True
        Me.RBtn3.UseVisualStyleBackColor = True
        '
        'RBtn2
        '
        resources.ApplyResources(Me.RBtn2, "RBtn2")
        Me.RBtn2.Name = "RBtn2"
        Me.RBtn2.TabStop = True
        Me.RBtn2.UseVisualStyleBackColor = True
        '
        'RBtn1
        '
        resources.ApplyResources(Me.RBtn1, "RBtn1")
        Me.RBtn1.Name = "RBtn1"
        Me.RBtn1.TabStop = True
        Me.RBtn1.UseVisualStyleBackColor = True
        '
        'TxtSlct
        '
        resources.ApplyResources(Me.TxtSlct, "TxtSlct")
        Me.TxtSlct.Name = "TxtSlct"
        '
        'TxtCnt
        '
        resources.ApplyResources(Me.TxtCnt, "TxtCnt")
        Me.TxtCnt.Name = "TxtCnt"
        Me.TxtCnt.ReadOnly = True
        '
        'LstPersons
        '
        Me.LstPersons.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LstPersons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LstPersons, "LstPersons")
        Me.LstPersons.FormattingEnabled = True
        Me.LstPersons.Name = "LstPersons"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'TxtLastUpdate
        '
        resources.ApplyResources(Me.TxtLastUpdate, "TxtLastUpdate")
        Me.TxtLastUpdate.Name = "TxtLastUpdate"
        Me.TxtLastUpdate.ReadOnly = True
        '
        'TxtSxolio
        '
        resources.ApplyResources(Me.TxtSxolio, "TxtSxolio")
        Me.TxtSxolio.Name = "TxtSxolio"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RBtn2)
        Me.GroupBox1.Controls.Add(Me.RBtn1)
        Me.GroupBox1.Controls.Add(Me.RBtn3)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'LstFoods
        '
        Me.LstFoods.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LstFoods.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LstFoods, "LstFoods")
        Me.LstFoods.FormattingEnabled = True
        Me.LstFoods.Name = "LstFoods"
        Me.LstFoods.Sorted = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TxtFdCnt
        '
        resources.ApplyResources(Me.TxtFdCnt, "TxtFdCnt")
        Me.TxtFdCnt.Name = "TxtFdCnt"
        Me.TxtFdCnt.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Name = "Label3"
        '
        'TxtEBCntMinus
        '
        resources.ApplyResources(Me.TxtEBCntMinus, "TxtEBCntMinus")
        Me.TxtEBCntMinus.Name = "TxtEBCntMinus"
        Me.TxtEBCntMinus.ReadOnly = True
        '
        'CmbFdGrps
        '
        resources.ApplyResources(Me.CmbFdGrps, "CmbFdGrps")
        Me.CmbFdGrps.FormattingEnabled = True
        Me.CmbFdGrps.Name = "CmbFdGrps"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Name = "Label4"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TxtEBCntPlus
        '
        resources.ApplyResources(Me.TxtEBCntPlus, "TxtEBCntPlus")
        Me.TxtEBCntPlus.Name = "TxtEBCntPlus"
        Me.TxtEBCntPlus.ReadOnly = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'FrmPerson
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtEBCntPlus)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmbFdGrps)
        Me.Controls.Add(Me.TxtSel)
        Me.Controls.Add(Me.BtnSel)
        Me.Controls.Add(Me.TxtEBCntMinus)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ChkBxHanker)
        Me.Controls.Add(Me.TxtFdCnt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LstFoods)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnSxolia)
        Me.Controls.Add(Me.TxtSxolio)
        Me.Controls.Add(Me.TxtLastUpdate)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.LstPersons)
        Me.Controls.Add(Me.BtnDel)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnUpDt)
        Me.Controls.Add(Me.BtnEpilogi)
        Me.Controls.Add(Me.TxtSlct)
        Me.Controls.Add(Me.TxtCnt)
        Me.Controls.Add(Me.BtnRmveItem)
        Me.Controls.Add(Me.BtnAddItem)
        Me.Controls.Add(Me.RBtnFeMale)
        Me.Controls.Add(Me.RBtnMale)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BtnIns)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.CmbDate)
        Me.Controls.Add(Me.CmbMonth)
        Me.Controls.Add(Me.CmbYear)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.LstEatBehv)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TxtHght)
        Me.Controls.Add(Me.TxtFName)
        Me.Controls.Add(Me.TxtWeight)
        Me.Controls.Add(Me.TxtLName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmPerson"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtLName As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TxtFName As System.Windows.Forms.TextBox
    Friend WithEvents TxtHght As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TxtWeight As System.Windows.Forms.TextBox
    Friend WithEvents LstEatBehv As System.Windows.Forms.ListBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmbYear As System.Windows.Forms.ComboBox
    Friend WithEvents CmbMonth As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDate As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents BtnIns As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RBtnMale As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnFeMale As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAddItem As System.Windows.Forms.Button
    Friend WithEvents BtnRmveItem As System.Windows.Forms.Button
    Friend WithEvents BtnEpilogi As System.Windows.Forms.Button
    Friend WithEvents RBtn3 As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn2 As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn1 As System.Windows.Forms.RadioButton
    Friend WithEvents TxtSlct As System.Windows.Forms.TextBox
    Friend WithEvents TxtCnt As System.Windows.Forms.TextBox
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnUpDt As System.Windows.Forms.Button
    Friend WithEvents LstPersons As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TxtLastUpdate As System.Windows.Forms.TextBox
    Friend WithEvents BtnSxolia As System.Windows.Forms.Button
    Friend WithEvents TxtSxolio As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstFoods As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtFdCnt As System.Windows.Forms.TextBox
    Friend WithEvents ChkBxHanker As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RBttn2 As System.Windows.Forms.RadioButton
    Friend WithEvents RBttn1 As System.Windows.Forms.RadioButton
    Friend WithEvents RBttn3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtEBCntMinus As System.Windows.Forms.TextBox
    Friend WithEvents BtnSel As System.Windows.Forms.Button
    Friend WithEvents TxtSel As System.Windows.Forms.TextBox
    Friend WithEvents CmbFdGrps As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtEBCntPlus As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
