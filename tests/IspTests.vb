Imports WindowsApplication1
Imports WindowsApplication1.ATMEL_ISP

''' <summary>The programmer, through its default forms as the program creates them.</summary>
Public Class IspTests
    Implements IDisposable
    ''' <summary>
    ''' Default instances of the programmer's forms; setting one to Nothing disposes it, and the
    ''' next read builds a fresh form.
    ''' </summary>
    Private ReadOnly Forms As WindowsApplication1.My.MyProject.MyForms = WindowsApplication1.My.MyProject.Forms
    ''' <summary>
    ''' Saved FT232R templates beside the exe; tests that delete the file make the start offer only
    ''' a new template.
    ''' </summary>
    Private ReadOnly Templates As String = Path.Combine(Application.StartupPath, "Data.tpl")

    Public Sub New()
        Ui.Init()
    End Sub

    ''' <summary>The adapter is free for the next test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' FT_Device is shared module state, so it is closed here for the next test to open the
        ' adapter again.
        FT_Device.Close()
    End Sub

    ''' <summary>A new start: fresh forms, no adapter open.</summary>
    Private Sub NewStart()
        ' Close is called only on a shown main form; the three default forms are then cleared so
        ' each start builds new ones.
        If Forms.AVR_FTDI.Visible Then Forms.AVR_FTDI.Close()
        Forms.AVR_FTDI = Nothing
        Forms.FT232R = Nothing
        Forms.FuseMap = Nothing
        ' The module's adapter, description, fuse flag and baud rate outlive the forms, so they
        ' are reset to their first-start values by hand.
        FT_Device.Close()
        FT_Description = ""
        FT_FuseReprog = False
        FT_BaudRate = FT_SecBaudRate
    End Sub

    ''' <summary>Shows the main form; its Shown handler runs the start.</summary>
    Private Function Start(ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Return Ui.Run(Sub()
                          Forms.AVR_FTDI.Show()
                          ' Shown is raised from the message queue, so DoEvents lets the start it
                          ' triggers run while Ui.Run's timer still answers the dialogs.
                          Application.DoEvents()
                      End Sub, answers)
    End Function

    Private Function Click(ByVal button As Button, ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Return Ui.Run(Sub() button.PerformClick(), answers)
    End Function

    ''' <summary>
    ''' The FT232R dialog: the ISP cable's pins (MISO as given), the changes of the test, Aktiviren.
    ''' </summary>
    Private Function Cable(Optional ByVal MISO As String = "RXD (D1)", Optional ByVal change As Action(Of FT232R) = Nothing) As Action(Of Form)
        Return Sub(f)
                   Dim d As FT232R = CType(f, FT232R)
                   ' MISO is set first, so the pin offers that change reads already leave that pin
                   ' out; Aktiviren then opens the name input, which the caller's next answer
                   ' fills.
                   d.CB_MISO.Text = MISO
                   d.CB_MOSI.Text = "TXD (D0)"
                   d.CB_SCK.Text = "RTS (D2)"
                   d.CB_Reset.Text = "DTR (D4)"
                   If change IsNot Nothing Then change(d)
                   d.B_Aktiviren.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Abbrechen closes the FT232R dialog without choosing an adapter.
    ''' </summary>
    Private ReadOnly Cancel As Action(Of Form) = Sub(f) CType(f, FT232R).B_Abbrechen.PerformClick()

    ''' <summary>A first start with the cable activated as a new template and the target opened.</summary>
    Private Sub OpenTarget()
        NewStart()
        File.Delete(Templates)
        ' Without a template file the dialog starts a new template, whose name input Type("ISP")
        ' fills; opening the target must then show no message box.
        Start(Cable(), Type("ISP"))
        Assert.Empty(Click(Forms.AVR_FTDI.AVR_open))
    End Sub

    Private Function Chip() As FTD2XX_NET.FTDI.FT232R_EEPROM_STRUCTURE
        Dim adapter As New FTD2XX_NET.FTDI
        Dim eeprom As New FTD2XX_NET.FTDI.FT232R_EEPROM_STRUCTURE
        ' A handle of its own, found by description, since the program's FT_Device may already be
        ' closed; it reads the EEPROM and closes again.
        adapter.OpenByDescription("FT232R USB UART")
        adapter.ReadFT232REEPROM(eeprom)
        adapter.Close()
        Return eeprom
    End Function

    <Fact>
    Public Sub StartRegistersTheExternalToolsOnce()
        Dim tools As String = "Software\Atmel\AVRStudio\5.0\External Tools"
        ' The tools key is created before the start, and the whole Atmel tree is removed in
        ' Finally.
        Registry.CurrentUser.CreateSubKey(tools).Close()
        Try
            NewStart()
            ' The first start shows the registration message, answered by Dismiss, then the FT232R
            ' dialog, which is cancelled.
            Dim seen = Start(AddressOf Dismiss, Cancel)
            Assert.Equal({"AVR FTDI ISP-Prog wurde in AVRStudio 5.0 registriert"}, seen)
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(tools)
            ' Two tools are added, numbered from 0: ToolCmd0 runs the exe and ToolArg1 is the
            ' Clean call on the project.
            Assert.Equal(2, CInt(key.GetValue("ToolNumKeys")))
            Assert.Equal(Application.StartupPath & "\AVR FTDI ISP-Prog.exe", key.GetValue("ToolCmd0"))
            Assert.Equal("$(ProjectDir) $(ProjectFileName) Clean", key.GetValue("ToolArg1"))
            NewStart()
            Dim main As AVR_FTDI = Forms.AVR_FTDI
            ' A second start finds the tools registered: no message box, only the note in InfoBox.
            Assert.Empty(Start(Cancel))
            Assert.Contains("ist mit AVRStudio5.0 verknüpft", main.InfoBox.Text)
        Finally
            Registry.CurrentUser.DeleteSubKeyTree("Software\Atmel")
        End Try
    End Sub

    <Fact>
    Public Sub TemplateIsSavedActivatedAndOfferedAtTheNextStart()
        NewStart()
        File.Delete(Templates)
        Dim MOSIOffers As New List(Of String)
        Start(Cable(change:=Sub(d) MOSIOffers.AddRange(d.CB_MOSI.Items.Cast(Of String))), Type("ISP"))
        ' RXD (D1) is already MISO, so MOSI is not offered it, while the free CTS (D3) is.
        Assert.DoesNotContain("RXD (D1)", MOSIOffers)
        Assert.Contains("CTS (D3)", MOSIOffers)
        Assert.Equal("FT232R USB UART", FT_Description)
        Assert.Equal(&H15, CInt(FT_IOMask))
        Assert.Equal("RXD (D1)", Forms.AVR_FTDI.MISO_z.Text)
        Assert.True(Forms.AVR_FTDI.AVR_open.Visible)
        ' Each template is saved as "key = value" lines, starting with its name and the adapter
        ' description.
        Assert.Contains("TplName = ISP" & vbNewLine & "FT232RBeschreibung = FT232R USB UART", File.ReadAllText(Templates))
        NewStart()
        Dim main As AVR_FTDI = Forms.AVR_FTDI
        Dim offered As New List(Of String)
        Start(Sub(f)
                  offered.AddRange(CType(f, FT232R).CB_Template.Items.Cast(Of String))
                  Cancel(f)
              End Sub)
        ' The template list starts with the entry for a new template, followed by the saved names.
        Assert.Equal({"<Neues FT232 Template>", "ISP"}, offered)
        ' Cancelling the dialog at start ends the program, so the main form read before the start
        ' is disposed.
        Assert.True(main.IsDisposed)
    End Sub

    <Fact>
    Public Sub NewTemplateBesideASavedOneKeepsItsPinsAndName()
        NewStart()
        File.Delete(Templates)
        Start(Cable(change:=Sub(d) d.CB_VCC.Text = "CTS (D3)"), Type("ISP"))
        ' The test expects 8 while VCC sits on CTS (D3), and 0 in the SWAP template, where D3
        ' carries MISO instead.
        Assert.Equal(8, CInt(AT_SCK_Low))
        NewStart()
        Start(Cable(MISO:="CTS (D3)"), Type("SWAP"))
        Assert.Equal(0, CInt(AT_SCK_Low))
        Assert.Equal("SWAP", Forms.FT232R.TplEntry.TplName)
        Assert.Equal("CTS (D3)", Forms.FT232R.TplEntry.MISO)
        Dim saved As String = File.ReadAllText(Templates)
        ' Adding SWAP keeps ISP's entry as it was; both carry the adapter's serial number before
        ' their pins.
        Assert.Contains("TplName = ISP" & vbNewLine & "FT232RBeschreibung = FT232R USB UART" & vbNewLine & "FT232RSeriennummer = STUB0001" & vbNewLine & "MISO = RXD (D1)", saved)
        Assert.Contains("TplName = SWAP" & vbNewLine & "FT232RBeschreibung = FT232R USB UART" & vbNewLine & "FT232RSeriennummer = STUB0001" & vbNewLine & "MISO = CTS (D3)", saved)
        NewStart()
        ' Inside this answer Aktiviren opens the name input in its own modal loop, where the timer
        ' gives it Type("ISP") and dismisses the refusal; only then does Cancel close the dialog.
        Dim refused = Start(Sub(f)
                                Cable()(f)
                                Cancel(f)
                            End Sub, Type("ISP"))
        Assert.Equal({"Das Template ISP existiert schon !"}, refused)
    End Sub

    <Fact>
    Public Sub ChoosingTheAdapterAgainAndCancellingKeepsTheOneUsedBefore()
        OpenTarget()
        ' Button1 opens the FT232R dialog again; cancelling keeps the open adapter and its
        ' description but hides the fuse button until the target is opened again.
        Dim seen = Click(Forms.AVR_FTDI.Button1, Cancel)
        Assert.Empty(seen)
        Assert.False(Forms.AVR_FTDI.AVR_Fuses.Visible)
        Assert.True(Forms.AVR_FTDI.AVR_open.Visible)
        Assert.Equal("FT232R USB UART", FT_Description)
        Assert.True(FT_Device.IsOpen)
    End Sub

    <Fact>
    Public Sub OpeningTheTargetReadsItsSignatureFusesAndCalibration()
        OpenTarget()
        Assert.Contains("ATmega328P ist geöffnet !!!", Forms.AVR_FTDI.InfoBox.Text)
        Assert.True(Forms.AVR_FTDI.AVR_Fuses.Visible)
        Assert.Equal(16384, CInt(AVR.FLASH))
        Assert.Equal(&HDF, CInt(FHSPIENMask))
        Assert.Equal("OSCCAL CalibrierByte: 9C", Forms.FuseMap.Calib0.Text)
        Assert.False(Forms.FuseMap.LBit7.Visible)
    End Sub

    <Fact>
    Public Sub OpeningWithWrongPinsOrWithoutDeviceFileFails()
        NewStart()
        File.Delete(Templates)
        ' With MISO on CTS (D3) the target's answer reads FF, so opening fails and AVR_open stays
        ' offered.
        Start(Cable(MISO:="CTS (D3)"), Type("Falsch"))
        Assert.Equal({"Fehler Beim Öffnen ! Antwort: FF"}, Click(Forms.AVR_FTDI.AVR_open, AddressOf Dismiss))
        Assert.True(Forms.AVR_FTDI.AVR_open.Visible)
        NewStart()
        File.Delete(Templates)
        Start(Cable(), Type("ISP"))
        Dim device As String = Path.Combine(Application.StartupPath, "1E950F.dev")
        ' The device file named by the signature is moved away and put back in Finally, so later
        ' tests can still open the target.
        File.Move(device, device & ".weg")
        Try
            Assert.Equal({"Das Device mit der Signatur 1E950F ist unbekannt !"}, Click(Forms.AVR_FTDI.AVR_open, AddressOf Dismiss))
        Finally
            File.Move(device & ".weg", device)
        End Try
    End Sub

    <Fact>
    Public Sub FuseSetupChangesTheFusesThatLinesOffWrites()
        OpenTarget()
        Dim ext, high As Byte
        Dim clock As String = ""
        Click(Forms.AVR_FTDI.AVR_Fuses,
              Sub(f)
                  Dim m As FuseMap = CType(f, FuseMap)
                  ' Each change sets the new fuse value at once, so the values are read inside the
                  ' answer, before Button1 confirms the dialog.
                  m.UFF3.SelectedIndex = 2
                  ext = AT_FExtBit_New
                  ' Toggling high fuse bit 3 flips it against the last read value, hence Xor 8.
                  m.FHighBit3.Checked = Not m.FHighBit3.Checked
                  high = AT_FHighBit_New
                  clock = m.UFF1.Text
                  m.ComboBox1.SelectedIndex = 1
                  m.Button1.PerformClick()
              End Sub)
        Assert.Equal(&HFD, CInt(ext))
        Assert.Equal(AT_FHighBit_Last Xor 8, CInt(high))
        Assert.Equal("Int. RC-Oszillator 8 MHz, 6 CK + 65 ms", clock)
        Assert.Equal(1984, FT_BaudRate)
        ' Confirming sets the reprogramming flag and the baud rate chosen in ComboBox1; the fuses
        ' are written only when the lines are switched off.
        Assert.True(FT_FuseReprog)
        Assert.True(Forms.AVR_FTDI.AVR_FLASHread.Visible)
        Click(Forms.AVR_FTDI.AVRLinesOff)
        Assert.Equal(&HFD, CInt(AT_FExtBit_Last))
        Assert.Contains("Extended Fuse: FF -> FD geschrieben", Forms.AVR_FTDI.InfoBox.Text)
        Assert.True(Forms.AVR_FTDI.AVR_open.Visible)
        Assert.False(FT_FuseReprog)
        Click(Forms.AVR_FTDI.AVR_open)
        Assert.Equal(&HFD, CInt(AT_FExtBit_Last))
        ' The chip's state persists in the state file Ui.Init sets once per process, so the fuses
        ' are set back for later tests.
        AT_FExtBit_New = &HFF
        AT_FHighBit_New = AT_FHighBit_Last Xor 8
        Forms.FuseMap.SetNewFuse()
    End Sub

    <Fact>
    Public Sub EraseClearsTheChipAndReadsTheFusesAgain()
        OpenTarget()
        AVR.EEPROMBuffer(0) = &H12
        AT_WriteEEPROM(AVR.EEPROMBuffer)
        ' Zeroing the last low fuse proves that erasing reads the fuses again, here 62.
        AT_FLowBit_Last = 0
        Click(Forms.AVR_FTDI.AVREras)
        Assert.Contains("ATmega328P ist gelöscht !!!", Forms.AVR_FTDI.InfoBox.Text)
        Assert.Equal(&H62, CInt(AT_FLowBit_Last))
        AT_ReadEEPROM()
        ' Erasing clears the EEPROM too, so byte 0 reads FF again.
        Assert.Equal(&HFF, CInt(AVR.EEPROMBuffer(0)))
    End Sub

    <Fact>
    Public Sub ClockPinsRewriteTheAdapterEepromThatClosingRestores()
        NewStart()
        File.Delete(Templates)
        Start(Cable(change:=Sub(d)
                                d.CB_CLK_6.Text = "CBUS0"
                                d.CB_Reconfig.Checked = True
                            End Sub), Type("Takt"))
        Assert.Contains("Der EEPROM des FT232R wurde reconfiguriert !", Forms.AVR_FTDI.InfoBox.Text)
        Dim eeprom As New FTD2XX_NET.FTDI.FT232R_EEPROM_STRUCTURE
        FT_Device.ReadFT232REEPROM(eeprom)
        Assert.Equal(FTD2XX_NET.FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK6, CType(eeprom.Cbus0, FTD2XX_NET.FTDI.FT_CBUS_OPTIONS))
        Assert.True(FT_Device.IsOpen)
        Dim main As AVR_FTDI = Forms.AVR_FTDI
        main.Close()
        Assert.False(FT_Device.IsOpen)
        Assert.Contains("Der EEPROM des FT232R wurde wieder hergestellt !", main.InfoBox.Text)
        Assert.Equal(0, CInt(Chip().Cbus0))
    End Sub

    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "IspTests")

    ''' <summary>An Intel-hex file of the records given without their checksums, and the end record.</summary>
    Private Function HexFile(ByVal name As String, ByVal ParamArray records() As String) As String
        ' The name may hold subfolders, as in Projekt/default/Blink.hex, so its folder is created
        ' first.
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Work, name)))
        Dim file As String = Path.Combine(Work, name)
        ' CsAdd completes each record with its checksum; the end record is already complete.
        IO.File.WriteAllText(file, String.Concat(records.Select(Function(r) CsAdd(r))) & ":00000001FF" & vbNewLine)
        Return file
    End Function

    <Fact>
    Public Sub ReadingTheChipFillsTheBuffers()
        OpenTarget()
        AT_Erase()
        Array.Clear(AVR.EEPROMBuffer, 0, AVR.EEPROMBuffer.Length)
        AVR.EEPROMBuffer(5) = &HA5
        AT_WriteEEPROM(AVR.EEPROMBuffer)
        ' The buffer is cleared after writing so the read proves the A5 came from the chip.
        Array.Clear(AVR.EEPROMBuffer, 0, AVR.EEPROMBuffer.Length)
        ' Opening the fuse map and closing it unchanged makes the read and write buttons visible.
        Click(Forms.AVR_FTDI.AVR_Fuses, AddressOf Dismiss)
        Click(Forms.AVR_FTDI.AVR_EEPROMread)
        Assert.Equal(&HA5, CInt(AVR.EEPROMBuffer(5)))
        Assert.Contains("00000: 00 00 00 00 00 A5 00 00", Forms.AVR_FTDI.InfoBox.Text)
        Assert.True(Forms.AVR_FTDI.AVR_EEPROMwrite.Visible)
        Click(Forms.AVR_FTDI.AVR_FLASHread)
        Assert.All(AVR.FLASHBuffer, Sub(word) Assert.Equal(&HFFFF, CInt(word)))
        ' With 8 words per line, the last line starts at word 3FF8, 16376, and ends at word 16383,
        ' the end of the 16384-word flash.
        Assert.Contains("03FF8: FFFF FFFF FFFF FFFF FFFF FFFF FFFF FFFF", Forms.AVR_FTDI.InfoBox.Text)
        Assert.True(Forms.AVR_FTDI.FLASHBufWrite.Visible)
    End Sub

    <Fact>
    Public Sub FilesLoadIntoTheBuffersAndAreWrittenPageByPage()
        OpenTarget()
        AT_Erase()
        Click(Forms.AVR_FTDI.AVR_Fuses, AddressOf Dismiss)
        ' Record 1 puts bytes 0C 94 34 00 at byte 0, read little-endian as words 940C and 0034;
        ' record 2 puts FE CF at byte 80, word 64, as CFFE; word 2 stays FFFF.
        Dim hex As String = HexFile("blink.hex", ":040000000C943400", ":02008000FECF")
        Assert.Empty(Click(Forms.AVR_FTDI.FLASH_open, Choose(hex)))
        Assert.Equal(&H940C, CInt(AVR.FLASHBuffer(0)))
        Assert.Equal(&HCFFE, CInt(AVR.FLASHBuffer(64)))
        Assert.Equal(&HFFFF, CInt(AVR.FLASHBuffer(2)))
        Assert.Equal("FLASH-Puffer: " & hex, Forms.AVR_FTDI.FLASHData.Text)
        Click(Forms.AVR_FTDI.AVR_FLASHwrite)
        ' With 64-word pages, words 0 and 64 lie in two pages of 128 bytes each, 256 bytes in all.
        Assert.Contains("256Byte in ", Forms.AVR_FTDI.InfoBox.Text)
        Assert.Contains(" geschrieben und geprüft", Forms.AVR_FTDI.InfoBox.Text)
        ' Byte address 10 is 16, so the bytes 1, 2 and 3 go to 16, 17 and 18.
        Dim eep As String = HexFile("blink.eep", ":03001000010203")
        Assert.Empty(Click(Forms.AVR_FTDI.EEPROM_open, Choose(eep)))
        Assert.Equal(2, CInt(AVR.EEPROMBuffer(17)))
        Click(Forms.AVR_FTDI.AVR_EEPROMwrite)
        Assert.Contains("4Byte in ", Forms.AVR_FTDI.InfoBox.Text)
        AT_ReadFlash()
        Assert.Equal(&HCFFE, CInt(AVR.FLASHBuffer(64)))
        AT_ReadEEPROM()
        Assert.Equal(3, CInt(AVR.EEPROMBuffer(18)))
    End Sub

    <Fact>
    Public Sub BrokenOrCancelledFilesKeepTheBuffer()
        OpenTarget()
        Click(Forms.AVR_FTDI.AVR_Fuses, AddressOf Dismiss)
        Assert.Empty(Click(Forms.AVR_FTDI.FLASH_open, Choose(HexFile("gut.hex", ":020000001234"))))
        Dim bad As String = Path.Combine(Work, "schlecht.hex")
        ' 02+00+00+00+12+34 = 48, so the right checksum is 100 - 48 = B8; B9 makes the file
        ' broken.
        File.WriteAllText(bad, ":020000001234B9" & vbNewLine & ":00000001FF")
        Assert.Equal({"Fehlerhaftes FLASH-File !"}, Click(Forms.AVR_FTDI.FLASH_open, Choose(bad), AddressOf Dismiss))
        ' Closing the file dialog cancels the load; the label still names the broken file chosen
        ' before.
        Click(Forms.AVR_FTDI.FLASH_open, Sub(f) f.Close())
        Assert.Equal("FLASH-Puffer: " & bad, Forms.AVR_FTDI.FLASHData.Text)
        ' One byte at address 400, byte 1024, one past byte 1023, the last one the saved-buffer
        ' test fills.
        Dim big As String = HexFile("gross.eep", ":0104000011")
        Assert.Equal({"Fehlerhaftes EEPROM-File !"}, Click(Forms.AVR_FTDI.EEPROM_open, Choose(big), AddressOf Dismiss))
    End Sub

    <Fact>
    Public Sub SavedBuffersLoadBackTheSame()
        OpenTarget()
        Click(Forms.AVR_FTDI.AVR_Fuses, AddressOf Dismiss)
        ' FE CF at byte 7FFE fills word 3FFF, the last of the 16384 words, so the saved file must
        ' reach the end of the flash.
        Click(Forms.AVR_FTDI.FLASH_open, Choose(HexFile("blink.hex", ":040000000C943400", ":027FFE00FECF")))
        Dim saved As String = Path.Combine(Work, "gesichert.hex")
        ' Deleting first keeps the save dialog from asking to overwrite.
        File.Delete(saved)
        Click(Forms.AVR_FTDI.FLASHBufWrite, Choose(saved))
        Dim again(AVR.FLASH - 1) As UInt16
        Assert.True(Intel_ReadWord(saved, again))
        Assert.Equal(AVR.FLASHBuffer, again)
        ' AB CD at byte 3FE lands in bytes 1022 and 1023.
        Click(Forms.AVR_FTDI.EEPROM_open, Choose(HexFile("daten.eep", ":0203FE00ABCD")))
        saved = Path.Combine(Work, "gesichert.eep")
        File.Delete(saved)
        Click(Forms.AVR_FTDI.EEPROMBufWrite, Choose(saved))
        Dim bytes(AVR.EEPROM - 1) As Byte
        Assert.True(Intel_ReadByte(saved, bytes))
        Assert.Equal(AVR.EEPROMBuffer, bytes)
        Assert.Equal(&HCD, CInt(bytes(1023)))
    End Sub
    <Fact>
    Public Sub OnlyPagesWithDataAreWrittenEvenASinglePage()
        OpenTarget()
        AT_Erase()
        For i As Integer = 0 To AVR.FLASH - 1
            ' FT_USBBuffer serves as the empty value; only pages holding another value are
            ' written.
            AVR.FLASHBuffer(i) = FT_USBBuffer
        Next
        AVR.FLASHBuffer(0) = 1
        Assert.True(AT_WriteFlash(AVR.FLASHBuffer))
        AVR.FLASHBuffer(0) = FT_USBBuffer
        ' Word 3*64+5 = 197 lies in page 3, so this write covers that one page of 128 bytes and
        ' leaves page 0, with its 1, as written before.
        AVR.FLASHBuffer(3 * 64 + 5) = &HBEEF
        Forms.AVR_FTDI.InfoBox.Clear()
        Assert.True(AT_WriteFlash(AVR.FLASHBuffer))
        Assert.Contains("128Byte in ", Forms.AVR_FTDI.InfoBox.Text)
        AT_ReadFlash()
        Assert.Equal(1, CInt(AVR.FLASHBuffer(0)))
        Assert.Equal(&HBEEF, CInt(AVR.FLASHBuffer(3 * 64 + 5)))
    End Sub

    <Fact>
    Public Sub IntelHexRecordsAreCheckedPlacedAndBounded()
        Dim words(32775) As UInt16
        ' Type 02 record 1000 sets the segment base to 1000 * 16 = 10000 bytes, word 32768, so the
        ' data lands in words 32768 and 32769.
        Dim segmented As String = HexFile("segment.hex", ":020000021000", ":0400000034127856")
        Assert.True(Intel_ReadWord(segmented, words))
        Assert.Equal(&H1234, CInt(words(32768)))
        Assert.Equal(&H5678, CInt(words(32769)))
        ' Words no record covers are expected to hold FT_USBBuffer.
        Assert.Equal(FT_USBBuffer, CInt(words(0)))
        Dim small(16383) As UInt16
        ' A 16384-word array cannot hold word 32768, so the read fails.
        Assert.False(Intel_ReadWord(segmented, small))
        Dim bad As String = Path.Combine(Work, "pruefsumme.hex")
        ' The right checksum is B8, so 9B fails.
        File.WriteAllText(bad, ":0200000012349B" & vbNewLine & ":00000001FF")
        Assert.False(Intel_ReadWord(bad, small))
        Dim open As String = Path.Combine(Work, "ohneende.hex")
        ' A valid record without the end record also fails.
        File.WriteAllText(open, CsAdd(":020000001234"))
        Assert.False(Intel_ReadWord(open, small))
    End Sub

    <Fact>
    Public Sub DeviceFileKeysTakeTheFirstMatchAndDropEveryEquals()
        ' Lines may end in CRLF or LF; FLASH takes its own line before FLASHblock's, every equals
        ' sign is dropped from the value, and a missing key gives an empty string.
        FT_FlagSetup = "FLASH = 16384" & vbCrLf & "FLASHblock = 64" & vbCrLf & "Name=AT=mega" & vbLf & "UFF1_0 = Takt / 1 # xxxxxxxx 11x0xxxx xxxxxxxx xxxxxxx1"
        Assert.Equal("16384", AT_Get_Name("FLASH"))
        Assert.Equal("64", AT_Get_Name("FLASHblock"))
        Assert.Equal("ATmega", AT_Get_Name("Name"))
        Assert.Equal("", AT_Get_Name("SRAM"))
        Dim entry As UFFSt = AT_Get_UFF_Entry(AT_Get_Name("UFF1_0"))
        Assert.Equal("Takt / 1", entry.ItemName)
        ' After the #, four groups give lock, low, high and extended fuse: each x sets a mask bit,
        ' each 1 a data bit, so 11x0xxxx gives mask 2F and data C0, and xxxxxxx1 gives FE and 1.
        Assert.Equal({&HFF, 0, &H2F, &HC0, &HFF, 0, &HFE, 1}, {CInt(entry.LBMask), entry.LBData, entry.FLMask, entry.FLData, entry.FHMask, entry.FHData, entry.FXMask, entry.FXData})
        ' Without a # no entry is parsed.
        Assert.Equal("", AT_Get_UFF_Entry("ohne Raute").ItemName)
    End Sub

    <Fact>
    Public Sub NamedSettingsShowTheirLastMatchOrUnbekannt()
        Forms.FuseMap = Nothing
        UFFArray.Clear()
        UFFArray.Add(New UFFSt With {.ItemName = "A", .UFFDD = 1, .LBMask = &HFF, .FLMask = &H3F, .FLData = &H80, .FHMask = &HFF, .FXMask = &HFF})
        UFFArray.Add(New UFFSt With {.ItemName = "B", .UFFDD = 1, .LBMask = &HFF, .FLMask = &HFF, .FHMask = &HFF, .FXMask = &HFF})
        UFFArray.Add(New UFFSt With {.ItemName = "C", .UFFDD = 2, .LBMask = &HFF, .FLData = &H62, .FHMask = &HFF, .FXMask = &HFF})
        ' Entries group by UFFDD: with low fuse 80, A (data 80 outside its mask 3F) and B (mask
        ' covering every bit) both fit group 1 and the later, B, is shown; C needs low 62, so
        ' group 2 shows Unbekannt.
        AT_Fuses2UFF(&HFF, &H80, &HFF, &HFF)
        Assert.Equal({"B", "Unbekannt"}, {Forms.FuseMap.UFF1.Text, Forms.FuseMap.UFF2.Text})
        AT_Fuses2UFF(&HFF, &H62, &HFF, &HFF)
        Assert.Equal({"B", "C"}, {Forms.FuseMap.UFF1.Text, Forms.FuseMap.UFF2.Text})
        UFFArray.Clear()
    End Sub

    <Fact>
    Public Sub FT232SelectMatchesTheAdapterToTheProject()
        NewStart()
        File.Delete(Templates)
        Start(Cable(), Type("ISP"))
        Dim main As AVR_FTDI = Forms.AVR_FTDI
        Try
            Forms.FT232R.OpendDescription = "Projekt-Adapter"
            Forms.FT232R.TplEntry.FT232RSeriennummer = "PRJ00001"
            ' Button1 writes the project's description and serial into the adapter's EEPROM, as
            ' the new device list shows.
            Ui.Run(Sub() Forms.FT232Select.FT232R_Check(), Sub(f) CType(f, FT232Select).Button1.PerformClick())
            Assert.False(Forms.FT232Select.Texit)
            Dim list(0) As FTD2XX_NET.FTDI.FT_DEVICE_INFO_NODE
            FT_Device.GetDeviceList(list)
            Assert.Equal({"Projekt-Adapter", "PRJ00001"}, {list(0).Description, list(0).SerialNumber})
            Forms.FT232R.OpendDescription = "Anderes Projekt"
            ' Button2 instead takes the adapter's description and serial into the project.
            Ui.Run(Sub() Forms.FT232Select.FT232R_Check(), Sub(f) CType(f, FT232Select).Button2.PerformClick())
            Assert.Equal("Projekt-Adapter", Forms.FT232R.OpendDescription)
            Assert.Equal("PRJ00001", Forms.FT232R.TplEntry.FT232RSeriennummer)
            Forms.FT232R.OpendDescription = "Anderes Projekt"
            Ui.Run(Sub()
                       Forms.FT232Select.FT232R_Check()
                       ' Button3 sets Texit and the main form closes; DoEvents lets that happen
                       ' inside Run.
                       Application.DoEvents()
                   End Sub, Sub(f) CType(f, FT232Select).Button3.PerformClick())
            Assert.True(Forms.FT232Select.Texit)
            Assert.True(WaitUntil(Function() main.IsDisposed))
        Finally
            Dim adapter As New FTD2XX_NET.FTDI
            adapter.OpenByDescription("Projekt-Adapter")
            ' The adapter gets its first description and serial back and is cycled, so later tests
            ' find it by those.
            adapter.WriteFT232REEPROM(New FTD2XX_NET.FTDI.FT232R_EEPROM_STRUCTURE With {.Description = "FT232R USB UART", .SerialNumber = "STUB0001"})
            adapter.CyclePort()
            adapter.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AvrStudioModeProgramsTheProjectWithItsFusesFile()
        NewStart()
        Dim project As String = Path.Combine(Work, "Projekt") & "/"
        ' The project folder holds the hex and eep files under default, the project file naming
        ' device and output, and the fuses file.
        HexFile("Projekt/default/Blink.hex", ":040000000C943400", ":02008000FECF")
        HexFile("Projekt/default/Blink.eep", ":020000004711")
        File.WriteAllText(project & "Blink.avrgccproj", "<Project><avrdevice>ATmega328P</avrdevice><OutputFile>Blink.elf</OutputFile></Project>")
        File.WriteAllText(project & "Blink.fuses", String.Join(vbCrLf, {"AF_LockBits = FF", "AF_FuseBits = E2", "AF_HighFuseBits = D9",
            "AF_ExtFuseBits = FF", "FF_LockBits = FF", "FF_FuseBits = 62", "FF_HighFuseBits = D9", "FF_ExtFuseBits = FF", "Speed = 248",
            "IOMask = 15", "TplName = ISP", "FT232RBeschreibung = FT232R USB UART", "FT232RSeriennummer = STUB0001", "MISO = RXD (D1)",
            "MOSI = TXD (D0)", "SCK = RTS (D2)", "Reset = DTR (D4)", "VCC = Optional", "CLK6 = Optional", "CLK12 = Optional", "Reconfig = False"}))
        ' The program takes its start mode from the command line, so it runs as a separate mono
        ' process with the project folder and project file as arguments.
        Dim run As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Application.StartupPath, "AVR FTDI ISP-Prog.exe") & """ """ & project & """ Blink.avrgccproj") With {.UseShellExecute = False})
        Try
            Assert.True(run.WaitForExit(60000))
        Finally
            ' A run still going after 60 seconds is killed so it does not outlive the test.
            If Not run.HasExited Then run.Kill()
        End Try
        OpenTarget()
        ' Opening reads back the low fuse E2, the AF_FuseBits value of the fuses file.
        Assert.Equal(&HE2, CInt(AT_FLowBit_Last))
        AT_ReadFlash()
        Assert.Equal({&H940C, &H34, &HFFFF, &HCFFE}, {CInt(AVR.FLASHBuffer(0)), AVR.FLASHBuffer(1), AVR.FLASHBuffer(2), AVR.FLASHBuffer(64)})
        AT_ReadEEPROM()
        Assert.Equal({&H47, &H11, &HFF}, {CInt(AVR.EEPROMBuffer(0)), AVR.EEPROMBuffer(1), AVR.EEPROMBuffer(2)})
        ' The chip's state persists, so the low fuse is set back to 62 for later tests.
        AT_FLowBit_New = &H62
        Forms.FuseMap.SetNewFuse()
    End Sub
End Class
