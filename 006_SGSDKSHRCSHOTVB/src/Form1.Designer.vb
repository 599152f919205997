<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label_PosiUnit2_2 = New System.Windows.Forms.Label()
        Me.TextBox_Dist_2 = New System.Windows.Forms.TextBox()
        Me.Button_Comm = New System.Windows.Forms.Button()
        Me.GroupBox_Speed = New System.Windows.Forms.GroupBox()
        Me.Button_SetSpeed = New System.Windows.Forms.Button()
        Me.TextSpeed_F = New System.Windows.Forms.TextBox()
        Me.Label_Speed_S_0 = New System.Windows.Forms.Label()
        Me.Label_Speed_F_0 = New System.Windows.Forms.Label()
        Me.Label_Speed_R_0 = New System.Windows.Forms.Label()
        Me.TextSpeed_S = New System.Windows.Forms.TextBox()
        Me.TextSpeed_R = New System.Windows.Forms.TextBox()
        Me.CheckBoxEnable_2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox_Mode = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Jog_M = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Jog_P = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Rel = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Abs = New System.Windows.Forms.RadioButton()
        Me.Label_Comm = New System.Windows.Forms.Label()
        Me.Label_Dist_2 = New System.Windows.Forms.Label()
        Me.GroupBox_0 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxEnable_0 = New System.Windows.Forms.CheckBox()
        Me.Label_PosiUnit2_0 = New System.Windows.Forms.Label()
        Me.TextBox_Dist_0 = New System.Windows.Forms.TextBox()
        Me.Label_Dist_0 = New System.Windows.Forms.Label()
        Me.Label_Speed_0 = New System.Windows.Forms.Label()
        Me.Label_SpeedUnit_0 = New System.Windows.Forms.Label()
        Me.Label_Position_0 = New System.Windows.Forms.Label()
        Me.Label_CurPos_0 = New System.Windows.Forms.Label()
        Me.Label_PosiUnit_0 = New System.Windows.Forms.Label()
        Me.GroupBox_1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxEnable_1 = New System.Windows.Forms.CheckBox()
        Me.Label_PosiUnit2_1 = New System.Windows.Forms.Label()
        Me.TextBox_Dist_1 = New System.Windows.Forms.TextBox()
        Me.Label_Dist_1 = New System.Windows.Forms.Label()
        Me.Label_Speed_1 = New System.Windows.Forms.Label()
        Me.Label_SpeedUnit_1 = New System.Windows.Forms.Label()
        Me.Label_Position_1 = New System.Windows.Forms.Label()
        Me.Label_CurPos_1 = New System.Windows.Forms.Label()
        Me.Label_PosiUnit_1 = New System.Windows.Forms.Label()
        Me.Label_Speed_2 = New System.Windows.Forms.Label()
        Me.Label_SpeedUnit_2 = New System.Windows.Forms.Label()
        Me.Label_Position_2 = New System.Windows.Forms.Label()
        Me.Label_CurPos_2 = New System.Windows.Forms.Label()
        Me.Label_PosiUnit_2 = New System.Windows.Forms.Label()
        Me.GroupBox_2 = New System.Windows.Forms.GroupBox()
        Me.Button_Exit = New System.Windows.Forms.Button()
        Me.ButtonMove = New System.Windows.Forms.Button()
        Me.Button_Stop = New System.Windows.Forms.Button()
        Me.Button_Origin = New System.Windows.Forms.Button()
        Me.Button_ReSet = New System.Windows.Forms.Button()
        Me.GroupBox_Speed.SuspendLayout()
        Me.GroupBox_Mode.SuspendLayout()
        Me.GroupBox_0.SuspendLayout()
        Me.GroupBox_1.SuspendLayout()
        Me.GroupBox_2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_PosiUnit2_2
        '
        Me.Label_PosiUnit2_2.Location = New System.Drawing.Point(176, 82)
        Me.Label_PosiUnit2_2.Name = "Label_PosiUnit2_2"
        Me.Label_PosiUnit2_2.Size = New System.Drawing.Size(32, 17)
        Me.Label_PosiUnit2_2.TabIndex = 228
        Me.Label_PosiUnit2_2.Text = "pulse"
        '
        'TextBox_Dist_2
        '
        Me.TextBox_Dist_2.AcceptsReturn = True
        Me.TextBox_Dist_2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Dist_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Dist_2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox_Dist_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Dist_2.Location = New System.Drawing.Point(94, 79)
        Me.TextBox_Dist_2.MaxLength = 0
        Me.TextBox_Dist_2.Name = "TextBox_Dist_2"
        Me.TextBox_Dist_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox_Dist_2.Size = New System.Drawing.Size(76, 20)
        Me.TextBox_Dist_2.TabIndex = 226
        Me.TextBox_Dist_2.Text = "0"
        Me.TextBox_Dist_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button_Comm
        '
        Me.Button_Comm.Location = New System.Drawing.Point(99, 211)
        Me.Button_Comm.Name = "Button_Comm"
        Me.Button_Comm.Size = New System.Drawing.Size(72, 30)
        Me.Button_Comm.TabIndex = 289
        Me.Button_Comm.Text = "Comm"
        Me.Button_Comm.UseVisualStyleBackColor = True
        '
        'GroupBox_Speed
        '
        Me.GroupBox_Speed.Controls.Add(Me.Button_SetSpeed)
        Me.GroupBox_Speed.Controls.Add(Me.TextSpeed_F)
        Me.GroupBox_Speed.Controls.Add(Me.Label_Speed_S_0)
        Me.GroupBox_Speed.Controls.Add(Me.Label_Speed_F_0)
        Me.GroupBox_Speed.Controls.Add(Me.Label_Speed_R_0)
        Me.GroupBox_Speed.Controls.Add(Me.TextSpeed_S)
        Me.GroupBox_Speed.Controls.Add(Me.TextSpeed_R)
        Me.GroupBox_Speed.Location = New System.Drawing.Point(12, 144)
        Me.GroupBox_Speed.Name = "GroupBox_Speed"
        Me.GroupBox_Speed.Size = New System.Drawing.Size(263, 51)
        Me.GroupBox_Speed.TabIndex = 286
        Me.GroupBox_Speed.TabStop = False
        Me.GroupBox_Speed.Text = "Speed"
        '
        'Button_SetSpeed
        '
        Me.Button_SetSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.Button_SetSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button_SetSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_SetSpeed.Location = New System.Drawing.Point(221, 9)
        Me.Button_SetSpeed.Name = "Button_SetSpeed"
        Me.Button_SetSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button_SetSpeed.Size = New System.Drawing.Size(34, 34)
        Me.Button_SetSpeed.TabIndex = 217
        Me.Button_SetSpeed.Text = "Set"
        Me.Button_SetSpeed.UseVisualStyleBackColor = False
        '
        'TextSpeed_F
        '
        Me.TextSpeed_F.AcceptsReturn = True
        Me.TextSpeed_F.BackColor = System.Drawing.SystemColors.Window
        Me.TextSpeed_F.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextSpeed_F.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextSpeed_F.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextSpeed_F.Location = New System.Drawing.Point(88, 16)
        Me.TextSpeed_F.MaxLength = 0
        Me.TextSpeed_F.Name = "TextSpeed_F"
        Me.TextSpeed_F.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextSpeed_F.Size = New System.Drawing.Size(54, 20)
        Me.TextSpeed_F.TabIndex = 217
        Me.TextSpeed_F.Text = "20000"
        Me.TextSpeed_F.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label_Speed_S_0
        '
        Me.Label_Speed_S_0.AutoSize = True
        Me.Label_Speed_S_0.Location = New System.Drawing.Point(6, 20)
        Me.Label_Speed_S_0.Name = "Label_Speed_S_0"
        Me.Label_Speed_S_0.Size = New System.Drawing.Size(12, 12)
        Me.Label_Speed_S_0.TabIndex = 219
        Me.Label_Speed_S_0.Text = "S"
        '
        'Label_Speed_F_0
        '
        Me.Label_Speed_F_0.AutoSize = True
        Me.Label_Speed_F_0.Location = New System.Drawing.Point(76, 20)
        Me.Label_Speed_F_0.Name = "Label_Speed_F_0"
        Me.Label_Speed_F_0.Size = New System.Drawing.Size(12, 12)
        Me.Label_Speed_F_0.TabIndex = 220
        Me.Label_Speed_F_0.Text = "F"
        '
        'Label_Speed_R_0
        '
        Me.Label_Speed_R_0.AutoSize = True
        Me.Label_Speed_R_0.Location = New System.Drawing.Point(146, 20)
        Me.Label_Speed_R_0.Name = "Label_Speed_R_0"
        Me.Label_Speed_R_0.Size = New System.Drawing.Size(13, 12)
        Me.Label_Speed_R_0.TabIndex = 221
        Me.Label_Speed_R_0.Text = "R"
        '
        'TextSpeed_S
        '
        Me.TextSpeed_S.AcceptsReturn = True
        Me.TextSpeed_S.BackColor = System.Drawing.SystemColors.Window
        Me.TextSpeed_S.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextSpeed_S.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextSpeed_S.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextSpeed_S.Location = New System.Drawing.Point(18, 16)
        Me.TextSpeed_S.MaxLength = 0
        Me.TextSpeed_S.Name = "TextSpeed_S"
        Me.TextSpeed_S.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextSpeed_S.Size = New System.Drawing.Size(54, 20)
        Me.TextSpeed_S.TabIndex = 222
        Me.TextSpeed_S.Text = "2000"
        Me.TextSpeed_S.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextSpeed_R
        '
        Me.TextSpeed_R.AcceptsReturn = True
        Me.TextSpeed_R.BackColor = System.Drawing.SystemColors.Window
        Me.TextSpeed_R.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextSpeed_R.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextSpeed_R.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextSpeed_R.Location = New System.Drawing.Point(160, 16)
        Me.TextSpeed_R.MaxLength = 0
        Me.TextSpeed_R.Name = "TextSpeed_R"
        Me.TextSpeed_R.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextSpeed_R.Size = New System.Drawing.Size(46, 20)
        Me.TextSpeed_R.TabIndex = 223
        Me.TextSpeed_R.Text = "200"
        Me.TextSpeed_R.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckBoxEnable_2
        '
        Me.CheckBoxEnable_2.AutoSize = True
        Me.CheckBoxEnable_2.Checked = True
        Me.CheckBoxEnable_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEnable_2.Location = New System.Drawing.Point(7, 14)
        Me.CheckBoxEnable_2.Name = "CheckBoxEnable_2"
        Me.CheckBoxEnable_2.Size = New System.Drawing.Size(58, 16)
        Me.CheckBoxEnable_2.TabIndex = 225
        Me.CheckBoxEnable_2.Text = "Enable"
        Me.CheckBoxEnable_2.UseVisualStyleBackColor = True
        '
        'GroupBox_Mode
        '
        Me.GroupBox_Mode.Controls.Add(Me.RadioButton_Jog_M)
        Me.GroupBox_Mode.Controls.Add(Me.RadioButton_Jog_P)
        Me.GroupBox_Mode.Controls.Add(Me.RadioButton_Rel)
        Me.GroupBox_Mode.Controls.Add(Me.RadioButton_Abs)
        Me.GroupBox_Mode.Location = New System.Drawing.Point(281, 144)
        Me.GroupBox_Mode.Name = "GroupBox_Mode"
        Me.GroupBox_Mode.Size = New System.Drawing.Size(324, 51)
        Me.GroupBox_Mode.TabIndex = 285
        Me.GroupBox_Mode.TabStop = False
        Me.GroupBox_Mode.Text = "TravelMode"
        '
        'RadioButton_Jog_M
        '
        Me.RadioButton_Jog_M.AutoSize = True
        Me.RadioButton_Jog_M.Location = New System.Drawing.Point(251, 20)
        Me.RadioButton_Jog_M.Name = "RadioButton_Jog_M"
        Me.RadioButton_Jog_M.Size = New System.Drawing.Size(56, 16)
        Me.RadioButton_Jog_M.TabIndex = 251
        Me.RadioButton_Jog_M.TabStop = True
        Me.RadioButton_Jog_M.Text = "Jog(-)"
        Me.RadioButton_Jog_M.UseVisualStyleBackColor = True
        '
        'RadioButton_Jog_P
        '
        Me.RadioButton_Jog_P.AutoSize = True
        Me.RadioButton_Jog_P.Location = New System.Drawing.Point(179, 20)
        Me.RadioButton_Jog_P.Name = "RadioButton_Jog_P"
        Me.RadioButton_Jog_P.Size = New System.Drawing.Size(56, 16)
        Me.RadioButton_Jog_P.TabIndex = 250
        Me.RadioButton_Jog_P.TabStop = True
        Me.RadioButton_Jog_P.Text = "Jog(+)"
        Me.RadioButton_Jog_P.UseVisualStyleBackColor = True
        '
        'RadioButton_Rel
        '
        Me.RadioButton_Rel.AutoSize = True
        Me.RadioButton_Rel.Checked = True
        Me.RadioButton_Rel.Location = New System.Drawing.Point(6, 18)
        Me.RadioButton_Rel.Name = "RadioButton_Rel"
        Me.RadioButton_Rel.Size = New System.Drawing.Size(65, 16)
        Me.RadioButton_Rel.TabIndex = 246
        Me.RadioButton_Rel.TabStop = True
        Me.RadioButton_Rel.Text = "Relative"
        Me.RadioButton_Rel.UseVisualStyleBackColor = True
        '
        'RadioButton_Abs
        '
        Me.RadioButton_Abs.AutoSize = True
        Me.RadioButton_Abs.Location = New System.Drawing.Point(77, 18)
        Me.RadioButton_Abs.Name = "RadioButton_Abs"
        Me.RadioButton_Abs.Size = New System.Drawing.Size(77, 16)
        Me.RadioButton_Abs.TabIndex = 247
        Me.RadioButton_Abs.TabStop = True
        Me.RadioButton_Abs.Text = "Absolutely"
        Me.RadioButton_Abs.UseVisualStyleBackColor = True
        '
        'Label_Comm
        '
        Me.Label_Comm.AutoSize = True
        Me.Label_Comm.Location = New System.Drawing.Point(177, 220)
        Me.Label_Comm.Name = "Label_Comm"
        Me.Label_Comm.Size = New System.Drawing.Size(27, 12)
        Me.Label_Comm.TabIndex = 290
        Me.Label_Comm.Text = "OFF"
        '
        'Label_Dist_2
        '
        Me.Label_Dist_2.Location = New System.Drawing.Point(41, 82)
        Me.Label_Dist_2.Name = "Label_Dist_2"
        Me.Label_Dist_2.Size = New System.Drawing.Size(59, 15)
        Me.Label_Dist_2.TabIndex = 227
        Me.Label_Dist_2.Text = "Distance:"
        '
        'GroupBox_0
        '
        Me.GroupBox_0.Controls.Add(Me.CheckBoxEnable_0)
        Me.GroupBox_0.Controls.Add(Me.Label_PosiUnit2_0)
        Me.GroupBox_0.Controls.Add(Me.TextBox_Dist_0)
        Me.GroupBox_0.Controls.Add(Me.Label_Dist_0)
        Me.GroupBox_0.Controls.Add(Me.Label_Speed_0)
        Me.GroupBox_0.Controls.Add(Me.Label_SpeedUnit_0)
        Me.GroupBox_0.Controls.Add(Me.Label_Position_0)
        Me.GroupBox_0.Controls.Add(Me.Label_CurPos_0)
        Me.GroupBox_0.Controls.Add(Me.Label_PosiUnit_0)
        Me.GroupBox_0.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox_0.Name = "GroupBox_0"
        Me.GroupBox_0.Size = New System.Drawing.Size(238, 126)
        Me.GroupBox_0.TabIndex = 278
        Me.GroupBox_0.TabStop = False
        Me.GroupBox_0.Text = "Axis1"
        '
        'CheckBoxEnable_0
        '
        Me.CheckBoxEnable_0.AutoSize = True
        Me.CheckBoxEnable_0.Checked = True
        Me.CheckBoxEnable_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEnable_0.Location = New System.Drawing.Point(7, 14)
        Me.CheckBoxEnable_0.Name = "CheckBoxEnable_0"
        Me.CheckBoxEnable_0.Size = New System.Drawing.Size(58, 16)
        Me.CheckBoxEnable_0.TabIndex = 225
        Me.CheckBoxEnable_0.Text = "Enable"
        Me.CheckBoxEnable_0.UseVisualStyleBackColor = True
        '
        'Label_PosiUnit2_0
        '
        Me.Label_PosiUnit2_0.Location = New System.Drawing.Point(174, 83)
        Me.Label_PosiUnit2_0.Name = "Label_PosiUnit2_0"
        Me.Label_PosiUnit2_0.Size = New System.Drawing.Size(32, 17)
        Me.Label_PosiUnit2_0.TabIndex = 228
        Me.Label_PosiUnit2_0.Text = "pulse"
        '
        'TextBox_Dist_0
        '
        Me.TextBox_Dist_0.AcceptsReturn = True
        Me.TextBox_Dist_0.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Dist_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Dist_0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox_Dist_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Dist_0.Location = New System.Drawing.Point(92, 80)
        Me.TextBox_Dist_0.MaxLength = 0
        Me.TextBox_Dist_0.Name = "TextBox_Dist_0"
        Me.TextBox_Dist_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox_Dist_0.Size = New System.Drawing.Size(76, 20)
        Me.TextBox_Dist_0.TabIndex = 226
        Me.TextBox_Dist_0.Text = "0"
        Me.TextBox_Dist_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label_Dist_0
        '
        Me.Label_Dist_0.Location = New System.Drawing.Point(39, 83)
        Me.Label_Dist_0.Name = "Label_Dist_0"
        Me.Label_Dist_0.Size = New System.Drawing.Size(59, 15)
        Me.Label_Dist_0.TabIndex = 227
        Me.Label_Dist_0.Text = "Distance:"
        '
        'Label_Speed_0
        '
        Me.Label_Speed_0.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label_Speed_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Speed_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Speed_0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Speed_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Speed_0.Location = New System.Drawing.Point(92, 34)
        Me.Label_Speed_0.Name = "Label_Speed_0"
        Me.Label_Speed_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Speed_0.Size = New System.Drawing.Size(134, 20)
        Me.Label_Speed_0.TabIndex = 218
        Me.Label_Speed_0.Text = "S2000F20000R2000"
        Me.Label_Speed_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SpeedUnit_0
        '
        Me.Label_SpeedUnit_0.Location = New System.Drawing.Point(52, 37)
        Me.Label_SpeedUnit_0.Name = "Label_SpeedUnit_0"
        Me.Label_SpeedUnit_0.Size = New System.Drawing.Size(38, 15)
        Me.Label_SpeedUnit_0.TabIndex = 225
        Me.Label_SpeedUnit_0.Text = "Speed:"
        '
        'Label_Position_0
        '
        Me.Label_Position_0.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label_Position_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Position_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Position_0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Position_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Position_0.Location = New System.Drawing.Point(92, 57)
        Me.Label_Position_0.Name = "Label_Position_0"
        Me.Label_Position_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Position_0.Size = New System.Drawing.Size(105, 20)
        Me.Label_Position_0.TabIndex = 88
        Me.Label_Position_0.Text = "0"
        Me.Label_Position_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_CurPos_0
        '
        Me.Label_CurPos_0.Location = New System.Drawing.Point(5, 61)
        Me.Label_CurPos_0.Name = "Label_CurPos_0"
        Me.Label_CurPos_0.Size = New System.Drawing.Size(96, 15)
        Me.Label_CurPos_0.TabIndex = 225
        Me.Label_CurPos_0.Text = "CurrentPosition:"
        '
        'Label_PosiUnit_0
        '
        Me.Label_PosiUnit_0.Location = New System.Drawing.Point(200, 61)
        Me.Label_PosiUnit_0.Name = "Label_PosiUnit_0"
        Me.Label_PosiUnit_0.Size = New System.Drawing.Size(32, 17)
        Me.Label_PosiUnit_0.TabIndex = 89
        Me.Label_PosiUnit_0.Text = "pulse"
        '
        'GroupBox_1
        '
        Me.GroupBox_1.Controls.Add(Me.CheckBoxEnable_1)
        Me.GroupBox_1.Controls.Add(Me.Label_PosiUnit2_1)
        Me.GroupBox_1.Controls.Add(Me.TextBox_Dist_1)
        Me.GroupBox_1.Controls.Add(Me.Label_Dist_1)
        Me.GroupBox_1.Controls.Add(Me.Label_Speed_1)
        Me.GroupBox_1.Controls.Add(Me.Label_SpeedUnit_1)
        Me.GroupBox_1.Controls.Add(Me.Label_Position_1)
        Me.GroupBox_1.Controls.Add(Me.Label_CurPos_1)
        Me.GroupBox_1.Controls.Add(Me.Label_PosiUnit_1)
        Me.GroupBox_1.Location = New System.Drawing.Point(258, 12)
        Me.GroupBox_1.Name = "GroupBox_1"
        Me.GroupBox_1.Size = New System.Drawing.Size(238, 126)
        Me.GroupBox_1.TabIndex = 279
        Me.GroupBox_1.TabStop = False
        Me.GroupBox_1.Text = "Axis2"
        '
        'CheckBoxEnable_1
        '
        Me.CheckBoxEnable_1.AutoSize = True
        Me.CheckBoxEnable_1.Checked = True
        Me.CheckBoxEnable_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEnable_1.Location = New System.Drawing.Point(7, 14)
        Me.CheckBoxEnable_1.Name = "CheckBoxEnable_1"
        Me.CheckBoxEnable_1.Size = New System.Drawing.Size(58, 16)
        Me.CheckBoxEnable_1.TabIndex = 225
        Me.CheckBoxEnable_1.Text = "Enable"
        Me.CheckBoxEnable_1.UseVisualStyleBackColor = True
        '
        'Label_PosiUnit2_1
        '
        Me.Label_PosiUnit2_1.Location = New System.Drawing.Point(174, 84)
        Me.Label_PosiUnit2_1.Name = "Label_PosiUnit2_1"
        Me.Label_PosiUnit2_1.Size = New System.Drawing.Size(32, 17)
        Me.Label_PosiUnit2_1.TabIndex = 228
        Me.Label_PosiUnit2_1.Text = "pulse"
        '
        'TextBox_Dist_1
        '
        Me.TextBox_Dist_1.AcceptsReturn = True
        Me.TextBox_Dist_1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Dist_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Dist_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox_Dist_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Dist_1.Location = New System.Drawing.Point(92, 81)
        Me.TextBox_Dist_1.MaxLength = 0
        Me.TextBox_Dist_1.Name = "TextBox_Dist_1"
        Me.TextBox_Dist_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox_Dist_1.Size = New System.Drawing.Size(76, 20)
        Me.TextBox_Dist_1.TabIndex = 226
        Me.TextBox_Dist_1.Text = "0"
        Me.TextBox_Dist_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label_Dist_1
        '
        Me.Label_Dist_1.Location = New System.Drawing.Point(39, 84)
        Me.Label_Dist_1.Name = "Label_Dist_1"
        Me.Label_Dist_1.Size = New System.Drawing.Size(59, 15)
        Me.Label_Dist_1.TabIndex = 227
        Me.Label_Dist_1.Text = "Distance:"
        '
        'Label_Speed_1
        '
        Me.Label_Speed_1.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label_Speed_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Speed_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Speed_1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Speed_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Speed_1.Location = New System.Drawing.Point(92, 35)
        Me.Label_Speed_1.Name = "Label_Speed_1"
        Me.Label_Speed_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Speed_1.Size = New System.Drawing.Size(134, 20)
        Me.Label_Speed_1.TabIndex = 218
        Me.Label_Speed_1.Text = "S2000F200000R2000"
        Me.Label_Speed_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SpeedUnit_1
        '
        Me.Label_SpeedUnit_1.Location = New System.Drawing.Point(52, 38)
        Me.Label_SpeedUnit_1.Name = "Label_SpeedUnit_1"
        Me.Label_SpeedUnit_1.Size = New System.Drawing.Size(38, 15)
        Me.Label_SpeedUnit_1.TabIndex = 225
        Me.Label_SpeedUnit_1.Text = "Speed:"
        '
        'Label_Position_1
        '
        Me.Label_Position_1.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label_Position_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Position_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Position_1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Position_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Position_1.Location = New System.Drawing.Point(92, 58)
        Me.Label_Position_1.Name = "Label_Position_1"
        Me.Label_Position_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Position_1.Size = New System.Drawing.Size(105, 20)
        Me.Label_Position_1.TabIndex = 88
        Me.Label_Position_1.Text = "0"
        Me.Label_Position_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_CurPos_1
        '
        Me.Label_CurPos_1.Location = New System.Drawing.Point(5, 62)
        Me.Label_CurPos_1.Name = "Label_CurPos_1"
        Me.Label_CurPos_1.Size = New System.Drawing.Size(96, 15)
        Me.Label_CurPos_1.TabIndex = 225
        Me.Label_CurPos_1.Text = "CurrentPosition:"
        '
        'Label_PosiUnit_1
        '
        Me.Label_PosiUnit_1.Location = New System.Drawing.Point(200, 62)
        Me.Label_PosiUnit_1.Name = "Label_PosiUnit_1"
        Me.Label_PosiUnit_1.Size = New System.Drawing.Size(32, 17)
        Me.Label_PosiUnit_1.TabIndex = 89
        Me.Label_PosiUnit_1.Text = "pulse"
        '
        'Label_Speed_2
        '
        Me.Label_Speed_2.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label_Speed_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Speed_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Speed_2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Speed_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Speed_2.Location = New System.Drawing.Point(94, 33)
        Me.Label_Speed_2.Name = "Label_Speed_2"
        Me.Label_Speed_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Speed_2.Size = New System.Drawing.Size(134, 20)
        Me.Label_Speed_2.TabIndex = 218
        Me.Label_Speed_2.Text = "S2000F200000R2000"
        Me.Label_Speed_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SpeedUnit_2
        '
        Me.Label_SpeedUnit_2.Location = New System.Drawing.Point(54, 36)
        Me.Label_SpeedUnit_2.Name = "Label_SpeedUnit_2"
        Me.Label_SpeedUnit_2.Size = New System.Drawing.Size(38, 15)
        Me.Label_SpeedUnit_2.TabIndex = 225
        Me.Label_SpeedUnit_2.Text = "Speed:"
        '
        'Label_Position_2
        '
        Me.Label_Position_2.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label_Position_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Position_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Position_2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Position_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Position_2.Location = New System.Drawing.Point(94, 56)
        Me.Label_Position_2.Name = "Label_Position_2"
        Me.Label_Position_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Position_2.Size = New System.Drawing.Size(105, 20)
        Me.Label_Position_2.TabIndex = 88
        Me.Label_Position_2.Text = "0"
        Me.Label_Position_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_CurPos_2
        '
        Me.Label_CurPos_2.Location = New System.Drawing.Point(7, 60)
        Me.Label_CurPos_2.Name = "Label_CurPos_2"
        Me.Label_CurPos_2.Size = New System.Drawing.Size(96, 15)
        Me.Label_CurPos_2.TabIndex = 225
        Me.Label_CurPos_2.Text = "CurrentPosition:"
        '
        'Label_PosiUnit_2
        '
        Me.Label_PosiUnit_2.Location = New System.Drawing.Point(202, 60)
        Me.Label_PosiUnit_2.Name = "Label_PosiUnit_2"
        Me.Label_PosiUnit_2.Size = New System.Drawing.Size(32, 17)
        Me.Label_PosiUnit_2.TabIndex = 89
        Me.Label_PosiUnit_2.Text = "pulse"
        '
        'GroupBox_2
        '
        Me.GroupBox_2.Controls.Add(Me.CheckBoxEnable_2)
        Me.GroupBox_2.Controls.Add(Me.Label_PosiUnit2_2)
        Me.GroupBox_2.Controls.Add(Me.TextBox_Dist_2)
        Me.GroupBox_2.Controls.Add(Me.Label_Dist_2)
        Me.GroupBox_2.Controls.Add(Me.Label_Speed_2)
        Me.GroupBox_2.Controls.Add(Me.Label_SpeedUnit_2)
        Me.GroupBox_2.Controls.Add(Me.Label_Position_2)
        Me.GroupBox_2.Controls.Add(Me.Label_CurPos_2)
        Me.GroupBox_2.Controls.Add(Me.Label_PosiUnit_2)
        Me.GroupBox_2.Location = New System.Drawing.Point(502, 12)
        Me.GroupBox_2.Name = "GroupBox_2"
        Me.GroupBox_2.Size = New System.Drawing.Size(238, 126)
        Me.GroupBox_2.TabIndex = 280
        Me.GroupBox_2.TabStop = False
        Me.GroupBox_2.Text = "Axis3"
        '
        'Button_Exit
        '
        Me.Button_Exit.Location = New System.Drawing.Point(661, 209)
        Me.Button_Exit.Name = "Button_Exit"
        Me.Button_Exit.Size = New System.Drawing.Size(62, 34)
        Me.Button_Exit.TabIndex = 295
        Me.Button_Exit.Text = "Exit"
        Me.Button_Exit.UseVisualStyleBackColor = True
        '
        'ButtonMove
        '
        Me.ButtonMove.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMove.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButtonMove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtonMove.Location = New System.Drawing.Point(305, 209)
        Me.ButtonMove.Name = "ButtonMove"
        Me.ButtonMove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtonMove.Size = New System.Drawing.Size(62, 34)
        Me.ButtonMove.TabIndex = 294
        Me.ButtonMove.Text = "Go"
        Me.ButtonMove.UseVisualStyleBackColor = False
        '
        'Button_Stop
        '
        Me.Button_Stop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Stop.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Stop.Location = New System.Drawing.Point(373, 209)
        Me.Button_Stop.Name = "Button_Stop"
        Me.Button_Stop.Size = New System.Drawing.Size(62, 34)
        Me.Button_Stop.TabIndex = 291
        Me.Button_Stop.Text = "Stop"
        Me.Button_Stop.UseVisualStyleBackColor = True
        '
        'Button_Origin
        '
        Me.Button_Origin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Origin.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Origin.Location = New System.Drawing.Point(445, 209)
        Me.Button_Origin.Name = "Button_Origin"
        Me.Button_Origin.Size = New System.Drawing.Size(62, 34)
        Me.Button_Origin.TabIndex = 292
        Me.Button_Origin.Text = "Home"
        Me.Button_Origin.UseVisualStyleBackColor = True
        '
        'Button_ReSet
        '
        Me.Button_ReSet.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ReSet.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_ReSet.Location = New System.Drawing.Point(522, 209)
        Me.Button_ReSet.Name = "Button_ReSet"
        Me.Button_ReSet.Size = New System.Drawing.Size(62, 34)
        Me.Button_ReSet.TabIndex = 293
        Me.Button_ReSet.Text = "Reset"
        Me.Button_ReSet.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(757, 260)
        Me.Controls.Add(Me.Button_Exit)
        Me.Controls.Add(Me.ButtonMove)
        Me.Controls.Add(Me.Button_Stop)
        Me.Controls.Add(Me.Button_Origin)
        Me.Controls.Add(Me.Button_ReSet)
        Me.Controls.Add(Me.Button_Comm)
        Me.Controls.Add(Me.GroupBox_Speed)
        Me.Controls.Add(Me.GroupBox_Mode)
        Me.Controls.Add(Me.Label_Comm)
        Me.Controls.Add(Me.GroupBox_0)
        Me.Controls.Add(Me.GroupBox_1)
        Me.Controls.Add(Me.GroupBox_2)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.GroupBox_Speed.ResumeLayout(False)
        Me.GroupBox_Speed.PerformLayout()
        Me.GroupBox_Mode.ResumeLayout(False)
        Me.GroupBox_Mode.PerformLayout()
        Me.GroupBox_0.ResumeLayout(False)
        Me.GroupBox_0.PerformLayout()
        Me.GroupBox_1.ResumeLayout(False)
        Me.GroupBox_1.PerformLayout()
        Me.GroupBox_2.ResumeLayout(False)
        Me.GroupBox_2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_PosiUnit2_2 As Label
    Public WithEvents TextBox_Dist_2 As TextBox
    Friend WithEvents Button_Comm As Button
    Friend WithEvents GroupBox_Speed As GroupBox
    Public WithEvents Button_SetSpeed As Button
    Public WithEvents TextSpeed_F As TextBox
    Friend WithEvents Label_Speed_S_0 As Label
    Friend WithEvents Label_Speed_F_0 As Label
    Friend WithEvents Label_Speed_R_0 As Label
    Public WithEvents TextSpeed_S As TextBox
    Public WithEvents TextSpeed_R As TextBox
    Friend WithEvents CheckBoxEnable_2 As CheckBox
    Friend WithEvents GroupBox_Mode As GroupBox
    Friend WithEvents RadioButton_Rel As RadioButton
    Friend WithEvents RadioButton_Abs As RadioButton
    Friend WithEvents Label_Comm As Label
    Friend WithEvents Label_Dist_2 As Label
    Friend WithEvents GroupBox_0 As GroupBox
    Friend WithEvents CheckBoxEnable_0 As CheckBox
    Friend WithEvents Label_PosiUnit2_0 As Label
    Public WithEvents TextBox_Dist_0 As TextBox
    Friend WithEvents Label_Dist_0 As Label
    Public WithEvents Label_Speed_0 As Label
    Friend WithEvents Label_SpeedUnit_0 As Label
    Public WithEvents Label_Position_0 As Label
    Friend WithEvents Label_CurPos_0 As Label
    Friend WithEvents Label_PosiUnit_0 As Label
    Friend WithEvents GroupBox_1 As GroupBox
    Friend WithEvents CheckBoxEnable_1 As CheckBox
    Friend WithEvents Label_PosiUnit2_1 As Label
    Public WithEvents TextBox_Dist_1 As TextBox
    Friend WithEvents Label_Dist_1 As Label
    Public WithEvents Label_Speed_1 As Label
    Friend WithEvents Label_SpeedUnit_1 As Label
    Public WithEvents Label_Position_1 As Label
    Friend WithEvents Label_CurPos_1 As Label
    Friend WithEvents Label_PosiUnit_1 As Label
    Public WithEvents Label_Speed_2 As Label
    Friend WithEvents Label_SpeedUnit_2 As Label
    Public WithEvents Label_Position_2 As Label
    Friend WithEvents Label_CurPos_2 As Label
    Friend WithEvents Label_PosiUnit_2 As Label
    Friend WithEvents GroupBox_2 As GroupBox
    Friend WithEvents RadioButton_Jog_M As RadioButton
    Friend WithEvents RadioButton_Jog_P As RadioButton
    Friend WithEvents Button_Exit As Button
    Public WithEvents ButtonMove As Button
    Friend WithEvents Button_Stop As Button
    Friend WithEvents Button_Origin As Button
    Friend WithEvents Button_ReSet As Button
End Class
