<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ZaldarenSerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RsTextBox = New System.Windows.Forms.TextBox()
        Me.TxTextBox = New System.Windows.Forms.TextBox()
        Me.ValGroupBox = New System.Windows.Forms.GroupBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CtrlGroupBox = New System.Windows.Forms.GroupBox()
        Me.SetAdd28Btn = New System.Windows.Forms.Button()
        Me.SetAdd27Btn = New System.Windows.Forms.Button()
        Me.SendTimeBtn = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SetAdd26Btn = New System.Windows.Forms.Button()
        Me.SetAdd25Btn = New System.Windows.Forms.Button()
        Me.SetUnit24Btn = New System.Windows.Forms.Button()
        Me.SetUnit23Btn = New System.Windows.Forms.Button()
        Me.UnitNumTextBox = New System.Windows.Forms.TextBox()
        Me.UnitStTextBox = New System.Windows.Forms.TextBox()
        Me.GetUnitBtn = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SetCfgBtn = New System.Windows.Forms.Button()
        Me.GetCfgBtn = New System.Windows.Forms.Button()
        Me.BaudTextBox = New System.Windows.Forms.TextBox()
        Me.SanFindBtn = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.KGgBtn = New System.Windows.Forms.Button()
        Me.KGkBtn = New System.Windows.Forms.Button()
        Me.LedIDText = New System.Windows.Forms.TextBox()
        Me.FindBtn = New System.Windows.Forms.Button()
        Me.ExitBtn = New System.Windows.Forms.Button()
        Me.OpenPortBtn = New System.Windows.Forms.Button()
        Me.ComPortComboBox = New System.Windows.Forms.ComboBox()
        Me.SanFindTimer = New System.Windows.Forms.Timer(Me.components)
        Me.DotGroupBox = New System.Windows.Forms.GroupBox()
        Me.EdLabel = New System.Windows.Forms.Label()
        Me.StLabel = New System.Windows.Forms.Label()
        Me.DotEdTimeTextBox = New System.Windows.Forms.TextBox()
        Me.DotStTimeTextBox = New System.Windows.Forms.TextBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.ClsDotBtn = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.HTTextBox = New System.Windows.Forms.TextBox()
        Me.WDTextBox = New System.Windows.Forms.TextBox()
        Me.YstTextBox = New System.Windows.Forms.TextBox()
        Me.XstTextBox = New System.Windows.Forms.TextBox()
        Me.SendDotBtn = New System.Windows.Forms.Button()
        Me.DotTextBox = New System.Windows.Forms.TextBox()
        Me.DotPicBtn = New System.Windows.Forms.Button()
        Me.DotTxtBtn = New System.Windows.Forms.Button()
        Me.DotFontBtn = New System.Windows.Forms.Button()
        Me.DotPictureBox = New System.Windows.Forms.PictureBox()
        Me.DotOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ClsRsTimer = New System.Windows.Forms.Timer(Me.components)
        Me.DotFontDialog = New System.Windows.Forms.FontDialog()
        Me.CfgSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1.SuspendLayout()
        Me.ValGroupBox.SuspendLayout()
        Me.CtrlGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.DotGroupBox.SuspendLayout()
        CType(Me.DotPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ZaldarenSerialPort
        '
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 367)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(610, 22)
        Me.StatusStrip1.TabIndex = 14
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(13, 17)
        Me.ToolStripStatusLabel1.Text = "_"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(13, 17)
        Me.ToolStripStatusLabel2.Text = "_"
        '
        'RsTextBox
        '
        Me.RsTextBox.Location = New System.Drawing.Point(11, 339)
        Me.RsTextBox.Name = "RsTextBox"
        Me.RsTextBox.Size = New System.Drawing.Size(587, 21)
        Me.RsTextBox.TabIndex = 16
        '
        'TxTextBox
        '
        Me.TxTextBox.Location = New System.Drawing.Point(12, 312)
        Me.TxTextBox.Name = "TxTextBox"
        Me.TxTextBox.Size = New System.Drawing.Size(587, 21)
        Me.TxTextBox.TabIndex = 17
        '
        'ValGroupBox
        '
        Me.ValGroupBox.Controls.Add(Me.TextBox10)
        Me.ValGroupBox.Controls.Add(Me.TextBox9)
        Me.ValGroupBox.Controls.Add(Me.TextBox8)
        Me.ValGroupBox.Controls.Add(Me.TextBox7)
        Me.ValGroupBox.Controls.Add(Me.TextBox6)
        Me.ValGroupBox.Controls.Add(Me.TextBox5)
        Me.ValGroupBox.Controls.Add(Me.TextBox4)
        Me.ValGroupBox.Controls.Add(Me.TextBox3)
        Me.ValGroupBox.Controls.Add(Me.TextBox2)
        Me.ValGroupBox.Controls.Add(Me.TextBox1)
        Me.ValGroupBox.Location = New System.Drawing.Point(290, 12)
        Me.ValGroupBox.Name = "ValGroupBox"
        Me.ValGroupBox.Size = New System.Drawing.Size(97, 291)
        Me.ValGroupBox.TabIndex = 25
        Me.ValGroupBox.TabStop = False
        Me.ValGroupBox.Text = "数据值"
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(6, 20)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(85, 21)
        Me.TextBox10.TabIndex = 9
        Me.TextBox10.Text = "0"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(6, 47)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(85, 21)
        Me.TextBox9.TabIndex = 8
        Me.TextBox9.Text = "0"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(6, 74)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(85, 21)
        Me.TextBox8.TabIndex = 7
        Me.TextBox8.Text = "0"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(6, 101)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(85, 21)
        Me.TextBox7.TabIndex = 6
        Me.TextBox7.Text = "0"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(6, 128)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(85, 21)
        Me.TextBox6.TabIndex = 5
        Me.TextBox6.Text = "0"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(6, 155)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(85, 21)
        Me.TextBox5.TabIndex = 4
        Me.TextBox5.Text = "0"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(6, 182)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(85, 21)
        Me.TextBox4.TabIndex = 3
        Me.TextBox4.Text = "0"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(6, 209)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(85, 21)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Text = "0"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(6, 236)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(85, 21)
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.Text = "0"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(6, 263)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(85, 21)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "0"
        '
        'CtrlGroupBox
        '
        Me.CtrlGroupBox.Controls.Add(Me.SetAdd28Btn)
        Me.CtrlGroupBox.Controls.Add(Me.SetAdd27Btn)
        Me.CtrlGroupBox.Controls.Add(Me.SendTimeBtn)
        Me.CtrlGroupBox.Controls.Add(Me.Label2)
        Me.CtrlGroupBox.Controls.Add(Me.Label1)
        Me.CtrlGroupBox.Controls.Add(Me.SetAdd26Btn)
        Me.CtrlGroupBox.Controls.Add(Me.SetAdd25Btn)
        Me.CtrlGroupBox.Controls.Add(Me.SetUnit24Btn)
        Me.CtrlGroupBox.Controls.Add(Me.SetUnit23Btn)
        Me.CtrlGroupBox.Controls.Add(Me.UnitNumTextBox)
        Me.CtrlGroupBox.Controls.Add(Me.UnitStTextBox)
        Me.CtrlGroupBox.Controls.Add(Me.GetUnitBtn)
        Me.CtrlGroupBox.Location = New System.Drawing.Point(393, 12)
        Me.CtrlGroupBox.Name = "CtrlGroupBox"
        Me.CtrlGroupBox.Size = New System.Drawing.Size(101, 291)
        Me.CtrlGroupBox.TabIndex = 35
        Me.CtrlGroupBox.TabStop = False
        Me.CtrlGroupBox.Text = "数据操作"
        '
        'SetAdd28Btn
        '
        Me.SetAdd28Btn.Location = New System.Drawing.Point(8, 262)
        Me.SetAdd28Btn.Name = "SetAdd28Btn"
        Me.SetAdd28Btn.Size = New System.Drawing.Size(83, 23)
        Me.SetAdd28Btn.TabIndex = 46
        Me.SetAdd28Btn.Text = "地址数显存"
        Me.SetAdd28Btn.UseVisualStyleBackColor = True
        '
        'SetAdd27Btn
        '
        Me.SetAdd27Btn.Location = New System.Drawing.Point(8, 239)
        Me.SetAdd27Btn.Name = "SetAdd27Btn"
        Me.SetAdd27Btn.Size = New System.Drawing.Size(83, 23)
        Me.SetAdd27Btn.TabIndex = 45
        Me.SetAdd27Btn.Text = "按地址数显"
        Me.SetAdd27Btn.UseVisualStyleBackColor = True
        '
        'SendTimeBtn
        '
        Me.SendTimeBtn.Location = New System.Drawing.Point(8, 124)
        Me.SendTimeBtn.Name = "SendTimeBtn"
        Me.SendTimeBtn.Size = New System.Drawing.Size(83, 23)
        Me.SendTimeBtn.TabIndex = 44
        Me.SendTimeBtn.Text = "计算机校时"
        Me.SendTimeBtn.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "单元数(位数)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 12)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "起始单元地址"
        '
        'SetAdd26Btn
        '
        Me.SetAdd26Btn.Location = New System.Drawing.Point(8, 216)
        Me.SetAdd26Btn.Name = "SetAdd26Btn"
        Me.SetAdd26Btn.Size = New System.Drawing.Size(83, 23)
        Me.SetAdd26Btn.TabIndex = 41
        Me.SetAdd26Btn.Text = "地址直显存"
        Me.SetAdd26Btn.UseVisualStyleBackColor = True
        '
        'SetAdd25Btn
        '
        Me.SetAdd25Btn.Location = New System.Drawing.Point(8, 193)
        Me.SetAdd25Btn.Name = "SetAdd25Btn"
        Me.SetAdd25Btn.Size = New System.Drawing.Size(83, 23)
        Me.SetAdd25Btn.TabIndex = 40
        Me.SetAdd25Btn.Text = "按地址直显"
        Me.SetAdd25Btn.UseVisualStyleBackColor = True
        '
        'SetUnit24Btn
        '
        Me.SetUnit24Btn.Location = New System.Drawing.Point(8, 170)
        Me.SetUnit24Btn.Name = "SetUnit24Btn"
        Me.SetUnit24Btn.Size = New System.Drawing.Size(83, 23)
        Me.SetUnit24Btn.TabIndex = 39
        Me.SetUnit24Btn.Text = "单元值显存"
        Me.SetUnit24Btn.UseVisualStyleBackColor = True
        '
        'SetUnit23Btn
        '
        Me.SetUnit23Btn.Location = New System.Drawing.Point(8, 147)
        Me.SetUnit23Btn.Name = "SetUnit23Btn"
        Me.SetUnit23Btn.Size = New System.Drawing.Size(83, 23)
        Me.SetUnit23Btn.TabIndex = 38
        Me.SetUnit23Btn.Text = "单元值即显"
        Me.SetUnit23Btn.UseVisualStyleBackColor = True
        '
        'UnitNumTextBox
        '
        Me.UnitNumTextBox.Location = New System.Drawing.Point(8, 79)
        Me.UnitNumTextBox.Name = "UnitNumTextBox"
        Me.UnitNumTextBox.Size = New System.Drawing.Size(83, 21)
        Me.UnitNumTextBox.TabIndex = 37
        Me.UnitNumTextBox.Text = "4"
        '
        'UnitStTextBox
        '
        Me.UnitStTextBox.Location = New System.Drawing.Point(8, 38)
        Me.UnitStTextBox.Name = "UnitStTextBox"
        Me.UnitStTextBox.Size = New System.Drawing.Size(83, 21)
        Me.UnitStTextBox.TabIndex = 36
        Me.UnitStTextBox.Text = "0"
        '
        'GetUnitBtn
        '
        Me.GetUnitBtn.Location = New System.Drawing.Point(8, 101)
        Me.GetUnitBtn.Name = "GetUnitBtn"
        Me.GetUnitBtn.Size = New System.Drawing.Size(83, 23)
        Me.GetUnitBtn.TabIndex = 35
        Me.GetUnitBtn.Text = "获取单元值"
        Me.GetUnitBtn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SetCfgBtn)
        Me.GroupBox1.Controls.Add(Me.GetCfgBtn)
        Me.GroupBox1.Controls.Add(Me.BaudTextBox)
        Me.GroupBox1.Controls.Add(Me.SanFindBtn)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.KGgBtn)
        Me.GroupBox1.Controls.Add(Me.KGkBtn)
        Me.GroupBox1.Controls.Add(Me.LedIDText)
        Me.GroupBox1.Controls.Add(Me.FindBtn)
        Me.GroupBox1.Controls.Add(Me.ExitBtn)
        Me.GroupBox1.Controls.Add(Me.OpenPortBtn)
        Me.GroupBox1.Controls.Add(Me.ComPortComboBox)
        Me.GroupBox1.Location = New System.Drawing.Point(500, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(98, 291)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "控制操作"
        '
        'SetCfgBtn
        '
        Me.SetCfgBtn.Location = New System.Drawing.Point(9, 239)
        Me.SetCfgBtn.Name = "SetCfgBtn"
        Me.SetCfgBtn.Size = New System.Drawing.Size(83, 23)
        Me.SetCfgBtn.TabIndex = 38
        Me.SetCfgBtn.Text = "下载配置"
        Me.SetCfgBtn.UseVisualStyleBackColor = True
        '
        'GetCfgBtn
        '
        Me.GetCfgBtn.Location = New System.Drawing.Point(9, 216)
        Me.GetCfgBtn.Name = "GetCfgBtn"
        Me.GetCfgBtn.Size = New System.Drawing.Size(82, 23)
        Me.GetCfgBtn.TabIndex = 37
        Me.GetCfgBtn.Text = "获取配置"
        Me.GetCfgBtn.UseVisualStyleBackColor = True
        '
        'BaudTextBox
        '
        Me.BaudTextBox.Font = New System.Drawing.Font("宋体", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BaudTextBox.Location = New System.Drawing.Point(53, 38)
        Me.BaudTextBox.Name = "BaudTextBox"
        Me.BaudTextBox.Size = New System.Drawing.Size(38, 20)
        Me.BaudTextBox.TabIndex = 36
        Me.BaudTextBox.Text = "57600"
        '
        'SanFindBtn
        '
        Me.SanFindBtn.Location = New System.Drawing.Point(9, 147)
        Me.SanFindBtn.Name = "SanFindBtn"
        Me.SanFindBtn.Size = New System.Drawing.Size(83, 23)
        Me.SanFindBtn.TabIndex = 35
        Me.SanFindBtn.Text = "扫描设备"
        Me.SanFindBtn.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "设备编号"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "通讯端口"
        '
        'KGgBtn
        '
        Me.KGgBtn.Location = New System.Drawing.Point(9, 193)
        Me.KGgBtn.Name = "KGgBtn"
        Me.KGgBtn.Size = New System.Drawing.Size(83, 23)
        Me.KGgBtn.TabIndex = 32
        Me.KGgBtn.Text = "手动关机"
        Me.KGgBtn.UseVisualStyleBackColor = True
        '
        'KGkBtn
        '
        Me.KGkBtn.Location = New System.Drawing.Point(9, 170)
        Me.KGkBtn.Name = "KGkBtn"
        Me.KGkBtn.Size = New System.Drawing.Size(83, 23)
        Me.KGkBtn.TabIndex = 31
        Me.KGkBtn.Text = "手动开机"
        Me.KGkBtn.UseVisualStyleBackColor = True
        '
        'LedIDText
        '
        Me.LedIDText.Location = New System.Drawing.Point(9, 79)
        Me.LedIDText.Name = "LedIDText"
        Me.LedIDText.Size = New System.Drawing.Size(83, 21)
        Me.LedIDText.TabIndex = 29
        Me.LedIDText.Text = "255"
        '
        'FindBtn
        '
        Me.FindBtn.Location = New System.Drawing.Point(9, 124)
        Me.FindBtn.Name = "FindBtn"
        Me.FindBtn.Size = New System.Drawing.Size(83, 23)
        Me.FindBtn.TabIndex = 28
        Me.FindBtn.Text = "测试连接"
        Me.FindBtn.UseVisualStyleBackColor = True
        '
        'ExitBtn
        '
        Me.ExitBtn.Location = New System.Drawing.Point(9, 262)
        Me.ExitBtn.Name = "ExitBtn"
        Me.ExitBtn.Size = New System.Drawing.Size(83, 23)
        Me.ExitBtn.TabIndex = 27
        Me.ExitBtn.Text = "退    出"
        Me.ExitBtn.UseVisualStyleBackColor = True
        '
        'OpenPortBtn
        '
        Me.OpenPortBtn.Location = New System.Drawing.Point(9, 101)
        Me.OpenPortBtn.Name = "OpenPortBtn"
        Me.OpenPortBtn.Size = New System.Drawing.Size(83, 23)
        Me.OpenPortBtn.TabIndex = 26
        Me.OpenPortBtn.Text = "打开端口"
        Me.OpenPortBtn.UseVisualStyleBackColor = True
        '
        'ComPortComboBox
        '
        Me.ComPortComboBox.FormattingEnabled = True
        Me.ComPortComboBox.Location = New System.Drawing.Point(9, 38)
        Me.ComPortComboBox.Name = "ComPortComboBox"
        Me.ComPortComboBox.Size = New System.Drawing.Size(45, 20)
        Me.ComPortComboBox.TabIndex = 25
        '
        'SanFindTimer
        '
        Me.SanFindTimer.Interval = 50
        '
        'DotGroupBox
        '
        Me.DotGroupBox.Controls.Add(Me.EdLabel)
        Me.DotGroupBox.Controls.Add(Me.StLabel)
        Me.DotGroupBox.Controls.Add(Me.DotEdTimeTextBox)
        Me.DotGroupBox.Controls.Add(Me.DotStTimeTextBox)
        Me.DotGroupBox.Controls.Add(Me.RadioButton4)
        Me.DotGroupBox.Controls.Add(Me.RadioButton3)
        Me.DotGroupBox.Controls.Add(Me.RadioButton2)
        Me.DotGroupBox.Controls.Add(Me.RadioButton1)
        Me.DotGroupBox.Controls.Add(Me.ClsDotBtn)
        Me.DotGroupBox.Controls.Add(Me.Label8)
        Me.DotGroupBox.Controls.Add(Me.Label7)
        Me.DotGroupBox.Controls.Add(Me.Label6)
        Me.DotGroupBox.Controls.Add(Me.Label5)
        Me.DotGroupBox.Controls.Add(Me.HTTextBox)
        Me.DotGroupBox.Controls.Add(Me.WDTextBox)
        Me.DotGroupBox.Controls.Add(Me.YstTextBox)
        Me.DotGroupBox.Controls.Add(Me.XstTextBox)
        Me.DotGroupBox.Controls.Add(Me.SendDotBtn)
        Me.DotGroupBox.Controls.Add(Me.DotTextBox)
        Me.DotGroupBox.Controls.Add(Me.DotPicBtn)
        Me.DotGroupBox.Controls.Add(Me.DotTxtBtn)
        Me.DotGroupBox.Controls.Add(Me.DotFontBtn)
        Me.DotGroupBox.Controls.Add(Me.DotPictureBox)
        Me.DotGroupBox.Location = New System.Drawing.Point(11, 12)
        Me.DotGroupBox.Name = "DotGroupBox"
        Me.DotGroupBox.Size = New System.Drawing.Size(273, 291)
        Me.DotGroupBox.TabIndex = 37
        Me.DotGroupBox.TabStop = False
        Me.DotGroupBox.Text = "点阵操作"
        '
        'EdLabel
        '
        Me.EdLabel.AutoSize = True
        Me.EdLabel.Location = New System.Drawing.Point(150, 232)
        Me.EdLabel.Name = "EdLabel"
        Me.EdLabel.Size = New System.Drawing.Size(113, 12)
        Me.EdLabel.TabIndex = 22
        Me.EdLabel.Text = "一直显示该参数无效"
        '
        'StLabel
        '
        Me.StLabel.AutoSize = True
        Me.StLabel.Location = New System.Drawing.Point(150, 203)
        Me.StLabel.Name = "StLabel"
        Me.StLabel.Size = New System.Drawing.Size(113, 12)
        Me.StLabel.TabIndex = 21
        Me.StLabel.Text = "一直显示该参数无效"
        '
        'DotEdTimeTextBox
        '
        Me.DotEdTimeTextBox.Location = New System.Drawing.Point(97, 229)
        Me.DotEdTimeTextBox.Name = "DotEdTimeTextBox"
        Me.DotEdTimeTextBox.Size = New System.Drawing.Size(47, 21)
        Me.DotEdTimeTextBox.TabIndex = 20
        '
        'DotStTimeTextBox
        '
        Me.DotStTimeTextBox.Location = New System.Drawing.Point(97, 197)
        Me.DotStTimeTextBox.Name = "DotStTimeTextBox"
        Me.DotStTimeTextBox.Size = New System.Drawing.Size(47, 21)
        Me.DotStTimeTextBox.TabIndex = 19
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(11, 198)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(71, 16)
        Me.RadioButton4.TabIndex = 18
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "一直显示"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(11, 221)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(71, 16)
        Me.RadioButton3.TabIndex = 17
        Me.RadioButton3.Text = "每日时段"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(11, 243)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(71, 16)
        Me.RadioButton2.TabIndex = 16
        Me.RadioButton2.Text = "星期范围"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(11, 264)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(71, 16)
        Me.RadioButton1.TabIndex = 15
        Me.RadioButton1.Text = "每月日期"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'ClsDotBtn
        '
        Me.ClsDotBtn.Location = New System.Drawing.Point(97, 261)
        Me.ClsDotBtn.Name = "ClsDotBtn"
        Me.ClsDotBtn.Size = New System.Drawing.Size(75, 23)
        Me.ClsDotBtn.TabIndex = 14
        Me.ClsDotBtn.Text = "清空点阵"
        Me.ClsDotBtn.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(216, 146)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "高(点)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(147, 147)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "宽(点)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(78, 146)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 12)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Y起点"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 147)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "X起点"
        '
        'HTTextBox
        '
        Me.HTTextBox.Location = New System.Drawing.Point(215, 162)
        Me.HTTextBox.Name = "HTTextBox"
        Me.HTTextBox.Size = New System.Drawing.Size(47, 21)
        Me.HTTextBox.TabIndex = 9
        Me.HTTextBox.Text = "16"
        '
        'WDTextBox
        '
        Me.WDTextBox.Location = New System.Drawing.Point(149, 161)
        Me.WDTextBox.Name = "WDTextBox"
        Me.WDTextBox.Size = New System.Drawing.Size(47, 21)
        Me.WDTextBox.TabIndex = 8
        Me.WDTextBox.Text = "64"
        '
        'YstTextBox
        '
        Me.YstTextBox.Location = New System.Drawing.Point(80, 161)
        Me.YstTextBox.Name = "YstTextBox"
        Me.YstTextBox.Size = New System.Drawing.Size(47, 21)
        Me.YstTextBox.TabIndex = 7
        Me.YstTextBox.Text = "0"
        '
        'XstTextBox
        '
        Me.XstTextBox.Location = New System.Drawing.Point(11, 161)
        Me.XstTextBox.Name = "XstTextBox"
        Me.XstTextBox.Size = New System.Drawing.Size(47, 21)
        Me.XstTextBox.TabIndex = 6
        Me.XstTextBox.Text = "192"
        '
        'SendDotBtn
        '
        Me.SendDotBtn.Location = New System.Drawing.Point(187, 261)
        Me.SendDotBtn.Name = "SendDotBtn"
        Me.SendDotBtn.Size = New System.Drawing.Size(75, 23)
        Me.SendDotBtn.TabIndex = 5
        Me.SendDotBtn.Text = "发送点阵"
        Me.SendDotBtn.UseVisualStyleBackColor = True
        '
        'DotTextBox
        '
        Me.DotTextBox.Location = New System.Drawing.Point(8, 90)
        Me.DotTextBox.Name = "DotTextBox"
        Me.DotTextBox.Size = New System.Drawing.Size(256, 21)
        Me.DotTextBox.TabIndex = 4
        Me.DotTextBox.Text = "电子看板"
        '
        'DotPicBtn
        '
        Me.DotPicBtn.Location = New System.Drawing.Point(187, 117)
        Me.DotPicBtn.Name = "DotPicBtn"
        Me.DotPicBtn.Size = New System.Drawing.Size(75, 23)
        Me.DotPicBtn.TabIndex = 3
        Me.DotPicBtn.Text = "加载图片"
        Me.DotPicBtn.UseVisualStyleBackColor = True
        '
        'DotTxtBtn
        '
        Me.DotTxtBtn.Location = New System.Drawing.Point(97, 117)
        Me.DotTxtBtn.Name = "DotTxtBtn"
        Me.DotTxtBtn.Size = New System.Drawing.Size(75, 23)
        Me.DotTxtBtn.TabIndex = 2
        Me.DotTxtBtn.Text = "文字预览"
        Me.DotTxtBtn.UseVisualStyleBackColor = True
        '
        'DotFontBtn
        '
        Me.DotFontBtn.Location = New System.Drawing.Point(8, 117)
        Me.DotFontBtn.Name = "DotFontBtn"
        Me.DotFontBtn.Size = New System.Drawing.Size(75, 23)
        Me.DotFontBtn.TabIndex = 1
        Me.DotFontBtn.Text = "文字字体"
        Me.DotFontBtn.UseVisualStyleBackColor = True
        '
        'DotPictureBox
        '
        Me.DotPictureBox.BackColor = System.Drawing.SystemColors.ControlText
        Me.DotPictureBox.Location = New System.Drawing.Point(8, 20)
        Me.DotPictureBox.Name = "DotPictureBox"
        Me.DotPictureBox.Size = New System.Drawing.Size(256, 64)
        Me.DotPictureBox.TabIndex = 0
        Me.DotPictureBox.TabStop = False
        '
        'DotOpenFileDialog
        '
        '
        'ClsRsTimer
        '
        Me.ClsRsTimer.Interval = 200
        '
        'DotFontDialog
        '
        Me.DotFontDialog.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 389)
        Me.Controls.Add(Me.DotGroupBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CtrlGroupBox)
        Me.Controls.Add(Me.ValGroupBox)
        Me.Controls.Add(Me.TxTextBox)
        Me.Controls.Add(Me.RsTextBox)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.Text = "ZALDAREN_JS04Demo"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ValGroupBox.ResumeLayout(False)
        Me.ValGroupBox.PerformLayout()
        Me.CtrlGroupBox.ResumeLayout(False)
        Me.CtrlGroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.DotGroupBox.ResumeLayout(False)
        Me.DotGroupBox.PerformLayout()
        CType(Me.DotPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ZaldarenSerialPort As System.IO.Ports.SerialPort
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TxTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ValGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CtrlGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SetAdd26Btn As System.Windows.Forms.Button
    Friend WithEvents SetAdd25Btn As System.Windows.Forms.Button
    Friend WithEvents SetUnit24Btn As System.Windows.Forms.Button
    Friend WithEvents SetUnit23Btn As System.Windows.Forms.Button
    Friend WithEvents UnitNumTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UnitStTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GetUnitBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents KGgBtn As System.Windows.Forms.Button
    Friend WithEvents KGkBtn As System.Windows.Forms.Button
    Friend WithEvents LedIDText As System.Windows.Forms.TextBox
    Friend WithEvents FindBtn As System.Windows.Forms.Button
    Friend WithEvents ExitBtn As System.Windows.Forms.Button
    Friend WithEvents OpenPortBtn As System.Windows.Forms.Button
    Friend WithEvents ComPortComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SendTimeBtn As System.Windows.Forms.Button
    Friend WithEvents SanFindBtn As System.Windows.Forms.Button
    Friend WithEvents SanFindTimer As System.Windows.Forms.Timer
    Friend WithEvents DotGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DotTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DotPicBtn As System.Windows.Forms.Button
    Friend WithEvents DotTxtBtn As System.Windows.Forms.Button
    Friend WithEvents DotFontBtn As System.Windows.Forms.Button
    Friend WithEvents DotPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents DotOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SendDotBtn As System.Windows.Forms.Button
    Friend WithEvents YstTextBox As System.Windows.Forms.TextBox
    Friend WithEvents XstTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HTTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ClsRsTimer As System.Windows.Forms.Timer
    Friend WithEvents ClsDotBtn As System.Windows.Forms.Button
    Friend WithEvents BaudTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents EdLabel As System.Windows.Forms.Label
    Friend WithEvents StLabel As System.Windows.Forms.Label
    Friend WithEvents DotEdTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DotStTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DotFontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents SetAdd27Btn As System.Windows.Forms.Button
    Friend WithEvents SetAdd28Btn As System.Windows.Forms.Button
    Friend WithEvents SetCfgBtn As System.Windows.Forms.Button
    Friend WithEvents GetCfgBtn As System.Windows.Forms.Button
    Friend WithEvents CfgSaveFileDialog As System.Windows.Forms.SaveFileDialog

End Class
