' Implements a dialog that picks one FT232R adapter among the FTDI devices present, assigns its
' pins to the programming signals and saves that assignment as a named template in Data.tpl under
' AVR_FTDI.Path_Own. On load it lists the FT232R devices, marks the pins already named on AVR_FTDI
' as used and fills the signal combos through ReloadCB. Each signal handler keeps Pins(i).Used and
' the matching *Last field in step before it rebuilds the lists. LoadTpl and Tpl_Get_Name parse
' Data.tpl into Tpls. B_Aktiviren_Click rewrites the file from Tpls, then Aktivate_Template opens
' the device, reprograms its EEPROM when the clock outputs, description or serial differ from the
' first EEPROM read, and derives the AT_* bit values. FormClosing restores the earlier device when
' no template was activated.
Imports FTD2XX_NET
Imports System.Math

Public Class FT232R
    ''' <summary>
    ''' Index into the full FTDI device list, not into CB_Devices: the combo shows only FT232R
    ''' entries, but each label carries the list index.
    ''' </summary>
    Public SelectDev As Integer
    ''' <summary>
    ''' Baseline EEPROM contents, read during an activation while its SerialNumber is empty; later
    ''' activations compare against it to decide whether to reprogram.
    ''' </summary>
    Public OrginalFTEEPROM As New FTDI.FT232R_EEPROM_STRUCTURE
    Public ReProg As Boolean = False ' Flag für die erforderliche Neuprogrammierung des EEPROMS
    ''' <summary>
    ''' Filled by GetNumberOfDevices; the device list arrays use it as their upper bound, so they
    ''' have devcount + 1 slots.
    ''' </summary>
    Public devcount As UInt32 = 0
    ''' <summary>
    ''' Current choice per signal. Unset required signals (MISO, MOSI, Reset, SCK) hold "Wählen" and
    ''' unset optional ones (VCC, CLK6, CLK12) hold "Optional"; ReloadCB and the handlers test these
    ''' exact strings.
    ''' </summary>
    Public MISOLast As String
    Public MOSILast As String
    Public ResetLast As String
    Public VCCLast As String
    Public SCKLast As String
    Public CLK6Last As String
    Public CLK12Last As String
    ''' <summary>
    ''' Unparsed rest of Data.tpl during LoadTpl; Tpl_Get_Name searches it from its start, so
    ''' LoadTpl cuts it to begin at the current record.
    ''' </summary>
    Public TplBuffer As String
    Public LastDescription
    ''' <summary>The adapter description that a project expects.</summary>
    Public OpendDescription As String

    ''' <summary>
    ''' Working template; Tpl is a Structure, so reading it from Tpls yields a copy, and changes
    ''' reach the list only through RemoveAt and Add.
    ''' </summary>
    Public TplEntry As Tpl
    ''' <summary>
    ''' Templates as boxed Tpl values, in the order they are written to Data.tpl.
    ''' </summary>
    Public Tpls As New ArrayList

    ''' <summary>
    ''' One saved assignment: each signal field holds a pin name as in Pins(i).Name or "Optional",
    ''' plus the description and serial to place in the adapter's EEPROM.
    ''' </summary>
    Structure Tpl
        Public TplName As String
        Public FT232RBeschreibung As String ' Zuordnungseintrag zum FT232R
        Public FT232RSeriennummer As String
        Public MISO As String ' Zuordnungseinträge zu den Anschlüssen
        Public MOSI As String
        Public SCK As String
        Public Reset As String
        Public VCC As String
        Public CLK6 As String
        Public CLK12 As String
        Public Reconfig As Boolean
    End Structure

    Private Sub FT232R_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeping the previous description and clearing the global is what lets FormClosing tell
        ' whether a template was activated here.
        LastDescription = FT_Description
        FT_Description = ""

        ' Bestimmt den FT232R mit der Bezeichnung
        Warn.Text = "! WARNUNG !" & vbNewLine & "jetzt keine USB-Geräte" & vbNewLine & "mehr einstecken oder" & vbNewLine & "herrausziehen !" & vbNewLine & "Ggf. Abbrechen !!!"
        CB_Devices.Items.Clear()
        FT_Device.GetNumberOfDevices(devcount)
        ' An upper bound of devcount gives devcount + 1 slots, which GetDeviceList fills in device
        ' order.
        Dim FTDeviceList((devcount)) As FTD2XX_NET.FTDI.FT_DEVICE_INFO_NODE
        FT_Device.GetDeviceList(FTDeviceList)

        ' Only FT232R types are listed, but each label keeps its index in the full list; for
        ' example, the first entry reads "Dev 2: …" when devices 0 and 1 are of another type.
        For devIndex = 0 To devcount - 1
            If FTDeviceList(devIndex).Type = FTDI.FT_DEVICE.FT_DEVICE_232R Then
                CB_Devices.Items.Add("Dev " & devIndex.ToString & ": " & FTDeviceList(devIndex).Description)
            End If
        Next

        If CB_Devices.Items.Count > 0 Then
            CB_Devices.Text = CB_Devices.Items.Item(0).ToString
        Else
            MsgBox("Es kann kein FT232R gefunden werden !" & vbNewLine & "Bitte Hardware prüfen !")
            ' Closing here runs FormClosing, which reopens the previous device or closes AVR_FTDI.
            Me.Close()
            Exit Sub
        End If

        ' FT Type ist bestimmt
        SelectDev = Val(Mid(CB_Devices.Text, 4, InStr(CB_Devices.Text, ":") - 4))

        ' Ausleseungen setzen
        Beschreibung.Text = FTDeviceList(SelectDev).Description
        Seriennummer.Text = FTDeviceList(SelectDev).SerialNumber

        ' Templates & Checks für oben
        CB_Template.Text = "<Neues FT232 Template>"

        ' Laden der Belegung des AVR_PROG
        Dim i As Integer = 0

        ' A pin counts as used when any of AVR_FTDI's seven signal labels names it, so ReloadCB
        ' offers a pin already in the active assignment only as that signal's current value.
        Do
            Pins(i).Used = False
            If AVR_FTDI.MISO_z.Text = Pins(i).Name Then Pins(i).Used = True
            If AVR_FTDI.MOSI_z.Text = Pins(i).Name Then Pins(i).Used = True
            If AVR_FTDI.Reset_z.Text = Pins(i).Name Then Pins(i).Used = True
            If AVR_FTDI.SCK_z.Text = Pins(i).Name Then Pins(i).Used = True

            If AVR_FTDI.VCC_z.Text = Pins(i).Name Then Pins(i).Used = True
            If AVR_FTDI.CLK6_z.Text = Pins(i).Name Then Pins(i).Used = True
            If AVR_FTDI.CLK12_z.Text = Pins(i).Name Then Pins(i).Used = True

            i += 1
        Loop Until i = 13

        ' erstellen der Editbuffer & letzter Stand setzen
        If AVR_FTDI.MISO_z.Text = "" Then
            MISOLast = "Wählen"
        Else
            MISOLast = AVR_FTDI.MISO_z.Text
            ' A non-empty MISO label is taken as an active assignment, so the template combo shows
            ' TplEntry's name.
            CB_Template.Text = TplEntry.TplName ' setzen des I/O Template zum Dev
        End If

        If AVR_FTDI.MOSI_z.Text = "" Then
            MOSILast = "Wählen"
        Else
            MOSILast = AVR_FTDI.MOSI_z.Text
        End If

        If AVR_FTDI.Reset_z.Text = "" Then
            ResetLast = "Wählen"
        Else
            ResetLast = AVR_FTDI.Reset_z.Text
        End If

        If AVR_FTDI.SCK_z.Text = "" Then
            SCKLast = "Wählen"
        Else
            SCKLast = AVR_FTDI.SCK_z.Text
        End If

        If AVR_FTDI.VCC_z.Text = "" Then
            VCCLast = "Optional"
        Else
            VCCLast = AVR_FTDI.VCC_z.Text
        End If

        If AVR_FTDI.CLK6_z.Text = "" Then
            CLK6Last = "Optional"
        Else
            CLK6Last = AVR_FTDI.CLK6_z.Text
        End If

        If AVR_FTDI.CLK12_z.Text = "" Then
            CLK12Last = "Optional"
        Else
            CLK12Last = AVR_FTDI.CLK12_z.Text
        End If

        ' Auffüllen der Comboboxen
        CB_CLK_6.Items.Add("Optional")
        CB_CLK_12.Items.Add("Optional")
        CB_VCC.Items.Add("Optional")

        CB_MISO.Text = MISOLast
        CB_MOSI.Text = MOSILast
        CB_Reset.Text = ResetLast
        CB_SCK.Text = SCKLast
        CB_VCC.Text = VCCLast
        CB_CLK_6.Text = CLK6Last
        CB_CLK_12.Text = CLK12Last

        ' ReloadCB rebuilds every signal list from the *Last values and Pins, replacing the items
        ' added above.
        ReloadCB()
    End Sub

    ''' <summary>
    ''' Reads the device list again, because only devcount is kept from load, and shows the identity
    ''' of the newly chosen entry.
    ''' </summary>
    Private Sub CB_Devices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Devices.SelectedIndexChanged
        Dim FTDeviceList((devcount)) As FTD2XX_NET.FTDI.FT_DEVICE_INFO_NODE
        FT_Device.GetDeviceList(FTDeviceList)

        ' Parses the list index from the label: for "Dev 12: x" the colon is at 7, so Mid takes 3
        ' characters from position 4, " 12", and Val gives 12.
        SelectDev = Val(Mid(CB_Devices.Text, 4, InStr(CB_Devices.Text, ":") - 4))

        ' Ausleseungen setzen
        Beschreibung.Text = FTDeviceList(SelectDev).Description
        Seriennummer.Text = FTDeviceList(SelectDev).SerialNumber
    End Sub

    ''' <summary>
    ''' Rebuilds each signal's choices: its current pin first, then every pin not marked used, and
    ''' last "Optional" for the optional signals. Pins 0 to 7 feed MISO, MOSI, Reset, VCC and SCK;
    ''' pins 8 to 12 feed only the two clock outputs. The activate button stays enabled only while
    ''' all four required signals have a pin.
    ''' </summary>
    Private Sub ReloadCB()
        ' Löschen der CBs
        CB_MISO.Items.Clear()
        CB_MOSI.Items.Clear()
        CB_Reset.Items.Clear()
        CB_VCC.Items.Clear()
        CB_SCK.Items.Clear()
        CB_CLK_6.Items.Clear()
        CB_CLK_12.Items.Clear()

        ' Akt anzeigen sperre
        B_Aktiviren.Enabled = True

        ' Aktuelle Werte eintragen

        If MISOLast <> "Wählen" Then
            CB_MISO.Items.Add(MISOLast)
        Else
            B_Aktiviren.Enabled = False
        End If

        If MOSILast <> "Wählen" Then
            CB_MOSI.Items.Add(MOSILast)
        Else
            B_Aktiviren.Enabled = False
        End If

        If SCKLast <> "Wählen" Then
            CB_SCK.Items.Add(SCKLast)
        Else
            B_Aktiviren.Enabled = False
        End If

        If ResetLast <> "Wählen" Then
            CB_Reset.Items.Add(ResetLast)
        Else
            B_Aktiviren.Enabled = False
        End If

        If VCCLast <> "Optional" Then
            CB_VCC.Items.Add(VCCLast)
        End If

        If CLK6Last <> "Optional" Then
            CB_CLK_6.Items.Add(CLK6Last)
        End If

        If CLK12Last <> "Optional" Then
            CB_CLK_12.Items.Add(CLK12Last)
        End If

        ' Einträge aus der Liste
        For i = 0 To 7
            If Pins(i).Used = False Then
                CB_MISO.Items.Add(Pins(i).Name)
                CB_MOSI.Items.Add(Pins(i).Name)
                CB_Reset.Items.Add(Pins(i).Name)
                CB_VCC.Items.Add(Pins(i).Name)
                CB_SCK.Items.Add(Pins(i).Name)
            End If
        Next

        For i = 8 To 11
            If Pins(i).Used = False Then
                CB_CLK_6.Items.Add(Pins(i).Name)
                CB_CLK_12.Items.Add(Pins(i).Name)
            End If
        Next

        If Pins(12).Used = False Then
            CB_CLK_6.Items.Add(Pins(12).Name)
            CB_CLK_12.Items.Add(Pins(12).Name)
        End If


        ' Choosing "Optional" makes the handler release the previous pin and store "Optional", so
        ' ReloadCB then adds no current pin for that signal.
        CB_CLK_6.Items.Add("Optional")
        CB_CLK_12.Items.Add("Optional")
        CB_VCC.Items.Add("Optional")
    End Sub

    ''' <summary>
    ''' Moves MISO from its previous pin to the chosen one. The early exit also stops the nested
    ''' calls that ReloadCB's clearing and the Text restore can raise, since the text is then empty
    ''' or already equals MISOLast. The other six handlers work the same way.
    ''' </summary>
    Private Sub CB_MISO_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_MISO.SelectedIndexChanged
        If CB_MISO.Text = MISOLast Or CB_MISO.Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = 0

        Do
            ' Both tests run over all 13 pins, so the old pin is released and the new one claimed
            ' in one pass whatever their order.
            If MISOLast = Pins(i).Name Then Pins(i).Used = False
            If CB_MISO.Text = Pins(i).Name Then Pins(i).Used = True
            i += 1
        Loop Until i = 13
        MISOLast = CB_MISO.Text
        ReloadCB()
        ' ReloadCB cleared the items, so the choice is set again to show it in the combo.
        CB_MISO.Text = MISOLast ' reload einfärben
    End Sub

    ''' <summary>
    ''' Same release-and-claim as for MISO; Reset draws from pins 0 to 7, and its pin sets the other
    ''' bit of AT_Reset_Leaf on activation.
    ''' </summary>
    Private Sub CB_Reset_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Reset.SelectedIndexChanged
        If CB_Reset.Text = ResetLast Or CB_Reset.Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = 0

        Do
            If ResetLast = Pins(i).Name Then Pins(i).Used = False
            If CB_Reset.Text = Pins(i).Name Then Pins(i).Used = True
            i += 1
        Loop Until i = 13
        ResetLast = CB_Reset.Text
        ReloadCB()
        CB_Reset.Text = ResetLast ' reload einfärben
    End Sub

    Private Sub CB_SCK_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_SCK.SelectedIndexChanged
        If CB_SCK.Text = SCKLast Or CB_SCK.Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = 0

        Do
            If SCKLast = Pins(i).Name Then Pins(i).Used = False
            If CB_SCK.Text = Pins(i).Name Then Pins(i).Used = True
            i += 1
        Loop Until i = 13
        SCKLast = CB_SCK.Text
        ReloadCB()
        CB_SCK.Text = SCKLast ' reload einfärben
    End Sub

    ''' <summary>
    ''' VCC draws from pins 0 to 7; its pin becomes AT_PowerOn, which Aktivate_Template adds to the
    ''' SCK and Reset values.
    ''' </summary>
    Private Sub CB_VCC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_VCC.SelectedIndexChanged
        If CB_VCC.Text = VCCLast Or CB_VCC.Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = 0

        Do
            If VCCLast = Pins(i).Name Then Pins(i).Used = False
            If CB_VCC.Text = Pins(i).Name Then Pins(i).Used = True
            i += 1
        Loop Until i = 13
        VCCLast = CB_VCC.Text
        ReloadCB()
        CB_VCC.Text = VCCLast ' reload einfärben
    End Sub

    ''' <summary>
    ''' Clock choices come from pins 8 to 12, which Aktivate_Template maps to Cbus0 to Cbus4 in the
    ''' EEPROM.
    ''' </summary>
    Private Sub CB_CLK_6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_CLK_6.SelectedIndexChanged
        If CB_CLK_6.Text = CLK6Last Or CB_CLK_6.Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = 0

        Do
            If CLK6Last = Pins(i).Name Then Pins(i).Used = False
            If CB_CLK_6.Text = Pins(i).Name Then Pins(i).Used = True
            i += 1
        Loop Until i = 13
        CLK6Last = CB_CLK_6.Text
        ReloadCB()
        CB_CLK_6.Text = CLK6Last ' reload einfärben
    End Sub

    Private Sub CB_CLK_12_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_CLK_12.SelectedIndexChanged
        If CB_CLK_12.Text = CLK12Last Or CB_CLK_12.Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = 0

        Do
            If CLK12Last = Pins(i).Name Then Pins(i).Used = False
            If CB_CLK_12.Text = Pins(i).Name Then Pins(i).Used = True
            i += 1
        Loop Until i = 13
        CLK12Last = CB_CLK_12.Text
        ReloadCB()
        CB_CLK_12.Text = CLK12Last ' reload einfärben
    End Sub

    Private Sub CB_MOSI_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_MOSI.SelectedIndexChanged
        If CB_MOSI.Text = MOSILast Or CB_MOSI.Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = 0

        Do
            If MOSILast = Pins(i).Name Then Pins(i).Used = False
            If CB_MOSI.Text = Pins(i).Name Then Pins(i).Used = True
            i += 1
        Loop Until i = 13
        MOSILast = CB_MOSI.Text
        ReloadCB()
        CB_MOSI.Text = MOSILast ' reload einfärben
    End Sub

    Private Sub B_Abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Abbrechen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the form as a template and activates it. The entry replaces a template of the same
    ''' name or, when the placeholder is selected, becomes a new one under a name the user types.
    ''' All of Tpls is then rewritten to Data.tpl before Aktivate_Template runs, and last FT_IOMask
    ''' is derived from the pin usage.
    ''' </summary>
    Private Sub B_Aktiviren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Aktiviren.Click
        Dim CurrentTemplate As Tpl
        Dim i As Integer
        Dim TestName As String
        Dim TFData As String = ""

        ' Reintrag in die Liste der Templates
        TplEntry.FT232RBeschreibung = Beschreibung.Text
        TplEntry.FT232RSeriennummer = Seriennummer.Text
        TplEntry.MISO = CB_MISO.Text
        TplEntry.MOSI = CB_MOSI.Text
        TplEntry.SCK = CB_SCK.Text
        TplEntry.Reset = CB_Reset.Text
        TplEntry.VCC = CB_VCC.Text
        TplEntry.CLK6 = CB_CLK_6.Text
        TplEntry.CLK12 = CB_CLK_12.Text

        ' Reconfig noch aufsammeln
        If CB_Reconfig.Checked Then
            TplEntry.Reconfig = True
        Else
            TplEntry.Reconfig = False
        End If

        ' Template retten um es hier Temporär zu verändern
        CurrentTemplate = TplEntry

        ' löschen des Template bei erneutem Eintrag
        For i = 0 To Tpls.Count - 1
            ' A match is removed and the updated entry appended, so a changed template moves to
            ' the end of the file; Exit For ends the loop after the list has changed.
            Dim tmp As Tpl = Tpls.Item(i)
            If tmp.TplName = CB_Template.Text Then
                TplEntry.TplName = CB_Template.Text
                Tpls.RemoveAt(i)
                Tpls.Add(TplEntry)
                CB_Template.Text = TplEntry.TplName
                Exit For
            End If
        Next

        ' Index 0 is the placeholder that LoadTpl adds first, so this branch creates a new
        ' template; an empty input, as from cancelling the InputBox, aborts without saving.
        If CB_Template.SelectedIndex = 0 Then
            TestName = InputBox("Name des Neuen FT232R Tamplates:", "FT232R Tamplate")
            If TestName = "" Then
                MsgBox("Ohne Name kann das Template nicht gespeichert werden !")
                Exit Sub
            Else
                ' FindStringExact returns -1 when no item has this name; that value goes into
                ' SelectedIndex and is tested below.
                CB_Template.SelectedIndex = CB_Template.FindStringExact(TestName)

                ' SelectedIndex -1 means that no template with this name exists yet.
                If CB_Template.SelectedIndex = -1 Then
                    CB_Template.Items.Add(TestName)
                    CB_Template.Text = TestName
                    CurrentTemplate.TplName = TestName
                    ' The copy is stored because it is the one carrying the new name.
                    Tpls.Add(CurrentTemplate)
                Else
                    MsgBox("Das Template " & TestName & " existiert schon !")
                    Exit Sub
                End If
            End If
        End If

        ' neuaufbau der Datei
        For i = 0 To Tpls.Count - 1
            ' Each record is written as "Key = value" lines, starting with TplName; LoadTpl finds
            ' records by that key, and Tpl_Get_Name skips the space after each key.
            TplEntry = Tpls.Item(i)
            TFData += "TplName = " & TplEntry.TplName
            TFData += vbNewLine & "FT232RBeschreibung = " & TplEntry.FT232RBeschreibung
            TFData += vbNewLine & "FT232RSeriennummer = " & TplEntry.FT232RSeriennummer
            TFData += vbNewLine & "MISO = " & TplEntry.MISO
            TFData += vbNewLine & "MOSI = " & TplEntry.MOSI
            TFData += vbNewLine & "SCK = " & TplEntry.SCK
            TFData += vbNewLine & "Reset = " & TplEntry.Reset
            TFData += vbNewLine & "VCC = " & TplEntry.VCC
            TFData += vbNewLine & "CLK6 = " & TplEntry.CLK6
            TFData += vbNewLine & "CLK12 = " & TplEntry.CLK12
            TFData += vbNewLine & "Reconfig = " & TplEntry.Reconfig.ToString & vbNewLine
        Next
        ' Replaces the whole file, since the append argument is False.
        My.Computer.FileSystem.WriteAllText(AVR_FTDI.Path_Own & "Data.tpl", TFData, False)
        ' Jetzt mit Aktivierung des Tamplates weitermachen
        TplEntry = CurrentTemplate

        If Aktivate_Template(CurrentTemplate) = True Then
            AVR_FTDI.AVR_open.Visible = True
        End If

        ' FT_IOMask gets a bit for each used pin from 0 to 7 except MISO. With MISO on pin 1 and
        ' pins 0, 2 and 3 also used: 255 - 2 = 253, and subtracting 16 + 32 + 64 + 128 for the
        ' free pins 4 to 7 leaves 13, which is bits 0, 2 and 3.
        FT_IOMask = &HFF - AT_MISO

        For i = 0 To 7
            If Pins(i).Used = False Then
                FT_IOMask -= 2 ^ i
            End If
        Next

        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the template's adapter and builds the EEPROM image it needs from the current contents.
    ''' It writes that image only when something differs from OrginalFTEEPROM, and it sets the AT_*
    ''' values and AVR_FTDI's pin labels. It returns False after any failure, having closed this
    ''' dialog first. Without reprogramming, FT_Device is left open; after reprogramming, it is
    ''' reopened under the new description.
    ''' </summary>
    Public Function Aktivate_Template(ByVal Template As Tpl) As Boolean
        Dim DeviceType As FTDI.FT_DEVICE
        Dim New_EEPROM_Data As New FTDI.FT232R_EEPROM_STRUCTURE
        Aktivate_Template = True

        ' Prüfen ob der Dev überhaupt verfügbar ist !
        If FT_Device.OpenByDescription(Template.FT232RBeschreibung) Then
            Me.Close()
            MsgBox("!!!! Panischer Abbruch !!!!" & vbNewLine & "Der gewählte FT232R kann nicht geöffnet werden !")
            Aktivate_Template = False
            Exit Function
        End If

        ' Type prüfen
        FT_Device.GetDeviceType(DeviceType)

        If DeviceType <> FTDI.FT_DEVICE.FT_DEVICE_232R Then
            FT_Device.Close()
            Me.Close()
            MsgBox("!!!! Panischer Abbruch !!!!" & vbNewLine & "Das Device ist kein FT232R !")
            Aktivate_Template = False
            Exit Function
        End If

        ' EEProm Probelesen
        If FT_Device.ReadFT232REEPROM(New_EEPROM_Data) Then
            FT_Device.Close()
            Me.Close()
            MsgBox("!!!! Panischer Abbruch !!!!" & vbNewLine & "Der EEPROM des FT232R ist nicht lesbar !")
            Aktivate_Template = False
            Exit Function
        End If

        ' Once read, the baseline is what later activations compare against, even after the EEPROM
        ' has been rewritten.
        If OrginalFTEEPROM.SerialNumber = "" Then ' Ersteinlesung der Daten
            FT_Device.ReadFT232REEPROM(OrginalFTEEPROM)
        End If

        ReProg = False

        ' Daten reinholen und platzieren
        If OrginalFTEEPROM.Description <> Template.FT232RBeschreibung Then
            New_EEPROM_Data.Description = Template.FT232RBeschreibung
            ReProg = True
        End If

        If OrginalFTEEPROM.SerialNumber <> Template.FT232RSeriennummer Then
            New_EEPROM_Data.SerialNumber = Template.FT232RSeriennummer
            ReProg = True
        End If

        ' Each clock output goes on the CBUS line whose pin name matches; for example, CLK6 on
        ' Pins(9).Name sets Cbus1. CLK12 is applied second, so it wins if both name the same pin.
        ' A name matching none of Pins(8) to Pins(12) leaves the lines as read.
        Select Case Template.CLK6
            Case Pins(8).Name
                New_EEPROM_Data.Cbus0 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK6
            Case Pins(9).Name
                New_EEPROM_Data.Cbus1 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK6
            Case Pins(10).Name
                New_EEPROM_Data.Cbus2 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK6
            Case Pins(11).Name
                New_EEPROM_Data.Cbus3 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK6
            Case Pins(12).Name
                New_EEPROM_Data.Cbus4 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK6
        End Select

        Select Case Template.CLK12
            Case Pins(8).Name
                New_EEPROM_Data.Cbus0 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK12
            Case Pins(9).Name
                New_EEPROM_Data.Cbus1 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK12
            Case Pins(10).Name
                New_EEPROM_Data.Cbus2 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK12
            Case Pins(11).Name
                New_EEPROM_Data.Cbus3 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK12
            Case Pins(12).Name
                New_EEPROM_Data.Cbus4 = FTDI.FT_CBUS_OPTIONS.FT_CBUS_CLK12
        End Select

        ' This must run before the next loop because the SCK and Reset values are built on
        ' AT_PowerOn, which stays 0 when VCC is optional.
        AT_PowerOn = 0
        ' VCC on pin 4, for example, gives AT_PowerOn = 16; a VCC outside pins 0 to 7 leaves it 0.
        For i = 0 To 7
            If Template.VCC = Pins(i).Name Then AT_PowerOn = 2 ^ i ' Kennzeichnet den Portanschluss des FTInverterd
        Next

        For i = 0 To 7
            ' With VCC on pin 4 and SCK on pin 2, AT_SCK_High is 16 + 4 = 20 and AT_SCK_Low below
            ' is 16, so the power bit is present in both clock states; Reset gets the same power
            ' bit. A signal that names no pin from 0 to 7 keeps its previous AT_ value.
            If Template.SCK = Pins(i).Name Then AT_SCK_High = AT_PowerOn + 2 ^ i
            If Template.MISO = Pins(i).Name Then AT_MISO = 2 ^ i
            If Template.MOSI = Pins(i).Name Then AT_MOSI = 2 ^ i
            If Template.Reset = Pins(i).Name Then AT_Reset_Leaf = AT_PowerOn + 2 ^ i
        Next

        ' Any CBUS line differing from the baseline forces a rewrite, as do the description and
        ' serial checks above.
        If New_EEPROM_Data.Cbus0 <> OrginalFTEEPROM.Cbus0 Then
            ReProg = True
        End If

        If New_EEPROM_Data.Cbus1 <> OrginalFTEEPROM.Cbus1 Then
            ReProg = True
        End If

        If New_EEPROM_Data.Cbus2 <> OrginalFTEEPROM.Cbus2 Then
            ReProg = True
        End If

        If New_EEPROM_Data.Cbus3 <> OrginalFTEEPROM.Cbus3 Then
            ReProg = True
        End If

        If New_EEPROM_Data.Cbus4 <> OrginalFTEEPROM.Cbus4 Then
            ReProg = True
        End If

        ' Writing the labels back makes the next opening of this dialog mark these pins as used
        ' and preselect them.
        AVR_FTDI.MOSI_z.Text = Template.MOSI
        AVR_FTDI.MISO_z.Text = Template.MISO
        AVR_FTDI.SCK_z.Text = Template.SCK
        AVR_FTDI.Reset_z.Text = Template.Reset
        AVR_FTDI.VCC_z.Text = Template.VCC
        AVR_FTDI.CLK6_z.Text = Template.CLK6
        AVR_FTDI.CLK12_z.Text = Template.CLK12

        AT_SCK_Low = AT_PowerOn
        FT_Description = Template.FT232RBeschreibung ' als Ausnahme existiert FT_Deskription nicht mehr ein der AVR_FTDI

        If ReProg = True Then
            ' FT232R Konfig übrsteuern
            If Not FT_Device.WriteFT232REEPROM(New_EEPROM_Data) = FTDI.FT_STATUS.FT_OK Then
                Me.Close()
                MsgBox("!!!! Panischer Abbruch !!!!" & vbNewLine & "Der EEPROM des FT232R ist nicht schreibbar !")
                Aktivate_Template = False
                Exit Function
            End If

            AVR_FTDI.InfoBox.AppendText(vbNewLine & "Der EEPROM des FT232R wurde reconfiguriert !")
            AVR_FTDI.InfoBox.AppendText(vbNewLine & "Neustart des " & FT_Description & "....")

            ' CyclePort makes the adapter re-enumerate on USB so the new EEPROM settings apply;
            ' the handle is then closed, and the reopen below uses the new description.
            FT_Device.CyclePort()
            FT_Device.Close()
            Me.Refresh()
            AVR_FTDI.Warte(50)

            ' If the adapter does not come back under the new description, FT_Description is
            ' cleared and AVR_FTDI closed; the function still returns True.
            If FTDI.FT_STATUS.FT_OK <> FT_Device.OpenByDescription(FT_Description) Then
                MsgBox("Weitere Prüfungen zu vorhandenen Devs.")
                ' verriegle Reset
                FT_Description = ""
                AVR_FTDI.Close()
            End If
        End If
    End Function

    ' Template Register einlesen zur weiteren Verwendung
    Public Sub LoadTpl()
        Dim LData As String
        ' This must be item 0: B_Aktiviren_Click treats SelectedIndex 0 as a request for a new
        ' template.
        CB_Template.Items.Add("<Neues FT232 Template>")

        If My.Computer.FileSystem.FileExists(AVR_FTDI.Path_Own & "Data.tpl") Then ' prüfen ob Datei vorhanden
            TplBuffer = My.Computer.FileSystem.ReadAllText(AVR_FTDI.Path_Own & "Data.tpl", System.Text.Encoding.Default)

            ' Each pass parses the record at the start of TplBuffer, because Tpl_Get_Name returns
            ' the first occurrence of a key; the loop ends when no "TplName" remains.
            Do Until Tpl_Get_Name("TplName") = ""
                TplEntry.TplName = Tpl_Get_Name("TplName")
                TplEntry.FT232RBeschreibung = Tpl_Get_Name("FT232RBeschreibung")
                TplEntry.FT232RSeriennummer = Tpl_Get_Name("FT232RSeriennummer")
                TplEntry.MISO = Tpl_Get_Name("MISO")
                TplEntry.MOSI = Tpl_Get_Name("MOSI")
                TplEntry.SCK = Tpl_Get_Name("SCK")
                TplEntry.Reset = Tpl_Get_Name("Reset")
                TplEntry.VCC = Tpl_Get_Name("VCC")
                TplEntry.CLK6 = Tpl_Get_Name("CLK6")
                TplEntry.CLK12 = Tpl_Get_Name("CLK12")
                LData = Tpl_Get_Name("Reconfig")

                If LData = "True" Then
                    TplEntry.Reconfig = True
                Else
                    TplEntry.Reconfig = False
                End If

                CB_Template.Items.Add(TplEntry.TplName)
                Tpls.Add(TplEntry)
                ' Moves to the next record. The first cut drops everything through the current
                ' "TplName" plus one character, and the second keeps the text from the next
                ' "TplName" on: "TplName = A … TplName = B …" becomes "= A … TplName = B …", then
                ' "TplName = B …". With no further record, InStr gives 0 and Right returns the
                ' whole rest, which holds no "TplName".
                TplBuffer = Strings.Right(TplBuffer, Len(TplBuffer) - InStr(TplBuffer, "TplName") - 7)
                TplBuffer = Strings.Right(TplBuffer, Len(TplBuffer) - InStr(TplBuffer, "TplName") + 1)

            Loop
        End If
    End Sub

    ''' <summary>
    ''' Returns the text after the first occurrence of Key, up to the next line break or the end,
    ''' with every "=" removed (also any inside the value) and spaces trimmed; an absent key gives
    ''' an empty string.
    ''' </summary>
    Public Function Tpl_Get_Name(ByVal Key As String) As String
        Dim i As Integer
        Tpl_Get_Name = ""

        i = InStr(TplBuffer, Key)

        If i = 0 Then
        Else
            ' InStr counts from 1 but the Chars index counts from 0, so starting at InStr plus
            ' Len(Key) skips one character after the key: for "MISO = 3" reading begins at the
            ' "=", and the result is "3".
            i += Len(Key)
            Do While i <= Len(TplBuffer) - 1
                If TplBuffer(i) = vbLf Or TplBuffer(i) = vbCr Then
                    Exit Do
                Else
                    Tpl_Get_Name += TplBuffer(i)
                    i += 1
                End If
            Loop
            Tpl_Get_Name = Trim(Replace(Tpl_Get_Name, "=", ""))
        End If
    End Function

    ''' <summary>
    ''' Loads the first template whose name matches into the signal combos. Setting a text that
    ''' matches a list item can raise that combo's handler, which moves the pin usage. If the
    ''' template's description or serial differ from the shown device, OK takes the template's
    ''' identity and Cancel keeps the device's.
    ''' </summary>
    Private Sub CB_Template_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Template.SelectedIndexChanged
        Dim i As Integer

        For i = 0 To Tpls.Count - 1
            TplEntry = Tpls.Item(i)
            If TplEntry.TplName = CB_Template.Text Then
                CB_MISO.Text = TplEntry.MISO
                CB_MOSI.Text = TplEntry.MOSI
                CB_SCK.Text = TplEntry.SCK
                CB_Reset.Text = TplEntry.Reset
                CB_VCC.Text = TplEntry.VCC
                CB_CLK_6.Text = TplEntry.CLK6
                CB_CLK_12.Text = TplEntry.CLK12
                CB_Reconfig.Checked = TplEntry.Reconfig

                ' Hier kommt der Abgleich
                If Beschreibung.Text <> TplEntry.FT232RBeschreibung Or Seriennummer.Text <> TplEntry.FT232RSeriennummer Then
                    If MsgBox("Die Templatedaten, weichen von der Identifikation gewählten FT232R ab !" & vbNewLine & _
                    "Mit OK wird die Identifikation des Templates übernommen." & vbNewLine & _
                    "Mit Abbrechen wird die Identifikation des aktuellen FT232R verwendet.", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        Beschreibung.Text = TplEntry.FT232RBeschreibung
                        Seriennummer.Text = TplEntry.FT232RSeriennummer
                    End If
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' A non-empty FT_Description means a template was activated. Otherwise the previous device is
    ''' reopened, and if that fails or there was none, the main form is closed as well. Under Mono
    ''' that close has no effect while this dialog is modal, so AVR_FTDI_Shown closes the main form
    ''' itself when the dialog returns without a device.
    ''' </summary>
    Private Sub FT232R_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FT_Description = "" Then
            If LastDescription <> "" Then
                FT_Description = LastDescription
                If FTDI.FT_STATUS.FT_OK <> FT_Device.OpenByDescription(FT_Description) Then
                    FT_Description = ""
                    AVR_FTDI.Close()
                End If
            Else
                AVR_FTDI.Close()
            End If
        End If
    End Sub

End Class
