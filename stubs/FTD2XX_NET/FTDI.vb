' Stand-in for FTDI's managed D2XX wrapper (FTD2XX_NET), which no package registry serves, and for
' the one FT232R adapter it drives: not the vendor's code, only the members the two programs call.
' Serial mode: the adapter's TX line is wired to its RX line, so every byte written is received back.
' Synchronous bit-bang mode (SetBitMode mode 4): an ATmega328P is wired as on an ISP cable, MOSI on
' TXD (D0), MISO on RXD (D1), SCK on RTS (D2), Reset on DTR (D4).
' Settings: FTD2XX_STUB_DEVICES=0 detaches the adapter; FTD2XX_STUB_STATE names the file that keeps
' the adapter's EEPROM strings and the chip's memories between runs (default: a file in the temp folder).
Public Class FTDI
    Public Enum FT_STATUS
        FT_OK = 0
        FT_DEVICE_NOT_FOUND = 1
        FT_DEVICE_NOT_OPENED = 2
    End Enum

    Public Enum FT_DEVICE
        FT_DEVICE_232R = 1
    End Enum

    ''' <summary>Functions of a CBUS pin; 0, the stand-in's own default, is none of these.</summary>
    Public Enum FT_CBUS_OPTIONS As Byte
        FT_CBUS_CLK12 = 1
        FT_CBUS_CLK6 = 2
    End Enum

    Public Class FT_DEVICE_INFO_NODE
        Public Type As FT_DEVICE
        Public Description As String
        Public SerialNumber As String
    End Class

    Public Class FT232R_EEPROM_STRUCTURE
        Public Description As String
        Public SerialNumber As String
        Public Cbus0, Cbus1, Cbus2, Cbus3, Cbus4 As Byte
    End Class

    Private Shared ReadOnly Adapter As New Device

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return Adapter.Owner Is Me
        End Get
    End Property

    ''' <summary>The RTS level last set, for a test to see.</summary>
    Friend ReadOnly Property RtsLevel As Boolean
        Get
            Return Adapter.Rts
        End Get
    End Property

    Private Shared Function Attached() As Boolean
        Return Environment.GetEnvironmentVariable("FTD2XX_STUB_DEVICES") <> "0"
    End Function

    Public Function GetNumberOfDevices(ByRef devcount As UInteger) As FT_STATUS
        devcount = If(Attached(), 1UI, 0UI)
        Return FT_STATUS.FT_OK
    End Function

    Public Function GetDeviceList(ByVal devicelist() As FT_DEVICE_INFO_NODE) As FT_STATUS
        If Attached() Then
            devicelist(0) = New FT_DEVICE_INFO_NODE With {.Type = FT_DEVICE.FT_DEVICE_232R,
                .Description = Adapter.ListedDescription, .SerialNumber = Adapter.ListedSerial}
        End If
        Return FT_STATUS.FT_OK
    End Function

    Public Function OpenBySerialNumber(ByVal serialnumber As String) As FT_STATUS
        Return Open(Attached() AndAlso serialnumber = Adapter.ListedSerial)
    End Function

    Public Function OpenByDescription(ByVal description As String) As FT_STATUS
        Return Open(Attached() AndAlso description = Adapter.ListedDescription)
    End Function

    ''' <summary>One FTDI object at a time holds the adapter; it may open it again.</summary>
    Private Function Open(ByVal found As Boolean) As FT_STATUS
        If Not found Then Return FT_STATUS.FT_DEVICE_NOT_FOUND
        SyncLock Adapter
            If Adapter.Owner Is Nothing Then
                Adapter.Load()
                Adapter.Owner = Me
            End If
            Return If(Adapter.Owner Is Me, FT_STATUS.FT_OK, FT_STATUS.FT_DEVICE_NOT_OPENED)
        End SyncLock
    End Function

    Public Function Close() As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        SyncLock Adapter
            Adapter.Owner = Nothing
            Adapter.SetMode(0, 0)
            Adapter.Rx.Clear()
            Adapter.Save()
        End SyncLock
        Return FT_STATUS.FT_OK
    End Function

    ''' <summary>The adapter enumerates again and so shows the strings its EEPROM now holds.</summary>
    Public Function CyclePort() As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        SyncLock Adapter
            Adapter.SetMode(0, 0)
            Adapter.ListedDescription = Adapter.Eeprom.Description
            Adapter.ListedSerial = Adapter.Eeprom.SerialNumber
        End SyncLock
        Return FT_STATUS.FT_OK
    End Function

    Public Function GetDeviceType(ByRef DeviceType As FT_DEVICE) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        DeviceType = FT_DEVICE.FT_DEVICE_232R
        Return FT_STATUS.FT_OK
    End Function

    Public Function ReadFT232REEPROM(ByVal ee232r As FT232R_EEPROM_STRUCTURE) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        CopyEeprom(Adapter.Eeprom, ee232r)
        Return FT_STATUS.FT_OK
    End Function

    Public Function WriteFT232REEPROM(ByVal ee232r As FT232R_EEPROM_STRUCTURE) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        CopyEeprom(ee232r, Adapter.Eeprom)
        Return FT_STATUS.FT_OK
    End Function

    Private Shared Sub CopyEeprom(ByVal source As FT232R_EEPROM_STRUCTURE, ByVal target As FT232R_EEPROM_STRUCTURE)
        target.Description = source.Description
        target.SerialNumber = source.SerialNumber
        target.Cbus0 = source.Cbus0
        target.Cbus1 = source.Cbus1
        target.Cbus2 = source.Cbus2
        target.Cbus3 = source.Cbus3
        target.Cbus4 = source.Cbus4
    End Sub

    ' Line settings that the emulation does not need are accepted on an open adapter.
    Private Function Accept() As FT_STATUS
        Return If(IsOpen, FT_STATUS.FT_OK, FT_STATUS.FT_DEVICE_NOT_OPENED)
    End Function

    Public Function SetBaudRate(ByVal BaudRate As UInteger) As FT_STATUS
        If IsOpen Then Adapter.BaudRate = BaudRate
        Return Accept()
    End Function

    Public Function SetDataCharacteristics(ByVal DataBits As Byte, ByVal StopBits As Byte, ByVal Parity As Byte) As FT_STATUS
        Return Accept()
    End Function

    Public Function SetFlowControl(ByVal FlowControl As UShort, ByVal Xon As Byte, ByVal Xoff As Byte) As FT_STATUS
        Return Accept()
    End Function

    Public Function InTransferSize(ByVal InTransferSize_ As UInteger) As FT_STATUS
        Return Accept()
    End Function

    Public Function SetRTS(ByVal Enable As Boolean) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        Adapter.Rts = Enable
        Return FT_STATUS.FT_OK
    End Function

    ''' <summary>Mask bit 1: bytes received; mask bit 4: line status changed.</summary>
    Public Function SetEventNotification(ByVal eventmask As UInteger, ByVal eventhandle As EventWaitHandle) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        SyncLock Adapter
            Adapter.EventMask = eventmask
            Adapter.EventHandle = eventhandle
        End SyncLock
        Return FT_STATUS.FT_OK
    End Function

    ''' <summary>A break on TX arrives on RX as the break bit (16) of the line status.</summary>
    Public Function SetBreak(ByVal Enable As Boolean) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        If Enable Then
            SyncLock Adapter
                Adapter.LineStatus = Adapter.LineStatus Or CByte(16)
                Adapter.Notify(4)
            End SyncLock
        End If
        Return FT_STATUS.FT_OK
    End Function

    Public Function GetLineStatus(ByRef LineStatus As Byte) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        SyncLock Adapter
            LineStatus = Adapter.LineStatus
            Adapter.LineStatus = 0
        End SyncLock
        Return FT_STATUS.FT_OK
    End Function

    Public Function GetRxBytesAvailable(ByRef RxQueue As UInteger) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        SyncLock Adapter
            RxQueue = CUInt(Adapter.Rx.Count)
        End SyncLock
        Return FT_STATUS.FT_OK
    End Function

    ''' <summary>Mode 4 is synchronous bit-bang with the pins of mask as outputs; mode 0 is serial.</summary>
    Public Function SetBitMode(ByVal Mask As Byte, ByVal BitMode As Byte) As FT_STATUS
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        SyncLock Adapter
            Adapter.SetMode(Mask, BitMode)
        End SyncLock
        Return FT_STATUS.FT_OK
    End Function

    ''' <summary>
    ''' Serial mode: the bytes come back on RX once they have crossed the wire, 11 bits each at the
    ''' baud rate. Bit-bang mode: each byte yields the pin state sampled just before it is put out.
    ''' </summary>
    Public Function Write(ByVal dataBuffer() As Byte, ByVal numBytesToWrite As Integer, ByRef numBytesWritten As UInteger) As FT_STATUS
        numBytesWritten = 0
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        If Not Adapter.BitBang Then Thread.Sleep(CInt(numBytesToWrite * 11000L \ Adapter.BaudRate))
        SyncLock Adapter
            For i As Integer = 0 To numBytesToWrite - 1
                If Adapter.BitBang Then
                    Adapter.Rx.Enqueue(Adapter.PinState())
                    Adapter.Latch = dataBuffer(i)
                    Adapter.Drive()
                Else
                    Adapter.Rx.Enqueue(dataBuffer(i))
                End If
            Next
            numBytesWritten = CUInt(numBytesToWrite)
            If numBytesToWrite > 0 Then Adapter.Notify(1)
        End SyncLock
        Return FT_STATUS.FT_OK
    End Function

    Public Function Read(ByVal dataBuffer() As Byte, ByVal numBytesToRead As UInteger, ByRef numBytesRead As UInteger) As FT_STATUS
        numBytesRead = 0
        If Not IsOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        SyncLock Adapter
            Do While numBytesRead < numBytesToRead AndAlso numBytesRead < dataBuffer.Length AndAlso Adapter.Rx.Count > 0
                dataBuffer(CInt(numBytesRead)) = Adapter.Rx.Dequeue()
                numBytesRead += 1UI
            Loop
        End SyncLock
        Return FT_STATUS.FT_OK
    End Function

    Public Function Read(ByRef dataBuffer As String, ByVal numBytesToRead As UInteger, ByRef numBytesRead As UInteger) As FT_STATUS
        Dim bytes(CInt(numBytesToRead) - 1) As Byte
        Read = Read(bytes, numBytesToRead, numBytesRead)
        dataBuffer = System.Text.Encoding.Default.GetString(bytes, 0, CInt(numBytesRead))
    End Function

    ''' <summary>The attached adapter, shared by every FTDI object of the process.</summary>
    Private Class Device
        Public Eeprom As New FT232R_EEPROM_STRUCTURE With {.Description = "FT232R USB UART", .SerialNumber = "STUB0001"}
        Public ListedDescription As String
        Public ListedSerial As String
        Public Owner As FTDI
        Public Rx As New Queue(Of Byte)
        Public LineStatus As Byte
        Public EventMask As UInteger
        Public EventHandle As EventWaitHandle
        Public Rts As Boolean = True
        Public BaudRate As UInteger = 9600
        Public BitBang As Boolean
        Public Mask As Byte
        Public Latch As Byte
        Public Chip As New ATmega328P

        Public Sub New()
            Load()
            ListedDescription = Eeprom.Description
            ListedSerial = Eeprom.SerialNumber
        End Sub

        Public Sub Notify(ByVal reason As UInteger)
            If (EventMask And reason) <> 0 AndAlso EventHandle IsNot Nothing Then EventHandle.Set()
        End Sub

        Public Sub SetMode(ByVal pinMask As Byte, ByVal mode As Byte)
            BitBang = (mode = 4)
            Mask = If(BitBang, pinMask, CByte(0))
            Drive()
        End Sub

        ''' <summary>Outputs show the level last written; inputs read high unless the chip drives MISO.</summary>
        Public Function PinState() As Byte
            Dim state As Integer = (Latch And Mask) Or (Not Mask And &HFF)
            If (Mask And 2) = 0 AndAlso Chip.Programming AndAlso Not Chip.Miso Then state = state And Not 2
            Return CByte(state)
        End Function

        Public Sub Drive()
            Dim state As Byte = PinState()
            Chip.Pins((state And 1) <> 0, (state And 4) <> 0, (state And 16) = 0)
        End Sub

        Private Shared Function StatePath() As String
            Dim name As String = Environment.GetEnvironmentVariable("FTD2XX_STUB_STATE")
            If String.IsNullOrEmpty(name) Then name = Path.Combine(Path.GetTempPath(), "FTD2XX_STUB.state")
            Return name
        End Function

        Public Sub Load()
            If Not File.Exists(StatePath()) Then Return
            Using reader As New BinaryReader(File.OpenRead(StatePath()))
                Eeprom.Description = reader.ReadString()
                Eeprom.SerialNumber = reader.ReadString()
                Dim cbus() As Byte = reader.ReadBytes(5)
                Eeprom.Cbus0 = cbus(0) : Eeprom.Cbus1 = cbus(1) : Eeprom.Cbus2 = cbus(2) : Eeprom.Cbus3 = cbus(3) : Eeprom.Cbus4 = cbus(4)
                Chip.Fuses = reader.ReadBytes(4)
                Buffer.BlockCopy(reader.ReadBytes(Chip.Flash.Length * 2), 0, Chip.Flash, 0, Chip.Flash.Length * 2)
                Chip.Eeprom = reader.ReadBytes(Chip.Eeprom.Length)
            End Using
        End Sub

        Public Sub Save()
            Using writer As New BinaryWriter(File.Create(StatePath()))
                writer.Write(If(Eeprom.Description, ""))
                writer.Write(If(Eeprom.SerialNumber, ""))
                writer.Write(New Byte() {Eeprom.Cbus0, Eeprom.Cbus1, Eeprom.Cbus2, Eeprom.Cbus3, Eeprom.Cbus4})
                writer.Write(Chip.Fuses)
                Dim flashBytes(Chip.Flash.Length * 2 - 1) As Byte
                Buffer.BlockCopy(Chip.Flash, 0, flashBytes, 0, flashBytes.Length)
                writer.Write(flashBytes)
                writer.Write(Chip.Eeprom)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' The target in serial programming mode: it takes MOSI on each rising SCK edge and changes MISO
    ''' on each falling one, 32 bits a command. Reply bytes 2 to 4 echo command bytes 1 to 3, except
    ''' that a read gives its data as byte 4.
    ''' </summary>
    Private Class ATmega328P
        Private Const PageWords As Integer = 64
        Private Const EepromPage As Integer = 4
        Private Shared ReadOnly Signature() As Byte = {&H1E, &H95, &HF}
        Private Const Calibration As Byte = &H9C
        Public Flash(16383) As UShort
        Public Eeprom(1023) As Byte
        ''' <summary>Fuse low, fuse high, extended fuse, lock bits.</summary>
        Public Fuses() As Byte = {&H62, &HD9, &HFF, &HFF}
        Public Programming As Boolean
        Public Miso As Boolean
        Private Enabled As Boolean
        Private LastSck As Boolean
        Private Received As UInteger
        Private Bits As Integer
        Private Data As Integer
        Private PageBuffer(PageWords - 1) As UShort
        Private EepromBuffer(EepromPage - 1) As Integer

        Public Sub New()
            EraseChip()
            Fill(PageBuffer, &HFFFFUS)
            Fill(EepromBuffer, -1)
        End Sub

        Private Shared Sub Fill(Of T)(ByVal cells() As T, ByVal value As T)
            For i As Integer = 0 To cells.Length - 1
                cells(i) = value
            Next
        End Sub

        Private Sub EraseChip()
            Fill(Flash, &HFFFFUS)
            Fill(Eeprom, CByte(&HFF))
            Fuses(3) = &HFF
        End Sub

        Public Sub Pins(ByVal mosi As Boolean, ByVal sck As Boolean, ByVal resetLow As Boolean)
            If Not resetLow Then
                Programming = False
            ElseIf Not Programming Then
                Programming = True
                Enabled = False
                Bits = 0
                Miso = False
            ElseIf sck And Not LastSck Then
                Received = (Received << 1) Or If(mosi, 1UI, 0UI)
                Bits += 1
                If Bits = 24 Then Data = ReadData(CInt((Received >> 16) And &HFF), CInt((Received >> 8) And &HFF), CInt(Received And &HFF))
                If Bits = 32 Then
                    Execute(CInt((Received >> 24) And &HFF), CInt((Received >> 16) And &HFF), CInt((Received >> 8) And &HFF), CByte(Received And &HFF))
                    Bits = 0
                End If
            ElseIf LastSck And Not sck Then
                If Bits >= 24 And Data >= 0 Then
                    Miso = ((Data >> (31 - Bits)) And 1) <> 0
                Else
                    Miso = Bits >= 8 AndAlso ((Received >> 7) And 1UI) <> 0
                End If
            End If
            LastSck = sck
        End Sub

        ''' <summary>The data byte of a read command, or -1 for a command that reads nothing.</summary>
        Private Function ReadData(ByVal b1 As Integer, ByVal b2 As Integer, ByVal b3 As Integer) As Integer
            Dim address As Integer = b2 * 256 + b3
            Select Case b1
                Case &H30 : Return If(b3 < 3, Signature(b3), &HFF)
                Case &H38 : Return If(b3 = 0, Calibration, &HFF)
                Case &H50 : Return If(b2 = 8, Fuses(2), Fuses(0))
                Case &H58 : Return If(b2 = 8, Fuses(1), Fuses(3))
                Case &H20 : Return Flash(address Mod Flash.Length) And &HFF
                Case &H28 : Return Flash(address Mod Flash.Length) >> 8
                Case &HA0 : Return Eeprom(address Mod Eeprom.Length)
            End Select
            Return -1
        End Function

        Private Sub Execute(ByVal b1 As Integer, ByVal b2 As Integer, ByVal b3 As Integer, ByVal b4 As Byte)
            Dim address As Integer = b2 * 256 + b3
            If b1 = &HAC And b2 = &H53 Then Enabled = True
            If Not Enabled Then Return
            Select Case b1
                Case &HAC
                    Select Case b2
                        Case &H80 : EraseChip()
                        Case &HA0 : Fuses(0) = b4
                        Case &HA8 : Fuses(1) = b4
                        Case &HA4 : Fuses(2) = b4
                        Case &HE0 : Fuses(3) = Fuses(3) And b4  ' lock bits are cleared only by a chip erase
                    End Select
                Case &H40 : PageBuffer(b3 Mod PageWords) = (PageBuffer(b3 Mod PageWords) And &HFF00US) Or b4
                Case &H48 : PageBuffer(b3 Mod PageWords) = (PageBuffer(b3 Mod PageWords) And &HFFUS) Or (CUShort(b4) << 8)
                Case &H4C
                    Dim page As Integer = ((address Mod Flash.Length) \ PageWords) * PageWords
                    Array.Copy(PageBuffer, 0, Flash, page, PageWords)
                    Fill(PageBuffer, &HFFFFUS)
                Case &HC0 : Eeprom(address Mod Eeprom.Length) = b4
                Case &HC1 : EepromBuffer(b3 Mod EepromPage) = b4
                Case &HC2
                    Dim page As Integer = ((address Mod Eeprom.Length) \ EepromPage) * EepromPage
                    For i As Integer = 0 To EepromPage - 1
                        If EepromBuffer(i) >= 0 Then Eeprom(page + i) = CByte(EepromBuffer(i))
                    Next
                    Fill(EepromBuffer, -1)
            End Select
        End Sub
    End Class
End Class
