' Drives an AVR ISP programmer built on an FT232R USB adapter, using module-level state shared
' with other modules (FT_Device, FT_Description, AVR, AVR_Soll, FT_FuseReprog and the fuse
' variables). Started without arguments, it registers itself as an AVR Studio 5.0 external tool,
' lets the user pick an adapter, and then unlocks buttons step by step: open device, fuses, read
' or load buffers, write or save. Started with a project directory, a project file name and an
' optional "Clean", it reads the output name and device from the project file. It then loads or
' creates a ".fuses" settings file, connects, checks the device, erases, and writes EEPROM and
' then flash. Closing the form restores fuses when FT_FuseReprog is set, switches the lines off,
' restores the FT232R EEPROM if needed, and cycles the port.
Imports Microsoft.Win32
Imports WindowsApplication1.ATMEL_ISP
Imports System.Threading
Imports System.Text

Public Class AVR_FTDI
    ''' <summary>
    ''' Project directory from command-line argument 1; file names are appended to it directly, so
    ''' it must already end with a separator.
    ''' </summary>
    Public Path_Projekt As String
    ''' <summary>
    ''' Startup folder with a trailing backslash, set in Shown before RegOnAVRStudio uses it to
    ''' build the tool path.
    ''' </summary>
    Public Path_Own As String
    Public Name_Projekt As String
    ''' <summary>
    ''' Output file name cut out of the project file without its last four characters; used to build
    ''' the .hex, .eep and .fuses names.
    ''' </summary>
    Public Name_Main As String

    ''' <summary>
    ''' Returns the UI to its starting state by hiding every device button, then reopens the adapter
    ''' dialog; the adapter is set up and AVR_open shown only if a connection resulted.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        AVR_Fuses.Visible = False
        AVREras.Visible = False
        FLASH_open.Visible = False
        EEPROM_open.Visible = False
        AVR_EEPROMread.Visible = False
        AVR_FLASHread.Visible = False
        FLASHData.Visible = False
        AVR_FLASHwrite.Visible = False
        FLASHBufWrite.Visible = False
        EEPROMData.Visible = False
        AVR_EEPROMwrite.Visible = False
        EEPROMBufWrite.Visible = False
        AVRLinesOff.Visible = False


        InfoBox.AppendText(ControlChars.CrLf + "Neueinstellung gestartet !" + ControlChars.CrLf)
        InfoBox.ScrollToCaret()
        FT232R.ShowDialog()

        ' An empty FT_Description after the dialog means no adapter was connected, so nothing is
        ' sent to the hardware.
        If FT_Description = "" Then
        Else
            FT_Device.InTransferSize(FT_USBBuffer)
            FT_Device.SetBaudRate(FT_SecBaudRate)
            AT_AllOff()
            AVR_open.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' AVR Studio 5.0 keeps external tools as numbered values ToolCmd0…ToolCmdN-1 with N in
    ''' ToolNumKeys; this appends two entries unless an existing ToolCmd already ends with this
    ''' program's file name, and does nothing if the key is absent.
    ''' </summary>
    Private Sub RegOnAVRStudio()
        Dim KeyAVRStduio5 As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Atmel\AVRStudio\5.0\External Tools", True)
        If KeyAVRStduio5 Is Nothing Then
        Else
            ' A missing ToolNumKeys reads as 0, so the search loop is skipped and the new entries
            ' start at index 0.
            Dim UserToolCmd As Integer = KeyAVRStduio5.GetValue("ToolNumKeys", 0)
            For i As Integer = 0 To UserToolCmd - 1
                ' The 21 characters compared are exactly the length of "AVR FTDI ISP-Prog.exe"; a
                ' missing ToolCmd value reads as 0 and never matches.
                If Microsoft.VisualBasic.Right(KeyAVRStduio5.GetValue("ToolCmd" + i.ToString, 0), 21) = "AVR FTDI ISP-Prog.exe" Then
                    InfoBox.AppendText("Hinweis: AVR FTDI ISP-Prog ist mit AVRStudio5.0 verknüpft!" + ControlChars.CrLf)
                    KeyAVRStduio5.Close()
                    Exit Sub
                End If

            Next
            'Reg AVR_FTDI_Prog to AVRStudio5.0
            KeyAVRStduio5.SetValue("ToolCmd" + UserToolCmd.ToString, Path_Own + "AVR FTDI ISP-Prog.exe")
            ' The two AVR Studio macros become command-line arguments 1 and 2, so a launch from
            ' this entry gives Shown an argument count of 3.
            KeyAVRStduio5.SetValue("ToolArg" + UserToolCmd.ToString, "$(ProjectDir) $(ProjectFileName)")
            KeyAVRStduio5.SetValue("ToolDir" + UserToolCmd.ToString, Path_Own)
            KeyAVRStduio5.SetValue("ToolSourceKey" + UserToolCmd.ToString, "")
            KeyAVRStduio5.SetValue("ToolTitle" + UserToolCmd.ToString, "AVR FTDI ISP-Prog")
            Dim ToolOpt As Integer = 17
            KeyAVRStduio5.SetValue("ToolOpt" + UserToolCmd.ToString, ToolOpt)

            'Reg AVR_FTDI_Prog Clean to AVRStudio5.0
            UserToolCmd = UserToolCmd + 1
            ' Second entry at the next index; its extra "Clean" argument gives Shown a count of 4
            ' and forces the fuse settings to be asked again.
            KeyAVRStduio5.SetValue("ToolCmd" + UserToolCmd.ToString, Path_Own + "AVR FTDI ISP-Prog.exe")
            KeyAVRStduio5.SetValue("ToolArg" + UserToolCmd.ToString, "$(ProjectDir) $(ProjectFileName) Clean")
            KeyAVRStduio5.SetValue("ToolDir" + UserToolCmd.ToString, Path_Own)
            KeyAVRStduio5.SetValue("ToolSourceKey" + UserToolCmd.ToString, "")
            KeyAVRStduio5.SetValue("ToolTitle" + UserToolCmd.ToString, "AVR FTDI ISP-Prog force Settings")
            ToolOpt = 17
            KeyAVRStduio5.SetValue("ToolOpt" + UserToolCmd.ToString, ToolOpt)
            ' The count moves past both new entries, e.g. ToolNumKeys 3 → entries 3 and 4 written
            ' → ToolNumKeys 5.
            KeyAVRStduio5.SetValue("ToolNumKeys", UserToolCmd + 1)
            MsgBox("AVR FTDI ISP-Prog wurde in AVRStudio 5.0 registriert")
            KeyAVRStduio5.Close()
        End If

    End Sub
    ''' <summary>
    ''' Chooses between standalone and project mode from the argument count; in project mode it runs
    ''' the whole erase-and-program sequence here, so the form is busy until it finishes.
    ''' </summary>
    Private Sub AVR_FTDI_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim Clean As Boolean
        Clean = False

        'Pinname festlegen
        Pins(0).Name = "TXD (D0)"
        ' Pins 0–7 are named after the data bus lines D0–D7 and 8–12 after CBUS0–CBUS4.
        Pins(1).Name = "RXD (D1)"
        Pins(2).Name = "RTS (D2)"
        Pins(3).Name = "CTS (D3)"
        Pins(4).Name = "DTR (D4)"
        Pins(5).Name = "DSR (D5)"
        Pins(6).Name = "DCD (D6)"
        Pins(7).Name = "RI (D7)"
        Pins(8).Name = "CBUS0"
        Pins(9).Name = "CBUS1"
        Pins(10).Name = "CBUS2"
        Pins(11).Name = "CBUS3"
        Pins(12).Name = "CBUS4"

        FuseMap.ComboBox1.Items.Add("4")
        FuseMap.ComboBox1.Items.Add("32")
        FuseMap.ComboBox1.Items.Add("100")
        FuseMap.ComboBox1.Items.Add("500")
        FuseMap.ComboBox1.Items.Add("1000")
        FuseMap.ComboBox1.Items.Add("2000")
        FuseMap.ComboBox1.Items.Add("4000")
        FuseMap.ComboBox1.Items.Add("6000")
        FuseMap.ComboBox1.Items.Add("8000")
        FuseMap.ComboBox1.Items.Add("12000")

        ' Must be set before RegOnAVRStudio, which builds the registered tool path from it.
        Path_Own = Application.StartupPath + "\"

        ' GetCommandLineArgs includes the program path as element 0, so 1 means no arguments, 3
        ' means directory plus file, and 4 means these plus "Clean".
        Dim number As Integer = System.Environment.GetCommandLineArgs().Count

        InfoBox.AppendText("HomePath:" + ControlChars.CrLf + Path_Own + ControlChars.CrLf)
        ' Templates are loaded before any adapter dialog or Tpl_Get_Name lookup below.
        FT232R.LoadTpl()


        ' Standalone launch: after the adapter is chosen, the form stays open for manual use
        ' through the buttons.
        If number = 1 Then
            'Falls der Programmer nur gestartet wurde, könnte es sein das direkt FT232R Connected werden soll..wir sehn nach ob alles OK ist ..
            RegOnAVRStudio()

            FT232R.ShowDialog()

            ' Closing with an empty FT_Description makes FormClosed skip all hardware cleanup.
            If FT_Description = "" Then
                Close()
                Exit Sub
            End If

            FT_Device.InTransferSize(FT_USBBuffer)
            FT_Device.SetBaudRate(FT_BaudRate)
            InfoBox.AppendText("Connect OK !" + ControlChars.CrLf)
            Refresh()

            Exit Sub

        End If


        'hier ist ein Overhead drin...In das Parameterfeld "Path" muss immer der ganze Pfad stehen, da ja auch Leerzeichen nicht immer umgangen werden können.Dafür extrahieren wir uns aus pathname den AVR FTDI ISP-Prog Pfad
        'mit instr() findet man ein Zeichen in einem string . das "\" !! wichtig. Noch schöner wäre es immer gezielt vom "rechten" Ende zu suchen...
        'mit mid( string , Start , Längenparameter.)  wird ein Sting  ausgeschnitten.


        If number = 4 Then
            ' Element 3 is the fourth argument; only the exact text "Clean" is accepted.
            If Environment.GetCommandLineArgs()(3) <> "Clean" Then
                MsgBox("Illegale Aufrufparameter !")
                Exit Sub
            End If
            Clean = True
        ElseIf number <> 3 Then
            MsgBox("Illegale Aufrufparameter !")
            Exit Sub
        End If
        'Ok, das sieht noch nach Aufruf aus VisStudio aus und wir müssen mal den offenen File einlesen........

        Path_Projekt = Environment.GetCommandLineArgs()(1)
        Name_Projekt = Environment.GetCommandLineArgs()(2)


        InfoBox.AppendText("Projectfile:" + ControlChars.CrLf)
        InfoBox.AppendText(Path_Projekt + Name_Projekt + ControlChars.CrLf)
        Refresh()

        'File- und Programmnamen herausfinden.

        If Not My.Computer.FileSystem.FileExists(Path_Projekt + Name_Projekt) Then
            MsgBox("Kein Projekt vorhamden !")
            Exit Sub
        End If

        Dim Data As String = My.Computer.FileSystem.ReadAllText(Path_Projekt + Name_Projekt, _
            System.Text.Encoding.Default)
        ' InStr is 1-based and 12 is the length of "<OutputFile>", so start points at the first
        ' content character; the extra −4 drops the last four characters, e.g.
        ' "<OutputFile>blink.elf</OutputFile>" at position 1 gives start 13, closing tag 22,
        ' length 5 → "blink".
        Dim start As Integer = InStr(Data, "<OutputFile>") + 12
        Dim length As Integer = InStr(Data, "</OutputFile>") - start - 4
        Name_Main = Mid(Data, start, length)
        ' 11 is the length of "<avrdevice>"; this name is later compared with the name read from
        ' the connected chip.
        start = InStr(Data, "<avrdevice>") + 11
        length = InStr(Data, "</avrdevice>") - start
        AVR_Soll.Name = Mid(Data, start, length)


        ' The flash image is expected in the "default/" subfolder of the project directory.
        If Not My.Computer.FileSystem.FileExists(Path_Projekt + "default/" + Name_Main + ".hex") Then
            MsgBox("Kein Projekt vorhamden !")
            Exit Sub
        End If

        ' With "Clean" the stored settings are deleted, so the check below fails and the
        ' interactive setup in the Else branch runs and rewrites the file.
        If My.Computer.FileSystem.FileExists(Path_Projekt + Name_Main + ".fuses") And Clean Then
            Kill(Path_Projekt + Name_Main + ".fuses")

        End If
        ' A stored .fuses file replays the earlier settings without showing the fuse dialog.
        If My.Computer.FileSystem.FileExists(Path_Projekt + Name_Main + ".fuses") Then
            'Fusedaten übertragen

            FT232R.TplBuffer = My.Computer.FileSystem.ReadAllText(Path_Projekt + Name_Main + ".fuses", _
                System.Text.Encoding.Default)

            Dim Data_New As String
            Data_New = "AF_LockBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_LBit_New), 2)
            Data_New = Data_New + vbCrLf + "AF_FuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FLowBit_New), 2)
            Data_New = Data_New + vbCrLf + "AF_HighFuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FHighBit_New), 2)
            Data_New = Data_New + vbCrLf + "AF_ExtFuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FExtBit_New), 2)
            Data_New = Data_New + vbCrLf + "FF_LockBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_LBit_Flash), 2)
            Data_New = Data_New + vbCrLf + "FF_FuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FLowBit_Flash), 2)
            Data_New = Data_New + vbCrLf + "FF_HighFuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FHighBit_Flash), 2)
            Data_New = Data_New + vbCrLf + "FF_ExtFuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FExtBit_Flash), 2)
            Data_New = Data_New + vbCrLf + "Speed = " + FT_BaudRate.ToString
            Data_New = Data_New + vbCrLf + "IOMask = " + Microsoft.VisualBasic.Right("0" + Hex(FT_IOMask), 2)
            ' Tpl_Get_Name is called only after the .fuses text has been placed in TplBuffer; that
            ' text is in the "key = value" form written by the Else branch. Fuse bytes are stored
            ' as hex, so "&H" is prefixed before Val, e.g. "E2" → 226.
            AT_LBit_New = Val("&H" & FT232R.Tpl_Get_Name("AF_LockBits"))
            AT_FLowBit_New = Val("&H" & FT232R.Tpl_Get_Name("AF_FuseBits"))
            AT_FHighBit_New = Val("&H" & FT232R.Tpl_Get_Name("AF_HighFuseBits"))
            AT_FExtBit_New = Val("&H" & FT232R.Tpl_Get_Name("AF_ExtFuseBits"))
            AT_LBit_Flash = Val("&H" & FT232R.Tpl_Get_Name("FF_LockBits"))
            AT_FLowBit_Flash = Val("&H" & FT232R.Tpl_Get_Name("FF_FuseBits"))
            AT_FHighBit_Flash = Val("&H" & FT232R.Tpl_Get_Name("FF_HighFuseBits"))
            AT_FExtBit_Flash = Val("&H" & FT232R.Tpl_Get_Name("FF_ExtFuseBits"))
            ' Speed is stored in decimal, so it is parsed without the "&H" prefix.
            FT_BaudRate = Val(FT232R.Tpl_Get_Name("Speed"))
            FT_IOMask = Val("&H" & FT232R.Tpl_Get_Name("IOMask"))
            FT232R.TplEntry.TplName = FT232R.Tpl_Get_Name("TplName")
            FT232R.TplEntry.FT232RBeschreibung = FT232R.Tpl_Get_Name("FT232RBeschreibung")
            FT232R.TplEntry.FT232RSeriennummer = FT232R.Tpl_Get_Name("FT232RSeriennummer")
            FT232R.TplEntry.MISO = FT232R.Tpl_Get_Name("MISO")
            FT232R.TplEntry.MOSI = FT232R.Tpl_Get_Name("MOSI")
            FT232R.TplEntry.SCK = FT232R.Tpl_Get_Name("SCK")
            FT232R.TplEntry.Reset = FT232R.Tpl_Get_Name("Reset")
            FT232R.TplEntry.VCC = FT232R.Tpl_Get_Name("VCC")
            FT232R.TplEntry.CLK6 = FT232R.Tpl_Get_Name("CLK6")
            FT232R.TplEntry.CLK12 = FT232R.Tpl_Get_Name("CLK12")
            ' The file holds Boolean.ToString output, so only the exact text "True" turns Reconfig
            ' on.
            If FT232R.Tpl_Get_Name("Reconfig") = "True" Then
                FT232R.TplEntry.Reconfig = True
            Else
                FT232R.TplEntry.Reconfig = False
            End If
            ' The adapter the project expects; FT232Select offers to match an attached one to it and
            ' ends the program when the user gives up.
            FT232R.OpendDescription = FT232R.TplEntry.FT232RBeschreibung
            ' FT232R_Check must run before Texit is checked.
            FT232Select.FT232R_Check()
            If FT232Select.Texit Then Exit Sub
            ' The template is applied only after the expected adapter has been matched.
            FT232R.Aktivate_Template(FT232R.TplEntry)

            FT_Device.InTransferSize(FT_USBBuffer)
            ' The device is opened at FT_SecBaudRate; FT_BaudRate is only set right before the
            ' flash write.
            FT_Device.SetBaudRate(FT_SecBaudRate)
            InfoBox.AppendText("Connect OK !" + ControlChars.CrLf)
            Refresh()


            If Not AT_OpenDevice() Then
                Exit Sub
            End If
            Refresh()
            ' On a device mismatch, clearing FT_FuseReprog keeps FormClosed from trying to restore
            ' fuses on a chip that does not belong to the project.
            If AVR_Soll.Name <> AVR.Name Then
                MsgBox("Das Projekt passt nicht zum verbundenen Device !" + vbCrLf + "Projekt Device: " + AVR_Soll.Name + vbCrLf + "Verbundenes Device: " + AVR.Name)
                FT_FuseReprog = False
                Exit Sub
            End If


            InfoBox.AppendText("Devicedaten gelesen !!!" + ControlChars.CrLf)
            FuseMap.SetFlashFuse()
            ' After SetFlashFuse, the AF_ values are read from the file again so the _New
            ' variables hold the stored settings whatever SetFlashFuse left in them.
            AT_LBit_New = Val("&H" & FT232R.Tpl_Get_Name("AF_LockBits"))
            AT_FLowBit_New = Val("&H" & FT232R.Tpl_Get_Name("AF_FuseBits"))
            AT_FHighBit_New = Val("&H" & FT232R.Tpl_Get_Name("AF_HighFuseBits"))
            AT_FExtBit_New = Val("&H" & FT232R.Tpl_Get_Name("AF_ExtFuseBits"))

        Else


            ' No stored settings (or "Clean"): adapter, fuses and template are chosen by hand and
            ' then saved.
            FT232R.ShowDialog()


            If FT_Description = "" Then
                Close()
                Exit Sub
            End If

            FT_Device.InTransferSize(FT_USBBuffer)
            ' A fixed 1984 baud is used here, the rate the FormClosed comment names as the only
            ' one at which AVR access worked.
            FT_Device.SetBaudRate(1984)
            InfoBox.AppendText("Connect OK !" + ControlChars.CrLf)
            Refresh()

            If Not AT_OpenDevice() Then
                Exit Sub
            End If
            InfoBox.AppendText("Devicedaten gelesen !!!" + ControlChars.CrLf)
            Refresh()
            If AVR_Soll.Name <> AVR.Name Then
                MsgBox("Das Projekt passt nicht zum verbundenen Device !" + vbCrLf + "Projekt Device: " + AVR_Soll.Name + vbCrLf + "Verbundenes Device: " + AVR.Name)
                FT_FuseReprog = False
                Exit Sub
            End If

            ' The fuse dialog sets the fuse variables that are written to the file just below.
            FuseMap.ShowDialog()
            Dim Data_New As String
            ' One "key = value" line per setting; "0" plus Right 2 pads each fuse byte to two hex
            ' digits, e.g. Hex(5) = "5" → "05". The file is overwritten, not appended, because the
            ' append flag is False.
            Data_New = "AF_LockBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_LBit_New), 2)
            Data_New = Data_New + vbCrLf + "AF_FuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FLowBit_New), 2)
            Data_New = Data_New + vbCrLf + "AF_HighFuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FHighBit_New), 2)
            Data_New = Data_New + vbCrLf + "AF_ExtFuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FExtBit_New), 2)
            Data_New = Data_New + vbCrLf + "FF_LockBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_LBit_Flash), 2)
            Data_New = Data_New + vbCrLf + "FF_FuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FLowBit_Flash), 2)
            Data_New = Data_New + vbCrLf + "FF_HighFuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FHighBit_Flash), 2)
            Data_New = Data_New + vbCrLf + "FF_ExtFuseBits = " + Microsoft.VisualBasic.Right("0" + Hex(AT_FExtBit_Flash), 2)
            Data_New = Data_New + vbCrLf + "Speed = " + FT_BaudRate.ToString
            Data_New = Data_New + vbCrLf + "IOMask = " + Microsoft.VisualBasic.Right("0" + Hex(FT_IOMask), 2)
            Data_New = Data_New + vbCrLf + "TplName = " + FT232R.TplEntry.TplName
            Data_New = Data_New + vbCrLf + "FT232RBeschreibung = " + FT232R.TplEntry.FT232RBeschreibung
            Data_New = Data_New + vbCrLf + "FT232RSeriennummer = " + FT232R.TplEntry.FT232RSeriennummer
            Data_New = Data_New + vbCrLf + "MISO = " + FT232R.TplEntry.MISO
            Data_New = Data_New + vbCrLf + "MOSI = " + FT232R.TplEntry.MOSI
            Data_New = Data_New + vbCrLf + "SCK = " + FT232R.TplEntry.SCK
            Data_New = Data_New + vbCrLf + "Reset = " + FT232R.TplEntry.Reset
            Data_New = Data_New + vbCrLf + "VCC = " + FT232R.TplEntry.VCC
            Data_New = Data_New + vbCrLf + "CLK6 = " + FT232R.TplEntry.CLK6
            Data_New = Data_New + vbCrLf + "CLK12 = " + FT232R.TplEntry.CLK12
            Data_New = Data_New + vbCrLf + "Reconfig = " + FT232R.TplEntry.Reconfig.ToString & vbCrLf
            My.Computer.FileSystem.WriteAllText(Path_Projekt + Name_Main + ".fuses", Data_New, False)

        End If


        ' Each buffer gets exactly as many elements as the sizes AT_OpenDevice reported, since
        ' ReDim takes the upper bound n − 1.
        ReDim AVR_Soll.FLASHBuffer(AVR.FLASH - 1)
        ReDim AVR_Soll.EEPROMBuffer(AVR.EEPROM - 1)

        InfoBox.AppendText(ControlChars.CrLf + "Flash-Daten des Projektes einlesen !")
        InfoBox.Refresh()

        ' A bad hex file stops the run before AT_Erase, so the chip is left untouched.
        If Not Intel_ReadWord(Path_Projekt + "default/" + Name_Main + ".hex", AVR_Soll.FLASHBuffer) Then
            MsgBox("Fehlerhaftes FLASH-File !")
            Exit Sub
        End If

        'Platz für Stopbutton
        StopPanel.Visible = True
        LabelMo.Visible = True
        Refresh()
        Application.DoEvents()
        'End Platz für Stopbutton

        InfoBox.AppendText(ControlChars.CrLf + Name_Main + ".hex:" + ControlChars.CrLf)
        InfoBox.AppendText(ControlChars.CrLf + "AVR Löschen !")
        InfoBox.Refresh()
        ' The erase comes before both writes; once past this point, a missing EEPROM file still
        ' leaves the EEPROM erased.
        AT_Erase()


        InfoBox.AppendText(ControlChars.CrLf + "EEPROM-Daten des Projektes einlesen !")
        InfoBox.Refresh()
        Dim Suffix As String

        Suffix = ".eep"


        ' A missing or unreadable .eep file is not fatal; only flash gets programmed.
        If Not Intel_ReadByte(Path_Projekt + "default/" + Name_Main + Suffix, AVR_Soll.EEPROMBuffer) Then
            InfoBox.AppendText("Es wurde keine verwendbare EEPROM-Datei gefuden. Der EEPROM bleibt unprogrammiert !" + ControlChars.CrLf)
        Else

            InfoBox.AppendText(ControlChars.CrLf + Name_Main + Suffix + ":" + ControlChars.CrLf)
            AT_WriteEEPROM(AVR_Soll.EEPROMBuffer)
        End If
        ' EEPROM was written at the earlier rate; the flash write runs at FT_BaudRate.
        FT_Device.SetBaudRate(FT_BaudRate)
        AT_WriteFlash(AVR_Soll.FLASHBuffer)


        'Platz für Stopbutton
        If StopPanel.Location.X < Me.PointToClient(Control.MousePosition).X And StopPanel.Location.X + StopPanel.Width > Me.PointToClient(Control.MousePosition).X And StopPanel.Location.Y < Me.PointToClient(Control.MousePosition).Y And StopPanel.Location.Y + StopPanel.Height > Me.PointToClient(Control.MousePosition).Y Then
        Else
            Me.Close()
        End If
        'End Platz für Stopbutton

        StopPanel.Visible = False
        LabelMo.Visible = False

    End Sub


    ''' <summary>
    ''' Cleanup runs only when an adapter was connected, in this order: restore fuses at 1984 baud,
    ''' switch lines off, restore the FT232R EEPROM, cycle the port, wait, then close the device.
    ''' </summary>
    Private Sub AVR_FTDI_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If FT_Description <> "" Then
            If FT_FuseReprog Then
                ' Falls die Fuses verstellt wurden jetzt zurückstellen    (P.S. AVR zugriffe ging nur bei 1984 Baud !)
                InfoBox.AppendText(vbCrLf & "Fuses zurücksetzen falls nötig !")
                FT_BaudRate = 1984
                FuseMap.SetNewFuse()
            End If

            AT_AllOff()

            If FT232R.TplEntry.Reconfig = True Then
                ' A nonzero result is treated as failure and returns at once, skipping the port
                ' cycle and close.
                If FT_Device.WriteFT232REEPROM(FT232R.OrginalFTEEPROM) <> 0 Then
                    MsgBox("!!!! Panischer Abbruch !!!!" + ControlChars.CrLf + "Der EEPROM des FT232R ist nicht schreibbar !")
                    Exit Sub
                Else
                    InfoBox.AppendText(vbCrLf & "Der EEPROM des FT232R wurde wieder hergestellt !")
                End If
            End If
            InfoBox.AppendText(vbCrLf & "!!! Disconnect " + FT_Description + " !!!")
            InfoBox.ScrollToCaret()
            FT_Device.CyclePort()
            Me.Refresh()

            ' Wir lassen die Verbindung jetzt ein wenig stehen. Damit es keine Probleme mit dem PC gibt!
            Warte(12)

            FT_Device.Close()


            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Blocks the UI thread for (zentel + 1) × 100 ms, because the loop bound is inclusive. The
    ''' progress bar maximum equals zentel, so the last value i = zentel still fits.
    ''' </summary>
    Public Sub Warte(ByVal zentel As Byte)
        ' Erzeugt eine Warteschleife
        Fortschritt.Value = 0
        Fortschritt.Maximum = zentel
        For i As Integer = 0 To zentel
            Fortschritt.Value = i
            Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' Reopens the device at FT_SecBaudRate. Only on success are the fuse, erase and lines-off
    ''' buttons shown and AVR_open hidden, so a failure leaves the form as it was.
    ''' </summary>
    Private Sub AVR_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AVR_open.Click
        FT_Device.InTransferSize(FT_USBBuffer)
        FT_Device.SetBaudRate(FT_SecBaudRate)

        If Not AT_OpenDevice() Then
            Exit Sub
        End If

        AVR_Fuses.Visible = True
        AVREras.Visible = True
        AVRLinesOff.Visible = True

        InfoBox.AppendText(vbCrLf & "" + AVR.Name + " ist geöffnet !!!")
        InfoBox.ScrollToCaret()
        AVR_open.Visible = False
    End Sub


    ''' <summary>
    ''' The read and load buttons become available only after the fuse dialog has been through once.
    ''' </summary>
    Private Sub AVR_Fuses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AVR_Fuses.Click
        FuseMap.ShowDialog()
        AVR_EEPROMread.Visible = True
        AVR_FLASHread.Visible = True
        FLASH_open.Visible = True
        EEPROM_open.Visible = True
    End Sub

    Private Sub AVREras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AVREras.Click
        AT_Erase()
        InfoBox.AppendText(vbCrLf & "" + AVR.Name + " ist gelöscht !!!")
        InfoBox.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' The label records that the flash buffer now holds chip contents; the write and save buttons
    ''' are then shown for that buffer.
    ''' </summary>
    Private Sub AVR_FLASHread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AVR_FLASHread.Click
        AT_ReadFlash()
        FLASHData.Text = "FLASH-Puffer: Gefüllt mit Daten aus dem " + AVR.Name
        FLASHData.Visible = True
        AVR_FLASHwrite.Visible = True
        FLASHBufWrite.Visible = True
    End Sub

    Private Sub AVR_EEPROMread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AVR_EEPROMread.Click
        AT_ReadEEPROM()
        EEPROMData.Text = "EEPROM-Puffer: Gefüllt mit Daten aus dem " + AVR.Name
        EEPROMData.Visible = True
        AVR_EEPROMwrite.Visible = True
        EEPROMBufWrite.Visible = True
    End Sub

    ''' <summary>
    ''' Writes whatever AVR.FLASHBuffer holds, whether it came from reading the chip or from a file
    ''' opened with FLASH_open.
    ''' </summary>
    Private Sub AVR_FLASHwrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AVR_FLASHwrite.Click

        AT_WriteFlash(AVR.FLASHBuffer)

    End Sub


    Private Sub AVR_EEPROMwrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AVR_EEPROMwrite.Click
        AT_WriteEEPROM(AVR.EEPROMBuffer)

    End Sub

    ''' <summary>
    ''' FileName is cleared first so a cancelled dialog leaves it empty and no file is read; the
    ''' buffer buttons are shown in either case.
    ''' </summary>
    Private Sub FLASH_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FLASH_open.Click
        OpenIntel.Title = "Öffne FLASH-File"
        OpenIntel.DefaultExt = "hex"
        OpenIntel.Filter = "FLASH-Dateien (*.hex)|*.hex"
        OpenIntel.FileName = ""
        OpenIntel.ShowDialog()

        If OpenIntel.FileName <> "" Then
            InfoBox.AppendText(vbCrLf & "FLASH-Daten einlesen !")
            InfoBox.Refresh()
            FLASHData.Text = "FLASH-Puffer: " + OpenIntel.FileName

            ' Loads straight into the device's own buffer, replacing any data read from the chip.
            If Not Intel_ReadWord(OpenIntel.FileName, AVR.FLASHBuffer) Then
                MsgBox("Fehlerhaftes FLASH-File !")
                Exit Sub
            End If
        End If
        FLASHData.Visible = True
        AVR_FLASHwrite.Visible = True
        FLASHBufWrite.Visible = True
    End Sub

    Private Sub EEPROM_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPROM_open.Click
        OpenIntel.Title = "Öffne EEPROM-File"
        OpenIntel.DefaultExt = "eep"
        OpenIntel.Filter = "FLASH-Dateien (*.eep)|*.eep"
        OpenIntel.FileName = ""
        OpenIntel.ShowDialog()

        If OpenIntel.FileName <> "" Then
            InfoBox.AppendText(vbCrLf & "EEPROM-Daten einlesen !")
            InfoBox.Refresh()
            EEPROMData.Text = "EEPROM-Puffer: " + OpenIntel.FileName

            ' The EEPROM counterpart of FLASH_open, using byte-wise Intel hex parsing into
            ' AVR.EEPROMBuffer.
            If Not Intel_ReadByte(OpenIntel.FileName, AVR.EEPROMBuffer) Then
                MsgBox("Fehlerhaftes EEPROM-File !")
                Exit Sub
            End If
        End If

        EEPROMData.Visible = True
        AVR_EEPROMwrite.Visible = True
        EEPROMBufWrite.Visible = True

    End Sub

    Private Sub FLASHBufWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FLASHBufWrite.Click
        SaveIntel.Title = "Sichere FLASH-File"
        SaveIntel.DefaultExt = "hex"
        SaveIntel.Filter = "FLASH-Dateien (*.hex)|*.hex"

        ' The chip name is offered as the default file name.
        SaveIntel.FileName = AVR.Name
        SaveIntel.ShowDialog()

        If SaveIntel.FileName = "" Then Exit Sub
        InfoBox.AppendText(vbCrLf & "FLASH-Daten Speichern !")
        InfoBox.Refresh()

        ' The word-wise writer matches the word-wise reader used for flash files.
        Intel_WriteWord(SaveIntel.FileName, AVR.FLASHBuffer)

    End Sub

    Private Sub EEPROMBufWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPROMBufWrite.Click
        SaveIntel.Title = "Sichere EEPROM-File"
        SaveIntel.DefaultExt = "eep"
        SaveIntel.Filter = "FLASH-Dateien (*.eep)|*.eep"

        SaveIntel.FileName = AVR.Name
        SaveIntel.ShowDialog()

        If SaveIntel.FileName = "" Then Exit Sub
        InfoBox.AppendText(vbCrLf & "EEPROM-Daten Speichern !")
        InfoBox.Refresh()

        Intel_WriteByte(SaveIntel.FileName, AVR.EEPROMBuffer)

    End Sub

    ''' <summary>
    ''' Returns the UI to the state just after the adapter was connected. Fuses are restored once
    ''' and FT_FuseReprog is cleared so FormClosed does not restore them again.
    ''' </summary>
    Private Sub AVRLinesOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AVRLinesOff.Click
        AVR_Fuses.Visible = False
        AVREras.Visible = False
        FLASH_open.Visible = False
        EEPROM_open.Visible = False
        AVR_EEPROMread.Visible = False
        AVR_FLASHread.Visible = False
        FLASHData.Visible = False
        AVR_FLASHwrite.Visible = False
        FLASHBufWrite.Visible = False
        EEPROMData.Visible = False
        AVR_EEPROMwrite.Visible = False
        EEPROMBufWrite.Visible = False
        AVRLinesOff.Visible = False

        AVR_open.Visible = True

        If FT_FuseReprog Then
            ' Falls die Fuses verstellt wurden jetzt zurückstellen   
            InfoBox.AppendText(vbCrLf & "Fuses zurücksetzen falls nötig !")
            FT_BaudRate = 1984
            FuseMap.SetNewFuse()
            FT_FuseReprog = False
        End If

        ' The lines are switched off after any fuse restore, which still needs them.
        AT_AllOff()

        InfoBox.AppendText(vbCrLf & "" + AVR.Name + " ist geschlossen und freigeschaltet !!!")
        InfoBox.ScrollToCaret()
    End Sub
End Class
