Imports WindowsApplication1
Imports WindowsApplication1.ATMEL_ISP

''' <summary>The programmer, through its default forms as the program creates them.</summary>
Public Class IspTests
    Implements IDisposable
    Private ReadOnly Forms As WindowsApplication1.My.MyProject.MyForms = WindowsApplication1.My.MyProject.Forms

    Public Sub New()
        Ui.Init()
    End Sub

    ''' <summary>The adapter is free for the next test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FT_Device.Close()
    End Sub

    ''' <summary>A new start: fresh forms, no adapter open.</summary>
    Private Sub NewStart()
        If Forms.AVR_FTDI.Visible Then Forms.AVR_FTDI.Close()
        Forms.AVR_FTDI = Nothing
        Forms.FT232R = Nothing
        Forms.FuseMap = Nothing
        FT_Device.Close()
        FT_Description = ""
        FT_FuseReprog = False
        FT_BaudRate = FT_SecBaudRate
    End Sub

    ''' <summary>Shows the main form; its Shown handler runs the start.</summary>
    Private Function Start(ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Return Ui.Run(Sub()
                          Forms.AVR_FTDI.Show()
                          Pump(500)
                      End Sub, answers)
    End Function

    ''' <summary>The ISP cable's pins in the FT232R dialog, activated as a template of the name.</summary>
    Private Function Cable(ByVal Optional MISO As String = "RXD (D1)") As Action(Of Form)
        Return Sub(f)
                   Dim d As FT232R = CType(f, FT232R)
                   d.CB_MISO.Text = MISO
                   d.CB_MOSI.Text = "TXD (D0)"
                   d.CB_SCK.Text = "RTS (D2)"
                   d.CB_Reset.Text = "DTR (D4)"
                   d.B_Aktiviren.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub ActivatesATemplateAndOpensTheTarget()
        NewStart()
        File.Delete(Path.Combine(Application.StartupPath, "Data.tpl"))
        Dim seen = Start(Cable(), Type("ISP"))
        Assert.Equal("FT232R USB UART", FT_Description)
        Assert.Equal(21, CInt(FT_IOMask))
        Assert.True(Forms.AVR_FTDI.AVR_open.Visible)
        Assert.Contains("TplName = ISP", File.ReadAllText(Path.Combine(Application.StartupPath, "Data.tpl")))
        seen = Ui.Run(Sub() Forms.AVR_FTDI.AVR_open.PerformClick())
        Assert.Empty(seen)
        Assert.Contains("ATmega328P ist geöffnet !!!", Forms.AVR_FTDI.InfoBox.Text)
        Assert.Equal(&H62, CInt(AT_FLowBit_Last))
    End Sub
End Class
