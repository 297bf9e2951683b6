Imports DMX

''' <summary>The light desk, through its default Form1 as the program creates it.</summary>
Public Class DmxTests
    Implements IDisposable
    ''' <summary>
    ''' Default instances of the DMX project's forms; assigning Nothing to one disposes it, and the
    ''' next read builds a fresh form.
    ''' </summary>
    Private ReadOnly Forms As DMX.My.MyProject.MyForms = DMX.My.MyProject.Forms

    Public Sub New()
        ' xunit builds a new instance for each test, so every test starts with Ui.Init, which
        ' clears FTD2XX_STUB_DEVICES.
        Ui.Init()
    End Sub

    ''' <summary>The adapter is free for the next test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Forms.Form1.Close()
    End Sub

    ''' <summary>A new start of the desk.</summary>
    Private Function Desk() As Form1
        Forms.Form1.Close()
        ' Clearing the default instance makes the next access build a new Form1, so each test sees
        ' a first start; Show runs inside Ui.Run so any modal window the start opens is dismissed.
        Forms.Form1 = Nothing
        Ui.Run(Sub() Forms.Form1.Show())
        Return Forms.Form1
    End Function

    Private Function Started() As Form1
        Dim f As Form1 = Desk()
        f.Start.PerformClick()
        Return f
    End Function

    ''' <summary>A fader moved by the user raises Scroll.</summary>
    Private Sub Move(ByVal fader As TrackBar, ByVal value As Integer)
        fader.Value = value
        ' Setting Value alone does not raise Scroll, so the protected OnScroll is called through
        ' reflection, as a drag of the fader would.
        GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fader, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub StartListsTheFT232RAndTakesItsSerialNumber()
        Dim f As Form1 = Desk()
        Dim list(0) As FTD2XX_NET.FTDI.FT_DEVICE_INFO_NODE
        Call New FTD2XX_NET.FTDI().GetDeviceList(list)
        ' The combo shows the first adapter as "Dev 0: " plus its description, and the form keeps
        ' that adapter's serial number for opening it later.
        Assert.Equal("Dev 0: " & list(0).Description, f.CB_Devices.Text)
        Assert.Equal(list(0).SerialNumber, f.DMX_FTDI_Serial)
        Assert.Equal("FT232R USB UART", list(0).Description)
    End Sub

    <Fact>
    Public Sub StartWithoutFT232RSaysSoAndCloses()
        Forms.Form1 = Nothing
        ' With FTD2XX_STUB_DEVICES at 0 no adapter is listed; the variable is cleared right after
        ' so later tests list the adapter again.
        Environment.SetEnvironmentVariable("FTD2XX_STUB_DEVICES", "0")
        Dim seen = Ui.Run(Sub() Forms.Form1.Show(), AddressOf Dismiss)
        Environment.SetEnvironmentVariable("FTD2XX_STUB_DEVICES", Nothing)
        Assert.StartsWith("Es kann kein FT232R gefunden werden !", Assert.Single(seen))
        Assert.False(Forms.Form1.Visible)
    End Sub

    <Fact>
    Public Sub FadersAreSentAndTheFrameComesBack()
        Dim f As Form1 = Desk()
        Dim other As New FTD2XX_NET.FTDI
        ' A second handle holds the adapter open so the first Start fails; once it is closed, the
        ' same click succeeds.
        other.OpenBySerialNumber(f.DMX_FTDI_Serial)
        Dim seen = Ui.Run(Sub() f.Start.PerformClick(), AddressOf Dismiss)
        other.Close()
        Assert.Equal({"Der gewählte FT232R kann nicht geöffnet werden !"}, seen)
        Assert.True(f.Start.Enabled)
        Assert.False(f.DMX_EVENTS.IsBusy)
        f.Start.PerformClick()
        Assert.False(f.Start.Enabled)
        Assert.True(f.DMX_FTDI.IsOpen)
        Move(f.OutKanal3, 200)
        ' Channel 3's value comes back as the third value of the received frame; the failure
        ' message lists the frame, its length and both workers' state.
        Assert.True(WaitUntil(Function() f.Empfangen.Text.StartsWith(" 0 0 200 "), 2), f.Empfangen.Text & "|" & f.InFrameLength & "|" & f.DMX_EVENTS.IsBusy & f.DMX_Outloop.IsBusy)
        Assert.Equal(200, CInt(f.OutBuffer(3)))
        Move(f.OutKanal1, 100)
        Move(f.OutKanal8, 101)
        Assert.Equal(50, f.MainRed.Value)
        f.Close()
    End Sub

    <Fact>
    Public Sub ResetAvrPulsesRtsOnTheOpenAdapter()
        Dim f As Form1 = Desk()
        Assert.Equal(FTD2XX_NET.FTDI.FT_STATUS.FT_OK, f.DMX_FTDI.OpenBySerialNumber(f.DMX_FTDI_Serial))
        f.DMX_FTDI.SetRTS(False)
        f.Button1.PerformClick()
        ' The reset button leaves RTS high again after the test pulled it low.
        Assert.True(f.DMX_FTDI.RtsLevel)
        f.Close()
    End Sub

    <Fact>
    Public Sub UdpSelfTestReachesTheListener()
        Dim f As Form1 = Started()
        Dim seen = Ui.Run(Sub()
                              f.Button2.PerformClick()
                              ' The listener's two message boxes land in Ui.Seen while the action
                              ' still runs, so the wait ends once both were answered.
                              WaitUntil(Function() Ui.Seen.Count >= 2)
                          End Sub)
        Assert.Equal({"This is the message you received Is anybody there?",
                      "This message was sent from 127.0.0.1 on their port number 11000"}, seen)
        f.Close()
    End Sub

    <Fact>
    Public Sub ClosingClosesTheAdapterAndEndsTheWorkers()
        Dim f As Form1 = Started()
        f.Close()
        Assert.False(f.DMX_FTDI.IsOpen)
        ' The workers stop on their own after closing, so the test waits up to three seconds for
        ' them.
        Assert.True(WaitUntil(Function() Not f.DMX_EVENTS.IsBusy AndAlso Not f.DMX_Outloop.IsBusy, 3))
    End Sub
End Class
