<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FuseMap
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
        Me.GroupLock = New System.Windows.Forms.GroupBox()
        Me.LBit0 = New System.Windows.Forms.CheckBox()
        Me.LBit1 = New System.Windows.Forms.CheckBox()
        Me.LBit2 = New System.Windows.Forms.CheckBox()
        Me.LBit3 = New System.Windows.Forms.CheckBox()
        Me.LBit4 = New System.Windows.Forms.CheckBox()
        Me.LBit5 = New System.Windows.Forms.CheckBox()
        Me.LBit6 = New System.Windows.Forms.CheckBox()
        Me.LBit7 = New System.Windows.Forms.CheckBox()
        Me.GroupLow = New System.Windows.Forms.GroupBox()
        Me.FLowBit0 = New System.Windows.Forms.CheckBox()
        Me.FLowBit1 = New System.Windows.Forms.CheckBox()
        Me.FLowBit2 = New System.Windows.Forms.CheckBox()
        Me.FLowBit3 = New System.Windows.Forms.CheckBox()
        Me.FLowBit4 = New System.Windows.Forms.CheckBox()
        Me.FLowBit5 = New System.Windows.Forms.CheckBox()
        Me.FLowBit6 = New System.Windows.Forms.CheckBox()
        Me.FLowBit7 = New System.Windows.Forms.CheckBox()
        Me.GroupHigh = New System.Windows.Forms.GroupBox()
        Me.FHighBit0 = New System.Windows.Forms.CheckBox()
        Me.FHighBit1 = New System.Windows.Forms.CheckBox()
        Me.FHighBit2 = New System.Windows.Forms.CheckBox()
        Me.FHighBit3 = New System.Windows.Forms.CheckBox()
        Me.FHighBit4 = New System.Windows.Forms.CheckBox()
        Me.FHighBit5 = New System.Windows.Forms.CheckBox()
        Me.FHighBit6 = New System.Windows.Forms.CheckBox()
        Me.FHighBit7 = New System.Windows.Forms.CheckBox()
        Me.GroupExt = New System.Windows.Forms.GroupBox()
        Me.FExtBit0 = New System.Windows.Forms.CheckBox()
        Me.FExtBit1 = New System.Windows.Forms.CheckBox()
        Me.FExtBit2 = New System.Windows.Forms.CheckBox()
        Me.FExtBit3 = New System.Windows.Forms.CheckBox()
        Me.FExtBit4 = New System.Windows.Forms.CheckBox()
        Me.FExtBit5 = New System.Windows.Forms.CheckBox()
        Me.FExtBit6 = New System.Windows.Forms.CheckBox()
        Me.FExtBit7 = New System.Windows.Forms.CheckBox()
        Me.UFF1 = New System.Windows.Forms.ComboBox()
        Me.UFF2 = New System.Windows.Forms.ComboBox()
        Me.UFF3 = New System.Windows.Forms.ComboBox()
        Me.UFF4 = New System.Windows.Forms.ComboBox()
        Me.UFF5 = New System.Windows.Forms.ComboBox()
        Me.UFF6 = New System.Windows.Forms.ComboBox()
        Me.Calib0 = New System.Windows.Forms.Label()
        Me.Calib1 = New System.Windows.Forms.Label()
        Me.Calib2 = New System.Windows.Forms.Label()
        Me.Calib3 = New System.Windows.Forms.Label()
        Me.LabelTakt = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupLock.SuspendLayout()
        Me.GroupLow.SuspendLayout()
        Me.GroupHigh.SuspendLayout()
        Me.GroupExt.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupLock
        '
        Me.GroupLock.Controls.Add(Me.LBit0)
        Me.GroupLock.Controls.Add(Me.LBit1)
        Me.GroupLock.Controls.Add(Me.LBit2)
        Me.GroupLock.Controls.Add(Me.LBit3)
        Me.GroupLock.Controls.Add(Me.LBit4)
        Me.GroupLock.Controls.Add(Me.LBit5)
        Me.GroupLock.Controls.Add(Me.LBit6)
        Me.GroupLock.Controls.Add(Me.LBit7)
        Me.GroupLock.Location = New System.Drawing.Point(12, 12)
        Me.GroupLock.Name = "GroupLock"
        Me.GroupLock.Size = New System.Drawing.Size(130, 216)
        Me.GroupLock.TabIndex = 0
        Me.GroupLock.TabStop = False
        Me.GroupLock.Text = "Lock-Bits"
        '
        'LBit0
        '
        Me.LBit0.AutoSize = True
        Me.LBit0.Location = New System.Drawing.Point(8, 188)
        Me.LBit0.Name = "LBit0"
        Me.LBit0.Size = New System.Drawing.Size(60, 17)
        Me.LBit0.TabIndex = 7
        Me.LBit0.Text = "LBit0"
        Me.LBit0.UseVisualStyleBackColor = True
        '
        'LBit1
        '
        Me.LBit1.AutoSize = True
        Me.LBit1.Location = New System.Drawing.Point(8, 164)
        Me.LBit1.Name = "LBit1"
        Me.LBit1.Size = New System.Drawing.Size(60, 17)
        Me.LBit1.TabIndex = 6
        Me.LBit1.Text = "LBit1"
        Me.LBit1.UseVisualStyleBackColor = True
        '
        'LBit2
        '
        Me.LBit2.AutoSize = True
        Me.LBit2.Location = New System.Drawing.Point(8, 140)
        Me.LBit2.Name = "LBit2"
        Me.LBit2.Size = New System.Drawing.Size(60, 17)
        Me.LBit2.TabIndex = 5
        Me.LBit2.Text = "LBit2"
        Me.LBit2.UseVisualStyleBackColor = True
        '
        'LBit3
        '
        Me.LBit3.AutoSize = True
        Me.LBit3.Location = New System.Drawing.Point(8, 116)
        Me.LBit3.Name = "LBit3"
        Me.LBit3.Size = New System.Drawing.Size(60, 17)
        Me.LBit3.TabIndex = 4
        Me.LBit3.Text = "LBit3"
        Me.LBit3.UseVisualStyleBackColor = True
        '
        'LBit4
        '
        Me.LBit4.AutoSize = True
        Me.LBit4.Location = New System.Drawing.Point(8, 92)
        Me.LBit4.Name = "LBit4"
        Me.LBit4.Size = New System.Drawing.Size(60, 17)
        Me.LBit4.TabIndex = 3
        Me.LBit4.Text = "LBit4"
        Me.LBit4.UseVisualStyleBackColor = True
        '
        'LBit5
        '
        Me.LBit5.AutoSize = True
        Me.LBit5.Location = New System.Drawing.Point(8, 68)
        Me.LBit5.Name = "LBit5"
        Me.LBit5.Size = New System.Drawing.Size(60, 17)
        Me.LBit5.TabIndex = 2
        Me.LBit5.Text = "LBit5"
        Me.LBit5.UseVisualStyleBackColor = True
        '
        'LBit6
        '
        Me.LBit6.AutoSize = True
        Me.LBit6.Location = New System.Drawing.Point(8, 44)
        Me.LBit6.Name = "LBit6"
        Me.LBit6.Size = New System.Drawing.Size(60, 17)
        Me.LBit6.TabIndex = 1
        Me.LBit6.Text = "LBit6"
        Me.LBit6.UseVisualStyleBackColor = True
        '
        'LBit7
        '
        Me.LBit7.AutoSize = True
        Me.LBit7.Location = New System.Drawing.Point(8, 20)
        Me.LBit7.Name = "LBit7"
        Me.LBit7.Size = New System.Drawing.Size(60, 17)
        Me.LBit7.TabIndex = 0
        Me.LBit7.Text = "LBit7"
        Me.LBit7.UseVisualStyleBackColor = True
        '
        'GroupLow
        '
        Me.GroupLow.Controls.Add(Me.FLowBit0)
        Me.GroupLow.Controls.Add(Me.FLowBit1)
        Me.GroupLow.Controls.Add(Me.FLowBit2)
        Me.GroupLow.Controls.Add(Me.FLowBit3)
        Me.GroupLow.Controls.Add(Me.FLowBit4)
        Me.GroupLow.Controls.Add(Me.FLowBit5)
        Me.GroupLow.Controls.Add(Me.FLowBit6)
        Me.GroupLow.Controls.Add(Me.FLowBit7)
        Me.GroupLow.Location = New System.Drawing.Point(152, 12)
        Me.GroupLow.Name = "GroupLow"
        Me.GroupLow.Size = New System.Drawing.Size(130, 216)
        Me.GroupLow.TabIndex = 1
        Me.GroupLow.TabStop = False
        Me.GroupLow.Text = "Fuse Low"
        '
        'FLowBit0
        '
        Me.FLowBit0.AutoSize = True
        Me.FLowBit0.Location = New System.Drawing.Point(8, 188)
        Me.FLowBit0.Name = "FLowBit0"
        Me.FLowBit0.Size = New System.Drawing.Size(60, 17)
        Me.FLowBit0.TabIndex = 7
        Me.FLowBit0.Text = "FLowBit0"
        Me.FLowBit0.UseVisualStyleBackColor = True
        '
        'FLowBit1
        '
        Me.FLowBit1.AutoSize = True
        Me.FLowBit1.Location = New System.Drawing.Point(8, 164)
        Me.FLowBit1.Name = "FLowBit1"
        Me.FLowBit1.Size = New System.Drawing.Size(60, 17)
        Me.FLowBit1.TabIndex = 6
        Me.FLowBit1.Text = "FLowBit1"
        Me.FLowBit1.UseVisualStyleBackColor = True
        '
        'FLowBit2
        '
        Me.FLowBit2.AutoSize = True
        Me.FLowBit2.Location = New System.Drawing.Point(8, 140)
        Me.FLowBit2.Name = "FLowBit2"
        Me.FLowBit2.Size = New System.Drawing.Size(60, 17)
        Me.FLowBit2.TabIndex = 5
        Me.FLowBit2.Text = "FLowBit2"
        Me.FLowBit2.UseVisualStyleBackColor = True
        '
        'FLowBit3
        '
        Me.FLowBit3.AutoSize = True
        Me.FLowBit3.Location = New System.Drawing.Point(8, 116)
        Me.FLowBit3.Name = "FLowBit3"
        Me.FLowBit3.Size = New System.Drawing.Size(60, 17)
        Me.FLowBit3.TabIndex = 4
        Me.FLowBit3.Text = "FLowBit3"
        Me.FLowBit3.UseVisualStyleBackColor = True
        '
        'FLowBit4
        '
        Me.FLowBit4.AutoSize = True
        Me.FLowBit4.Location = New System.Drawing.Point(8, 92)
        Me.FLowBit4.Name = "FLowBit4"
        Me.FLowBit4.Size = New System.Drawing.Size(60, 17)
        Me.FLowBit4.TabIndex = 3
        Me.FLowBit4.Text = "FLowBit4"
        Me.FLowBit4.UseVisualStyleBackColor = True
        '
        'FLowBit5
        '
        Me.FLowBit5.AutoSize = True
        Me.FLowBit5.Location = New System.Drawing.Point(8, 68)
        Me.FLowBit5.Name = "FLowBit5"
        Me.FLowBit5.Size = New System.Drawing.Size(60, 17)
        Me.FLowBit5.TabIndex = 2
        Me.FLowBit5.Text = "FLowBit5"
        Me.FLowBit5.UseVisualStyleBackColor = True
        '
        'FLowBit6
        '
        Me.FLowBit6.AutoSize = True
        Me.FLowBit6.Location = New System.Drawing.Point(8, 44)
        Me.FLowBit6.Name = "FLowBit6"
        Me.FLowBit6.Size = New System.Drawing.Size(60, 17)
        Me.FLowBit6.TabIndex = 1
        Me.FLowBit6.Text = "FLowBit6"
        Me.FLowBit6.UseVisualStyleBackColor = True
        '
        'FLowBit7
        '
        Me.FLowBit7.AutoSize = True
        Me.FLowBit7.Location = New System.Drawing.Point(8, 20)
        Me.FLowBit7.Name = "FLowBit7"
        Me.FLowBit7.Size = New System.Drawing.Size(60, 17)
        Me.FLowBit7.TabIndex = 0
        Me.FLowBit7.Text = "FLowBit7"
        Me.FLowBit7.UseVisualStyleBackColor = True
        '
        'GroupHigh
        '
        Me.GroupHigh.Controls.Add(Me.FHighBit0)
        Me.GroupHigh.Controls.Add(Me.FHighBit1)
        Me.GroupHigh.Controls.Add(Me.FHighBit2)
        Me.GroupHigh.Controls.Add(Me.FHighBit3)
        Me.GroupHigh.Controls.Add(Me.FHighBit4)
        Me.GroupHigh.Controls.Add(Me.FHighBit5)
        Me.GroupHigh.Controls.Add(Me.FHighBit6)
        Me.GroupHigh.Controls.Add(Me.FHighBit7)
        Me.GroupHigh.Location = New System.Drawing.Point(292, 12)
        Me.GroupHigh.Name = "GroupHigh"
        Me.GroupHigh.Size = New System.Drawing.Size(130, 216)
        Me.GroupHigh.TabIndex = 2
        Me.GroupHigh.TabStop = False
        Me.GroupHigh.Text = "Fuse High"
        '
        'FHighBit0
        '
        Me.FHighBit0.AutoSize = True
        Me.FHighBit0.Location = New System.Drawing.Point(8, 188)
        Me.FHighBit0.Name = "FHighBit0"
        Me.FHighBit0.Size = New System.Drawing.Size(60, 17)
        Me.FHighBit0.TabIndex = 7
        Me.FHighBit0.Text = "FHighBit0"
        Me.FHighBit0.UseVisualStyleBackColor = True
        '
        'FHighBit1
        '
        Me.FHighBit1.AutoSize = True
        Me.FHighBit1.Location = New System.Drawing.Point(8, 164)
        Me.FHighBit1.Name = "FHighBit1"
        Me.FHighBit1.Size = New System.Drawing.Size(60, 17)
        Me.FHighBit1.TabIndex = 6
        Me.FHighBit1.Text = "FHighBit1"
        Me.FHighBit1.UseVisualStyleBackColor = True
        '
        'FHighBit2
        '
        Me.FHighBit2.AutoSize = True
        Me.FHighBit2.Location = New System.Drawing.Point(8, 140)
        Me.FHighBit2.Name = "FHighBit2"
        Me.FHighBit2.Size = New System.Drawing.Size(60, 17)
        Me.FHighBit2.TabIndex = 5
        Me.FHighBit2.Text = "FHighBit2"
        Me.FHighBit2.UseVisualStyleBackColor = True
        '
        'FHighBit3
        '
        Me.FHighBit3.AutoSize = True
        Me.FHighBit3.Location = New System.Drawing.Point(8, 116)
        Me.FHighBit3.Name = "FHighBit3"
        Me.FHighBit3.Size = New System.Drawing.Size(60, 17)
        Me.FHighBit3.TabIndex = 4
        Me.FHighBit3.Text = "FHighBit3"
        Me.FHighBit3.UseVisualStyleBackColor = True
        '
        'FHighBit4
        '
        Me.FHighBit4.AutoSize = True
        Me.FHighBit4.Location = New System.Drawing.Point(8, 92)
        Me.FHighBit4.Name = "FHighBit4"
        Me.FHighBit4.Size = New System.Drawing.Size(60, 17)
        Me.FHighBit4.TabIndex = 3
        Me.FHighBit4.Text = "FHighBit4"
        Me.FHighBit4.UseVisualStyleBackColor = True
        '
        'FHighBit5
        '
        Me.FHighBit5.AutoSize = True
        Me.FHighBit5.Location = New System.Drawing.Point(8, 68)
        Me.FHighBit5.Name = "FHighBit5"
        Me.FHighBit5.Size = New System.Drawing.Size(60, 17)
        Me.FHighBit5.TabIndex = 2
        Me.FHighBit5.Text = "FHighBit5"
        Me.FHighBit5.UseVisualStyleBackColor = True
        '
        'FHighBit6
        '
        Me.FHighBit6.AutoSize = True
        Me.FHighBit6.Location = New System.Drawing.Point(8, 44)
        Me.FHighBit6.Name = "FHighBit6"
        Me.FHighBit6.Size = New System.Drawing.Size(60, 17)
        Me.FHighBit6.TabIndex = 1
        Me.FHighBit6.Text = "FHighBit6"
        Me.FHighBit6.UseVisualStyleBackColor = True
        '
        'FHighBit7
        '
        Me.FHighBit7.AutoSize = True
        Me.FHighBit7.Location = New System.Drawing.Point(8, 20)
        Me.FHighBit7.Name = "FHighBit7"
        Me.FHighBit7.Size = New System.Drawing.Size(60, 17)
        Me.FHighBit7.TabIndex = 0
        Me.FHighBit7.Text = "FHighBit7"
        Me.FHighBit7.UseVisualStyleBackColor = True
        '
        'GroupExt
        '
        Me.GroupExt.Controls.Add(Me.FExtBit0)
        Me.GroupExt.Controls.Add(Me.FExtBit1)
        Me.GroupExt.Controls.Add(Me.FExtBit2)
        Me.GroupExt.Controls.Add(Me.FExtBit3)
        Me.GroupExt.Controls.Add(Me.FExtBit4)
        Me.GroupExt.Controls.Add(Me.FExtBit5)
        Me.GroupExt.Controls.Add(Me.FExtBit6)
        Me.GroupExt.Controls.Add(Me.FExtBit7)
        Me.GroupExt.Location = New System.Drawing.Point(432, 12)
        Me.GroupExt.Name = "GroupExt"
        Me.GroupExt.Size = New System.Drawing.Size(130, 216)
        Me.GroupExt.TabIndex = 3
        Me.GroupExt.TabStop = False
        Me.GroupExt.Text = "Extended Fuse"
        '
        'FExtBit0
        '
        Me.FExtBit0.AutoSize = True
        Me.FExtBit0.Location = New System.Drawing.Point(8, 188)
        Me.FExtBit0.Name = "FExtBit0"
        Me.FExtBit0.Size = New System.Drawing.Size(60, 17)
        Me.FExtBit0.TabIndex = 7
        Me.FExtBit0.Text = "FExtBit0"
        Me.FExtBit0.UseVisualStyleBackColor = True
        '
        'FExtBit1
        '
        Me.FExtBit1.AutoSize = True
        Me.FExtBit1.Location = New System.Drawing.Point(8, 164)
        Me.FExtBit1.Name = "FExtBit1"
        Me.FExtBit1.Size = New System.Drawing.Size(60, 17)
        Me.FExtBit1.TabIndex = 6
        Me.FExtBit1.Text = "FExtBit1"
        Me.FExtBit1.UseVisualStyleBackColor = True
        '
        'FExtBit2
        '
        Me.FExtBit2.AutoSize = True
        Me.FExtBit2.Location = New System.Drawing.Point(8, 140)
        Me.FExtBit2.Name = "FExtBit2"
        Me.FExtBit2.Size = New System.Drawing.Size(60, 17)
        Me.FExtBit2.TabIndex = 5
        Me.FExtBit2.Text = "FExtBit2"
        Me.FExtBit2.UseVisualStyleBackColor = True
        '
        'FExtBit3
        '
        Me.FExtBit3.AutoSize = True
        Me.FExtBit3.Location = New System.Drawing.Point(8, 116)
        Me.FExtBit3.Name = "FExtBit3"
        Me.FExtBit3.Size = New System.Drawing.Size(60, 17)
        Me.FExtBit3.TabIndex = 4
        Me.FExtBit3.Text = "FExtBit3"
        Me.FExtBit3.UseVisualStyleBackColor = True
        '
        'FExtBit4
        '
        Me.FExtBit4.AutoSize = True
        Me.FExtBit4.Location = New System.Drawing.Point(8, 92)
        Me.FExtBit4.Name = "FExtBit4"
        Me.FExtBit4.Size = New System.Drawing.Size(60, 17)
        Me.FExtBit4.TabIndex = 3
        Me.FExtBit4.Text = "FExtBit4"
        Me.FExtBit4.UseVisualStyleBackColor = True
        '
        'FExtBit5
        '
        Me.FExtBit5.AutoSize = True
        Me.FExtBit5.Location = New System.Drawing.Point(8, 68)
        Me.FExtBit5.Name = "FExtBit5"
        Me.FExtBit5.Size = New System.Drawing.Size(60, 17)
        Me.FExtBit5.TabIndex = 2
        Me.FExtBit5.Text = "FExtBit5"
        Me.FExtBit5.UseVisualStyleBackColor = True
        '
        'FExtBit6
        '
        Me.FExtBit6.AutoSize = True
        Me.FExtBit6.Location = New System.Drawing.Point(8, 44)
        Me.FExtBit6.Name = "FExtBit6"
        Me.FExtBit6.Size = New System.Drawing.Size(60, 17)
        Me.FExtBit6.TabIndex = 1
        Me.FExtBit6.Text = "FExtBit6"
        Me.FExtBit6.UseVisualStyleBackColor = True
        '
        'FExtBit7
        '
        Me.FExtBit7.AutoSize = True
        Me.FExtBit7.Location = New System.Drawing.Point(8, 20)
        Me.FExtBit7.Name = "FExtBit7"
        Me.FExtBit7.Size = New System.Drawing.Size(60, 17)
        Me.FExtBit7.TabIndex = 0
        Me.FExtBit7.Text = "FExtBit7"
        Me.FExtBit7.UseVisualStyleBackColor = True
        '
        'UFF1
        '
        Me.UFF1.FormattingEnabled = True
        Me.UFF1.Location = New System.Drawing.Point(12, 240)
        Me.UFF1.Name = "UFF1"
        Me.UFF1.Size = New System.Drawing.Size(270, 21)
        Me.UFF1.TabIndex = 4
        '
        'UFF2
        '
        Me.UFF2.FormattingEnabled = True
        Me.UFF2.Location = New System.Drawing.Point(292, 240)
        Me.UFF2.Name = "UFF2"
        Me.UFF2.Size = New System.Drawing.Size(270, 21)
        Me.UFF2.TabIndex = 5
        '
        'UFF3
        '
        Me.UFF3.FormattingEnabled = True
        Me.UFF3.Location = New System.Drawing.Point(12, 268)
        Me.UFF3.Name = "UFF3"
        Me.UFF3.Size = New System.Drawing.Size(270, 21)
        Me.UFF3.TabIndex = 6
        '
        'UFF4
        '
        Me.UFF4.FormattingEnabled = True
        Me.UFF4.Location = New System.Drawing.Point(292, 268)
        Me.UFF4.Name = "UFF4"
        Me.UFF4.Size = New System.Drawing.Size(270, 21)
        Me.UFF4.TabIndex = 7
        '
        'UFF5
        '
        Me.UFF5.FormattingEnabled = True
        Me.UFF5.Location = New System.Drawing.Point(12, 296)
        Me.UFF5.Name = "UFF5"
        Me.UFF5.Size = New System.Drawing.Size(270, 21)
        Me.UFF5.TabIndex = 8
        '
        'UFF6
        '
        Me.UFF6.FormattingEnabled = True
        Me.UFF6.Location = New System.Drawing.Point(292, 296)
        Me.UFF6.Name = "UFF6"
        Me.UFF6.Size = New System.Drawing.Size(270, 21)
        Me.UFF6.TabIndex = 9
        '
        'Calib0
        '
        Me.Calib0.AutoSize = True
        Me.Calib0.Location = New System.Drawing.Point(12, 330)
        Me.Calib0.Name = "Calib0"
        Me.Calib0.Size = New System.Drawing.Size(0, 13)
        Me.Calib0.TabIndex = 10
        '
        'Calib1
        '
        Me.Calib1.AutoSize = True
        Me.Calib1.Location = New System.Drawing.Point(292, 330)
        Me.Calib1.Name = "Calib1"
        Me.Calib1.Size = New System.Drawing.Size(0, 13)
        Me.Calib1.TabIndex = 11
        '
        'Calib2
        '
        Me.Calib2.AutoSize = True
        Me.Calib2.Location = New System.Drawing.Point(12, 350)
        Me.Calib2.Name = "Calib2"
        Me.Calib2.Size = New System.Drawing.Size(0, 13)
        Me.Calib2.TabIndex = 12
        '
        'Calib3
        '
        Me.Calib3.AutoSize = True
        Me.Calib3.Location = New System.Drawing.Point(292, 350)
        Me.Calib3.Name = "Calib3"
        Me.Calib3.Size = New System.Drawing.Size(0, 13)
        Me.Calib3.TabIndex = 13
        '
        'LabelTakt
        '
        Me.LabelTakt.AutoSize = True
        Me.LabelTakt.Location = New System.Drawing.Point(12, 381)
        Me.LabelTakt.Name = "LabelTakt"
        Me.LabelTakt.Size = New System.Drawing.Size(110, 13)
        Me.LabelTakt.TabIndex = 14
        Me.LabelTakt.Text = "Takt des AVR in kHz:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(130, 378)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(90, 21)
        Me.ComboBox1.TabIndex = 15
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(477, 376)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FuseMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 412)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.LabelTakt)
        Me.Controls.Add(Me.Calib3)
        Me.Controls.Add(Me.Calib2)
        Me.Controls.Add(Me.Calib1)
        Me.Controls.Add(Me.Calib0)
        Me.Controls.Add(Me.UFF6)
        Me.Controls.Add(Me.UFF5)
        Me.Controls.Add(Me.UFF4)
        Me.Controls.Add(Me.UFF3)
        Me.Controls.Add(Me.UFF2)
        Me.Controls.Add(Me.UFF1)
        Me.Controls.Add(Me.GroupExt)
        Me.Controls.Add(Me.GroupHigh)
        Me.Controls.Add(Me.GroupLow)
        Me.Controls.Add(Me.GroupLock)
        Me.Name = "FuseMap"
        Me.Text = "AVR Fusesetup"
        Me.GroupLock.ResumeLayout(False)
        Me.GroupLock.PerformLayout()
        Me.GroupLow.ResumeLayout(False)
        Me.GroupLow.PerformLayout()
        Me.GroupHigh.ResumeLayout(False)
        Me.GroupHigh.PerformLayout()
        Me.GroupExt.ResumeLayout(False)
        Me.GroupExt.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupLock As System.Windows.Forms.GroupBox
    Friend WithEvents LBit0 As System.Windows.Forms.CheckBox
    Friend WithEvents LBit1 As System.Windows.Forms.CheckBox
    Friend WithEvents LBit2 As System.Windows.Forms.CheckBox
    Friend WithEvents LBit3 As System.Windows.Forms.CheckBox
    Friend WithEvents LBit4 As System.Windows.Forms.CheckBox
    Friend WithEvents LBit5 As System.Windows.Forms.CheckBox
    Friend WithEvents LBit6 As System.Windows.Forms.CheckBox
    Friend WithEvents LBit7 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupLow As System.Windows.Forms.GroupBox
    Friend WithEvents FLowBit0 As System.Windows.Forms.CheckBox
    Friend WithEvents FLowBit1 As System.Windows.Forms.CheckBox
    Friend WithEvents FLowBit2 As System.Windows.Forms.CheckBox
    Friend WithEvents FLowBit3 As System.Windows.Forms.CheckBox
    Friend WithEvents FLowBit4 As System.Windows.Forms.CheckBox
    Friend WithEvents FLowBit5 As System.Windows.Forms.CheckBox
    Friend WithEvents FLowBit6 As System.Windows.Forms.CheckBox
    Friend WithEvents FLowBit7 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupHigh As System.Windows.Forms.GroupBox
    Friend WithEvents FHighBit0 As System.Windows.Forms.CheckBox
    Friend WithEvents FHighBit1 As System.Windows.Forms.CheckBox
    Friend WithEvents FHighBit2 As System.Windows.Forms.CheckBox
    Friend WithEvents FHighBit3 As System.Windows.Forms.CheckBox
    Friend WithEvents FHighBit4 As System.Windows.Forms.CheckBox
    Friend WithEvents FHighBit5 As System.Windows.Forms.CheckBox
    Friend WithEvents FHighBit6 As System.Windows.Forms.CheckBox
    Friend WithEvents FHighBit7 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupExt As System.Windows.Forms.GroupBox
    Friend WithEvents FExtBit0 As System.Windows.Forms.CheckBox
    Friend WithEvents FExtBit1 As System.Windows.Forms.CheckBox
    Friend WithEvents FExtBit2 As System.Windows.Forms.CheckBox
    Friend WithEvents FExtBit3 As System.Windows.Forms.CheckBox
    Friend WithEvents FExtBit4 As System.Windows.Forms.CheckBox
    Friend WithEvents FExtBit5 As System.Windows.Forms.CheckBox
    Friend WithEvents FExtBit6 As System.Windows.Forms.CheckBox
    Friend WithEvents FExtBit7 As System.Windows.Forms.CheckBox
    Friend WithEvents UFF1 As System.Windows.Forms.ComboBox
    Friend WithEvents UFF2 As System.Windows.Forms.ComboBox
    Friend WithEvents UFF3 As System.Windows.Forms.ComboBox
    Friend WithEvents UFF4 As System.Windows.Forms.ComboBox
    Friend WithEvents UFF5 As System.Windows.Forms.ComboBox
    Friend WithEvents UFF6 As System.Windows.Forms.ComboBox
    Friend WithEvents Calib0 As System.Windows.Forms.Label
    Friend WithEvents Calib1 As System.Windows.Forms.Label
    Friend WithEvents Calib2 As System.Windows.Forms.Label
    Friend WithEvents Calib3 As System.Windows.Forms.Label
    Friend WithEvents LabelTakt As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
