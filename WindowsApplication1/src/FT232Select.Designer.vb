<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FT232Select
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
        Me.CB_Devices = New System.Windows.Forms.ComboBox()
        Me.FT_Description_Dev = New System.Windows.Forms.TextBox()
        Me.FT_Serial_Dev = New System.Windows.Forms.TextBox()
        Me.FT_Description_Fuses = New System.Windows.Forms.Label()
        Me.FT_Serial_fuses = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CB_Devices
        '
        Me.CB_Devices.FormattingEnabled = True
        Me.CB_Devices.Location = New System.Drawing.Point(13, 59)
        Me.CB_Devices.Name = "CB_Devices"
        Me.CB_Devices.Size = New System.Drawing.Size(276, 21)
        Me.CB_Devices.TabIndex = 0
        '
        'FT_Description_Dev
        '
        Me.FT_Description_Dev.Location = New System.Drawing.Point(189, 112)
        Me.FT_Description_Dev.Name = "FT_Description_Dev"
        Me.FT_Description_Dev.Size = New System.Drawing.Size(100, 20)
        Me.FT_Description_Dev.TabIndex = 1
        '
        'FT_Serial_Dev
        '
        Me.FT_Serial_Dev.Location = New System.Drawing.Point(189, 138)
        Me.FT_Serial_Dev.Name = "FT_Serial_Dev"
        Me.FT_Serial_Dev.Size = New System.Drawing.Size(100, 20)
        Me.FT_Serial_Dev.TabIndex = 2
        '
        'FT_Description_Fuses
        '
        Me.FT_Description_Fuses.AutoSize = True
        Me.FT_Description_Fuses.Location = New System.Drawing.Point(85, 115)
        Me.FT_Description_Fuses.Name = "FT_Description_Fuses"
        Me.FT_Description_Fuses.Size = New System.Drawing.Size(39, 13)
        Me.FT_Description_Fuses.TabIndex = 3
        Me.FT_Description_Fuses.Text = "Label1"
        '
        'FT_Serial_fuses
        '
        Me.FT_Serial_fuses.AutoSize = True
        Me.FT_Serial_fuses.Location = New System.Drawing.Point(85, 141)
        Me.FT_Serial_fuses.Name = "FT_Serial_fuses"
        Me.FT_Serial_fuses.Size = New System.Drawing.Size(39, 13)
        Me.FT_Serial_fuses.TabIndex = 4
        Me.FT_Serial_fuses.Text = "Label2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(85, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Projektbezeichner"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(277, 39)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Der vom Projekt erwartete FT232R ist nicht vorhanden." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bitte w" & _
            "ählen Sie einen FT232R aus, und entscheiden Sie" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "den weiteren F" & _
            "ortgang!"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(13, 166)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(276, 23)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Daten aus den Feldern Projektbezeichner übernehmen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(13, 195)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(276, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Daten aus den Feldern Devicebezeichner übernehmen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(186, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Devicebezeichner"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 115)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Beschreibung:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 141)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Serialnummer:"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(88, 224)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(121, 23)
        Me.Button3.TabIndex = 12
        Me.Button3.Text = "Komplet Abbrechen"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'FT232Select
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 254)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.FT_Serial_fuses)
        Me.Controls.Add(Me.FT_Description_Fuses)
        Me.Controls.Add(Me.FT_Serial_Dev)
        Me.Controls.Add(Me.FT_Description_Dev)
        Me.Controls.Add(Me.CB_Devices)
        Me.Name = "FT232Select"
        Me.Text = "Auswahl des FT232R"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CB_Devices As System.Windows.Forms.ComboBox
    Friend WithEvents FT_Description_Dev As System.Windows.Forms.TextBox
    Friend WithEvents FT_Serial_Dev As System.Windows.Forms.TextBox
    Friend WithEvents FT_Description_Fuses As System.Windows.Forms.Label
    Friend WithEvents FT_Serial_fuses As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
