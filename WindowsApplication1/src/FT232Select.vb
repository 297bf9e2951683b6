' Lets the user pick an attached FT232R adapter when none carries the project's stored
' description, then either adopts that adapter's strings or rewrites its EEPROM with the
' project's. FT232R_Check fills the list and shows the dialog modally. The combo handler keeps
' SelectDev, TempDes and TempSer in step with the chosen entry. Both take-over buttons store
' strings in FT232R and may call SetDevName, which writes the EEPROM, cycles the port and waits
' for the adapter to return. Texit, set by the check and the buttons and read in FormClosed,
' decides whether the main form closes with the dialog.
Imports FTD2XX_NET


Public Class FT232Select
    ''' <summary>
    ''' Device count taken in FT232R_Check; the selection handler sizes its array from it instead of
    ''' asking the driver again.
    ''' </summary>
    Public devcount As Integer
    ''' <summary>
    ''' Position in the driver's whole device list, not a count of FT232R entries, because the
    ''' labels carry that position.
    ''' </summary>
    Public SelectDev As Integer
    Public Texit As Boolean
    ''' <summary>
    ''' Strings as read from the selected adapter: SetDevName opens the adapter by TempSer, and
    ''' Button2 compares both with the edited fields.
    ''' </summary>
    Public TempDes As String
    Public TempSer As String


    Sub FT232R_Check()
        ' This stays True unless a matching FT232R is attached or one of the two take-over buttons
        ' clears it, so any other way of closing this dialog also closes the main window.
        Texit = True
        FT_Description_Fuses.Text = FT232R.OpendDescription
        FT_Serial_fuses.Text = FT232R.TplEntry.FT232RSeriennummer
        CB_Devices.Items.Clear()
        FT_Device.GetNumberOfDevices(devcount)
        ' VB arrays take an upper bound, so this holds devcount + 1 nodes, and the loop reads only
        ' the first devcount.
        Dim ftdiDeviceList(devcount) As FTDI.FT_DEVICE_INFO_NODE
        FT_Device.GetDeviceList(ftdiDeviceList)

        Dim Cnt As Integer
        For Cnt = 0 To devcount - 1
            If ftdiDeviceList(Cnt).Type = FTDI.FT_DEVICE.FT_DEVICE_232R Then

                ' An attached FT232R that already carries the project's description ends the check
                ' before the dialog is shown, so the main window stays open and programming goes on.
                If ftdiDeviceList(Cnt).Description = FT232R.OpendDescription Then
                    Texit = False
                    Return
                End If
                ' The number is the position in the whole list, so other device types leave gaps,
                ' such as Dev 0 and Dev 2.
                CB_Devices.Items.Add("Dev " + Cnt.ToString + ": " + ftdiDeviceList(Cnt).Description)

            End If

        Next
        If CB_Devices.Items.Count > 0 Then
            CB_Devices.Text = CB_Devices.Items.Item(0).ToString
        Else
            MsgBox("Es kann kein FT232R gefunden werden !" _
                   + vbCrLf + "Bitte Hardware prüfen !")
            ' The dialog is never shown on this path, so FormClosed does not run and the main form
            ' is closed directly.
            AVR_FTDI.Close()
            Exit Sub
        End If

        ' Recovers the index from the first label: for "Dev 3: X" the colon is at 6, Mid takes 2
        ' characters from position 4, giving " 3", and Val yields 3.
        SelectDev = Val(Mid(CB_Devices.Text, 4, InStr(CB_Devices.Text, ":") - 4))
        TempDes = ftdiDeviceList(SelectDev).Description
        TempSer = ftdiDeviceList(SelectDev).SerialNumber
        FT_Description_Dev.Text = ftdiDeviceList(SelectDev).Description
        FT_Serial_Dev.Text = ftdiDeviceList(SelectDev).SerialNumber
        Me.ShowDialog()
    End Sub
    
    Private Sub FT232Select_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Texit = True Then
            ' Posted: the main form closes once this modal dialog is gone.
            AVR_FTDI.BeginInvoke(New MethodInvoker(AddressOf AVR_FTDI.Close))
        End If
    End Sub

    Private Sub CB_Devices_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Devices.SelectedIndexChanged
        Dim Cnt As Integer
        Dim ftdiDeviceList(devcount) As FTDI.FT_DEVICE_INFO_NODE

        ' The list is read again, so TempDes and TempSer reflect the adapter's strings at the
        ' moment of selection.
        FT_Device.GetDeviceList(ftdiDeviceList)
        For Cnt = 0 To devcount - 1
            If ftdiDeviceList(Cnt).Type = FTDI.FT_DEVICE.FT_DEVICE_232R Then
                ' If no label matches, SelectDev keeps its earlier value and the fields show that
                ' adapter again.
                If ("Dev " + Cnt.ToString + ": " + ftdiDeviceList(Cnt).Description = CB_Devices.SelectedItem) Then
                    SelectDev = Cnt
                    Exit For
                End If
            End If
        Next
        TempDes = ftdiDeviceList(SelectDev).Description
        TempSer = ftdiDeviceList(SelectDev).SerialNumber
        FT_Description_Dev.Text = ftdiDeviceList(SelectDev).Description
        FT_Serial_Dev.Text = ftdiDeviceList(SelectDev).SerialNumber
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        ' Texit is still True here, so the main window closes too.
        Me.Close()

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        FT232R.OpendDescription = FT_Description_Dev.Text
        FT232R.TplEntry.FT232RBeschreibung = FT_Description_Dev.Text
        FT232R.TplEntry.FT232RSeriennummer = FT_Serial_Dev.Text
        ' Adopts the adapter's possibly edited strings as the project's, and rewrites the EEPROM
        ' only when a field differs from what was read.
        If TempDes <> FT_Description_Dev.Text Or TempSer <> FT_Serial_Dev.Text Then SetDevName()
        Texit = False
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Copies the project's stored strings onto the adapter fields and always writes them, even
        ' when they already match.
        FT_Description_Dev.Text = FT_Description_Fuses.Text
        FT_Serial_Dev.Text = FT_Serial_fuses.Text
        SetDevName()
        Texit = False
        Me.Close()
    End Sub

    Private Sub SetDevName()
        Dim ftdev As FTDI.FT_DEVICE
        Dim ft232r_eeprom As New FTDI.FT232R_EEPROM_STRUCTURE

        AVR_FTDI.Fortschritt.Value = 0
        AVR_FTDI.Fortschritt.Maximum = 100
        ' The bar also counts the timeout below: it starts at 2 and the wait loop aborts at 99.
        AVR_FTDI.Fortschritt.Value = 2

        ' The adapter is opened by the serial number it had when selected, since adapters may share
        ' a description and new strings are written below.
        If FT_Device.OpenBySerialNumber(TempSer) <> FTDI.FT_STATUS.FT_OK Then
            MsgBox("!!!! Panischer Abbruch !!!!" & vbCrLf & "Der gewählte FT232R kann nicht geöffnet werden !")
            Me.Close()
            Exit Sub
        End If
        FT_Device.GetDeviceType(ftdev)
        If ftdev <> FTDI.FT_DEVICE.FT_DEVICE_232R Then
            FT_Device.Close()
            MsgBox("!!!! Panischer Abbruch !!!!" & vbCrLf & "Das Device ist kein FT232R !")
            Exit Sub
        End If
        If FT_Device.ReadFT232REEPROM(ft232r_eeprom) <> FTDI.FT_STATUS.FT_OK Then
            FT_Device.Close()
            MsgBox("!!!! Panischer Abbruch !!!!" & vbCrLf & "Der EEPROM des FT232R ist nicht lesbar !")
            Me.Close()
            Exit Sub
        End If
        ' Only these two strings change; every other field keeps the value just read from the
        ' EEPROM.
        ft232r_eeprom.Description = FT_Description_Dev.Text
        ft232r_eeprom.SerialNumber = FT_Serial_Dev.Text

        If FT_Device.WriteFT232REEPROM(ft232r_eeprom) <> FTDI.FT_STATUS.FT_OK Then
            FT_Device.Close()
            Me.Close()
            MsgBox("!!!! Panischer Abbruch !!!!" & vbCrLf & "Der EEPROM des FT232R ist nicht schreibbar !")
            Me.Close()
            Exit Sub
        End If
        AVR_FTDI.InfoBox.AppendText(vbCrLf + "Der EEPROM des FT232R" + " wurde reconfiguriert !")
        AVR_FTDI.InfoBox.AppendText(vbCrLf + "Neustart des " + FT_Description + "....")
        ' CyclePort makes the adapter drop off and re-enumerate on USB, so it reports the new
        ' strings.
        FT_Device.CyclePort()
        FT_Device.Close()
        AVR_FTDI.Refresh()

        Do
            ' The wait blocks the UI thread, so Refresh repaints the bar. From 2 it takes 97
            ' rounds of 600 ms, about 58 seconds, to reach 99.
            Threading.Thread.Sleep(600)
            If AVR_FTDI.Fortschritt.Value < AVR_FTDI.Fortschritt.Maximum - 1 Then AVR_FTDI.Fortschritt.Value = AVR_FTDI.Fortschritt.Value + 1
            AVR_FTDI.Refresh()
            ' The bar reaches its end after about a minute; an adapter not back by then is lost.
            If AVR_FTDI.Fortschritt.Value >= AVR_FTDI.Fortschritt.Maximum - 1 Then
                MsgBox("!!!! Panischer Abbruch !!!!" & vbCrLf & "Der FT232R meldet sich nicht wieder !")
                Me.Close()
                Exit Sub
            End If
        Loop Until (FT_Device.OpenByDescription(FT_Description_Dev.Text) = FTDI.FT_STATUS.FT_OK)
        FT_Device.Close()
        AVR_FTDI.Fortschritt.Value = 0
    End Sub

End Class
