<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkEnabled_h = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numFrom_h = New System.Windows.Forms.NumericUpDown()
        Me.numTo_h = New System.Windows.Forms.NumericUpDown()
        Me.numRank_h = New System.Windows.Forms.NumericUpDown()
        Me.lblRoop_h = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.pl_h = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.grpOption = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkEnabled_CAA = New System.Windows.Forms.CheckBox()
        Me.pl_CAA = New System.Windows.Forms.Panel()
        Me.numFrom_CAA = New System.Windows.Forms.NumericUpDown()
        Me.numTo_CAA = New System.Windows.Forms.NumericUpDown()
        Me.numRank_CAA = New System.Windows.Forms.NumericUpDown()
        Me.lblRoop_CAA = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtCpue3 = New System.Windows.Forms.TextBox()
        Me.txtCpue2 = New System.Windows.Forms.TextBox()
        Me.txtCpue1 = New System.Windows.Forms.TextBox()
        Me.chkEnabled_CPUE3 = New System.Windows.Forms.CheckBox()
        Me.pl_CPUE3 = New System.Windows.Forms.Panel()
        Me.numFrom_CPUE3 = New System.Windows.Forms.NumericUpDown()
        Me.numTo_CPUE3 = New System.Windows.Forms.NumericUpDown()
        Me.numRank_CPUE3 = New System.Windows.Forms.NumericUpDown()
        Me.lblRoop_CPUE3 = New System.Windows.Forms.Label()
        Me.chkEnabled_CPUE2 = New System.Windows.Forms.CheckBox()
        Me.pl_CPUE2 = New System.Windows.Forms.Panel()
        Me.numFrom_CPUE2 = New System.Windows.Forms.NumericUpDown()
        Me.numTo_CPUE2 = New System.Windows.Forms.NumericUpDown()
        Me.numRank_CPUE2 = New System.Windows.Forms.NumericUpDown()
        Me.lblRoop_CPUE2 = New System.Windows.Forms.Label()
        Me.chkEnabled_CPUE1 = New System.Windows.Forms.CheckBox()
        Me.pl_CPUE1 = New System.Windows.Forms.Panel()
        Me.numFrom_CPUE1 = New System.Windows.Forms.NumericUpDown()
        Me.numTo_CPUE1 = New System.Windows.Forms.NumericUpDown()
        Me.numRank_CPUE1 = New System.Windows.Forms.NumericUpDown()
        Me.lblRoop_CPUE1 = New System.Windows.Forms.Label()
        Me.lblTotalRoop = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkEnabled_SR = New System.Windows.Forms.CheckBox()
        Me.pl_SR = New System.Windows.Forms.Panel()
        Me.numFrom_SR = New System.Windows.Forms.NumericUpDown()
        Me.numTo_SR = New System.Windows.Forms.NumericUpDown()
        Me.numRank_SR = New System.Windows.Forms.NumericUpDown()
        Me.lblRoop_SR = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblPastDate = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnResume = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.txtLog3 = New System.Windows.Forms.TextBox()
        Me.txtLog2 = New System.Windows.Forms.TextBox()
        Me.txtLog1 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        CType(Me.numFrom_h, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTo_h, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRank_h, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pl_h.SuspendLayout()
        Me.grpOption.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pl_CAA.SuspendLayout()
        CType(Me.numFrom_CAA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTo_CAA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRank_CAA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.pl_CPUE3.SuspendLayout()
        CType(Me.numFrom_CPUE3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTo_CPUE3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRank_CPUE3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pl_CPUE2.SuspendLayout()
        CType(Me.numFrom_CPUE2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTo_CPUE2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRank_CPUE2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pl_CPUE1.SuspendLayout()
        CType(Me.numFrom_CPUE1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTo_CPUE1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRank_CPUE1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.pl_SR.SuspendLayout()
        CType(Me.numFrom_SR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTo_SR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRank_SR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkEnabled_h
        '
        resources.ApplyResources(Me.chkEnabled_h, "chkEnabled_h")
        Me.chkEnabled_h.Name = "chkEnabled_h"
        Me.chkEnabled_h.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'numFrom_h
        '
        Me.numFrom_h.DecimalPlaces = 2
        resources.ApplyResources(Me.numFrom_h, "numFrom_h")
        Me.numFrom_h.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_h.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numFrom_h.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_h.Name = "numFrom_h"
        Me.numFrom_h.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'numTo_h
        '
        Me.numTo_h.DecimalPlaces = 2
        resources.ApplyResources(Me.numTo_h, "numTo_h")
        Me.numTo_h.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_h.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numTo_h.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_h.Name = "numTo_h"
        Me.numTo_h.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'numRank_h
        '
        Me.numRank_h.DecimalPlaces = 2
        resources.ApplyResources(Me.numRank_h, "numRank_h")
        Me.numRank_h.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_h.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numRank_h.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_h.Name = "numRank_h"
        Me.numRank_h.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblRoop_h
        '
        Me.lblRoop_h.BackColor = System.Drawing.SystemColors.Control
        Me.lblRoop_h.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblRoop_h, "lblRoop_h")
        Me.lblRoop_h.Name = "lblRoop_h"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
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
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'pl_h
        '
        Me.pl_h.Controls.Add(Me.numFrom_h)
        Me.pl_h.Controls.Add(Me.numTo_h)
        Me.pl_h.Controls.Add(Me.numRank_h)
        Me.pl_h.Controls.Add(Me.lblRoop_h)
        resources.ApplyResources(Me.pl_h, "pl_h")
        Me.pl_h.Name = "pl_h"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'grpOption
        '
        Me.grpOption.Controls.Add(Me.GroupBox5)
        Me.grpOption.Controls.Add(Me.GroupBox4)
        Me.grpOption.Controls.Add(Me.lblTotalRoop)
        Me.grpOption.Controls.Add(Me.Label18)
        Me.grpOption.Controls.Add(Me.GroupBox3)
        Me.grpOption.Controls.Add(Me.GroupBox2)
        Me.grpOption.Controls.Add(Me.Label10)
        Me.grpOption.Controls.Add(Me.Label11)
        Me.grpOption.Controls.Add(Me.Label12)
        Me.grpOption.Controls.Add(Me.Label14)
        Me.grpOption.Controls.Add(Me.Label13)
        Me.grpOption.Controls.Add(Me.Label15)
        resources.ApplyResources(Me.grpOption, "grpOption")
        Me.grpOption.Name = "grpOption"
        Me.grpOption.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.chkEnabled_CAA)
        Me.GroupBox5.Controls.Add(Me.pl_CAA)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'chkEnabled_CAA
        '
        resources.ApplyResources(Me.chkEnabled_CAA, "chkEnabled_CAA")
        Me.chkEnabled_CAA.Name = "chkEnabled_CAA"
        Me.chkEnabled_CAA.UseVisualStyleBackColor = True
        '
        'pl_CAA
        '
        Me.pl_CAA.Controls.Add(Me.numFrom_CAA)
        Me.pl_CAA.Controls.Add(Me.numTo_CAA)
        Me.pl_CAA.Controls.Add(Me.numRank_CAA)
        Me.pl_CAA.Controls.Add(Me.lblRoop_CAA)
        resources.ApplyResources(Me.pl_CAA, "pl_CAA")
        Me.pl_CAA.Name = "pl_CAA"
        '
        'numFrom_CAA
        '
        Me.numFrom_CAA.DecimalPlaces = 2
        resources.ApplyResources(Me.numFrom_CAA, "numFrom_CAA")
        Me.numFrom_CAA.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_CAA.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numFrom_CAA.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_CAA.Name = "numFrom_CAA"
        Me.numFrom_CAA.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'numTo_CAA
        '
        Me.numTo_CAA.DecimalPlaces = 2
        resources.ApplyResources(Me.numTo_CAA, "numTo_CAA")
        Me.numTo_CAA.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_CAA.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numTo_CAA.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_CAA.Name = "numTo_CAA"
        Me.numTo_CAA.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numRank_CAA
        '
        Me.numRank_CAA.DecimalPlaces = 2
        resources.ApplyResources(Me.numRank_CAA, "numRank_CAA")
        Me.numRank_CAA.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_CAA.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numRank_CAA.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_CAA.Name = "numRank_CAA"
        Me.numRank_CAA.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblRoop_CAA
        '
        Me.lblRoop_CAA.BackColor = System.Drawing.SystemColors.Control
        Me.lblRoop_CAA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblRoop_CAA, "lblRoop_CAA")
        Me.lblRoop_CAA.Name = "lblRoop_CAA"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.txtCpue3)
        Me.GroupBox4.Controls.Add(Me.txtCpue2)
        Me.GroupBox4.Controls.Add(Me.txtCpue1)
        Me.GroupBox4.Controls.Add(Me.chkEnabled_CPUE3)
        Me.GroupBox4.Controls.Add(Me.pl_CPUE3)
        Me.GroupBox4.Controls.Add(Me.chkEnabled_CPUE2)
        Me.GroupBox4.Controls.Add(Me.pl_CPUE2)
        Me.GroupBox4.Controls.Add(Me.chkEnabled_CPUE1)
        Me.GroupBox4.Controls.Add(Me.pl_CPUE1)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtCpue3
        '
        resources.ApplyResources(Me.txtCpue3, "txtCpue3")
        Me.txtCpue3.Name = "txtCpue3"
        '
        'txtCpue2
        '
        resources.ApplyResources(Me.txtCpue2, "txtCpue2")
        Me.txtCpue2.Name = "txtCpue2"
        '
        'txtCpue1
        '
        resources.ApplyResources(Me.txtCpue1, "txtCpue1")
        Me.txtCpue1.Name = "txtCpue1"
        '
        'chkEnabled_CPUE3
        '
        resources.ApplyResources(Me.chkEnabled_CPUE3, "chkEnabled_CPUE3")
        Me.chkEnabled_CPUE3.Name = "chkEnabled_CPUE3"
        Me.chkEnabled_CPUE3.UseVisualStyleBackColor = True
        '
        'pl_CPUE3
        '
        Me.pl_CPUE3.Controls.Add(Me.numFrom_CPUE3)
        Me.pl_CPUE3.Controls.Add(Me.numTo_CPUE3)
        Me.pl_CPUE3.Controls.Add(Me.numRank_CPUE3)
        Me.pl_CPUE3.Controls.Add(Me.lblRoop_CPUE3)
        resources.ApplyResources(Me.pl_CPUE3, "pl_CPUE3")
        Me.pl_CPUE3.Name = "pl_CPUE3"
        '
        'numFrom_CPUE3
        '
        Me.numFrom_CPUE3.DecimalPlaces = 2
        resources.ApplyResources(Me.numFrom_CPUE3, "numFrom_CPUE3")
        Me.numFrom_CPUE3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_CPUE3.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numFrom_CPUE3.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_CPUE3.Name = "numFrom_CPUE3"
        Me.numFrom_CPUE3.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'numTo_CPUE3
        '
        Me.numTo_CPUE3.DecimalPlaces = 2
        resources.ApplyResources(Me.numTo_CPUE3, "numTo_CPUE3")
        Me.numTo_CPUE3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_CPUE3.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numTo_CPUE3.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_CPUE3.Name = "numTo_CPUE3"
        Me.numTo_CPUE3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numRank_CPUE3
        '
        Me.numRank_CPUE3.DecimalPlaces = 2
        resources.ApplyResources(Me.numRank_CPUE3, "numRank_CPUE3")
        Me.numRank_CPUE3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_CPUE3.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numRank_CPUE3.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_CPUE3.Name = "numRank_CPUE3"
        Me.numRank_CPUE3.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblRoop_CPUE3
        '
        Me.lblRoop_CPUE3.BackColor = System.Drawing.SystemColors.Control
        Me.lblRoop_CPUE3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblRoop_CPUE3, "lblRoop_CPUE3")
        Me.lblRoop_CPUE3.Name = "lblRoop_CPUE3"
        '
        'chkEnabled_CPUE2
        '
        resources.ApplyResources(Me.chkEnabled_CPUE2, "chkEnabled_CPUE2")
        Me.chkEnabled_CPUE2.Name = "chkEnabled_CPUE2"
        Me.chkEnabled_CPUE2.UseVisualStyleBackColor = True
        '
        'pl_CPUE2
        '
        Me.pl_CPUE2.Controls.Add(Me.numFrom_CPUE2)
        Me.pl_CPUE2.Controls.Add(Me.numTo_CPUE2)
        Me.pl_CPUE2.Controls.Add(Me.numRank_CPUE2)
        Me.pl_CPUE2.Controls.Add(Me.lblRoop_CPUE2)
        resources.ApplyResources(Me.pl_CPUE2, "pl_CPUE2")
        Me.pl_CPUE2.Name = "pl_CPUE2"
        '
        'numFrom_CPUE2
        '
        Me.numFrom_CPUE2.DecimalPlaces = 2
        resources.ApplyResources(Me.numFrom_CPUE2, "numFrom_CPUE2")
        Me.numFrom_CPUE2.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_CPUE2.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numFrom_CPUE2.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_CPUE2.Name = "numFrom_CPUE2"
        Me.numFrom_CPUE2.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'numTo_CPUE2
        '
        Me.numTo_CPUE2.DecimalPlaces = 2
        resources.ApplyResources(Me.numTo_CPUE2, "numTo_CPUE2")
        Me.numTo_CPUE2.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_CPUE2.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numTo_CPUE2.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_CPUE2.Name = "numTo_CPUE2"
        Me.numTo_CPUE2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numRank_CPUE2
        '
        Me.numRank_CPUE2.DecimalPlaces = 2
        resources.ApplyResources(Me.numRank_CPUE2, "numRank_CPUE2")
        Me.numRank_CPUE2.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_CPUE2.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numRank_CPUE2.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_CPUE2.Name = "numRank_CPUE2"
        Me.numRank_CPUE2.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblRoop_CPUE2
        '
        Me.lblRoop_CPUE2.BackColor = System.Drawing.SystemColors.Control
        Me.lblRoop_CPUE2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblRoop_CPUE2, "lblRoop_CPUE2")
        Me.lblRoop_CPUE2.Name = "lblRoop_CPUE2"
        '
        'chkEnabled_CPUE1
        '
        resources.ApplyResources(Me.chkEnabled_CPUE1, "chkEnabled_CPUE1")
        Me.chkEnabled_CPUE1.Name = "chkEnabled_CPUE1"
        Me.chkEnabled_CPUE1.UseVisualStyleBackColor = True
        '
        'pl_CPUE1
        '
        Me.pl_CPUE1.Controls.Add(Me.numFrom_CPUE1)
        Me.pl_CPUE1.Controls.Add(Me.numTo_CPUE1)
        Me.pl_CPUE1.Controls.Add(Me.numRank_CPUE1)
        Me.pl_CPUE1.Controls.Add(Me.lblRoop_CPUE1)
        resources.ApplyResources(Me.pl_CPUE1, "pl_CPUE1")
        Me.pl_CPUE1.Name = "pl_CPUE1"
        '
        'numFrom_CPUE1
        '
        Me.numFrom_CPUE1.DecimalPlaces = 2
        resources.ApplyResources(Me.numFrom_CPUE1, "numFrom_CPUE1")
        Me.numFrom_CPUE1.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_CPUE1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numFrom_CPUE1.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_CPUE1.Name = "numFrom_CPUE1"
        Me.numFrom_CPUE1.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'numTo_CPUE1
        '
        Me.numTo_CPUE1.DecimalPlaces = 2
        resources.ApplyResources(Me.numTo_CPUE1, "numTo_CPUE1")
        Me.numTo_CPUE1.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_CPUE1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numTo_CPUE1.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_CPUE1.Name = "numTo_CPUE1"
        Me.numTo_CPUE1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numRank_CPUE1
        '
        Me.numRank_CPUE1.DecimalPlaces = 2
        resources.ApplyResources(Me.numRank_CPUE1, "numRank_CPUE1")
        Me.numRank_CPUE1.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_CPUE1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numRank_CPUE1.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_CPUE1.Name = "numRank_CPUE1"
        Me.numRank_CPUE1.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblRoop_CPUE1
        '
        Me.lblRoop_CPUE1.BackColor = System.Drawing.SystemColors.Control
        Me.lblRoop_CPUE1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblRoop_CPUE1, "lblRoop_CPUE1")
        Me.lblRoop_CPUE1.Name = "lblRoop_CPUE1"
        '
        'lblTotalRoop
        '
        Me.lblTotalRoop.BackColor = System.Drawing.Color.White
        Me.lblTotalRoop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblTotalRoop, "lblTotalRoop")
        Me.lblTotalRoop.Name = "lblTotalRoop"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkEnabled_SR)
        Me.GroupBox3.Controls.Add(Me.pl_SR)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'chkEnabled_SR
        '
        resources.ApplyResources(Me.chkEnabled_SR, "chkEnabled_SR")
        Me.chkEnabled_SR.Name = "chkEnabled_SR"
        Me.chkEnabled_SR.UseVisualStyleBackColor = True
        '
        'pl_SR
        '
        Me.pl_SR.Controls.Add(Me.numFrom_SR)
        Me.pl_SR.Controls.Add(Me.numTo_SR)
        Me.pl_SR.Controls.Add(Me.numRank_SR)
        Me.pl_SR.Controls.Add(Me.lblRoop_SR)
        resources.ApplyResources(Me.pl_SR, "pl_SR")
        Me.pl_SR.Name = "pl_SR"
        '
        'numFrom_SR
        '
        Me.numFrom_SR.DecimalPlaces = 2
        resources.ApplyResources(Me.numFrom_SR, "numFrom_SR")
        Me.numFrom_SR.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_SR.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numFrom_SR.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numFrom_SR.Name = "numFrom_SR"
        Me.numFrom_SR.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'numTo_SR
        '
        Me.numTo_SR.DecimalPlaces = 2
        resources.ApplyResources(Me.numTo_SR, "numTo_SR")
        Me.numTo_SR.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_SR.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numTo_SR.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numTo_SR.Name = "numTo_SR"
        Me.numTo_SR.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numRank_SR
        '
        Me.numRank_SR.DecimalPlaces = 2
        resources.ApplyResources(Me.numRank_SR, "numRank_SR")
        Me.numRank_SR.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_SR.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numRank_SR.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numRank_SR.Name = "numRank_SR"
        Me.numRank_SR.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblRoop_SR
        '
        Me.lblRoop_SR.BackColor = System.Drawing.SystemColors.Control
        Me.lblRoop_SR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblRoop_SR, "lblRoop_SR")
        Me.lblRoop_SR.Name = "lblRoop_SR"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkEnabled_h)
        Me.GroupBox2.Controls.Add(Me.pl_h)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.lblPastDate)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.btnEnd)
        Me.GroupBox6.Controls.Add(Me.TextBox1)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.btnStop)
        Me.GroupBox6.Controls.Add(Me.btnStart)
        Me.GroupBox6.Controls.Add(Me.btnResume)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'lblPastDate
        '
        resources.ApplyResources(Me.lblPastDate, "lblPastDate")
        Me.lblPastDate.ForeColor = System.Drawing.Color.Red
        Me.lblPastDate.Name = "lblPastDate"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.Color.DeepSkyBlue
        resources.ApplyResources(Me.btnEnd, "btnEnd")
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.White
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.Color.DeepSkyBlue
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.Name = "btnStop"
        Me.btnStop.UseVisualStyleBackColor = False
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.DeepSkyBlue
        resources.ApplyResources(Me.btnStart, "btnStart")
        Me.btnStart.Name = "btnStart"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'btnResume
        '
        Me.btnResume.BackColor = System.Drawing.Color.DeepSkyBlue
        resources.ApplyResources(Me.btnResume, "btnResume")
        Me.btnResume.Name = "btnResume"
        Me.btnResume.UseVisualStyleBackColor = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Controls.Add(Me.txtLog3)
        Me.GroupBox1.Controls.Add(Me.txtLog2)
        Me.GroupBox1.Controls.Add(Me.txtLog1)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button3)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'txtLog3
        '
        resources.ApplyResources(Me.txtLog3, "txtLog3")
        Me.txtLog3.Name = "txtLog3"
        '
        'txtLog2
        '
        resources.ApplyResources(Me.txtLog2, "txtLog2")
        Me.txtLog2.Name = "txtLog2"
        '
        'txtLog1
        '
        resources.ApplyResources(Me.txtLog1, "txtLog1")
        Me.txtLog1.Name = "txtLog1"
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.grpOption)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form1"
        CType(Me.numFrom_h, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTo_h, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRank_h, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pl_h.ResumeLayout(False)
        Me.grpOption.ResumeLayout(False)
        Me.grpOption.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.pl_CAA.ResumeLayout(False)
        CType(Me.numFrom_CAA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTo_CAA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRank_CAA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.pl_CPUE3.ResumeLayout(False)
        CType(Me.numFrom_CPUE3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTo_CPUE3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRank_CPUE3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pl_CPUE2.ResumeLayout(False)
        CType(Me.numFrom_CPUE2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTo_CPUE2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRank_CPUE2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pl_CPUE1.ResumeLayout(False)
        CType(Me.numFrom_CPUE1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTo_CPUE1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRank_CPUE1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pl_SR.ResumeLayout(False)
        CType(Me.numFrom_SR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTo_SR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRank_SR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkEnabled_h As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numFrom_h As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTo_h As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRank_h As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRoop_h As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents pl_h As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents grpOption As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkEnabled_CAA As System.Windows.Forms.CheckBox
    Friend WithEvents pl_CAA As System.Windows.Forms.Panel
    Friend WithEvents numFrom_CAA As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTo_CAA As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRank_CAA As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRoop_CAA As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtCpue3 As System.Windows.Forms.TextBox
    Friend WithEvents txtCpue2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCpue1 As System.Windows.Forms.TextBox
    Friend WithEvents chkEnabled_CPUE3 As System.Windows.Forms.CheckBox
    Friend WithEvents pl_CPUE3 As System.Windows.Forms.Panel
    Friend WithEvents numFrom_CPUE3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTo_CPUE3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRank_CPUE3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRoop_CPUE3 As System.Windows.Forms.Label
    Friend WithEvents chkEnabled_CPUE2 As System.Windows.Forms.CheckBox
    Friend WithEvents pl_CPUE2 As System.Windows.Forms.Panel
    Friend WithEvents numFrom_CPUE2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTo_CPUE2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRank_CPUE2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRoop_CPUE2 As System.Windows.Forms.Label
    Friend WithEvents chkEnabled_CPUE1 As System.Windows.Forms.CheckBox
    Friend WithEvents pl_CPUE1 As System.Windows.Forms.Panel
    Friend WithEvents numFrom_CPUE1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTo_CPUE1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRank_CPUE1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRoop_CPUE1 As System.Windows.Forms.Label
    Friend WithEvents lblTotalRoop As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnabled_SR As System.Windows.Forms.CheckBox
    Friend WithEvents pl_SR As System.Windows.Forms.Panel
    Friend WithEvents numFrom_SR As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTo_SR As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRank_SR As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRoop_SR As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblPastDate As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnResume As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents txtLog3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLog2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLog1 As System.Windows.Forms.TextBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
