<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Start = New System.Windows.Forms.Button()
        Me.DMX_EVENTS = New System.ComponentModel.BackgroundWorker()
        Me.CB_Devices = New System.Windows.Forms.ComboBox()
        Me.Empfangen = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DMX_Outloop = New System.ComponentModel.BackgroundWorker()
        Me.OutKanal1 = New System.Windows.Forms.TrackBar()
        Me.OutKanal2 = New System.Windows.Forms.TrackBar()
        Me.OutKanal3 = New System.Windows.Forms.TrackBar()
        Me.OutKanal4 = New System.Windows.Forms.TrackBar()
        Me.OutKanal8 = New System.Windows.Forms.TrackBar()
        Me.OutKanal7 = New System.Windows.Forms.TrackBar()
        Me.OutKanal6 = New System.Windows.Forms.TrackBar()
        Me.OutKanal5 = New System.Windows.Forms.TrackBar()
        Me.OutKanal12 = New System.Windows.Forms.TrackBar()
        Me.OutKanal11 = New System.Windows.Forms.TrackBar()
        Me.OutKanal10 = New System.Windows.Forms.TrackBar()
        Me.OutKanal9 = New System.Windows.Forms.TrackBar()
        Me.OutKanal16 = New System.Windows.Forms.TrackBar()
        Me.OutKanal15 = New System.Windows.Forms.TrackBar()
        Me.OutKanal14 = New System.Windows.Forms.TrackBar()
        Me.OutKanal13 = New System.Windows.Forms.TrackBar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.UDP_Loop = New System.ComponentModel.BackgroundWorker()
        Me.OutKanal28 = New System.Windows.Forms.TrackBar()
        Me.OutKanal27 = New System.Windows.Forms.TrackBar()
        Me.OutKanal26 = New System.Windows.Forms.TrackBar()
        Me.OutKanal25 = New System.Windows.Forms.TrackBar()
        Me.OutKanal24 = New System.Windows.Forms.TrackBar()
        Me.OutKanal23 = New System.Windows.Forms.TrackBar()
        Me.OutKanal22 = New System.Windows.Forms.TrackBar()
        Me.OutKanal21 = New System.Windows.Forms.TrackBar()
        Me.OutKanal20 = New System.Windows.Forms.TrackBar()
        Me.OutKanal19 = New System.Windows.Forms.TrackBar()
        Me.OutKanal18 = New System.Windows.Forms.TrackBar()
        Me.OutKanal17 = New System.Windows.Forms.TrackBar()
        Me.MainRed = New System.Windows.Forms.TrackBar()
        CType(Me.OutKanal1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutKanal17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainRed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Start
        '
        Me.Start.Location = New System.Drawing.Point(278, 12)
        Me.Start.Name = "Start"
        Me.Start.Size = New System.Drawing.Size(75, 23)
        Me.Start.TabIndex = 0
        Me.Start.Text = "Start"
        Me.Start.UseVisualStyleBackColor = True
        '
        'DMX_EVENTS
        '
        '
        'CB_Devices
        '
        Me.CB_Devices.FormattingEnabled = True
        Me.CB_Devices.Location = New System.Drawing.Point(25, 12)
        Me.CB_Devices.Name = "CB_Devices"
        Me.CB_Devices.Size = New System.Drawing.Size(247, 21)
        Me.CB_Devices.TabIndex = 1
        '
        'Empfangen
        '
        Me.Empfangen.AutoSize = True
        Me.Empfangen.Location = New System.Drawing.Point(359, 17)
        Me.Empfangen.Name = "Empfangen"
        Me.Empfangen.Size = New System.Drawing.Size(61, 13)
        Me.Empfangen.TabIndex = 2
        Me.Empfangen.Text = "Empfangen"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 50
        '
        'DMX_Outloop
        '
        '
        'OutKanal1
        '
        Me.OutKanal1.AutoSize = False
        Me.OutKanal1.BackColor = System.Drawing.Color.Red
        Me.OutKanal1.Location = New System.Drawing.Point(25, 45)
        Me.OutKanal1.Maximum = 255
        Me.OutKanal1.Name = "OutKanal1"
        Me.OutKanal1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal1.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal1.TabIndex = 3
        '
        'OutKanal2
        '
        Me.OutKanal2.AutoSize = False
        Me.OutKanal2.BackColor = System.Drawing.Color.Green
        Me.OutKanal2.Location = New System.Drawing.Point(61, 45)
        Me.OutKanal2.Maximum = 255
        Me.OutKanal2.Name = "OutKanal2"
        Me.OutKanal2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal2.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal2.TabIndex = 4
        '
        'OutKanal3
        '
        Me.OutKanal3.AutoSize = False
        Me.OutKanal3.BackColor = System.Drawing.Color.Blue
        Me.OutKanal3.Location = New System.Drawing.Point(97, 45)
        Me.OutKanal3.Maximum = 255
        Me.OutKanal3.Name = "OutKanal3"
        Me.OutKanal3.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal3.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal3.TabIndex = 5
        '
        'OutKanal4
        '
        Me.OutKanal4.AutoSize = False
        Me.OutKanal4.BackColor = System.Drawing.Color.White
        Me.OutKanal4.Location = New System.Drawing.Point(133, 45)
        Me.OutKanal4.Maximum = 255
        Me.OutKanal4.Name = "OutKanal4"
        Me.OutKanal4.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal4.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal4.TabIndex = 6
        '
        'OutKanal8
        '
        Me.OutKanal8.AutoSize = False
        Me.OutKanal8.BackColor = System.Drawing.Color.Red
        Me.OutKanal8.Location = New System.Drawing.Point(278, 45)
        Me.OutKanal8.Maximum = 255
        Me.OutKanal8.Name = "OutKanal8"
        Me.OutKanal8.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal8.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal8.TabIndex = 10
        '
        'OutKanal7
        '
        Me.OutKanal7.AutoSize = False
        Me.OutKanal7.BackColor = System.Drawing.Color.White
        Me.OutKanal7.Location = New System.Drawing.Point(242, 45)
        Me.OutKanal7.Maximum = 255
        Me.OutKanal7.Name = "OutKanal7"
        Me.OutKanal7.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal7.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal7.TabIndex = 9
        '
        'OutKanal6
        '
        Me.OutKanal6.AutoSize = False
        Me.OutKanal6.BackColor = System.Drawing.Color.White
        Me.OutKanal6.Location = New System.Drawing.Point(205, 45)
        Me.OutKanal6.Maximum = 255
        Me.OutKanal6.Name = "OutKanal6"
        Me.OutKanal6.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal6.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal6.TabIndex = 8
        '
        'OutKanal5
        '
        Me.OutKanal5.AutoSize = False
        Me.OutKanal5.BackColor = System.Drawing.Color.White
        Me.OutKanal5.Location = New System.Drawing.Point(169, 45)
        Me.OutKanal5.Maximum = 255
        Me.OutKanal5.Name = "OutKanal5"
        Me.OutKanal5.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal5.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal5.TabIndex = 7
        '
        'OutKanal12
        '
        Me.OutKanal12.AutoSize = False
        Me.OutKanal12.BackColor = System.Drawing.Color.White
        Me.OutKanal12.Location = New System.Drawing.Point(422, 45)
        Me.OutKanal12.Maximum = 255
        Me.OutKanal12.Name = "OutKanal12"
        Me.OutKanal12.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal12.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal12.TabIndex = 14
        '
        'OutKanal11
        '
        Me.OutKanal11.AutoSize = False
        Me.OutKanal11.BackColor = System.Drawing.Color.White
        Me.OutKanal11.Location = New System.Drawing.Point(386, 45)
        Me.OutKanal11.Maximum = 255
        Me.OutKanal11.Name = "OutKanal11"
        Me.OutKanal11.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal11.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal11.TabIndex = 13
        '
        'OutKanal10
        '
        Me.OutKanal10.AutoSize = False
        Me.OutKanal10.BackColor = System.Drawing.Color.Blue
        Me.OutKanal10.Location = New System.Drawing.Point(350, 45)
        Me.OutKanal10.Maximum = 255
        Me.OutKanal10.Name = "OutKanal10"
        Me.OutKanal10.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal10.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal10.TabIndex = 12
        '
        'OutKanal9
        '
        Me.OutKanal9.AutoSize = False
        Me.OutKanal9.BackColor = System.Drawing.Color.Green
        Me.OutKanal9.Location = New System.Drawing.Point(314, 45)
        Me.OutKanal9.Maximum = 255
        Me.OutKanal9.Name = "OutKanal9"
        Me.OutKanal9.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal9.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal9.TabIndex = 11
        '
        'OutKanal16
        '
        Me.OutKanal16.AutoSize = False
        Me.OutKanal16.BackColor = System.Drawing.Color.Green
        Me.OutKanal16.Location = New System.Drawing.Point(61, 333)
        Me.OutKanal16.Maximum = 255
        Me.OutKanal16.Name = "OutKanal16"
        Me.OutKanal16.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal16.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal16.TabIndex = 18
        '
        'OutKanal15
        '
        Me.OutKanal15.AutoSize = False
        Me.OutKanal15.BackColor = System.Drawing.Color.Red
        Me.OutKanal15.Location = New System.Drawing.Point(25, 333)
        Me.OutKanal15.Maximum = 255
        Me.OutKanal15.Name = "OutKanal15"
        Me.OutKanal15.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal15.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal15.TabIndex = 17
        '
        'OutKanal14
        '
        Me.OutKanal14.AutoSize = False
        Me.OutKanal14.BackColor = System.Drawing.Color.White
        Me.OutKanal14.Location = New System.Drawing.Point(494, 45)
        Me.OutKanal14.Maximum = 255
        Me.OutKanal14.Name = "OutKanal14"
        Me.OutKanal14.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal14.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal14.TabIndex = 16
        '
        'OutKanal13
        '
        Me.OutKanal13.AutoSize = False
        Me.OutKanal13.BackColor = System.Drawing.Color.White
        Me.OutKanal13.Location = New System.Drawing.Point(458, 45)
        Me.OutKanal13.Maximum = 255
        Me.OutKanal13.Name = "OutKanal13"
        Me.OutKanal13.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal13.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal13.TabIndex = 15
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(599, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Reset AVR"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(680, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'UDP_Loop
        '
        '
        'OutKanal28
        '
        Me.OutKanal28.AutoSize = False
        Me.OutKanal28.BackColor = System.Drawing.Color.White
        Me.OutKanal28.Location = New System.Drawing.Point(494, 333)
        Me.OutKanal28.Maximum = 255
        Me.OutKanal28.Name = "OutKanal28"
        Me.OutKanal28.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal28.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal28.TabIndex = 32
        '
        'OutKanal27
        '
        Me.OutKanal27.AutoSize = False
        Me.OutKanal27.BackColor = System.Drawing.Color.White
        Me.OutKanal27.Location = New System.Drawing.Point(458, 333)
        Me.OutKanal27.Maximum = 255
        Me.OutKanal27.Name = "OutKanal27"
        Me.OutKanal27.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal27.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal27.TabIndex = 31
        '
        'OutKanal26
        '
        Me.OutKanal26.AutoSize = False
        Me.OutKanal26.BackColor = System.Drawing.Color.White
        Me.OutKanal26.Location = New System.Drawing.Point(422, 333)
        Me.OutKanal26.Maximum = 255
        Me.OutKanal26.Name = "OutKanal26"
        Me.OutKanal26.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal26.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal26.TabIndex = 30
        '
        'OutKanal25
        '
        Me.OutKanal25.AutoSize = False
        Me.OutKanal25.BackColor = System.Drawing.Color.White
        Me.OutKanal25.Location = New System.Drawing.Point(386, 333)
        Me.OutKanal25.Maximum = 255
        Me.OutKanal25.Name = "OutKanal25"
        Me.OutKanal25.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal25.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal25.TabIndex = 29
        '
        'OutKanal24
        '
        Me.OutKanal24.AutoSize = False
        Me.OutKanal24.BackColor = System.Drawing.Color.Blue
        Me.OutKanal24.Location = New System.Drawing.Point(350, 333)
        Me.OutKanal24.Maximum = 255
        Me.OutKanal24.Name = "OutKanal24"
        Me.OutKanal24.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal24.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal24.TabIndex = 28
        '
        'OutKanal23
        '
        Me.OutKanal23.AutoSize = False
        Me.OutKanal23.BackColor = System.Drawing.Color.Green
        Me.OutKanal23.Location = New System.Drawing.Point(314, 333)
        Me.OutKanal23.Maximum = 255
        Me.OutKanal23.Name = "OutKanal23"
        Me.OutKanal23.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal23.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal23.TabIndex = 27
        '
        'OutKanal22
        '
        Me.OutKanal22.AutoSize = False
        Me.OutKanal22.BackColor = System.Drawing.Color.Red
        Me.OutKanal22.Location = New System.Drawing.Point(278, 333)
        Me.OutKanal22.Maximum = 255
        Me.OutKanal22.Name = "OutKanal22"
        Me.OutKanal22.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal22.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal22.TabIndex = 26
        '
        'OutKanal21
        '
        Me.OutKanal21.AutoSize = False
        Me.OutKanal21.BackColor = System.Drawing.Color.White
        Me.OutKanal21.Location = New System.Drawing.Point(242, 333)
        Me.OutKanal21.Maximum = 255
        Me.OutKanal21.Name = "OutKanal21"
        Me.OutKanal21.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal21.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal21.TabIndex = 25
        '
        'OutKanal20
        '
        Me.OutKanal20.AutoSize = False
        Me.OutKanal20.BackColor = System.Drawing.Color.White
        Me.OutKanal20.Location = New System.Drawing.Point(205, 333)
        Me.OutKanal20.Maximum = 255
        Me.OutKanal20.Name = "OutKanal20"
        Me.OutKanal20.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal20.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal20.TabIndex = 24
        '
        'OutKanal19
        '
        Me.OutKanal19.AutoSize = False
        Me.OutKanal19.BackColor = System.Drawing.Color.White
        Me.OutKanal19.Location = New System.Drawing.Point(169, 333)
        Me.OutKanal19.Maximum = 255
        Me.OutKanal19.Name = "OutKanal19"
        Me.OutKanal19.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal19.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal19.TabIndex = 23
        '
        'OutKanal18
        '
        Me.OutKanal18.AutoSize = False
        Me.OutKanal18.BackColor = System.Drawing.Color.White
        Me.OutKanal18.Location = New System.Drawing.Point(133, 333)
        Me.OutKanal18.Maximum = 255
        Me.OutKanal18.Name = "OutKanal18"
        Me.OutKanal18.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal18.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal18.TabIndex = 22
        '
        'OutKanal17
        '
        Me.OutKanal17.AutoSize = False
        Me.OutKanal17.BackColor = System.Drawing.Color.Blue
        Me.OutKanal17.Location = New System.Drawing.Point(97, 333)
        Me.OutKanal17.Maximum = 255
        Me.OutKanal17.Name = "OutKanal17"
        Me.OutKanal17.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.OutKanal17.Size = New System.Drawing.Size(30, 282)
        Me.OutKanal17.TabIndex = 21
        '
        'MainRed
        '
        Me.MainRed.AutoSize = False
        Me.MainRed.BackColor = System.Drawing.Color.Red
        Me.MainRed.Location = New System.Drawing.Point(563, 45)
        Me.MainRed.Maximum = 255
        Me.MainRed.Name = "MainRed"
        Me.MainRed.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.MainRed.Size = New System.Drawing.Size(30, 282)
        Me.MainRed.TabIndex = 33
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(767, 632)
        Me.Controls.Add(Me.MainRed)
        Me.Controls.Add(Me.OutKanal28)
        Me.Controls.Add(Me.OutKanal27)
        Me.Controls.Add(Me.OutKanal26)
        Me.Controls.Add(Me.OutKanal25)
        Me.Controls.Add(Me.OutKanal24)
        Me.Controls.Add(Me.OutKanal23)
        Me.Controls.Add(Me.OutKanal22)
        Me.Controls.Add(Me.OutKanal21)
        Me.Controls.Add(Me.OutKanal20)
        Me.Controls.Add(Me.OutKanal19)
        Me.Controls.Add(Me.OutKanal18)
        Me.Controls.Add(Me.OutKanal17)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.OutKanal16)
        Me.Controls.Add(Me.OutKanal15)
        Me.Controls.Add(Me.OutKanal14)
        Me.Controls.Add(Me.OutKanal13)
        Me.Controls.Add(Me.OutKanal12)
        Me.Controls.Add(Me.OutKanal11)
        Me.Controls.Add(Me.OutKanal10)
        Me.Controls.Add(Me.OutKanal9)
        Me.Controls.Add(Me.OutKanal8)
        Me.Controls.Add(Me.OutKanal7)
        Me.Controls.Add(Me.OutKanal6)
        Me.Controls.Add(Me.OutKanal5)
        Me.Controls.Add(Me.OutKanal4)
        Me.Controls.Add(Me.OutKanal3)
        Me.Controls.Add(Me.OutKanal2)
        Me.Controls.Add(Me.OutKanal1)
        Me.Controls.Add(Me.Empfangen)
        Me.Controls.Add(Me.CB_Devices)
        Me.Controls.Add(Me.Start)
        Me.Name = "Form1"
        Me.Text = "TestTool DMX-Mini V0.0"
        CType(Me.OutKanal1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutKanal17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainRed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Start As System.Windows.Forms.Button
    Friend WithEvents DMX_EVENTS As System.ComponentModel.BackgroundWorker
    Friend WithEvents CB_Devices As System.Windows.Forms.ComboBox
    Friend WithEvents Empfangen As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DMX_Outloop As System.ComponentModel.BackgroundWorker
    Friend WithEvents OutKanal1 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal2 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal3 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal4 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal8 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal7 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal6 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal5 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal12 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal11 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal10 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal9 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal16 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal15 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal14 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal13 As System.Windows.Forms.TrackBar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents UDP_Loop As System.ComponentModel.BackgroundWorker
    Friend WithEvents OutKanal28 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal27 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal26 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal25 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal24 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal23 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal22 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal21 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal20 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal19 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal18 As System.Windows.Forms.TrackBar
    Friend WithEvents OutKanal17 As System.Windows.Forms.TrackBar
    Friend WithEvents MainRed As System.Windows.Forms.TrackBar

End Class
