' Programs AVR targets over SPI by bit-banging the pins of an FTDI device in synchronous bit-bang
' mode, and mirrors what it reads into the FuseMap and AVR_FTDI controls. Each 32-bit ISP
' instruction is expanded by AT_Add_Command into 64 bytes of clock and data states in
' FT_OutBuffer. AT_CommandEx sends a whole batch and reads back one pin sample per byte sent into
' FT_InBuffer, where the AT_Get_* functions decode the replies in queue order. AT_OpenDevice must
' run first: it powers the target, checks the programming-enable echo, loads the matching .dev
' text into FT_FlagSetup and sizes the AVR buffers that the read, write and erase routines then
' share. The Intel HEX routines move word-wide flash images and byte-wide EEPROM images between
' files and those buffers, with 65535 and 255 marking blank cells.
Imports FTD2XX_NET
Imports System.Threading
Module ATMEL_ISP
    ''' <summary>
    ''' Describes the open target as loaded from its .dev file. FLASH counts 16-bit words, with one
    ''' UInt16 per word in FLASHBuffer, and EEPROM counts bytes. FLASHblock and EEPROMblock give the
    ''' page size in words or bytes, and 0 selects the one-cell-at-a-time write path. Flag holds 32
    ''' bit names indexed by the AT_LBit0..AT_FExtBit7 constants: an empty name hides that bit, and
    ''' an empty bit-0 name skips reading the whole byte.
    ''' </summary>
    Structure AT_Device_Struct
        Dim Name As String
        Dim FLASH As UInt16
        Dim FLASHBuffer() As UInt16
        Dim EEPROM As UInt16
        Dim EEPROMBuffer() As Byte
        Dim SRAM As UInt16
        Dim FLASHblock As Byte
        Dim EEPROMblock As Byte
        Dim Description As String
        Dim Calib0 As String
        Dim Calib1 As String
        Dim Calib2 As String
        Dim Calib3 As String
        Dim Flag() As String
        ''' <summary>
        ''' Calibration bytes as read from the device; each is read only when the matching CalibN
        ''' name is non-empty, and otherwise keeps its previous value.
        ''' </summary>
        Dim VolCalib0 As Byte
        Dim VolCalib1 As Byte
        Dim VolCalib2 As Byte
        Dim VolCalib3 As Byte
        Dim LB_Mode() As String
        Dim BLB0_Mode() As String
        Dim BLB1_Mode() As String
        Dim Clocking_Option() As String
        Dim BOOTSZ_Mode() As String
        Dim BODLEVEL_Mode() As String
    End Structure
    Structure Pin
        Dim Name As String
        Dim Used As Boolean
    End Structure
    ''' <summary>
    ''' One named fuse combination parsed from a UFFa_b line. A set Mask bit means that bit is
    ''' ignored when matching, and Data holds the required value of every other bit of the lock,
    ''' low, high and extended bytes. UFFDD is the group number 1 to 6, which picks the FuseMap
    ''' combo box, and ItemCountDD is the entry's index within that group.
    ''' </summary>
    Structure UFFSt
        Dim ItemName As String
        Dim UFFDD As Byte
        Dim ItemCountDD As Integer
        Dim LBMask As Byte
        Dim LBData As Byte
        Dim FLMask As Byte
        Dim FLData As Byte
        Dim FHMask As Byte
        Dim FHData As Byte
        Dim FXMask As Byte
        Dim FXData As Byte
    End Structure

    '-- ISP-Befehle
    '
    Public Const AT_Programming_Enable As Long = &HAC530000 ' 0xAC
    ''' <summary>
    ''' Each constant holds the four instruction bytes, most significant first. Callers add an
    ''' address times 256 to fill bits 23..8 and a data byte to fill bits 7..0, and read replies
    ''' arrive in the last byte. For example, AT_Read_EEPROM plus &amp;H1A5 * 256 gives
    ''' &amp;HA001A500.
    ''' </summary>
    Public Const AT_Chip_Erase As Long = &HAC800000 ' 0xAC 
    Public Const AT_Poll_RDYxBSY As Long = &HF0000000
    Public Const AT_Load_Ext_Adr_Byte As Long = &H4D000000
    Public Const AT_Load_Program_MemoryPage_Low As Long = &H40000000 ' 0x40 00 aa bb
    Public Const AT_Load_Program_MemoryPage_High As Long = &H48000000 ' 0x48 00 aa bb
    ''' <summary>
    ''' These carry the same values as the page-load commands (&amp;H40 and &amp;H48); in the
    ''' FLASHblock 0 path of AT_WriteFlash no page-write command follows them.
    ''' </summary>
    Public Const AT_Write_Program_Memory_Low As Long = &H40000000
    Public Const AT_Write_Program_Memory_High As Long = &H48000000
    Public Const AT_Load_EEPROM_MemoryPage As Long = &HC1000000 ' 0xC1 00 aa bb
    Public Const AT_Read_Program_Memory_Low As Long = &H20000000 ' 0x20 aa bb xx 
    Public Const AT_Read_Program_Memory_High As Long = &H28000000  ' 0x28 aa bb xx 
    Public Const AT_Read_EEPROM As Long = &HA0000000 ' 0xA0 aa bb xx
    Public Const AT_Signatur_0 As Long = &H30000000 ' 0x30 00 00 xx
    Public Const AT_Signatur_1 As Long = &H30000100 ' 0x30 00 01 xx
    Public Const AT_Signatur_2 As Long = &H30000200 ' 0x30 00 02 xx
    Public Const AT_Read_Fuse_bits As Long = &H50000000 ' 0x50 00 00 xx
    Public Const AT_Read_Fuse_High_bits As Long = &H58080000 ' 0x58 08 00 xx
    Public Const AT_Read_Extended_Fuse_Bits As Long = &H50080000 ' 0x50 08 00 xx
    Public Const AT_Read_Lock_bits As Long = &H58000000 ' 0x58 00 00 xx
    Public Const AT_Read_Calibration_Byte_0 As Long = &H38000000 '0x38 xx 00 xx
    Public Const AT_Read_Calibration_Byte_1 As Long = &H38000100 '0x38 xx 01 xx
    Public Const AT_Read_Calibration_Byte_2 As Long = &H38000200 '0x38 xx 02 xx
    Public Const AT_Read_Calibration_Byte_3 As Long = &H38000300 '0x38 xx 03 xx
    Public Const AT_Write_Program_MemoryPage As Long = &H4C000000 ' 0x4C aa bb xx
    Public Const AT_Write_EEPROM_MemoryPage As Long = &HC2000000 ' 0xC2 aa bb xx
    Public Const AT_Write_EEPROM As Long = &HC0000000 ' 0xC0 00 aa dd
    Public Const AT_Write_Fuse_bits As Long = &HACA00000 ' 0xAC A0 xx xx
    Public Const AT_Write_Fuse_High_bits As Long = &HACA80000 ' 0xAC A8 xx xx
    Public Const AT_Write_Extended_Fuse_Bits As Long = &HACA40000 ' 0xAC A4 xx xx
    Public Const AT_Write_Lock_bits As Long = &HACE00000 ' 0xAC E0 xx xx
    '-----------------------------------------------------------------------------
    ' Definitionen
    '-----------------------------------------------------------------------------
    Public Const AT_4500microSecConst = 1778 '
    ''' <summary>
    ''' Serves as the blank flash word. Intel_ReadWord fills unused cells with it, AT_WriteFlash
    ''' skips words or pages made only of it, and Intel_WriteWord leaves out chunks of it.
    ''' </summary>
    Public Const FT_USBBuffer As Integer = 65535

    ''' <summary>
    ''' Bit masks for the FTDI data pins. No value is assigned to any of them in this module, so
    ''' they must be set before the first ISP call, because every sample AT_Add_Command builds and
    ''' every reply the decoders test is made from them.
    ''' </summary>
    Public AT_PowerOn As Byte '
    Public AT_Reset_Leaf As Byte
    Public AT_SCK_High As Byte
    Public AT_SCK_Low As Byte '
    Public AT_MISO As Byte
    Public AT_MOSI As Byte
    Public AT_LBit_New As Byte
    ''' <summary>
    ''' Last lock byte read back. AT_OpenDevice sets it and the three fuse counterparts to &amp;HFF
    ''' before reading, so a byte the device file leaves out keeps every bit unprogrammed.
    ''' </summary>
    Public AT_LBit_Last As Byte
    Public AT_LBit_Flash As Byte
    ''' <summary>
    ''' Indexes into AVR.Flag: lock bits take 0-7, low fuse 8-15, high fuse 16-23 and extended fuse
    ''' 24-31. Each index is the group base plus the bit number, so high-fuse bit 3 is 19.
    ''' </summary>
    Public Const AT_LBit0 As Byte = 0
    Public Const AT_LBit1 As Byte = 1
    Public Const AT_LBit2 As Byte = 2
    Public Const AT_LBit3 As Byte = 3
    Public Const AT_LBit4 As Byte = 4
    Public Const AT_LBit5 As Byte = 5
    Public Const AT_LBit6 As Byte = 6
    Public Const AT_LBit7 As Byte = 7
    Public AT_FLowBit_New As Byte
    Public AT_FLowBit_Last As Byte
    Public AT_FLowBit_Flash As Byte
    Public Const AT_FLowBit0 As Byte = 8
    Public Const AT_FLowBit1 As Byte = 9
    Public Const AT_FLowBit2 As Byte = 10
    Public Const AT_FLowBit3 As Byte = 11
    Public Const AT_FLowBit4 As Byte = 12
    Public Const AT_FLowBit5 As Byte = 13
    Public Const AT_FLowBit6 As Byte = 14
    Public Const AT_FLowBit7 As Byte = 15
    Public AT_FHighBit_New As Byte
    Public AT_FHighBit_Last As Byte
    Public AT_FHighBit_Flash As Byte
    Public Const AT_FHighBit0 As Byte = 16
    Public Const AT_FHighBit1 As Byte = 17
    Public Const AT_FHighBit2 As Byte = 18
    Public Const AT_FHighBit3 As Byte = 19
    Public Const AT_FHighBit4 As Byte = 20
    Public Const AT_FHighBit5 As Byte = 21
    Public Const AT_FHighBit6 As Byte = 22
    Public Const AT_FHighBit7 As Byte = 23
    Public AT_FExtBit_New As Byte
    Public AT_FExtBit_Last As Byte
    Public AT_FExtBit_Flash As Byte
    Public Const AT_FExtBit0 As Byte = 24
    Public Const AT_FExtBit1 As Byte = 25
    Public Const AT_FExtBit2 As Byte = 26
    Public Const AT_FExtBit3 As Byte = 27
    Public Const AT_FExtBit4 As Byte = 28
    Public Const AT_FExtBit5 As Byte = 29
    Public Const AT_FExtBit6 As Byte = 30
    Public Const AT_FExtBit7 As Byte = 31
    '-- Variablen
    Public FLSPIENMask As Byte '
    ''' <summary>
    ''' ANDed into the low, high and extended fuse bytes as they are read. AT_OpenDevice clears the
    ''' bit of each fuse named SPIEN, so that bit always lands in the *_Last field as 0, the
    ''' programmed state.
    ''' </summary>
    Public FHSPIENMask As Byte '
    Public FXSPIENMask As Byte '
    ''' <summary>
    ''' True only while AT_SetFuseChecks is setting the fuse check boxes.
    ''' </summary>
    Public AT_CheckChangeStop As Boolean
    ''' <summary>
    ''' Starting value of FT_BaudRate. That rate is used for reads and is the ceiling for the write
    ''' rates in AT_WriteFlash and AT_WriteEEPROM.
    ''' </summary>
    Public FT_SecBaudRate As Integer = 248

    Public Pins(12) As Pin

    Public FT_FuseReprog As Boolean = False '


    ''' <summary>
    ''' The single FTDI handle that every transfer goes through; this module only sets its bit mode
    ''' and baud rate, so it has to be open already.
    ''' </summary>
    Public FT_Device As New FTDI
    Public FT_Description As String = ""
    Public FT_BaudRate As Integer = FT_SecBaudRate
    ''' <summary>
    ''' Direction mask passed to SetBitMode by AT_Power_on; set bits become outputs.
    ''' </summary>
    Public FT_IOMask As Byte = 0
    ''' <summary>
    ''' Pin samples from the last AT_CommandEx, reallocated on each call to the transmitted count
    ''' plus one element.
    ''' </summary>
    Public FT_InBuffer() As Byte
    ''' <summary>
    ''' Holds 64001 bytes. The write routines stop filling near 63347 so that a batch, together with
    ''' the closing byte AT_CommandEx adds, stays inside it.
    ''' </summary>
    Public FT_OutBuffer(64000) As Byte
    ''' <summary>
    ''' Byte counts reported by the last FTDI Write and Read; AT_CommandEx compares them.
    ''' </summary>
    Public trasmited As Integer
    Public recived As Integer
    ''' <summary>
    ''' The current target: filled by AT_OpenDevice and read by every other routine in the module.
    ''' </summary>
    Public AVR As AT_Device_Struct
    Public AVR_Soll As AT_Device_Struct

    ''' <summary>
    ''' Full text of the loaded .dev file, searched key by key by AT_Get_Name.
    ''' </summary>
    Public FT_FlagSetup As String
    ''' <summary>
    ''' Start time of a write, used for the elapsed time in the summary line.
    ''' </summary>
    Public TempTime As DateTime

    Public ProgClose As Boolean = True

    ''' <summary>
    ''' Holds the UFFSt entries from AT_Get_All_UFF in file order; AT_Fuses2UFF matches against
    ''' them.
    ''' </summary>
    Public UFFArray As New ArrayList

    ''' <summary>
    ''' Returns True unless the echo check or the device-file lookup fails. In either failure the
    ''' pins are released through AT_AllOff and a message box is shown. On success, AVR, the SPIEN
    ''' masks, the UFF lists, the *_Last fuse bytes and the FuseMap labels are all refreshed from
    ''' the device and its file.
    ''' </summary>
    Public Function AT_OpenDevice() As Boolean
        Dim i As UInt16
        Dim OutBufferPointer As UInt16 = 0
        Dim InBufferPointer As UInt16 = 0
        Dim TempString As String
        ' Creates thirty-two name slots, one per AT_LBit0..AT_FExtBit7 index.
        AVR.Flag = New String(31) {}
        '*-- Standartwerte ---------------------------------------------------------*
        AT_OpenDevice = True
        ' The target spends 400 ms in the reset-exit state and then 100 ms powered before the
        ' first command is clocked.
        AT_Reset_exit()
        Thread.Sleep(400)
        AT_Power_on()
        Thread.Sleep(100)
        '*-- Speicher Adressieren -------------------------------------------------*
        AT_Add_Command(AT_Programming_Enable, OutBufferPointer)
        ' Programming enable and the three signature reads share one transfer, so the replies are
        ' decoded below in exactly this queue order.
        AT_Add_Command(AT_Signatur_0, OutBufferPointer) 'ISP: 0x30 00 00 xx
        AT_Add_Command(AT_Signatur_1, OutBufferPointer) 'ISP: 0x30 00 01 xx
        AT_Add_Command(AT_Signatur_2, OutBufferPointer) 'ISP: 0x30 00 02 xx
        ' Sends four commands: 256 bytes plus the closing byte.
        AT_CommandEx(OutBufferPointer)
        ' The first frame is the programming-enable reply. Taking Right 4 and then Left 2 of its
        ' hex form picks bits 15..8, so a frame &HFFFF5300 gives 5300 and then 53, the only value
        ' accepted.
        TempString = Left(Right(Hex(AT_Get_Next_Integer(InBufferPointer)), 4), 2)
        If TempString <> "53" Then
            '*-- Check2: Check Programming_Enable -----------------------------------*
            AT_OpenDevice = False
            AT_AllOff()
            MsgBox("Fehler Beim Öffnen ! Antwort: " & TempString)
        Else
            '*-- Device-suche -----------------------------------------------------*
            TempString = Right("0" & Hex(AT_Get_Next_Answer(InBufferPointer)), 2) & Right("0" & Hex(AT_Get_Next_Answer(InBufferPointer)), 2) & Right("0" & Hex(AT_Get_Next_Answer(InBufferPointer)), 2)
            ' The three signature replies, each padded to two hex digits, form the file name.
            ' Bytes &H12, &H34 and &H05 give 123405, which is looked up as Path_Own plus
            ' 123405.dev.
            If Not My.Computer.FileSystem.FileExists(AVR_FTDI.Path_Own & TempString & ".dev") Then
                '*-- Check3: Check Device in Device-Liste -----------------------------*
                AT_OpenDevice = False
                AT_AllOff()
                MsgBox("Das Device mit der Signatur " & TempString & " ist unbekannt !")
            Else
                ' Encoding.Default reads the file in the system code page; from here on every
                ' setting is taken from FT_FlagSetup through AT_Get_Name.
                FT_FlagSetup = My.Computer.FileSystem.ReadAllText(AVR_FTDI.Path_Own & TempString & ".dev", System.Text.Encoding.Default)
                '*-- Allgemeine Daten ---------------------------------------------------*
                AVR.Name = AT_Get_Name("Name") 'Name der AVR auslesen
                ' Val parses the leading number of each value. A missing key yields "" and
                ' therefore 0, which would leave the buffers below empty.
                AVR.FLASH = Val(AT_Get_Name("FLASH")) 'Falshgrößs
                AVR.EEPROM = Val(AT_Get_Name("EEPROM")) 'EEPROMgröße
                AVR.SRAM = Val(AT_Get_Name("SRAM"))
                AVR.FLASHblock = Val(AT_Get_Name("FLASHblock"))
                AVR.EEPROMblock = Val(AT_Get_Name("EEPROMblock"))
                AVR.Description = AT_Get_Name("Description")
                AVR.Calib0 = AT_Get_Name("Calib0")
                AVR.Calib1 = AT_Get_Name("Calib1")
                AVR.Calib2 = AT_Get_Name("Calib2")
                AVR.Calib3 = AT_Get_Name("Calib3")
                '*-- Kontrollausgabe -------------------------------------------------*
                FLSPIENMask = &HFF 'Wenn SPIEN unprogr. oder unzulässig reprog. geschieht hier Masking
                FHSPIENMask = &HFF
                FXSPIENMask = &HFF
                ' Each pass fills the same bit of all four bytes. For example, i = 3 fills
                ' Flag(3), Flag(11), Flag(19) and Flag(27) from LBit3, FLowBit3, FHighBit3 and
                ' FExtBit3.
                For i = 0 To 7
                    AVR.Flag(AT_LBit0 + i) = AT_Get_Name("LBit" & i.ToString)
                    AVR.Flag(AT_FLowBit0 + i) = AT_Get_Name("FLowBit" & i.ToString)
                    AVR.Flag(AT_FHighBit0 + i) = AT_Get_Name("FHighBit" & i.ToString)
                    AVR.Flag(AT_FExtBit0 + i) = AT_Get_Name("FExtBit" & i.ToString)

                    ' A fuse named SPIEN has its bit removed from the mask: FLowBit2 named SPIEN
                    ' turns FLSPIENMask into &HFF - 4 = &HFB.
                    If AVR.Flag(AT_FLowBit0 + i) = "SPIEN" Then FLSPIENMask = FLSPIENMask - (2 ^ i)
                    If AVR.Flag(AT_FHighBit0 + i) = "SPIEN" Then FHSPIENMask = FHSPIENMask - (2 ^ i)
                    If AVR.Flag(AT_FExtBit0 + i) = "SPIEN" Then FXSPIENMask = FXSPIENMask - (2 ^ i)
                Next
                '**************************************************************************
                AT_Get_All_UFF()
                '*-- Speicrplatz allokieren -------------------------------------------*
                ReDim AVR.FLASHBuffer(AVR.FLASH - 1)
                ReDim AVR.EEPROMBuffer(AVR.EEPROM - 1)
                ' A new batch starts here. Read commands are queued only for bytes with a bit-0
                ' name and for calibration bytes with a name, and the replies below are taken in
                ' the same order and under the same conditions, so both lists must change
                ' together.
                OutBufferPointer = 0
                InBufferPointer = 0
                If AVR.Flag(AT_FLowBit0) <> "" Then AT_Add_Command(AT_Read_Fuse_bits, OutBufferPointer)
                If AVR.Flag(AT_FHighBit0) <> "" Then AT_Add_Command(AT_Read_Fuse_High_bits, OutBufferPointer)
                If AVR.Flag(AT_FExtBit0) <> "" Then AT_Add_Command(AT_Read_Extended_Fuse_Bits, OutBufferPointer)
                If AVR.Flag(AT_LBit0) <> "" Then AT_Add_Command(AT_Read_Lock_bits, OutBufferPointer)
                If AVR.Calib0 <> "" Then AT_Add_Command(AT_Read_Calibration_Byte_0, OutBufferPointer)
                If AVR.Calib1 <> "" Then AT_Add_Command(AT_Read_Calibration_Byte_1, OutBufferPointer)
                If AVR.Calib2 <> "" Then AT_Add_Command(AT_Read_Calibration_Byte_2, OutBufferPointer)
                If AVR.Calib3 <> "" Then AT_Add_Command(AT_Read_Calibration_Byte_3, OutBufferPointer)
                ' Bytes not read below keep &HFF, with every bit unprogrammed.
                AT_LBit_Last = &HFF
                AT_FLowBit_Last = &HFF
                AT_FHighBit_Last = &HFF
                AT_FExtBit_Last = &HFF
                '*--- Lies Speicher -------------------------------------------------*
                AT_CommandEx(OutBufferPointer)
                ' These helpers store into the *_Last fields and apply the SPIEN masks as they go.
                If AVR.Flag(AT_FLowBit0) <> "" Then AT_Get_Next_AsFLowByte(InBufferPointer)
                If AVR.Flag(AT_FHighBit0) <> "" Then AT_Get_Next_AsFHighByte(InBufferPointer)
                If AVR.Flag(AT_FExtBit0) <> "" Then AT_Get_Next_AsFExtByte(InBufferPointer)
                If AVR.Flag(AT_LBit0) <> "" Then AT_Get_Next_AsLockByte(InBufferPointer)
                If AVR.Calib0 <> "" Then AVR.VolCalib0 = AT_Get_Next_Answer(InBufferPointer)
                If AVR.Calib1 <> "" Then AVR.VolCalib1 = AT_Get_Next_Answer(InBufferPointer)
                If AVR.Calib2 <> "" Then AVR.VolCalib2 = AT_Get_Next_Answer(InBufferPointer)
                If AVR.Calib3 <> "" Then AVR.VolCalib3 = AT_Get_Next_Answer(InBufferPointer)
                '*-- Aktualisiren der Fuse-Maske ------------------------------------*
                AT_Read2FuseMap()
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the flash in blocks of 256 words, one transfer per block, into AVR.FLASHBuffer,
    ''' showing each block in InfoBox and advancing the progress bar. The block count is FLASH
    ''' &gt;&gt; 8, so FLASH 4096 gives 16 transfers.
    ''' </summary>
    Public Function AT_ReadFlash() As Boolean
        Dim i, j As Integer
        Dim OutBufferPointer, InBufferPointer As UInt16
        ' Reads use the full FT_BaudRate; a preceding write may have left a lower rate set.
        FT_Device.SetBaudRate(FT_BaudRate)
        AVR_FTDI.Fortschritt.Value = 0
        AVR_FTDI.Fortschritt.Maximum = AVR.FLASH >> 8
        AVR_FTDI.InfoBox.AppendText(vbNewLine & "*** Lese Flash ***" & vbNewLine)
        AVR_FTDI.InfoBox.Refresh()
        AVR_FTDI.InfoBox.ScrollToCaret()
        For i = 0 To (AVR.FLASH >> 8) - 1 '256 Page to be read, 1
            OutBufferPointer = 0 'Pointer to the Buffer for outgoing Data
            InBufferPointer = 0 ''Pointer to the Buffer for incomming Data
            For j = 0 To 255 'Zur Ausgabe werden Lo und Hi in einen Wert zusammen gepackt
                ' The word address i * 256 + j lands in bits 23..8: i = 2 and j = 5 give word
                ' &H205 and the high-byte read &H28020500. The high read is queued before the low
                ' read because the decode below takes the first reply as the high byte. The 512
                ' commands fill 32768 bytes.
                AT_Add_Command(AT_Read_Program_Memory_High + ((i * (256 * 256)) + (j * 256)), OutBufferPointer)
                AT_Add_Command(AT_Read_Program_Memory_Low + ((i * (256 * 256)) + (j * 256)), OutBufferPointer)
                'Es wir alteernierend Lo und Hi abgefragt
            Next
            AT_CommandEx(OutBufferPointer)
            For j = 0 To 255 'H-16-bit-Messwert 
                ' Two replies make one word, high first, so &H12 then &H34 give &H1234. The
                ' operands are evaluated left to right, which keeps the two calls in queue order.
                AVR.FLASHBuffer(i * 256 + j) = AT_Get_Next_Answer(InBufferPointer) * 256 + AT_Get_Next_Answer(InBufferPointer)
            Next
            ' Progress counts finished blocks against a maximum of FLASH >> 8.
            AVR_FTDI.Fortschritt.Value = i + 1
            ' Count 255 is the last offset, so the dump covers all 256 words of the block.
            DumpFlash(i * 256, 255, AVR.FLASHBuffer)
        Next
    End Function
    '*-- write Flash --------------------------------------------------------------*
    Public Function AT_WriteFlash(ByRef Daten As Array) As Boolean
        ' Programs every word of Daten that is not blank and verifies it by read-back within the
        ' same transfer, returning False at the first mismatch. It first lists the targets in
        ' Writes: single word indexes when FLASHblock is 0, otherwise the start index of each page
        ' that is not all 65535. Batches run at WriteBaudRate, which is never above FT_BaudRate,
        ' so each clock-low pause byte queued after a write lasts at least as long as at the read
        ' rate.
        Dim Writes(4096) As Integer
        Dim pointer, dataread, BlankPageSum, WriteBaudRate, write, N1, i, Row, Col, NumOfWrites As Integer
        ' Writes has room for 4097 entries and ends with the sentinel FLASH after the last listed
        ' one. Comp(k) is the FT_OutBuffer offset where the read-back of entry k starts, and the
        ' replies are looked up from that same offset in FT_InBuffer.
        Dim Comp(4095) As Integer
        Dim OutBufferPointer, InBufferPointer As UInt16
        pointer = 0
        TempTime = Now
        If AVR.FLASHblock = 0 Then
            ' AT_4500microSecConst, which is 1778, is the rate for word-at-a-time writes.
            WriteBaudRate = AT_4500microSecConst
            For i = 0 To AVR.FLASH - 1
                ' 65535 marks a cell Intel_ReadWord found empty, so only words that carry data are
                ' listed; a file holding words 0 to 9 lists ten entries.
                If Daten(i) <> FT_USBBuffer Then
                    Writes(pointer) = i
                    pointer = pointer + 1
                End If
            Next
        Else
            ' Paged writes scale the rate by 1.5 times the page size: FLASHblock 32 gives 1778 *
            ' 32 * 3 / 2 = 85344, unless FT_BaudRate is lower.
            WriteBaudRate = (AT_4500microSecConst * AVR.FLASHblock * 3) / 2
            ' BlankPageSum holds the sum of an all-blank page, 65535 * FLASHblock. No word
            ' exceeds 65535, so the sum matches only when every word is blank; FLASHblock 32 gives
            ' 2097120.
            BlankPageSum = FT_USBBuffer * AVR.FLASHblock
            ' Steps through page starts 0, 32, 64 and so on when FLASHblock is 32, and the inner
            ' loop sums the words of that page.
            For i = 0 To AVR.FLASH - 1 Step AVR.FLASHblock
                dataread = 0
                For Col = 0 To AVR.FLASHblock - 1
                    dataread = dataread + Daten(i + Col)
                Next
                If dataread <> BlankPageSum Then
                    Writes(pointer) = i
                    pointer = pointer + 1
                End If
            Next
        End If
        ' The sentinel lets DumpFlash compute the span up to the next listed entry, even after the
        ' last real one.
        Writes(pointer) = AVR.FLASH
        AVR_FTDI.Fortschritt.Value = 0
        ' Progress runs over the number of listed entries; pointer then becomes the last valid
        ' index, or -1 when nothing is to be written.
        AVR_FTDI.Fortschritt.Maximum = pointer
        pointer = pointer - 1
        If WriteBaudRate > FT_BaudRate Then WriteBaudRate = FT_BaudRate ' wenn Samplerate höher als Baudrate
        AT_WriteFlash = True
        AVR_FTDI.InfoBox.AppendText(vbNewLine & "*** Programmiere FLASH ***" & vbNewLine)
        AVR_FTDI.InfoBox.Refresh()
        AVR_FTDI.InfoBox.ScrollToCaret()
        OutBufferPointer = 0
        InBufferPointer = 0
        write = 0
        dataread = 0
        N1 = 0
        ' With pointer at -1 nothing is sent and the function returns True.
        If pointer >= 0 Then
            If AVR.FLASHblock = 0 Then
                ' The data byte goes in bits 7..0 and the word address in bits 23..8: word &H10
                ' holding &H1234 gives &H40001034 and then &H48001012. This first word gets no
                ' read-back, so the loop below can always read one word behind the one it writes.
                AT_Add_Command(AT_Write_Program_Memory_Low + Writes(N1) * 256 + Daten(Writes(N1)) Mod 256, OutBufferPointer)
                AT_Add_Command(AT_Write_Program_Memory_High + Writes(N1) * 256 + (Daten(Writes(N1)) >> 8), OutBufferPointer)
                AT_SCKPause(64, OutBufferPointer)
                N1 = N1 + 1
                ' N1 counts words queued for writing, dataread counts words queued for read-back,
                ' and write marks the first word not yet verified. The loop exits when N1 equals
                ' dataread after a batch.
                Do Until N1 = dataread
                    ' Writes word N1, pauses for 64 clock-low bytes, then reads back word
                    ' dataread, which trails by one. Each word therefore has its own pause and one
                    ' further write behind it before it is read. The 360-byte margin keeps the
                    ' following steps within 63347.
                    Do Until OutBufferPointer + 360 > 63347 Or N1 > pointer
                        AT_Add_Command(AT_Write_Program_Memory_Low + Writes(N1) * 256 + Daten(Writes(N1)) Mod 256, OutBufferPointer)
                        AT_Add_Command(AT_Write_Program_Memory_High + Writes(N1) * 256 + (Daten(Writes(N1)) >> 8), OutBufferPointer)
                        AT_SCKPause(64, OutBufferPointer)
                        ' Comp is taken after the pause, at the start of the read-back of the
                        ' trailing word.
                        Comp(dataread) = OutBufferPointer 'Werte zum vergleichen
                        ' The low byte is read first, so the verify below finds it at Comp + 1 and
                        ' the high byte, 64 bytes later, at Comp + 65.
                        AT_Add_Command(AT_Read_Program_Memory_Low + Writes(dataread) * 256, OutBufferPointer)
                        AT_Add_Command(AT_Read_Program_Memory_High + Writes(dataread) * 256, OutBufferPointer)
                        N1 = N1 + 1
                        dataread = dataread + 1
                    Loop
                    ' A last write that still fits is queued without read-back; the loop below
                    ' then reads back the words that trail.
                    If OutBufferPointer + 196 < 63347 And N1 <= pointer Then
                        AT_Add_Command(AT_Write_Program_Memory_Low + Writes(N1) * 256 + Daten(Writes(N1)) Mod 256, OutBufferPointer)
                        AT_Add_Command(AT_Write_Program_Memory_High + Writes(N1) * 256 + (Daten(Writes(N1)) >> 8), OutBufferPointer)
                        AT_SCKPause(64, OutBufferPointer)
                        N1 = N1 + 1
                    End If
                    ' Queues read-backs until every written word has one, or until the buffer is
                    ' full.
                    Do Until OutBufferPointer + 196 > 63347 Or dataread = N1
                        Comp(dataread) = OutBufferPointer
                        AT_Add_Command(AT_Read_Program_Memory_Low + Writes(dataread) * 256, OutBufferPointer) ' Low-Bit
                        AT_Add_Command(AT_Read_Program_Memory_High + Writes(dataread) * 256, OutBufferPointer) ' Hi-Bit
                        dataread = dataread + 1
                    Loop
                    ' The whole batch, read-backs included, runs at the write rate.
                    FT_Device.SetBaudRate(WriteBaudRate)
                    AT_CommandEx(OutBufferPointer)
                    ' Dumps from the first word verified in this batch up to the word before the
                    ' next listed entry: Writes(write) = &H100 and Writes(dataread) = &H140 give
                    ' Count &H3F.
                    DumpFlash(Writes(write), Writes(dataread) - Writes(write) - 1, Daten)
                    For i = write To dataread - 1
                        ' AT_Get_Answer starts one byte past Comp and scans to the next sync
                        ' sample; the last eight sampled bits of that frame are the byte read
                        ' back. The low read is the first frame and the high read the next, hence
                        ' the offsets +1 and +65.
                        If Daten(Writes(i)) Mod 256 <> AT_Get_Answer(Comp(i) + 1) Or Daten(Writes(i)) >> 8 <> AT_Get_Answer(Comp(i) + 65) Then
                            AVR_FTDI.InfoBox.AppendText("!!! Fehler beim Schreiben !!!" & vbNewLine)
                            Return False
                        End If
                    Next
                    ' The next batch begins verifying where this one stopped, with a fresh buffer.
                    write = dataread
                    OutBufferPointer = 0
                    InBufferPointer = 0
                    AVR_FTDI.Fortschritt.Value = dataread
                Loop
                ' Reports two bytes for each listed word.
                AVR_FTDI.InfoBox.AppendText(((pointer + 1) * 2).ToString & "Byte in " & Left((Now - TempTime).ToString, 11) & " geschrieben und geprüft" & vbNewLine)
            Else
                ' NumOfWrites is how many page read-backs of 128 * FLASHblock bytes fit beside one
                ' page: FLASHblock 32 gives Int((63347 - 4096 - 64) / 4096) = 14.
                NumOfWrites = Int((63347 - (AVR.FLASHblock * 128) - 64) / (AVR.FLASHblock * 128)) 'serhamische Klammern um n->
                'Super Kompliziert
                Do Until N1 = dataread And N1 > pointer
                    ' When at least NumOfWrites pages are waiting for read-back, that many are
                    ' queued and this batch runs at FT_BaudRate; otherwise it runs at
                    ' WriteBaudRate.
                    If N1 - dataread >= NumOfWrites Then
                        For i = 1 To NumOfWrites
                            Comp(dataread) = OutBufferPointer
                            For Col = 0 To AVR.FLASHblock - 1 'Spalten des Blocks
                                AT_Add_Command(AT_Read_Program_Memory_Low + (Writes(dataread) + Col) * 256, OutBufferPointer)
                                AT_Add_Command(AT_Read_Program_Memory_High + (Writes(dataread) + Col) * 256, OutBufferPointer)
                            Next
                            dataread = dataread + 1
                        Next
                        FT_Device.SetBaudRate(FT_BaudRate)
                    Else
                        FT_Device.SetBaudRate(WriteBaudRate)
                    End If
                    If N1 <= pointer Then
                        ' Page load puts the column in bits 15..8 and a data byte in bits 7..0:
                        ' column 3 holding &H1234 gives &H40000334 and &H48000312. The page write
                        ' then carries the page start word, so &H40 gives &H4C004000.
                        For Col = 0 To AVR.FLASHblock - 1
                            AT_Add_Command(AT_Load_Program_MemoryPage_Low + Col * 256 + Daten(Writes(N1) + Col) Mod 256, OutBufferPointer)
                            AT_Add_Command(AT_Load_Program_MemoryPage_High + Col * 256 + (Daten(Writes(N1) + Col) >> 8), OutBufferPointer)
                        Next
                        AT_Add_Command(AT_Write_Program_MemoryPage + Writes(N1) * 256, OutBufferPointer)
                        N1 = N1 + 1
                    End If
                    ' Each pass pauses 96 clock-low bytes per page word after the previous page
                    ' write, reads back the page before (dataread trails N1 by one), then loads
                    ' and writes page N1. At 352 bytes per page word, the margin covers the pause,
                    ' the read-back and the load.
                    Do Until OutBufferPointer + AVR.FLASHblock * 352 > 63283 Or N1 > pointer
                        AT_SCKPause(96 * AVR.FLASHblock, OutBufferPointer)
                        ' Comp marks where this page's read-back starts; FLASHblock pairs of low
                        ' and high reads follow.
                        Comp(dataread) = OutBufferPointer
                        For Col = 0 To AVR.FLASHblock - 1 'Zu vergleichende Werte einlesen
                            AT_Add_Command(AT_Read_Program_Memory_Low + (Writes(dataread) + Col) * 256, OutBufferPointer)
                            AT_Add_Command(AT_Read_Program_Memory_High + (Writes(dataread) + Col) * 256, OutBufferPointer)
                        Next
                        For Col = 0 To AVR.FLASHblock - 1
                            AT_Add_Command(AT_Load_Program_MemoryPage_Low + Col * 256 + Daten(Writes(N1) + Col) Mod 256, OutBufferPointer)
                            AT_Add_Command(AT_Load_Program_MemoryPage_High + Col * 256 + (Daten(Writes(N1) + Col) >> 8), OutBufferPointer)
                        Next
                        AT_Add_Command(AT_Write_Program_MemoryPage + Writes(N1) * 256, OutBufferPointer)
                        N1 = N1 + 1
                        dataread = dataread + 1
                        ' After the last page, one more pause is added so that a pause also
                        ' follows that final page write.
                        If OutBufferPointer + AVR.FLASHblock * 96 < 63347 And N1 > pointer Then
                            AT_SCKPause(96 * AVR.FLASHblock, OutBufferPointer)
                        End If
                    Loop
                    ' Runs only once every page is written (N1 > pointer), queuing the remaining
                    ' read-backs; while pages remain, those read-backs wait for the next batch.
                    Do Until OutBufferPointer + AVR.FLASHblock * 128 > 63347 Or dataread = N1 Or N1 <= pointer
                        Comp(dataread) = OutBufferPointer
                        For Col = 0 To AVR.FLASHblock - 1
                            AT_Add_Command(AT_Read_Program_Memory_Low + (Writes(dataread) + Col) * 256, OutBufferPointer)
                            AT_Add_Command(AT_Read_Program_Memory_High + (Writes(dataread) + Col) * 256, OutBufferPointer)
                        Next
                        dataread = dataread + 1
                    Loop
                    AT_CommandEx(OutBufferPointer)
                    For Row = write To dataread - 1
                        For Col = 0 To AVR.FLASHblock - 1
                            ' Each page word has two 64-byte reads, so column Col's low reply is
                            ' at Comp + 1 + 128 * Col and its high reply 64 bytes later; Col 2
                            ' uses +257 and +321.
                            If Daten(Writes(Row) + Col) Mod 256 <> AT_Get_Answer(Comp(Row) + 1 + (128 * Col)) Or Daten(Writes(Row) + Col) >> 8 <> AT_Get_Answer(Comp(Row) + 65 + (128 * Col)) Then
                                AVR_FTDI.InfoBox.AppendText("!!! Fehler beim Schreiben !!!" & Col.ToString & vbNewLine)
                                ' Shows the failing row, the last listed index and the write
                                ' counter.
                                MsgBox(Row.ToString & " " & pointer.ToString & " " & N1.ToString)
                                Return False
                            End If
                        Next
                    Next
                    write = dataread
                    OutBufferPointer = 0
                    InBufferPointer = 0
                    AVR_FTDI.Fortschritt.Value = dataread
                Loop
                ' Reports FLASHblock words of two bytes for each listed page: 10 pages of 32 words
                ' give 640 bytes.
                AVR_FTDI.InfoBox.AppendText((AVR.FLASHblock * (pointer + 1) * 2).ToString & "Byte in " & Left((Now - TempTime).ToString, 11) & " geschrieben und geprüft" & vbNewLine)
            End If

        End If
    End Function
    '*-- read EEProm --------------------------------------------------------------*
    Public Function AT_ReadEEPROM() As Boolean
        ' Reads the EEPROM byte by byte at FT_BaudRate into AVR.EEPROMBuffer and dumps it to
        ' InfoBox. Up to 512 bytes go in one transfer; larger sizes go in steps of 512, so EEPROM
        ' 1024 takes two transfers of 32768 bytes each.
        Dim i, j As Integer
        Dim OutBufferPointer, InBufferPointer As UInt16
        OutBufferPointer = 0
        InBufferPointer = 0
        FT_Device.SetBaudRate(FT_BaudRate)
        AVR_FTDI.InfoBox.AppendText(vbNewLine & "*** Lese EEPROM ***" & vbNewLine)
        AVR_FTDI.InfoBox.Refresh()
        AVR_FTDI.InfoBox.ScrollToCaret()
        If AVR.EEPROM > 512 Then
            AVR_FTDI.Fortschritt.Value = 0
            AVR_FTDI.Fortschritt.Maximum = AVR.EEPROM
            For i = 0 To AVR.EEPROM - 1 Step 512
                OutBufferPointer = 0
                InBufferPointer = 0
                For j = 0 To 511
                    ' The byte address i + j goes in bits 23..8: address &H1A5 gives &HA001A500,
                    ' and the reply is the last byte of the frame.
                    AT_Add_Command(AT_Read_EEPROM + (i + j) * 256, OutBufferPointer)
                Next
                AT_CommandEx(OutBufferPointer)
                For j = 0 To 511
                    ' Replies come back in address order, one per command.
                    AVR.EEPROMBuffer(i + j) = AT_Get_Next_Answer(InBufferPointer)
                Next
                ' Progress counts bytes against a maximum of EEPROM.
                AVR_FTDI.Fortschritt.Value = i + 512
                DumpEEProm(i, 511, AVR.EEPROMBuffer)
            Next
        Else
            OutBufferPointer = 0
            InBufferPointer = 0
            ' At most 512 commands, or 32768 bytes, in a single batch.
            For j = 0 To AVR.EEPROM - 1
                AT_Add_Command(AT_Read_EEPROM + j * 256, OutBufferPointer)
            Next
            AT_CommandEx(OutBufferPointer)
            For j = 0 To AVR.EEPROM - 1
                AVR.EEPROMBuffer(j) = AT_Get_Next_Answer(InBufferPointer)
            Next
            InBufferPointer = 0
            DumpEEProm(0, AVR.EEPROM - 1, AVR.EEPROMBuffer)
        End If
    End Function
    '*-- write EEProm -------------------------------------------------------------*
    Public Function AT_WriteEEPROM(ByRef Daten As Array) As Boolean
        ' Programs every byte of Daten that is not &HFF and verifies it by read-back within the
        ' same transfer, returning False at the first mismatch. It mirrors AT_WriteFlash with
        ' bytes in place of words: entries are byte indexes when EEPROMblock is 0, otherwise the
        ' starts of pages that are not all &HFF. Each read-back is a single command, so reply
        ' offsets step by 64 rather than 128.
        Dim Writes(4096) As Integer
        Dim pointer, dataread, BlankPageSum, WriteBaudRate, write, N1, i, Row, Col As Integer
        Dim Comp(4095) As Integer
        Dim OutBufferPointer, InBufferPointer As UInt16
        pointer = 0
        TempTime = Now
        If AVR.EEPROMblock = 0 Then
            WriteBaudRate = AT_4500microSecConst
            For i = 0 To AVR.EEPROM - 1
                ' &HFF is what Intel_ReadByte stores in cells the file leaves out, so only bytes
                ' carrying data are listed.
                If Daten(i) <> &HFF Then
                    Writes(pointer) = i
                    pointer = pointer + 1
                End If
            Next
        Else
            ' Paged EEPROM writes scale the rate by the page size: EEPROMblock 4 gives 1778 * 4 =
            ' 7112, unless FT_BaudRate is lower.
            WriteBaudRate = AT_4500microSecConst * AVR.EEPROMblock
            ' BlankPageSum holds the sum of an all-blank page, 255 * EEPROMblock; EEPROMblock 4 gives
            ' 1020.
            BlankPageSum = 255 * AVR.EEPROMblock
            ' Steps through page starts by EEPROMblock, summing the bytes of each page for the
            ' blank test.
            For i = 0 To AVR.EEPROM - 1 Step AVR.EEPROMblock
                dataread = 0
                For Col = 0 To AVR.EEPROMblock - 1
                    dataread = dataread + Daten(i + Col)
                Next
                If dataread <> BlankPageSum Then
                    Writes(pointer) = i
                    pointer = pointer + 1
                End If
            Next
        End If
        ' The sentinel follows the last entry; pointer then becomes the last valid index.
        Writes(pointer) = AVR.EEPROM
        AVR_FTDI.Fortschritt.Value = 0
        AVR_FTDI.Fortschritt.Maximum = pointer
        pointer = pointer - 1
        If WriteBaudRate > FT_BaudRate Then WriteBaudRate = FT_BaudRate ' wenn Samplerate höher als Baudrate
        AT_WriteEEPROM = True
        AVR_FTDI.InfoBox.AppendText(vbNewLine & "*** Programmiere EEPROM ***" & vbNewLine)
        AVR_FTDI.InfoBox.Refresh()
        AVR_FTDI.InfoBox.ScrollToCaret()
        OutBufferPointer = 0
        InBufferPointer = 0
        write = 0
        dataread = 0
        N1 = 0
        If pointer >= 0 Then
            If AVR.EEPROMblock = 0 Then
                ' A byte write carries the address in bits 23..8 and the data in bits 7..0, so
                ' address &H1234 holding &H5A gives &HC012345A. The first byte gets no read-back,
                ' so the loop can read one behind.
                AT_Add_Command(AT_Write_EEPROM + Writes(N1) * 256 + Daten(Writes(N1)), OutBufferPointer)
                AT_SCKPause(64, OutBufferPointer)
                N1 = N1 + 1
                Do Until N1 = dataread
                    ' Writes byte N1, pauses for 64 clock-low bytes, then reads back byte
                    ' dataread, one behind. The 196-byte margin keeps the following steps within
                    ' 63347.
                    Do Until OutBufferPointer + 196 > 63347 Or N1 > pointer
                        AT_Add_Command(AT_Write_EEPROM + Writes(N1) * 256 + Daten(Writes(N1)), OutBufferPointer)
                        AT_SCKPause(64, OutBufferPointer)
                        Comp(dataread) = OutBufferPointer 'Werte zum vergleichen
                        AT_Add_Command(AT_Read_EEPROM + Writes(dataread) * 256, OutBufferPointer)
                        N1 = N1 + 1
                        dataread = dataread + 1
                    Loop
                    ' A last write that still fits goes without read-back; the drain loop below
                    ' catches up.
                    If OutBufferPointer + 128 < 63347 And N1 <= pointer Then
                        AT_Add_Command(AT_Write_EEPROM + Writes(N1) * 256 + Daten(Writes(N1)), OutBufferPointer)
                        AT_SCKPause(64, OutBufferPointer)
                        N1 = N1 + 1
                    End If
                    ' Queues the remaining read-backs until they are level with N1 or the buffer
                    ' is full.
                    Do Until OutBufferPointer + 128 > 63347 Or dataread = N1
                        Comp(dataread) = OutBufferPointer
                        AT_Add_Command(AT_Read_EEPROM + Writes(dataread) * 256, OutBufferPointer) ' Low-Bit
                        dataread = dataread + 1
                    Loop
                    ' The whole batch, read-backs included, runs at WriteBaudRate.
                    FT_Device.SetBaudRate(WriteBaudRate)
                    AT_CommandEx(OutBufferPointer)
                    For i = write To dataread - 1
                        ' With one read per byte, its reply starts at Comp + 1.
                        If Daten(Writes(i)) <> AT_Get_Answer(Comp(i) + 1) Then
                            AVR_FTDI.InfoBox.AppendText("!!! Fehler beim Schreiben !!!" & vbNewLine)
                            Return False
                        End If
                    Next
                    ' The next batch begins verifying where this one stopped.
                    write = dataread
                    OutBufferPointer = 0
                    InBufferPointer = 0
                    AVR_FTDI.Fortschritt.Value = dataread
                Loop
                AVR_FTDI.InfoBox.AppendText((pointer + 1).ToString & "Byte in " & Left((Now - TempTime).ToString, 11) & " geschrieben und geprüft" & vbNewLine)
            Else
                ' Loads every byte of the first page with its column in bits 15..8, writes the
                ' page at its start address and pauses 64 bytes per page byte; this page gets no
                ' read-back yet.
                For Col = 0 To AVR.EEPROMblock - 1 'Spalten des Blockes
                    AT_Add_Command(AT_Load_EEPROM_MemoryPage + Col * 256 + Daten(Writes(N1) + Col), OutBufferPointer)
                Next
                ' The page write uses the page start address, so a page at &H40 gives &HC2004000.
                AT_Add_Command(AT_Write_EEPROM_MemoryPage + Writes(N1) * 256, OutBufferPointer)
                AT_SCKPause(64 * AVR.EEPROMblock, OutBufferPointer)
                N1 = N1 + 1
                Do Until N1 = dataread
                    ' The same one-behind pattern runs per page: load and write page N1, pause,
                    ' then read back page dataread byte by byte. At 192 bytes per page byte, the
                    ' margin covers the load, the pause and the read-back.
                    Do Until OutBufferPointer + AVR.EEPROMblock * 192 > 63283 Or N1 > pointer
                        For Col = 0 To AVR.EEPROMblock - 1
                            AT_Add_Command(AT_Load_EEPROM_MemoryPage + Col * 256 + Daten(Writes(N1) + Col), OutBufferPointer)
                        Next
                        AT_Add_Command(AT_Write_EEPROM_MemoryPage + Writes(N1) * 256, OutBufferPointer)
                        AT_SCKPause(64 * AVR.EEPROMblock, OutBufferPointer)
                        Comp(dataread) = OutBufferPointer
                        For Col = 0 To AVR.EEPROMblock - 1
                            AT_Add_Command(AT_Read_EEPROM + (Writes(dataread) + Col) * 256, OutBufferPointer)
                        Next
                        N1 = N1 + 1
                        dataread = dataread + 1
                    Loop
                    ' A final page write that still fits goes without read-back.
                    If OutBufferPointer + AVR.EEPROMblock * 128 < 63283 And N1 <= pointer Then
                        For Col = 0 To AVR.EEPROMblock - 1
                            AT_Add_Command(AT_Load_EEPROM_MemoryPage + Col * 256 + Daten(Writes(N1) + Col), OutBufferPointer)
                        Next
                        AT_Add_Command(AT_Write_EEPROM_MemoryPage + Writes(N1) * 256, OutBufferPointer)
                        AT_SCKPause(64 * AVR.EEPROMblock, OutBufferPointer)
                        N1 = N1 + 1
                    End If
                    ' Queues the trailing page read-backs until they are level with N1 or the
                    ' buffer is full.
                    Do Until OutBufferPointer + AVR.EEPROMblock * 128 > 63283 Or dataread = N1
                        Comp(dataread) = OutBufferPointer
                        For Col = 0 To AVR.EEPROMblock - 1
                            AT_Add_Command(AT_Read_EEPROM + (Writes(dataread) + Col) * 256, OutBufferPointer)
                        Next
                        dataread = dataread + 1
                    Loop
                    ' The batch, read-backs included, runs at WriteBaudRate.
                    FT_Device.SetBaudRate(WriteBaudRate)
                    AT_CommandEx(OutBufferPointer)
                    For Row = write To dataread - 1
                        For Col = 0 To AVR.EEPROMblock - 1
                            ' Each page byte has one 64-byte read, so column Col's reply starts at
                            ' Comp + 1 + 64 * Col; Col 3 uses +193.
                            If Daten(Writes(Row) + Col) <> AT_Get_Answer(Comp(Row) + 1 + (64 * Col)) Then
                                AVR_FTDI.InfoBox.AppendText("!!! Fehler beim Schreiben !!!" & vbNewLine)
                                Return False
                            End If
                        Next
                    Next
                    write = dataread
                    OutBufferPointer = 0
                    InBufferPointer = 0
                    AVR_FTDI.Fortschritt.Value = dataread
                Loop
                ' Reports EEPROMblock bytes for each listed page.
                AVR_FTDI.InfoBox.AppendText((AVR.EEPROMblock * (pointer + 1)).ToString & "Byte in " & Left((Now - TempTime).ToString, 11) & " geschrieben und geprüft" & vbNewLine)
            End If
        End If
    End Function
    '*-- Erase --------------------------------------------------------------------*
    Public Function AT_Erase() As Boolean
        ' Sends chip erase, cycles the target through reset-exit and power-on with 20 ms waits,
        ' re-enables programming, and re-reads the present fuse, lock and calibration bytes before
        ' refreshing the FuseMap labels. It relies on AVR.Flag and the calibration names that
        ' AT_OpenDevice filled.
        Dim OutBufferPointer, InBufferPointer As UInt16
        OutBufferPointer = 0
        InBufferPointer = 0
        ' Chip erase goes alone in its own transfer, followed by a 20 ms wait before the reset
        ' cycle.
        AT_Add_Command(AT_Chip_Erase, OutBufferPointer)
        AT_CommandEx(OutBufferPointer)
        Thread.Sleep(20)
        AT_Reset_exit()
        Thread.Sleep(20)
        AT_Power_on()
        Thread.Sleep(20)
        OutBufferPointer = 0
        InBufferPointer = 0
        ' The reset cycle restarts the target, so programming enable is queued again ahead of the
        ' reads.
        AT_Add_Command(AT_Programming_Enable, OutBufferPointer)
        If AVR.Flag(AT_FLowBit0) <> "" Then AT_Add_Command(AT_Read_Fuse_bits, OutBufferPointer)
        If AVR.Flag(AT_FHighBit0) <> "" Then AT_Add_Command(AT_Read_Fuse_High_bits, OutBufferPointer)
        If AVR.Flag(AT_FExtBit0) <> "" Then AT_Add_Command(AT_Read_Extended_Fuse_Bits, OutBufferPointer)
        If AVR.Flag(AT_LBit0) <> "" Then AT_Add_Command(AT_Read_Lock_bits, OutBufferPointer)
        If AVR.Calib0 <> "" Then AT_Add_Command(AT_Read_Calibration_Byte_0, OutBufferPointer)
        If AVR.Calib1 <> "" Then AT_Add_Command(AT_Read_Calibration_Byte_1, OutBufferPointer)
        If AVR.Calib2 <> "" Then AT_Add_Command(AT_Read_Calibration_Byte_2, OutBufferPointer)
        If AVR.Calib3 <> "" Then AT_Add_Command(AT_Read_Calibration_Byte_3, OutBufferPointer)
        AT_CommandEx(OutBufferPointer)
        ' Discards the programming-enable reply so the reads that follow line up with their queued
        ' commands.
        AT_Get_Next_Answer(InBufferPointer)
        If AVR.Flag(AT_FLowBit0) <> "" Then AT_Get_Next_AsFLowByte(InBufferPointer)
        If AVR.Flag(AT_FHighBit0) <> "" Then AT_Get_Next_AsFHighByte(InBufferPointer)
        If AVR.Flag(AT_FExtBit0) <> "" Then AT_Get_Next_AsFExtByte(InBufferPointer)
        If AVR.Flag(AT_LBit0) <> "" Then AT_Get_Next_AsLockByte(InBufferPointer)
        If AVR.Calib0 <> "" Then AVR.VolCalib0 = AT_Get_Next_Answer(InBufferPointer)
        If AVR.Calib1 <> "" Then AVR.VolCalib1 = AT_Get_Next_Answer(InBufferPointer)
        If AVR.Calib2 <> "" Then AVR.VolCalib2 = AT_Get_Next_Answer(InBufferPointer)
        If AVR.Calib3 <> "" Then AVR.VolCalib3 = AT_Get_Next_Answer(InBufferPointer)
        AT_Read2FuseMap()
    End Function

#Region "*** ISP-Prog Functionen"
    'Sendet ein ISP-Long als SPI
    Public Sub AT_Add_Command(ByVal Command As Long, ByRef OutBufferPointer As UInt16)
        ' Serialises bit 31 down to bit 0. For each bit it writes a clock-low byte and then a
        ' clock-high byte, both carrying AT_MOSI when the bit is 1, so every command takes exactly
        ' 64 bytes and the pointer advances by 64. &HA0000000 sets MOSI only on bytes 0, 1, 4 and
        ' 5.
        Dim i As Integer = 0
        Dim ByteSend As Byte
        Do Until i > 31
            ' The mask and shift isolate one bit as 0 or 1 before it is scaled by AT_MOSI.
            ByteSend = ((Command And (2 ^ (31 - i))) >> (31 - i)) * AT_MOSI
            FT_OutBuffer(OutBufferPointer + (i << 1)) = AT_SCK_Low + ByteSend
            FT_OutBuffer(OutBufferPointer + (i << 1) + 1) = AT_SCK_High + ByteSend
            i += 1
        Loop
        OutBufferPointer += 64
    End Sub
    'Liest ein SPI und Wandelt es in einen Integer
    Public Function AT_Get_Next_Integer(ByRef InBufferPointer As UInt16) As Integer
        ' Skips to the first sample that has SCK high and the reset pin low, builds a 32-bit value
        ' from the MISO bit of every second sample starting there, and moves the pointer 64 past
        ' it. If no such sample appears before the last 64 bytes, it returns 0 with the pointer
        ' left where the search stopped.
        Dim Zaehler As UInt16
        AT_Get_Next_Integer = 0
        ' Masking with both bits compares only SCK and the reset pin; a sample counts as the start
        ' of a frame only when the first is high and the second low.
        Do Until (FT_InBuffer(InBufferPointer) And (AT_Reset_Leaf Or AT_SCK_High)) = AT_SCK_High
            If InBufferPointer > FT_InBuffer.Length - 64 Then Exit Function
            InBufferPointer += 1
        Loop
        AT_Get_Next_Integer = 0
        For Zaehler = InBufferPointer To InBufferPointer + 62 Step 2
            ' (sample And AT_MISO) / AT_MISO is 1 when MISO was high and 0 otherwise.
            AT_Get_Next_Integer = (AT_Get_Next_Integer << 1) + (FT_InBuffer(Zaehler) And AT_MISO) / AT_MISO
        Next
        InBufferPointer += 64
    End Function
    ''' <summary>
    ''' Uses the same sync as AT_Get_Next_Integer but returns only the last eight bits of the frame.
    ''' The pointer is ByVal, so the write verifiers can look up any reply by its Comp offset.
    ''' Returns 0 when no sync sample is found.
    ''' </summary>
    Public Function AT_Get_Answer(ByVal InBufferPointer As UInt16) As Byte
        Dim Zaehler As UInt16
        Do Until (FT_InBuffer(InBufferPointer) And (AT_Reset_Leaf Or AT_SCK_High)) = AT_SCK_High
            If InBufferPointer > FT_InBuffer.Length - 64 Then Exit Function
            InBufferPointer += 1
        Loop
        AT_Get_Answer = 0
        ' Samples 48, 50 and so on up to 62 give the frame's final byte, most significant bit
        ' first.
        For Zaehler = InBufferPointer + 48 To InBufferPointer + 62 Step 2
            AT_Get_Answer = (AT_Get_Answer << 1) + (FT_InBuffer(Zaehler) And AT_MISO) / AT_MISO
        Next
    End Function
    ''' <summary>
    ''' The sequential form of AT_Get_Answer: after decoding, it moves the caller's pointer 64 past
    ''' the sync sample, so successive calls walk the replies in queue order.
    ''' </summary>
    Public Function AT_Get_Next_Answer(ByRef InBufferPointer As UInt16) As Byte
        Dim Zaehler As UInt16
        Do Until (FT_InBuffer(InBufferPointer) And (AT_Reset_Leaf Or AT_SCK_High)) = AT_SCK_High
            If InBufferPointer > FT_InBuffer.Length - 64 Then Exit Function
            InBufferPointer += 1
        Loop
        AT_Get_Next_Answer = 0
        For Zaehler = InBufferPointer + 48 To InBufferPointer + 62 Step 2
            AT_Get_Next_Answer = (AT_Get_Next_Answer << 1) + (FT_InBuffer(Zaehler) And AT_MISO) / AT_MISO
        Next
        InBufferPointer += 64
    End Function
    Public Sub AT_Get_Next_AsLockByte(ByRef InBufferPointer As UInt16)
        AT_LBit_Last = AT_Get_Next_Answer(InBufferPointer)
    End Sub
    ''' <summary>
    ''' The fuse readers AND the reply with the mask of their byte, so a SPIEN bit always lands as
    ''' 0; the lock byte above is stored without a mask.
    ''' </summary>
    Public Sub AT_Get_Next_AsFLowByte(ByRef InBufferPointer As UInt16)
        AT_FLowBit_Last = AT_Get_Next_Answer(InBufferPointer) And FLSPIENMask
    End Sub
    Public Sub AT_Get_Next_AsFHighByte(ByRef InBufferPointer As UInt16)
        AT_FHighBit_Last = AT_Get_Next_Answer(InBufferPointer) And FHSPIENMask
    End Sub
    Public Sub AT_Get_Next_AsFExtByte(ByRef InBufferPointer As UInt16)
        AT_FExtBit_Last = AT_Get_Next_Answer(InBufferPointer) And FXSPIENMask
    End Sub
    ''' <summary>
    ''' Appends Takte bytes carrying only the SCK-low pattern, holding the clock and MOSI low for
    ''' Takte byte periods at the current baud rate; 64 bytes take as long as one command.
    ''' </summary>
    Public Sub AT_SCKPause(ByVal Takte As UInt16, ByRef OutBufferPointer As UInt16)
        Dim i As Integer

        For i = OutBufferPointer To OutBufferPointer + Takte - 1
            FT_OutBuffer(i) = AT_SCK_Low
        Next
        OutBufferPointer = OutBufferPointer + Takte
    End Sub
    ''' <summary>
    ''' Sends the batch and reads as many samples back as were written, since in synchronous
    ''' bit-bang each byte sent produces one sampled byte. FT_InBuffer is reallocated to trasmited +
    ''' 1 elements. A count mismatch only shows a message box, and the caller goes on decoding what
    ''' arrived.
    ''' </summary>
    Public Sub AT_CommandEx(ByVal NumOfBytes As Integer)
        ' The extra byte leaves SCK low at the end of the batch, so NumOfBytes 640 sends 641
        ' bytes.
        FT_OutBuffer(NumOfBytes) = AT_SCK_Low 'Check Clock auf Low setzen um read zu beenden
        NumOfBytes = NumOfBytes + 1 'Plus SCK-low-Byte Beenden
        FT_Device.Write(FT_OutBuffer, NumOfBytes, trasmited)
        ReDim FT_InBuffer(trasmited)
        FT_Device.Read(FT_InBuffer, trasmited, recived)
        If trasmited <> recived Then
            MsgBox("Fehler")
        End If
    End Sub
    ''' <summary>
    ''' Switches every pin to input (mask 0, mode 4) and writes 0, releasing the target lines; the
    ''' one-byte read takes the sample that the write produces.
    ''' </summary>
    Public Sub AT_AllOff()
        Dim temp As String = " "
        FT_Device.SetBitMode(0, 4)
        FT_OutBuffer(0) = 0
        FT_Device.Write(FT_OutBuffer, 1, trasmited)
        FT_Device.Read(temp, trasmited, recived)
    End Sub
    ''' <summary>
    ''' Makes only the AT_Reset_Leaf pin an output and drives that bit high.
    ''' </summary>
    Public Sub AT_Reset_exit()
        FT_Device.SetBitMode(AT_Reset_Leaf, 4)
        Dim temp As String = " "
        FT_OutBuffer(0) = AT_Reset_Leaf
        FT_Device.Write(FT_OutBuffer, 1, trasmited)
        FT_Device.Read(temp, trasmited, recived)
    End Sub
    ''' <summary>
    ''' Applies FT_IOMask as the pin directions and writes AT_PowerOn as the pin pattern.
    ''' </summary>
    Public Sub AT_Power_on()
        FT_Device.SetBitMode(FT_IOMask, 4)
        Dim temp As String = " "
        FT_OutBuffer(0) = AT_PowerOn
        FT_Device.Write(FT_OutBuffer, 1, trasmited)
        FT_Device.Read(temp, trasmited, recived)
    End Sub
#End Region
#Region "*** Device Setup-Datei ***"
    ''' <summary>
    ''' Returns the text after the first case-sensitive occurrence of Key up to the end of the line,
    ''' with every = removed and spaces trimmed, or "" when Key is absent. The match is a plain
    ''' substring search, so a key that is a prefix of another, such as FLASH and FLASHblock, takes
    ''' the value of whichever appears first in the file.
    ''' </summary>
    Public Function AT_Get_Name(ByVal Key As String) As String
        Dim Zeiger As Integer
        Dim Z0 As Integer
        AT_Get_Name = ""
        ' InStr gives a 1-based position that is then used as a 0-based index, so adding Len(Key)
        ' lands one character past the key and that character is skipped. For FLASH = 4096 at the
        ' start of the file, 1 + 5 = 6 points at =, and the result is 4096. A miss gives 0 +
        ' Len(Key), which the If catches.
        Zeiger = InStr(FT_FlagSetup, Key, CompareMethod.Binary) + Len(Key)
        If Zeiger = Len(Key) Then
        Else
            For Z0 = Zeiger To Len(FT_FlagSetup) - 1
                If (FT_FlagSetup(Z0) = vbLf) Or (FT_FlagSetup(Z0) = vbCr) Then
                    Exit For
                End If
                AT_Get_Name = AT_Get_Name & (FT_FlagSetup(Z0))
            Next
            ' Any = inside the value is removed too, not just the separator.
            AT_Get_Name = Trim(Replace(AT_Get_Name, "=", ""))
        End If
    End Function
    ''' <summary>
    ''' Parses a value of the form name # LLLLLLLL FFFFFFFF HHHHHHHH XXXXXXXX: four patterns for the
    ''' lock, low, high and extended bytes, written from bit 7 down to bit 0. In each pattern, x
    ''' sets the mask bit, 1 sets the data bit, and any other character leaves both 0. Without a #
    ''' it returns an empty ItemName and all-zero bytes.
    ''' </summary>
    Public Function AT_Get_UFF_Entry(ByVal Key As String) As UFFSt
        Dim Zeiger As Integer
        Dim N0 As Integer
        Dim LBMaskString, FLMaskString, FHMaskString, FXMaskString As String
        AT_Get_UFF_Entry.ItemName = ""

        ' The trimmed text before the first # is the item name.
        Zeiger = InStr(Key, "#", CompareMethod.Binary) 'Zeiger auf den Anfang des Werten
        If Zeiger = 0 Then
        Else
            AT_Get_UFF_Entry.ItemName = Trim(Left(Key, Zeiger - 1))
            Key = Trim(Right(Key, Len(Key) - Zeiger))
            Zeiger = InStr(Key, " ", CompareMethod.Binary) 'Zeiger auf Trennung/Leerzeichen
            ' Each pattern runs to the next space, and whatever follows the third space is the
            ' extended pattern.
            LBMaskString = Trim(Left(Key, Zeiger))
            Key = Trim(Right(Key, Len(Key) - Zeiger))
            Zeiger = InStr(Key, " ", CompareMethod.Binary) 'Zeiger auf Trennung/Leerzeichen
            FLMaskString = Trim(Left(Key, Zeiger))
            Key = Trim(Right(Key, Len(Key) - Zeiger))
            Zeiger = InStr(Key, " ", CompareMethod.Binary) 'Zeiger auf Trennung/Leerzeichen
            FHMaskString = Trim(Left(Key, Zeiger))
            FXMaskString = Trim(Right(Key, Len(Key) - Zeiger))
            AT_Get_UFF_Entry.LBMask = 0
            AT_Get_UFF_Entry.LBData = 0
            AT_Get_UFF_Entry.FLMask = 0
            AT_Get_UFF_Entry.FLData = 0
            AT_Get_UFF_Entry.FHMask = 0
            AT_Get_UFF_Entry.FHData = 0
            AT_Get_UFF_Entry.FXMask = 0
            AT_Get_UFF_Entry.FXData = 0
            For N0 = 0 To 7
                ' The pattern xxxx0010 gives mask &HF0 and data &H02. Each pattern is indexed 0 to
                ' 7, so each needs at least eight characters.
                If LBMaskString(N0) = "x" Then AT_Get_UFF_Entry.LBMask = AT_Get_UFF_Entry.LBMask + 2 ^ (7 - N0)
                If LBMaskString(N0) = "1" Then AT_Get_UFF_Entry.LBData = AT_Get_UFF_Entry.LBData + 2 ^ (7 - N0)
                If FLMaskString(N0) = "x" Then AT_Get_UFF_Entry.FLMask = AT_Get_UFF_Entry.FLMask + 2 ^ (7 - N0)
                If FLMaskString(N0) = "1" Then AT_Get_UFF_Entry.FLData = AT_Get_UFF_Entry.FLData + 2 ^ (7 - N0)
                If FHMaskString(N0) = "x" Then AT_Get_UFF_Entry.FHMask = AT_Get_UFF_Entry.FHMask + 2 ^ (7 - N0)
                If FHMaskString(N0) = "1" Then AT_Get_UFF_Entry.FHData = AT_Get_UFF_Entry.FHData + 2 ^ (7 - N0)
                If FXMaskString(N0) = "x" Then AT_Get_UFF_Entry.FXMask = AT_Get_UFF_Entry.FXMask + 2 ^ (7 - N0)
                If FXMaskString(N0) = "1" Then AT_Get_UFF_Entry.FXData = AT_Get_UFF_Entry.FXData + 2 ^ (7 - N0)
            Next
        End If
    End Function
    ''' <summary>
    ''' Rebuilds UFFArray and the six FuseMap combo boxes from the keys UFF1_0, UFF1_1 through
    ''' UFF6_n. Within each group b counts up from 0 and stops at the first key with no value, so a
    ''' gap ends the group. A box stays hidden unless its group gets at least one entry.
    ''' </summary>
    Public Sub AT_Get_All_UFF()
        Dim a, b As Byte
        Dim Eintrag As UFFSt
        Dim TempString As String
        ' Entries are cleared and the boxes hidden first, so only groups found in the current file
        ' reappear.
        UFFArray.Clear() 'Löschen aller derzeitigen Einträge der UFFArrays
        FuseMap.UFF1.Items.Clear() 'Löschen aller derzeitigen Einträge der UFFCombotexftfelder
        FuseMap.UFF2.Items.Clear()
        FuseMap.UFF3.Items.Clear()
        FuseMap.UFF4.Items.Clear()
        FuseMap.UFF5.Items.Clear()
        FuseMap.UFF6.Items.Clear()
        FuseMap.UFF1.Visible = False
        FuseMap.UFF2.Visible = False
        FuseMap.UFF3.Visible = False
        FuseMap.UFF4.Visible = False
        FuseMap.UFF5.Visible = False
        FuseMap.UFF6.Visible = False
        For a = 1 To 6
            b = 0
            Do
                ' AT_Get_Name takes the first occurrence, so UFF1_1 also matches the start of
                ' UFF1_10 when that line comes first.
                TempString = AT_Get_Name("UFF" & a & "_" & b)
                'Zu Festellung ob der Eintrag von einem der Benannt ist oder einem Mögliche dadurch beendet wird
                If TempString = "" Then Exit Do
                Eintrag = AT_Get_UFF_Entry(TempString)
                Select Case a
                    Case 1
                        FuseMap.UFF1.Items.Add(Eintrag.ItemName)
                        FuseMap.UFF1.Visible = True
                    Case 2 : FuseMap.UFF2.Items.Add(Eintrag.ItemName)
                        FuseMap.UFF2.Visible = True
                    Case 3 : FuseMap.UFF3.Items.Add(Eintrag.ItemName)
                        FuseMap.UFF3.Visible = True
                    Case 4 : FuseMap.UFF4.Items.Add(Eintrag.ItemName)
                        FuseMap.UFF4.Visible = True
                    Case 5 : FuseMap.UFF5.Items.Add(Eintrag.ItemName)
                        FuseMap.UFF5.Visible = True
                    Case 6 : FuseMap.UFF6.Items.Add(Eintrag.ItemName)
                        FuseMap.UFF6.Visible = True
                End Select
                ' The stored group and index let AT_Fuses2UFF route a match to its box.
                Eintrag.UFFDD = a
                Eintrag.ItemCountDD = b
                UFFArray.Add(Eintrag)
                b += 1
            Loop
        Next
    End Sub
    ''' <summary>
    ''' For each group, shows the name of the entry that fits the given lock and fuse bytes, or
    ''' Unbekannt when none fits. Every entry is tested, so when two entries of one group fit, the
    ''' later one in UFFArray wins.
    ''' </summary>
    Public Sub AT_Fuses2UFF(ByVal LB As Byte, ByVal FL As Byte, ByVal FH As Byte, ByVal FX As Byte)
        Dim FuseUFFs As UFFSt
        Dim N0 As Integer
        Dim N1 As Int32
        N1 = 0
        FuseMap.UFF1.Text = "Unbekannt"
        FuseMap.UFF2.Text = "Unbekannt"
        FuseMap.UFF3.Text = "Unbekannt"
        FuseMap.UFF4.Text = "Unbekannt"
        FuseMap.UFF5.Text = "Unbekannt"
        FuseMap.UFF6.Text = "Unbekannt"
        For N1 = 0 To UFFArray.Count - 1
            FuseUFFs = UFFArray(N1)
            N0 = FuseUFFs.UFFDD
            ' Not Mask keeps only the bits the pattern fixes, and all four bytes must match. FL
            ' &HE2 with FLMask &HF0 gives &HE2 And &H0F = &H02, which matches FLData &H02.
            If ((LB And (Not FuseUFFs.LBMask)) = FuseUFFs.LBData) And ((FL And (Not FuseUFFs.FLMask)) = FuseUFFs.FLData) And ((FH And (Not FuseUFFs.FHMask)) = FuseUFFs.FHData) And ((FX And (Not FuseUFFs.FXMask)) = FuseUFFs.FXData) Then
                Select Case N0
                    Case 1 : FuseMap.UFF1.Text = FuseUFFs.ItemName
                    Case 2 : FuseMap.UFF2.Text = FuseUFFs.ItemName
                    Case 3 : FuseMap.UFF3.Text = FuseUFFs.ItemName
                    Case 4 : FuseMap.UFF4.Text = FuseUFFs.ItemName
                    Case 5 : FuseMap.UFF5.Text = FuseUFFs.ItemName
                    Case 6 : FuseMap.UFF6.Text = FuseUFFs.ItemName
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Checks the box of each bit that reads 0, the programmed state, and clears it for a 1, across
    ''' the lock, low, high and extended bytes. FL &amp;HE1 checks FLowBit1 to FLowBit4 only.
    ''' AT_CheckChangeStop is True only while the boxes are being set.
    ''' </summary>
    Public Sub AT_SetFuseChecks(ByVal LB As Byte, ByVal FL As Byte, ByVal FH As Byte, ByVal FX As Byte)
        Dim Programmed As Boolean
        AT_CheckChangeStop = True
        ' 2 ^ n selects bit n, so LB And 1 tests bit 0 and LB And 128 tests bit 7.
        Programmed = ((LB And (2 ^ 0)) = 0)
        If Programmed Then
            FuseMap.LBit0.Checked = True
        Else
            FuseMap.LBit0.Checked = False
        End If
        Programmed = ((LB And (2 ^ 1)) = 0)
        If Programmed Then
            FuseMap.LBit1.Checked = True
        Else
            FuseMap.LBit1.Checked = False
        End If
        Programmed = ((LB And (2 ^ 2)) = 0)
        If Programmed Then
            FuseMap.LBit2.Checked = True
        Else
            FuseMap.LBit2.Checked = False
        End If
        Programmed = ((LB And (2 ^ 3)) = 0)
        If Programmed Then
            FuseMap.LBit3.Checked = True
        Else
            FuseMap.LBit3.Checked = False
        End If
        Programmed = ((LB And (2 ^ 4)) = 0)
        If Programmed Then
            FuseMap.LBit4.Checked = True
        Else
            FuseMap.LBit4.Checked = False
        End If
        Programmed = ((LB And (2 ^ 5)) = 0)
        If Programmed Then
            FuseMap.LBit5.Checked = True
        Else
            FuseMap.LBit5.Checked = False
        End If
        Programmed = ((LB And (2 ^ 6)) = 0)
        If Programmed Then
            FuseMap.LBit6.Checked = True
        Else
            FuseMap.LBit6.Checked = False
        End If
        Programmed = ((LB And (2 ^ 7)) = 0)
        If Programmed Then
            FuseMap.LBit7.Checked = True
        Else
            FuseMap.LBit7.Checked = False
        End If
        '**********************************************************************************
        Programmed = ((FL And (2 ^ 0)) = 0)
        If Programmed Then
            FuseMap.FLowBit0.Checked = True
        Else
            FuseMap.FLowBit0.Checked = False
        End If
        Programmed = ((FL And (2 ^ 1)) = 0)
        If Programmed Then
            FuseMap.FLowBit1.Checked = True
        Else
            FuseMap.FLowBit1.Checked = False
        End If
        Programmed = ((FL And (2 ^ 2)) = 0)
        If Programmed Then
            FuseMap.FLowBit2.Checked = True
        Else
            FuseMap.FLowBit2.Checked = False
        End If
        Programmed = ((FL And (2 ^ 3)) = 0)
        If Programmed Then
            FuseMap.FLowBit3.Checked = True
        Else
            FuseMap.FLowBit3.Checked = False
        End If
        Programmed = ((FL And (2 ^ 4)) = 0)
        If Programmed Then
            FuseMap.FLowBit4.Checked = True
        Else
            FuseMap.FLowBit4.Checked = False
        End If
        Programmed = ((FL And (2 ^ 5)) = 0)
        If Programmed Then
            FuseMap.FLowBit5.Checked = True
        Else
            FuseMap.FLowBit5.Checked = False
        End If
        Programmed = ((FL And (2 ^ 6)) = 0)
        If Programmed Then
            FuseMap.FLowBit6.Checked = True
        Else
            FuseMap.FLowBit6.Checked = False
        End If
        Programmed = ((FL And (2 ^ 7)) = 0)
        If Programmed Then
            FuseMap.FLowBit7.Checked = True
        Else
            FuseMap.FLowBit7.Checked = False
        End If
        '**********************************************************************************
        Programmed = ((FH And (2 ^ 0)) = 0)
        If Programmed Then
            FuseMap.FHighBit0.Checked = True
        Else
            FuseMap.FHighBit0.Checked = False
        End If
        Programmed = ((FH And (2 ^ 1)) = 0)
        If Programmed Then
            FuseMap.FHighBit1.Checked = True
        Else
            FuseMap.FHighBit1.Checked = False
        End If
        Programmed = ((FH And (2 ^ 2)) = 0)
        If Programmed Then
            FuseMap.FHighBit2.Checked = True
        Else
            FuseMap.FHighBit2.Checked = False
        End If
        Programmed = ((FH And (2 ^ 3)) = 0)
        If Programmed Then
            FuseMap.FHighBit3.Checked = True
        Else
            FuseMap.FHighBit3.Checked = False
        End If
        Programmed = ((FH And (2 ^ 4)) = 0)
        If Programmed Then
            FuseMap.FHighBit4.Checked = True
        Else
            FuseMap.FHighBit4.Checked = False
        End If
        Programmed = ((FH And (2 ^ 5)) = 0)
        If Programmed Then
            FuseMap.FHighBit5.Checked = True
        Else
            FuseMap.FHighBit5.Checked = False
        End If
        Programmed = ((FH And (2 ^ 6)) = 0)
        If Programmed Then
            FuseMap.FHighBit6.Checked = True
        Else
            FuseMap.FHighBit6.Checked = False
        End If
        Programmed = ((FH And (2 ^ 7)) = 0)
        If Programmed Then
            FuseMap.FHighBit7.Checked = True
        Else
            FuseMap.FHighBit7.Checked = False
        End If
        '**********************************************************************************
        Programmed = ((FX And (2 ^ 0)) = 0)
        If Programmed Then
            FuseMap.FExtBit0.Checked = True
        Else
            FuseMap.FExtBit0.Checked = False
        End If
        Programmed = ((FX And (2 ^ 1)) = 0)
        If Programmed Then
            FuseMap.FExtBit1.Checked = True
        Else
            FuseMap.FExtBit1.Checked = False
        End If
        Programmed = ((FX And (2 ^ 2)) = 0)
        If Programmed Then
            FuseMap.FExtBit2.Checked = True
        Else
            FuseMap.FExtBit2.Checked = False
        End If
        Programmed = ((FX And (2 ^ 3)) = 0)
        If Programmed Then
            FuseMap.FExtBit3.Checked = True
        Else
            FuseMap.FExtBit3.Checked = False
        End If
        Programmed = ((FX And (2 ^ 4)) = 0)
        If Programmed Then
            FuseMap.FExtBit4.Checked = True
        Else
            FuseMap.FExtBit4.Checked = False
        End If
        Programmed = ((FX And (2 ^ 5)) = 0)
        If Programmed Then
            FuseMap.FExtBit5.Checked = True
        Else
            FuseMap.FExtBit5.Checked = False
        End If
        Programmed = ((FX And (2 ^ 6)) = 0)
        If Programmed Then
            FuseMap.FExtBit6.Checked = True
        Else
            FuseMap.FExtBit6.Checked = False
        End If
        Programmed = ((FX And (2 ^ 7)) = 0)
        If Programmed Then
            FuseMap.FExtBit7.Checked = True
        Else
            FuseMap.FExtBit7.Checked = False
        End If
        AT_CheckChangeStop = False
    End Sub
    ''' <summary>
    ''' Refreshes FuseMap from AVR. Each of the 32 bit boxes is hidden when its name is empty,
    ''' otherwise shown with the name as its label. Boxes named SPIEN or RSTDISBL are disabled, so
    ''' the user cannot toggle them. Calibration labels show the name with the read byte. Check
    ''' states are left alone; AT_SetFuseChecks sets them.
    ''' </summary>
    Public Sub AT_Read2FuseMap()
        If AVR.Flag(AT_LBit0) = "" Then
            FuseMap.LBit0.Visible = False
        Else
            FuseMap.LBit0.Visible = True
            FuseMap.LBit0.Text = AVR.Flag(AT_LBit0)
        End If
        If AVR.Flag(AT_LBit1) = "" Then
            FuseMap.LBit1.Visible = False
        Else
            FuseMap.LBit1.Visible = True
            FuseMap.LBit1.Text = AVR.Flag(AT_LBit1)
        End If
        If AVR.Flag(AT_LBit2) = "" Then
            FuseMap.LBit2.Visible = False
        Else
            FuseMap.LBit2.Visible = True
            FuseMap.LBit2.Text = AVR.Flag(AT_LBit2)
        End If
        If AVR.Flag(AT_LBit3) = "" Then
            FuseMap.LBit3.Visible = False
        Else
            FuseMap.LBit3.Visible = True
            FuseMap.LBit3.Text = AVR.Flag(AT_LBit3)
        End If
        If AVR.Flag(AT_LBit4) = "" Then
            FuseMap.LBit4.Visible = False
        Else
            FuseMap.LBit4.Visible = True
            FuseMap.LBit4.Text = AVR.Flag(AT_LBit4)
        End If
        If AVR.Flag(AT_LBit5) = "" Then
            FuseMap.LBit5.Visible = False
        Else
            FuseMap.LBit5.Visible = True
            FuseMap.LBit5.Text = AVR.Flag(AT_LBit5)
        End If
        If AVR.Flag(AT_LBit6) = "" Then
            FuseMap.LBit6.Visible = False
        Else
            FuseMap.LBit6.Visible = True
            FuseMap.LBit6.Text = AVR.Flag(AT_LBit6)
        End If
        If AVR.Flag(AT_LBit7) = "" Then
            FuseMap.LBit7.Visible = False
        Else
            FuseMap.LBit7.Visible = True
            FuseMap.LBit7.Text = AVR.Flag(AT_LBit7)
        End If
        ' The SPIEN and RSTDISBL test is repeated for every bit of all four bytes, not only for a
        ' fixed position.
        If (AVR.Flag(AT_LBit0) = "SPIEN") Or (AVR.Flag(AT_LBit0) = "RSTDISBL") Then
            FuseMap.LBit0.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.LBit0.Enabled = True
        End If
        If (AVR.Flag(AT_LBit1) = "SPIEN") Or (AVR.Flag(AT_LBit1) = "RSTDISBL") Then
            FuseMap.LBit1.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.LBit1.Enabled = True
        End If
        If (AVR.Flag(AT_LBit2) = "SPIEN") Or (AVR.Flag(AT_LBit2) = "RSTDISBL") Then
            FuseMap.LBit2.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.LBit2.Enabled = True
        End If
        If (AVR.Flag(AT_LBit3) = "SPIEN") Or (AVR.Flag(AT_LBit3) = "RSTDISBL") Then
            FuseMap.LBit3.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.LBit3.Enabled = True
        End If
        If (AVR.Flag(AT_LBit4) = "SPIEN") Or (AVR.Flag(AT_LBit4) = "RSTDISBL") Then
            FuseMap.LBit4.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.LBit4.Enabled = True
        End If
        If (AVR.Flag(AT_LBit5) = "SPIEN") Or (AVR.Flag(AT_LBit5) = "RSTDISBL") Then
            FuseMap.LBit5.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.LBit5.Enabled = True
        End If
        If (AVR.Flag(AT_LBit6) = "SPIEN") Or (AVR.Flag(AT_LBit6) = "RSTDISBL") Then
            FuseMap.LBit6.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.LBit6.Enabled = True
        End If
        If (AVR.Flag(AT_LBit7) = "SPIEN") Or (AVR.Flag(AT_LBit7) = "RSTDISBL") Then
            FuseMap.LBit7.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.LBit7.Enabled = True
        End If
        If AVR.Flag(AT_FLowBit0) = "" Then
            FuseMap.FLowBit0.Visible = False
        Else
            FuseMap.FLowBit0.Visible = True
            FuseMap.FLowBit0.Text = AVR.Flag(AT_FLowBit0)
        End If
        If AVR.Flag(AT_FLowBit1) = "" Then
            FuseMap.FLowBit1.Visible = False
        Else
            FuseMap.FLowBit1.Visible = True
            FuseMap.FLowBit1.Text = AVR.Flag(AT_FLowBit1)
        End If
        If AVR.Flag(AT_FLowBit2) = "" Then
            FuseMap.FLowBit2.Visible = False
        Else
            FuseMap.FLowBit2.Visible = True
            FuseMap.FLowBit2.Text = AVR.Flag(AT_FLowBit2)
        End If
        If AVR.Flag(AT_FLowBit3) = "" Then
            FuseMap.FLowBit3.Visible = False
        Else
            FuseMap.FLowBit3.Visible = True
            FuseMap.FLowBit3.Text = AVR.Flag(AT_FLowBit3)
        End If
        If AVR.Flag(AT_FLowBit4) = "" Then
            FuseMap.FLowBit4.Visible = False
        Else
            FuseMap.FLowBit4.Visible = True
            FuseMap.FLowBit4.Text = AVR.Flag(AT_FLowBit4)
        End If
        If AVR.Flag(AT_FLowBit5) = "" Then
            FuseMap.FLowBit5.Visible = False
        Else
            FuseMap.FLowBit5.Visible = True
            FuseMap.FLowBit5.Text = AVR.Flag(AT_FLowBit5)
        End If
        If AVR.Flag(AT_FLowBit6) = "" Then
            FuseMap.FLowBit6.Visible = False
        Else
            FuseMap.FLowBit6.Visible = True
            FuseMap.FLowBit6.Text = AVR.Flag(AT_FLowBit6)
        End If
        If AVR.Flag(AT_FLowBit7) = "" Then
            FuseMap.FLowBit7.Visible = False
        Else
            FuseMap.FLowBit7.Visible = True
            FuseMap.FLowBit7.Text = AVR.Flag(AT_FLowBit7)
        End If
        If (AVR.Flag(AT_FLowBit0) = "SPIEN") Or (AVR.Flag(AT_FLowBit0) = "RSTDISBL") Then
            FuseMap.FLowBit0.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FLowBit0.Enabled = True
        End If
        If (AVR.Flag(AT_FLowBit1) = "SPIEN") Or (AVR.Flag(AT_FLowBit1) = "RSTDISBL") Then
            FuseMap.FLowBit1.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FLowBit1.Enabled = True
        End If
        If (AVR.Flag(AT_FLowBit2) = "SPIEN") Or (AVR.Flag(AT_FLowBit2) = "RSTDISBL") Then
            FuseMap.FLowBit2.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FLowBit2.Enabled = True
        End If
        If (AVR.Flag(AT_FLowBit3) = "SPIEN") Or (AVR.Flag(AT_FLowBit3) = "RSTDISBL") Then
            FuseMap.FLowBit3.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FLowBit3.Enabled = True
        End If
        If (AVR.Flag(AT_FLowBit4) = "SPIEN") Or (AVR.Flag(AT_FLowBit4) = "RSTDISBL") Then
            FuseMap.FLowBit4.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FLowBit4.Enabled = True
        End If
        If (AVR.Flag(AT_FLowBit5) = "SPIEN") Or (AVR.Flag(AT_FLowBit5) = "RSTDISBL") Then
            FuseMap.FLowBit5.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FLowBit5.Enabled = True
        End If
        If (AVR.Flag(AT_FLowBit6) = "SPIEN") Or (AVR.Flag(AT_FLowBit6) = "RSTDISBL") Then
            FuseMap.FLowBit6.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierunge
        Else
            FuseMap.FLowBit6.Enabled = True
        End If
        If (AVR.Flag(AT_FLowBit7) = "SPIEN") Or (AVR.Flag(AT_FLowBit7) = "RSTDISBL") Then
            FuseMap.FLowBit7.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FLowBit7.Enabled = True
        End If
        If AVR.Flag(AT_FHighBit0) = "" Then
            FuseMap.FHighBit0.Visible = False
        Else
            FuseMap.FHighBit0.Visible = True
            FuseMap.FHighBit0.Text = AVR.Flag(AT_FHighBit0)
        End If
        If AVR.Flag(AT_FHighBit1) = "" Then
            FuseMap.FHighBit1.Visible = False
        Else
            FuseMap.FHighBit1.Visible = True
            FuseMap.FHighBit1.Text = AVR.Flag(AT_FHighBit1)
        End If
        If AVR.Flag(AT_FHighBit2) = "" Then
            FuseMap.FHighBit2.Visible = False
        Else
            FuseMap.FHighBit2.Visible = True
            FuseMap.FHighBit2.Text = AVR.Flag(AT_FHighBit2)
        End If
        If AVR.Flag(AT_FHighBit3) = "" Then
            FuseMap.FHighBit3.Visible = False
        Else
            FuseMap.FHighBit3.Visible = True
            FuseMap.FHighBit3.Text = AVR.Flag(AT_FHighBit3)
        End If
        If AVR.Flag(AT_FHighBit4) = "" Then
            FuseMap.FHighBit4.Visible = False
        Else
            FuseMap.FHighBit4.Visible = True
            FuseMap.FHighBit4.Text = AVR.Flag(AT_FHighBit4)
        End If
        If AVR.Flag(AT_FHighBit5) = "" Then
            FuseMap.FHighBit5.Visible = False
        Else
            FuseMap.FHighBit5.Visible = True
            FuseMap.FHighBit5.Text = AVR.Flag(AT_FHighBit5)
        End If
        If AVR.Flag(AT_FHighBit6) = "" Then
            FuseMap.FHighBit6.Visible = False
        Else
            FuseMap.FHighBit6.Visible = True
            FuseMap.FHighBit6.Text = AVR.Flag(AT_FHighBit6)
        End If
        If AVR.Flag(AT_FHighBit7) = "" Then
            FuseMap.FHighBit7.Visible = False
        Else
            FuseMap.FHighBit7.Visible = True
            FuseMap.FHighBit7.Text = AVR.Flag(AT_FHighBit7)
        End If
        If (AVR.Flag(AT_FHighBit0) = "SPIEN") Or (AVR.Flag(AT_FHighBit0) = "RSTDISBL") Then
            FuseMap.FHighBit0.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FHighBit0.Enabled = True
        End If
        If (AVR.Flag(AT_FHighBit1) = "SPIEN") Or (AVR.Flag(AT_FHighBit1) = "RSTDISBL") Then
            FuseMap.FHighBit1.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FHighBit1.Enabled = True
        End If
        If (AVR.Flag(AT_FHighBit2) = "SPIEN") Or (AVR.Flag(AT_FHighBit2) = "RSTDISBL") Then
            FuseMap.FHighBit2.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FHighBit2.Enabled = True
        End If
        If (AVR.Flag(AT_FHighBit3) = "SPIEN") Or (AVR.Flag(AT_FHighBit3) = "RSTDISBL") Then
            FuseMap.FHighBit3.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FHighBit3.Enabled = True
        End If
        If (AVR.Flag(AT_FHighBit4) = "SPIEN") Or (AVR.Flag(AT_FHighBit4) = "RSTDISBL") Then
            FuseMap.FHighBit4.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FHighBit4.Enabled = True
        End If
        If (AVR.Flag(AT_FHighBit5) = "SPIEN") Or (AVR.Flag(AT_FHighBit5) = "RSTDISBL") Then
            FuseMap.FHighBit5.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FHighBit5.Enabled = True
        End If
        If (AVR.Flag(AT_FHighBit6) = "SPIEN") Or (AVR.Flag(AT_FHighBit6) = "RSTDISBL") Then
            FuseMap.FHighBit6.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierunge
        Else
            FuseMap.FHighBit6.Enabled = True
        End If
        If (AVR.Flag(AT_FHighBit7) = "SPIEN") Or (AVR.Flag(AT_FHighBit7) = "RSTDISBL") Then
            FuseMap.FHighBit7.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FHighBit7.Enabled = True
        End If
        If AVR.Flag(AT_FExtBit0) = "" Then
            FuseMap.FExtBit0.Visible = False
        Else
            FuseMap.FExtBit0.Visible = True
            FuseMap.FExtBit0.Text = AVR.Flag(AT_FExtBit0)
        End If
        If AVR.Flag(AT_FExtBit1) = "" Then
            FuseMap.FExtBit1.Visible = False
        Else
            FuseMap.FExtBit1.Visible = True
            FuseMap.FExtBit1.Text = AVR.Flag(AT_FExtBit1)
        End If
        If AVR.Flag(AT_FExtBit2) = "" Then
            FuseMap.FExtBit2.Visible = False
        Else
            FuseMap.FExtBit2.Visible = True
            FuseMap.FExtBit2.Text = AVR.Flag(AT_FExtBit2)
        End If
        If AVR.Flag(AT_FExtBit3) = "" Then
            FuseMap.FExtBit3.Visible = False
        Else
            FuseMap.FExtBit3.Visible = True
            FuseMap.FExtBit3.Text = AVR.Flag(AT_FExtBit3)
        End If
        If AVR.Flag(AT_FExtBit4) = "" Then
            FuseMap.FExtBit4.Visible = False
        Else
            FuseMap.FExtBit4.Visible = True
            FuseMap.FExtBit4.Text = AVR.Flag(AT_FExtBit4)
        End If
        If AVR.Flag(AT_FExtBit5) = "" Then
            FuseMap.FExtBit5.Visible = False
        Else
            FuseMap.FExtBit5.Visible = True
            FuseMap.FExtBit5.Text = AVR.Flag(AT_FExtBit5)
        End If
        If AVR.Flag(AT_FExtBit6) = "" Then
            FuseMap.FExtBit6.Visible = False
        Else
            FuseMap.FExtBit6.Visible = True
            FuseMap.FExtBit6.Text = AVR.Flag(AT_FExtBit6)
        End If
        If AVR.Flag(AT_FExtBit7) = "" Then
            FuseMap.FExtBit7.Visible = False
        Else
            FuseMap.FExtBit7.Visible = True
            FuseMap.FExtBit7.Text = AVR.Flag(AT_FExtBit7)
        End If
        If (AVR.Flag(AT_FExtBit0) = "SPIEN") Or (AVR.Flag(AT_FExtBit0) = "RSTDISBL") Then
            FuseMap.FExtBit0.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FExtBit0.Enabled = True
        End If
        If (AVR.Flag(AT_FExtBit1) = "SPIEN") Or (AVR.Flag(AT_FExtBit1) = "RSTDISBL") Then
            FuseMap.FExtBit1.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FExtBit1.Enabled = True
        End If
        If (AVR.Flag(AT_FExtBit2) = "SPIEN") Or (AVR.Flag(AT_FExtBit2) = "RSTDISBL") Then
            FuseMap.FExtBit2.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FExtBit2.Enabled = True
        End If
        If (AVR.Flag(AT_FExtBit3) = "SPIEN") Or (AVR.Flag(AT_FExtBit3) = "RSTDISBL") Then
            FuseMap.FExtBit3.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FExtBit3.Enabled = True
        End If
        If (AVR.Flag(AT_FExtBit4) = "SPIEN") Or (AVR.Flag(AT_FExtBit4) = "RSTDISBL") Then
            FuseMap.FExtBit4.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FExtBit4.Enabled = True
        End If
        If (AVR.Flag(AT_FExtBit5) = "SPIEN") Or (AVR.Flag(AT_FExtBit5) = "RSTDISBL") Then
            FuseMap.FExtBit5.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FExtBit5.Enabled = True
        End If
        If (AVR.Flag(AT_FExtBit6) = "SPIEN") Or (AVR.Flag(AT_FExtBit6) = "RSTDISBL") Then
            FuseMap.FExtBit6.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FExtBit6.Enabled = True
        End If
        If (AVR.Flag(AT_FExtBit7) = "SPIEN") Or (AVR.Flag(AT_FExtBit7) = "RSTDISBL") Then
            FuseMap.FExtBit7.Enabled = False 'Sicherheitsblock für SPIEN-Fehlprogrammierung
        Else
            FuseMap.FExtBit7.Enabled = True
        End If
        ' Hex prints without padding, so calibration byte 5 shows as 5.
        If (AVR.Calib0 = "") Then
            FuseMap.Calib0.Text = ""
        Else
            FuseMap.Calib0.Text = AVR.Calib0 & " CalibrierByte: " & Hex(AVR.VolCalib0)
        End If
        If (AVR.Calib1 = "") Then
            FuseMap.Calib1.Text = ""
        Else
            FuseMap.Calib1.Text = AVR.Calib1 & " CalibrierByte: " & Hex(AVR.VolCalib1)
        End If
        If (AVR.Calib2 = "") Then
            FuseMap.Calib2.Text = ""
        Else
            FuseMap.Calib2.Text = AVR.Calib2 & " CalibrierByte: " & Hex(AVR.VolCalib2)
        End If
        If (AVR.Calib3 = "") Then
            FuseMap.Calib3.Text = ""
        Else
            FuseMap.Calib3.Text = AVR.Calib3 & " CalibrierByte: " & Hex(AVR.VolCalib3)
        End If
    End Sub
#End Region
#Region "*** File-Hochziehen-Subroutinen ***"
    '*- Schreibt Intel-Hex-File -----------------------------------------------
    Public Function Intel_WriteWord(ByVal Datei As String, ByRef Daten As Array) As Boolean
        ' Writes the flash words of Daten to Datei as Intel HEX, replacing any existing file. It
        ' emits one 16-byte data record per eight words, each word as low byte then high byte, and
        ' skips chunks of eight blank words. A type-02 segment record opens every 32768 words,
        ' because a data record's address field holds only 64K bytes. Text is appended in pieces,
        ' with the end record last.
        Dim Summe, i, Z0 As Integer
        Dim Text As String
        Dim Res As String = ""
        ' The file is deleted first because every write below appends.
        If My.Computer.FileSystem.FileExists(Datei) Then My.Computer.FileSystem.DeleteFile(Datei)
        AVR_FTDI.Fortschritt.Value = 0
        ' The progress Maximum is Daten.Length - 8, the last chunk start when Length equals FLASH.
        AVR_FTDI.Fortschritt.Maximum = Daten.Length - 8
        For Z0 = 0 To AVR.FLASH - 1 Step 8
            '64K Reichten nicht
            If (Z0 Mod 32768) = 0 Then
                ' The segment value is the byte address divided by 16, which is words divided by
                ' 8: Z0 = 32768 gives &H1000, a base of &H10000 bytes.
                Res = Res & CsAdd(":02000002" & Right("000" & Hex(Z0 >> 3), 4))
                '113 vor 115 weil LBS sein muss
            End If
            Summe = 0
            For i = 0 To 7
                Summe = Summe + Daten(Z0 + i)
            Next i
            ' Eight blank words sum to 8 * 65535 = 524280, and any smaller word lowers the sum, so
            ' only all-blank chunks are skipped.
            If Not (Summe = 524280) Then
                ' The address field is the byte address Z0 * 2, keeping its low four hex digits:
                ' Z0 = &H8010 gives &H10020 and the field 0020, relative to the segment above.
                Text = ":10" & Right("000" & Hex(Z0 * 2), 4) & "00"
                For i = 0 To 7
                    Text = Text & Right("0" & Hex(Daten(Z0 + i) Mod 256), 2) & Right("0" & Hex(Daten(Z0 + i) >> 8), 2)
                Next i
                Res = Res & CsAdd(Text)
            End If
            ' Any nonzero remainder counts as True, so Res is appended and cleared after every
            ' chunk except when Z0 is a multiple of 2048; that chunk's text carries into the next
            ' append.
            If (Z0 Mod 2048) Then
                My.Computer.FileSystem.WriteAllText(Datei, Res, True)
                Res = ""
            End If
            'File bleibt kleiner
            AVR_FTDI.Fortschritt.Value = Z0
        Next Z0
        ' The end-of-file record, with its checksum FF already included.
        Res = Res & ":00000001FF"
        My.Computer.FileSystem.WriteAllText(Datei, Res, True)
    End Function
    ''' <summary>
    ''' The byte-wide counterpart for the EEPROM: sixteen bytes per record at address Z0, chunks of
    ''' sixteen &amp;HFF skipped, a segment record every 65536 bytes, and an append after every
    ''' chunk except when Z0 is a multiple of 4096.
    ''' </summary>
    Public Function Intel_WriteByte(ByVal Datei As String, ByRef Daten As Array) As Boolean
        Dim Summe, i, Z0 As Integer
        Dim Text As String
        Dim Res As String = ""
        If My.Computer.FileSystem.FileExists(Datei) Then My.Computer.FileSystem.DeleteFile(Datei)
        AVR_FTDI.Fortschritt.Value = 0
        AVR_FTDI.Fortschritt.Maximum = Daten.Length - 16 'EEPROMGrößes (- Max. Blockgröße -1)
        '113 vor 115 weil LBS sein muss
        For Z0 = 0 To AVR.EEPROM - 1 Step 16
            ' The segment value is Z0 >> 4, so Z0 = 65536 gives &H1000.
            If (Z0 Mod 65536) = 0 Then
                Res = Res & CsAdd(":02000002" & Right("000" & Hex(Z0 >> 4), 4))
            End If
            Summe = 0
            For i = 0 To 15
                Summe = Summe + Daten(Z0 + i)
            Next i
            ' Sixteen &HFF bytes sum to 4080.
            If Not (Summe = 255 * 16) Then
                Text = ":10" & Right("000" & Hex(Z0), 4) & "00"
                For i = 0 To 15
                    Text = Text & Right("0" & Hex(Daten(Z0 + i)), 2)
                Next i
                Res = Res & CsAdd(Text)
            End If
            If (Z0 Mod 4096) Then
                My.Computer.FileSystem.WriteAllText(Datei, Res, True)
                Res = ""
            End If
            'File bleibt kleiner
            AVR_FTDI.Fortschritt.Value = Z0
        Next Z0
        Res = Res & ":00000001FF"
        My.Computer.FileSystem.WriteAllText(Datei, Res, True)
    End Function
    ''' <summary>
    ''' Appends the Intel HEX checksum and a line break. It sums the hex byte pairs after the
    ''' leading colon and takes 256 minus the sum mod 256, printing the last two hex digits. For
    ''' :00000001 the sum is 1, giving FF; a sum that is a multiple of 256 gives 256, printed as 00.
    ''' </summary>
    Public Function CsAdd(ByVal Line As String) As String
        Dim i, Ret As Integer
        Ret = 0
        ' Line(i) is 0-based, so i = 1 starts right after the colon and each step reads one hex
        ' byte.
        For i = 1 To Len(Line) - 1 Step 2
            Ret = Ret + Val("&h" & Line(i) & Line(i + 1))
        Next
        Ret = 256 - (Ret Mod 256)
        CsAdd = Line & Right("0" & Hex(Ret), 2) & vbNewLine
    End Function
    '*- Liest Intel-Hex-Datei --------------------------------------------------
    Public Function Intel_ReadWord(ByVal Datei As String, ByRef Daten As Array) As Boolean
        ' Loads an Intel HEX file into the word array Daten and returns True only when it reaches
        ' the exact end record :00000001FF. A missing file, a missing end record, an estimated end
        ' beyond the array, a bad checksum, an unknown record type or a record running past the
        ' array all give False. Every cell is first set to 65535, so words the file leaves out
        ' stay blank.
        AVR_FTDI.Fortschritt.Value = 0
        If Not My.Computer.FileSystem.FileExists(Datei) Then Exit Function
        Dim Text As String
        Dim Zeiger, Zzähler, Zfile, Zlenght, Zaddress As Integer
        Dim Y1, Y2 As Byte
        Dim ChecksumCalc As Integer = 0
        Dim EOFreacht As Boolean = False
        Text = My.Computer.FileSystem.ReadAllText(Datei, System.Text.Encoding.Default)
        ' Upper-casing lets hex digits and the end-record text compare in one case.
        Text = UCase(Text)
        AVR_FTDI.Fortschritt.Maximum = Len(Text)
        ' Size pre-check: the last segment value times 16, plus the length and address of the
        ' record just before the end record, estimates the end in bytes. Segment &H1000 and a last
        ' record :10FFF0 give &H10000 + &H10 + &HFFF0 = &H20000, checked against two bytes per
        ' word.
        Zeiger = InStrRev(Text, ":02000002", -1, CompareMethod.Binary) 'letzer char nicht verfügbar
        If Zeiger = 0 Then
            Zaddress = 0
        Else
            ' Mid is 1-based, and +9 lands on the four-digit segment value after :02000002.
            Zaddress = Val("&H" & Mid(Text, Zeiger + 9, 4)) * 16 'Text = mid:text... SICHER....
        End If
        ' Without an end record the file is rejected before any cell is touched.
        Zeiger = InStrRev(Text, ":00000001FF", -1, CompareMethod.Binary)
        If Zeiger = 0 Then
            Exit Function
        Else
            ' Searching back from just before the end record finds the colon of the last record
            ' ahead of it.
            Zeiger = InStrRev(Text, ":", Zeiger - 1, CompareMethod.Binary)
            Zaddress = Zaddress + Val("&H" & Mid(Text, Zeiger + 1, 2)) + Val("&H" & Mid(Text, Zeiger + 3, 4))
        End If
        If Zaddress > Daten.Length * 2 Then Exit Function
        For Zzähler = 0 To Daten.Length - 1
            Daten(Zzähler) = FT_USBBuffer 'Kennung für unbesetzte Speicherzellen anlegen
        Next
        Zeiger = 0
        Zfile = 0
        Do
            ' Moves to the next colon within the following 256 characters. Zeiger is the 1-based
            ' position of that colon, so the length is at +1, the address at +3, the type at +7
            ' and the data from +9.
            Zeiger = Zeiger + InStr(Mid(Text, Zeiger + 1, 256), ":", CompareMethod.Binary)
            AVR_FTDI.Fortschritt.Value = Zeiger
            AVR_FTDI.Fortschritt.Refresh()
            ' The record type selects the handling; any type other than 00, 01 and 02 ends parsing
            ' with False.
            Select Case Mid(Text, Zeiger + 7, 2)
                Case "00" 'Normale Data Line
                    Zlenght = Val("&H" & Mid(Text, Zeiger + 1, 2)) 'Länge der Linie
                    Y1 = Val("&H" & Mid(Text, Zeiger + 5, 2)) 'Addresse Low-Bit der Liniean Regelung
                    Y2 = Val("&H" & Mid(Text, Zeiger + 3, 2)) 'Addresse High-Bit der Liniean Regelung
                    ChecksumCalc = Zlenght + Y1 + Y2
                    ' The record address counts bytes, and halving it gives words: &H1234 gives
                    ' &H12 * 128 + (&H34 >> 1) = &H91A.
                    Zaddress = Y2 * 128 + (Y1 >> 1) 'Text = mid:text... SICHER....
                    ' A record that would run past the array stops parsing with a message and a
                    ' False result.
                    If Zfile + Zaddress + (Zlenght >> 1) > Daten.Length Then
                        AVR_FTDI.InfoBox.AppendText(vbNewLine & "!!! FLASH-File ist größer als der AVR-Speicher !!!" & vbNewLine)
                        Exit Do
                    End If
                    For Zzähler = 0 To Zlenght - 1 Step 2
                        Y1 = Val("&H" & Mid(Text, Zeiger + 9 + (Zzähler * 2), 2)) 'Addresse Low-Bit der Liniean Regelung
                        Y2 = Val("&H" & Mid(Text, Zeiger + 11 + (Zzähler * 2), 2)) 'Addresse High-Bit der Liniean Regelung
                        ChecksumCalc = ChecksumCalc + Y1 + Y2
                        ' Each byte pair becomes one word, low byte first, so 34 12 gives &H1234.
                        Daten(Zfile + Zaddress + (Zzähler >> 1)) = (Y2 * 256 + Y1) 'Low
                    Next
                    ' Adding the record's own checksum makes a valid record sum to a multiple of
                    ' 256, which is tested after the Select.
                    ChecksumCalc = ChecksumCalc + Val("&H" & Mid(Text, Zeiger + 9 + (Zlenght * 2), 2))
                Case "01" 'EndOfLine
                    ' Only the exact end record ends the parse successfully; EOFreacht is the
                    ' return value.
                    If Mid(Text, Zeiger, 11) = ":00000001FF" Then
                        EOFreacht = True
                        Exit Do
                    End If
                Case "02" 'Ext Segment Addres
                    ' The 4 covers the length byte 02 and the type byte 02.
                    ChecksumCalc = 4
                    Y1 = Val("&H" & Mid(Text, Zeiger + 9, 2)) 'Addresse Low-Bit der Liniean Regelung
                    Y2 = Val("&H" & Mid(Text, Zeiger + 11, 2)) 'Addresse High-Bit der Liniean Regelung
                    ChecksumCalc = ChecksumCalc + Y1 + Y2 + Val("&H" & Mid(Text, Zeiger + 13, 2))
                    ' The segment value Y1 Y2 times 16 is a byte base, which in words is times 8,
                    ' so &H1000 gives 32768.
                    Zfile = Y1 * 2048 + Y2 * 8
                Case Else
                    Exit Do
            End Select
            ' A record that fails its checksum stops parsing and returns False; cells already
            ' stored stay in Daten.
            If ChecksumCalc Mod 256 <> 0 Then
                Exit Do
            End If
        Loop
        Intel_ReadWord = EOFreacht
    End Function
    ''' <summary>
    ''' The byte-wide counterpart for the EEPROM. Blank cells are 255, record addresses are used as
    ''' they stand, the size checks count bytes against Daten.Length, and a segment value times 16
    ''' gives the base, so &amp;H1000 gives 65536.
    ''' </summary>
    Public Function Intel_ReadByte(ByVal Datei As String, ByRef Daten As Array) As Boolean
        AVR_FTDI.Fortschritt.Value = 0
        If Not My.Computer.FileSystem.FileExists(Datei) Then Exit Function
        Dim Text As String
        Dim Zeiger, Zzähler, Zfile, Zlenght, Zaddress As Integer
        Dim Y1, Y2 As Byte
        Dim ChecksumCalc As Integer = 0
        Dim EOFreacht As Boolean = False
        Text = My.Computer.FileSystem.ReadAllText(Datei, System.Text.Encoding.Default)
        Text = UCase(Text)
        AVR_FTDI.Fortschritt.Maximum = Len(Text)
        Zeiger = InStrRev(Text, ":02000002", -1, CompareMethod.Binary) 'letzer char nicht verfügbar
        If Zeiger = 0 Then
            Zaddress = 0
        Else
            Zaddress = Val("&H" & Mid(Text, Zeiger + 9, 4)) * 16 'Text = mid:text... SICHER....
        End If
        Zeiger = InStrRev(Text, ":00000001FF", -1, CompareMethod.Binary)
        If Zeiger = 0 Then
            Exit Function
        Else
            Zeiger = InStrRev(Text, ":", Zeiger - 1, CompareMethod.Binary)
            Zaddress = Zaddress + Val("&H" & Mid(Text, Zeiger + 1, 2)) + Val("&H" & Mid(Text, Zeiger + 3, 4))
        End If
        ' Here the estimate is compared with one byte per cell.
        If Zaddress > Daten.Length Then Exit Function
        For Zzähler = 0 To Daten.Length - 1
            Daten(Zzähler) = 255 'Kennung für unbesetzte Speicherzellen anlegen
        Next
        Zeiger = 0
        Zfile = 0
        Do
            Zeiger = Zeiger + InStr(Mid(Text, Zeiger + 1, 256), ":", CompareMethod.Binary)
            AVR_FTDI.Fortschritt.Value = Zeiger
            AVR_FTDI.Fortschritt.Refresh()
            Select Case Mid(Text, Zeiger + 7, 2)
                Case "00" 'Normale Data Line
                    Zlenght = Val("&H" & Mid(Text, Zeiger + 1, 2)) 'Länge der Linie
                    Y1 = Val("&H" & Mid(Text, Zeiger + 5, 2)) 'Addresse Low-Bit der Liniean Regelung
                    Y2 = Val("&H" & Mid(Text, Zeiger + 3, 2)) 'Addresse High-Bit der Liniean Regelung
                    ChecksumCalc = Zlenght + Y1 + Y2
                    ' The byte address is used directly, so &H0123 gives cell 291.
                    Zaddress = Y2 * 256 + Y1 'Text = mid:text... SICHER....
                    If Zfile + Zaddress + Zlenght > Daten.Length Then
                        AVR_FTDI.InfoBox.AppendText(vbNewLine & "!!! EEPROM-File ist größer als der AVR-Speicher !!!" & vbNewLine)
                        Exit Do
                    End If
                    For Zzähler = 0 To Zlenght - 1
                        Y1 = Val("&H" & Mid(Text, Zeiger + 9 + (Zzähler * 2), 2)) 'Addresse Low-Bit der Liniean Regelung
                        ChecksumCalc = ChecksumCalc + Y1
                        Daten(Zfile + Zaddress + Zzähler) = (Y1) 'Low
                    Next
                    ChecksumCalc = ChecksumCalc + Val("&H" & Mid(Text, Zeiger + 9 + (Zlenght * 2), 2))
                Case "01" 'EndOfLine
                    If Mid(Text, Zeiger, 11) = ":00000001FF" Then
                        EOFreacht = True
                        Exit Do
                    End If
                Case "02" 'Ext Segment Addres
                    ChecksumCalc = 4
                    Y1 = Val("&H" & Mid(Text, Zeiger + 9, 2)) 'Addresse Low-Bit der Liniean Regelung
                    Y2 = Val("&H" & Mid(Text, Zeiger + 11, 2)) 'Addresse High-Bit der Liniean Regelung
                    ChecksumCalc = ChecksumCalc + Y1 + Y2 + Val("&H" & Mid(Text, Zeiger + 13, 2))
                    Zfile = Y1 * 4096 + Y2 * 16 'Text = mid:text... SICHER....
                Case Else
                    Exit Do
            End Select
            If ChecksumCalc Mod 256 <> 0 Then
                Exit Do
            End If
        Loop
        Intel_ReadByte = EOFreacht
    End Function
    ''' <summary>
    ''' Appends a hex view of words Adresse through Adresse + Count to InfoBox, eight words per line
    ''' after a five-digit address. Count is the last offset, so 255 prints 32 lines. The dump stops
    ''' mid-line when the address reaches Daten.Length and shows what it has built so far.
    ''' </summary>
    Public Sub DumpFlash(ByVal Adresse As Integer, ByRef Count As Integer, ByVal Daten As Array)
        Dim OutLine As String = ""
        Dim i, j As Integer
        For i = 0 To Count Step 8
            OutLine = OutLine & Right("0000" & Hex(Adresse + i), 5) & ": "
            For j = 0 To 7
                If (Adresse + i + j = Daten.Length) Then
                    AVR_FTDI.InfoBox.AppendText(OutLine)
                    AVR_FTDI.InfoBox.ScrollToCaret()
                    Exit Sub
                End If
                ' Each word is padded to four hex digits, so &HF becomes 000F.
                OutLine = OutLine & Right("000" & Hex(Daten(Adresse + i + j)), 4) & " "
            Next
            OutLine = OutLine & vbNewLine
        Next
        AVR_FTDI.InfoBox.AppendText(OutLine)
        AVR_FTDI.InfoBox.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' The same view for bytes, sixteen per line; Count 511 prints 32 lines.
    ''' </summary>
    Public Sub DumpEEProm(ByVal Adresse As Integer, ByRef Count As Integer, ByVal Daten As Array)
        Dim OutLine As String = ""
        Dim i, j As Integer
        For i = 0 To Count Step 16
            OutLine = OutLine & Right("0000" & Hex(Adresse + i), 5) & ": "
            For j = 0 To 15
                If (Adresse + i + j = Daten.Length) Then
                    AVR_FTDI.InfoBox.AppendText(OutLine)
                    AVR_FTDI.InfoBox.ScrollToCaret()
                    Exit Sub
                End If
                ' Each byte is padded to two hex digits, so &HA becomes 0A.
                OutLine = OutLine & Right("0" & Hex(Daten(Adresse + i + j)), 2) & " "
            Next
            OutLine = OutLine & vbNewLine
        Next
        AVR_FTDI.InfoBox.AppendText(OutLine)
        AVR_FTDI.InfoBox.ScrollToCaret()
    End Sub
#End Region
End Module
