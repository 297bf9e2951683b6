' Drives a DMX line through an FT232R. Sliders write channel levels into a shared output frame,
' and a background loop keeps re-sending that frame. A second background loop collects incoming
' bytes into a receive frame, which a timer shows as text. Form load picks the first FT232R and
' keeps its serial number; Start must run next, since it opens that device, sets the line framing
' and launches the worker threads. The workers share the FTDI handle and both byte buffers with
' the UI thread without locking, and a third worker shows every UDP datagram arriving on port
' 11001 in message boxes.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class Form1

    ''' <summary>
    ''' Signalled by the driver on receive or line-status events (mask set in Start_Click), and once
    ''' more by FormClosing so the reader thread wakes, sees the closed handle and exits.
    ''' </summary>
    Public DMX_Event As New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Set by every channel slider; as an AutoResetEvent, several sets before the send loop wakes
    ''' collapse into a single frame.
    ''' </summary>
    Public DMX_Send As New Threading.AutoResetEvent(False)
    Public DMX_FTDI As New FTD2XX_NET.FTDI
    ''' <summary>
    ''' Serial number of the first listed FT232R, fixed at load; Start_Click opens the device by
    ''' this value.
    ''' </summary>
    Public DMX_FTDI_Serial As String = ""
    Public DMX_Empfangen As String
    ''' <summary>
    ''' Receive frame, filled from index 0 by DMX_EVENTS_DoWork and read from index 1 by
    ''' Timer1_Tick.
    ''' </summary>
    Public InBuffer(513) As Byte
    ''' <summary>
    ''' Transmit frame: index 0 is never assigned and stays 0, indexes 1 to 28 come from the
    ''' sliders, and only the first 513 bytes are ever written out.
    ''' </summary>
    Public OutBuffer(513) As Byte
    ''' <summary>
    ''' Number of bytes collected for the last finished frame minus one, updated at each break or
    ''' empty read.
    ''' </summary>
    Public InFrameLength As Int16

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DeviceCount As UInteger
        Dim DeviceIndex As Long

        CB_Devices.Items.Clear()

        DMX_FTDI.GetNumberOfDevices(DeviceCount)

        Dim FTDeviceList(DeviceCount) As FTD2XX_NET.FTDI.FT_DEVICE_INFO_NODE

        DMX_FTDI.GetDeviceList(FTDeviceList)

        ' Only FT232R parts are listed, but the number in each entry is the index in the full
        ' device list, so numbers can skip when other device types are present.
        For DeviceIndex = 0 To DeviceCount - 1
            If FTDeviceList(DeviceIndex).Type = FTD2XX_NET.FTDI.FT_DEVICE.FT_DEVICE_232R Then CB_Devices.Items.Add("Dev " + DeviceIndex.ToString + ": " + FTDeviceList(DeviceIndex).Description)
        Next

        If (CB_Devices.Items.Count > 0) Then
            CB_Devices.Text = CB_Devices.Items.Item(0).ToString
        Else
            MsgBox("Es kann kein FT232R gefunden werden !" + vbCrLf + "Bitte Hardware prüfen !")
            Me.Close()
            Exit Sub
        End If

        Dim iD As UInt32
        ' Parses the index back from the entry text: for "Dev 12: ..." the colon is at position 7,
        ' so Mid takes 3 characters from position 4, " 12", and Val gives 12.
        iD = Val(Mid(CB_Devices.Text, 4, InStr(CB_Devices.Text, ":") - 4))
        DMX_FTDI_Serial = FTDeviceList(iD).SerialNumber

    End Sub

    Private Sub Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Start.Click
        Dim myFTDI_RC As FTD2XX_NET.FTDI.FT_STATUS

        myFTDI_RC = DMX_FTDI.OpenBySerialNumber(DMX_FTDI_Serial)
        If myFTDI_RC <> FTD2XX_NET.FTDI.FT_STATUS.FT_OK Then
            MsgBox("Der gewählte FT232R kann nicht geöffnet werden !")
            Exit Sub
        End If
        ' With the next two calls this sets DMX framing: 250000 baud, 8 data bits, 2 stop bits, no
        ' parity, no flow control.
        myFTDI_RC = DMX_FTDI.SetBaudRate(250000)
        myFTDI_RC = DMX_FTDI.SetDataCharacteristics(8, 2, 0)
        myFTDI_RC = DMX_FTDI.SetFlowControl(0, 0, 0)
        myFTDI_RC = DMX_FTDI.InTransferSize(1024)
        ' Mask 5 combines the D2XX received-character (1) and line-status (4) events, so DMX_Event
        ' fires both on data and on a break.
        myFTDI_RC = DMX_FTDI.SetEventNotification(5, DMX_Event)

        ' The reader starts before the RTS pulse below, so it is already waiting when data begins
        ' to arrive.
        DMX_EVENTS.RunWorkerAsync()
        UDP_Loop.RunWorkerAsync()


        myFTDI_RC = DMX_FTDI.SetRTS(True)      ' Reset FTDI
        myFTDI_RC = DMX_FTDI.SetRTS(False)
        myFTDI_RC = DMX_FTDI.SetRTS(True)

        DMX_Outloop.RunWorkerAsync()

        Start.Enabled = False

    End Sub

    Private Sub DMX_EVENTS_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles DMX_EVENTS.DoWork

        Dim BytesInQueue As Int32
        Dim ActBytesReaded As Int32
        Dim myFTDI_RC As FTD2XX_NET.FTDI.FT_STATUS
        Dim BytesReaded(1024) As Byte
        Dim LineStatus As Byte
        Dim BufferIndex As Int32
        Dim BufferCount As Int16

        InFrameLength = 0
        BufferCount = 0

        While True

            ' Blocks until the driver signals or FormClosing wakes the thread; the IsOpen test
            ' below is the only way out of the loop.
            DMX_Event.WaitOne()

            If (Not DMX_FTDI.IsOpen) Then Exit While

            myFTDI_RC = DMX_FTDI.GetLineStatus(LineStatus)
            myFTDI_RC = DMX_FTDI.GetRxBytesAvailable(BytesInQueue)
            ' Reads everything currently queued; ActBytesReaded can be 0 when the wake came from a
            ' line-status change alone.
            myFTDI_RC = DMX_FTDI.Read(BytesReaded, BytesInQueue, ActBytesReaded)

            ' Bytes are appended after those already held; a chunk that would bring the total to
            ' 515 or more is dropped whole, while BufferCount still grows, so later chunks of that
            ' frame are dropped too until the next break.
            If ((BufferCount + ActBytesReaded) < 515) Then
                For BufferIndex = 0 To (ActBytesReaded - 1)
                    InBuffer(BufferIndex + BufferCount) = BytesReaded(BufferIndex)
                Next
            End If

            BufferCount = BufferCount + ActBytesReaded

            ' Bit 16 of the line status is the break-interrupt flag, which marks the start of a
            ' new DMX frame; an empty read also ends the frame.
            If ((LineStatus And 16) = 16) Or (ActBytesReaded = 0) Then
                myFTDI_RC = DMX_FTDI.SetRTS(False)      ' Reset FTDI
                myFTDI_RC = DMX_FTDI.SetRTS(True)
                ' For example, chunks of 300 and 213 bytes leave BufferCount at 513 and give
                ' InFrameLength 512; resetting BufferCount makes the next frame overwrite InBuffer
                ' from index 0.
                InFrameLength = BufferCount - 1
                BufferCount = 0
            End If


        End While

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (DMX_FTDI.IsOpen) Then
            DMX_FTDI.Close()
            ' Wakes the reader thread so it sees the closed handle; the send loop sees it within
            ' its 950 ms wait.
            DMX_Event.Set()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim BufferIndex As Int16

        ' Shows channels 1 to 16 as space-separated decimals, skipping index 0; the string is
        ' rebuilt from empty on every tick.
        For BufferIndex = 1 To 16
            DMX_Empfangen = DMX_Empfangen + " " + InBuffer(BufferIndex).ToString
        Next

        Empfangen.Text = DMX_Empfangen
        DMX_Empfangen = ""


    End Sub

    Private Sub DMX_Outloop_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles DMX_Outloop.DoWork
        Dim myFTDI_RC As FTD2XX_NET.FTDI.FT_STATUS
        Dim BytesWritten As UInt32

        While True

            ' Wakes on a slider change or after at most 950 ms, so the whole frame is repeated
            ' about once a second even when nothing changes.
            DMX_Send.WaitOne(950)

            Threading.Thread.Sleep(1)
            If (Not DMX_FTDI.IsOpen) Then Exit While
            ' The break pulse before the data marks a new frame; the write then sends index 0 as
            ' the start code followed by channels 1 to 512.
            myFTDI_RC = DMX_FTDI.SetBreak(True)
            myFTDI_RC = DMX_FTDI.SetBreak(False)
            myFTDI_RC = DMX_FTDI.Write(OutBuffer, 513, BytesWritten)

        End While

    End Sub

    Private Sub UDP_Loop_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles UDP_Loop.DoWork
        ' UDP Open
        Dim groupEP As New IPEndPoint(IPAddress.Any, 0)
        Dim rcvBuffer As Byte()
        Dim rcvMessage As String
        ' Binds port 11001 for the life of the loop; Receive blocks and fills groupEP with the
        ' sender's address and port.
        Dim udpReceiver As New UdpClient(11001)
        While True

            rcvBuffer = udpReceiver.Receive(groupEP)

            ' Convert the received bytes into a string.
            rcvMessage = Encoding.ASCII.GetString(rcvBuffer)
            ' These boxes are raised from the background thread, and the loop takes no further
            ' datagram until both are closed.
            MsgBox("This is the message you received " + rcvMessage.ToString())
            MsgBox("This message was sent from " + groupEP.Address.ToString() + _
            " on their port number " + _
            groupEP.Port.ToString())
        End While
    End Sub

    Private Sub OutKanal1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal1.Scroll
        ' Channel n is stored at OutBuffer(n). The slider maximum is 255, so the value always fits
        ' in a byte.
        OutBuffer(1) = OutKanal1.Value
        DMX_Send.Set()
        ' MainRed shows the average of channels 1, 8, 15 and 22; for 255, 255, 0, 0 the average
        ' 127.5 is converted to an integer with round-half-to-even, giving 128.
        MainRed.Value = ((OutKanal1.Value + OutKanal8.Value + OutKanal15.Value + OutKanal22.Value) / 4)
    End Sub

    Private Sub OutKanal2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal2.Scroll
        ' Each slider without a MainRed link only stores its value at its own channel index and
        ' wakes the send loop.
        OutBuffer(2) = OutKanal2.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal3_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal3.Scroll
        OutBuffer(3) = OutKanal3.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal4_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal4.Scroll
        OutBuffer(4) = OutKanal4.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal5_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal5.Scroll
        OutBuffer(5) = OutKanal5.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal6_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal6.Scroll
        OutBuffer(6) = OutKanal6.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal7_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal7.Scroll
        OutBuffer(7) = OutKanal7.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal8_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal8.Scroll
        OutBuffer(8) = OutKanal8.Value
        DMX_Send.Set()
        ' The same average as in OutKanal1_Scroll, recomputed whenever any of its four channels
        ' moves.
        MainRed.Value = ((OutKanal1.Value + OutKanal8.Value + OutKanal15.Value + OutKanal22.Value) / 4)
    End Sub

    Private Sub OutKanal9_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal9.Scroll
        OutBuffer(9) = OutKanal9.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal10_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal10.Scroll
        OutBuffer(10) = OutKanal10.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal11_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal11.Scroll
        OutBuffer(11) = OutKanal11.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal12_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal12.Scroll
        OutBuffer(12) = OutKanal12.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal13_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal13.Scroll
        OutBuffer(13) = OutKanal13.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal14_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal14.Scroll
        OutBuffer(14) = OutKanal14.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal15_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal15.Scroll
        OutBuffer(15) = OutKanal15.Value
        DMX_Send.Set()
        MainRed.Value = ((OutKanal1.Value + OutKanal8.Value + OutKanal15.Value + OutKanal22.Value) / 4)
    End Sub

    Private Sub OutKanal16_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal16.Scroll
        OutBuffer(16) = OutKanal16.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal17_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal17.Scroll
        OutBuffer(17) = OutKanal17.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal18_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal18.Scroll
        OutBuffer(18) = OutKanal18.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal19_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal19.Scroll
        OutBuffer(19) = OutKanal19.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal20_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal20.Scroll
        OutBuffer(20) = OutKanal20.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal21_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal21.Scroll
        OutBuffer(21) = OutKanal21.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal22_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal22.Scroll
        OutBuffer(22) = OutKanal22.Value
        DMX_Send.Set()
        MainRed.Value = ((OutKanal1.Value + OutKanal8.Value + OutKanal15.Value + OutKanal22.Value) / 4)
    End Sub

    Private Sub OutKanal23_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal23.Scroll
        OutBuffer(23) = OutKanal23.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal24_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal24.Scroll
        OutBuffer(24) = OutKanal24.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal25_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal25.Scroll
        OutBuffer(25) = OutKanal25.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal26_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal26.Scroll
        OutBuffer(26) = OutKanal26.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal27_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal27.Scroll
        OutBuffer(27) = OutKanal27.Value
        DMX_Send.Set()
    End Sub

    Private Sub OutKanal28_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutKanal28.Scroll
        OutBuffer(28) = OutKanal28.Value
        DMX_Send.Set()
    End Sub

    Private Sub MainRed_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainRed.Scroll
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim myFTDI_RC As FTD2XX_NET.FTDI.FT_STATUS

        ' The same low-high RTS pulse the reader sends after each frame, issued here on demand.
        myFTDI_RC = DMX_FTDI.SetRTS(False)      ' Reset FTDI
        myFTDI_RC = DMX_FTDI.SetRTS(True)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Sends from local port 11000 to port 11001 on the same machine, where UDP_Loop listens.
        Dim udpSender As New UdpClient(11000)
        Try
            ' Connect fixes the default remote endpoint, so Send needs no address.
            udpSender.Connect("127.0.0.1", 11001)

            ' Sends a message to the host to which you have connected.
            Dim sendBytes As [Byte]() = Encoding.ASCII.GetBytes("Is anybody there?")

            udpSender.Send(sendBytes, sendBytes.Length)

            udpSender.Close()
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub


End Class
