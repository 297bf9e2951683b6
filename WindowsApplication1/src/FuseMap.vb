''' <summary>
''' Dialog of the target's lock and fuse bytes. A checked box is a programmed bit (0); UFF1 to UFF6
''' offer the named settings of the device file, and ComboBox1 the target's clock in kHz.
''' </summary>
Public Class FuseMap

    Private Sub FuseMap_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        AT_LBit_New = AT_LBit_Last
        AT_FLowBit_New = AT_FLowBit_Last
        AT_FHighBit_New = AT_FHighBit_Last
        AT_FExtBit_New = AT_FExtBit_Last
        AT_LBit_Flash = AT_LBit_Last
        AT_FLowBit_Flash = AT_FLowBit_Last
        AT_FHighBit_Flash = AT_FHighBit_Last
        AT_FExtBit_Flash = AT_FExtBit_Last
        ShowFuses()
        ' One kHz of the target's clock is 62 baud: 248 is the 4 kHz entry, 1984 the 32 kHz one.
        ComboBox1.SelectedIndex = ComboBox1.FindStringExact((FT_BaudRate / 62).ToString)
    End Sub

    Private Sub ShowFuses()
        AT_SetFuseChecks(AT_LBit_New, AT_FLowBit_New, AT_FHighBit_New, AT_FExtBit_New)
        ShowUFF()
    End Sub

    ''' <summary>
    ''' AT_CheckChangeStop keeps the texts that AT_Fuses2UFF sets from counting as a choice.
    ''' </summary>
    Private Sub ShowUFF()
        AT_CheckChangeStop = True
        AT_Fuses2UFF(AT_LBit_New, AT_FLowBit_New, AT_FHighBit_New, AT_FExtBit_New)
        AT_CheckChangeStop = False
    End Sub

    Private Sub Bit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        LBit0.CheckedChanged, LBit1.CheckedChanged, LBit2.CheckedChanged, LBit3.CheckedChanged, LBit4.CheckedChanged, LBit5.CheckedChanged, LBit6.CheckedChanged, LBit7.CheckedChanged, _
        FLowBit0.CheckedChanged, FLowBit1.CheckedChanged, FLowBit2.CheckedChanged, FLowBit3.CheckedChanged, FLowBit4.CheckedChanged, FLowBit5.CheckedChanged, FLowBit6.CheckedChanged, FLowBit7.CheckedChanged, _
        FHighBit0.CheckedChanged, FHighBit1.CheckedChanged, FHighBit2.CheckedChanged, FHighBit3.CheckedChanged, FHighBit4.CheckedChanged, FHighBit5.CheckedChanged, FHighBit6.CheckedChanged, FHighBit7.CheckedChanged, _
        FExtBit0.CheckedChanged, FExtBit1.CheckedChanged, FExtBit2.CheckedChanged, FExtBit3.CheckedChanged, FExtBit4.CheckedChanged, FExtBit5.CheckedChanged, FExtBit6.CheckedChanged, FExtBit7.CheckedChanged
        If AT_CheckChangeStop Then Exit Sub
        AT_LBit_New = BoxesToByte(AT_LBit_New, AT_LBit0, LBit0, LBit1, LBit2, LBit3, LBit4, LBit5, LBit6, LBit7)
        AT_FLowBit_New = BoxesToByte(AT_FLowBit_New, AT_FLowBit0, FLowBit0, FLowBit1, FLowBit2, FLowBit3, FLowBit4, FLowBit5, FLowBit6, FLowBit7)
        AT_FHighBit_New = BoxesToByte(AT_FHighBit_New, AT_FHighBit0, FHighBit0, FHighBit1, FHighBit2, FHighBit3, FHighBit4, FHighBit5, FHighBit6, FHighBit7)
        AT_FExtBit_New = BoxesToByte(AT_FExtBit_New, AT_FExtBit0, FExtBit0, FExtBit1, FExtBit2, FExtBit3, FExtBit4, FExtBit5, FExtBit6, FExtBit7)
        ShowUFF()
    End Sub

    ''' <summary>
    ''' Box i gives bit i: checked 0, unchecked 1. A bit the device file does not name (AVR.Flag
    ''' from FirstFlag on) has a hidden box and keeps its value.
    ''' </summary>
    Private Function BoxesToByte(ByVal Value As Byte, ByVal FirstFlag As Byte, ByVal ParamArray Boxes() As CheckBox) As Byte
        For i As Integer = 0 To 7
            If AVR.Flag(FirstFlag + i) <> "" Then
                If Boxes(i).Checked Then
                    Value = Value And Not CByte(2 ^ i)
                Else
                    Value = Value Or CByte(2 ^ i)
                End If
            End If
        Next
        Return Value
    End Function

    ''' <summary>
    ''' The chosen entry sets the bits its mask does not leave free, in all four bytes.
    ''' </summary>
    Private Sub UFF_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        UFF1.SelectedIndexChanged, UFF2.SelectedIndexChanged, UFF3.SelectedIndexChanged, UFF4.SelectedIndexChanged, UFF5.SelectedIndexChanged, UFF6.SelectedIndexChanged
        Dim Box As ComboBox = sender
        If AT_CheckChangeStop Or Box.SelectedIndex < 0 Then Exit Sub
        For Each Eintrag As UFFSt In UFFArray
            If Eintrag.UFFDD = Val(Strings.Right(Box.Name, 1)) And Eintrag.ItemCountDD = Box.SelectedIndex Then
                AT_LBit_New = (AT_LBit_New And Eintrag.LBMask) Or Eintrag.LBData
                AT_FLowBit_New = (AT_FLowBit_New And Eintrag.FLMask) Or Eintrag.FLData
                AT_FHighBit_New = (AT_FHighBit_New And Eintrag.FHMask) Or Eintrag.FHData
                AT_FExtBit_New = (AT_FExtBit_New And Eintrag.FXMask) Or Eintrag.FXData
            End If
        Next
        ShowFuses()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex >= 0 Then FT_BaudRate = Val(ComboBox1.Text) * 62
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Changed fuses are written when the target is released (AVRLinesOff, AVR_FTDI_FormClosed).
    ''' </summary>
    Private Sub FuseMap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If AT_LBit_New <> AT_LBit_Last Or AT_FLowBit_New <> AT_FLowBit_Last Or AT_FHighBit_New <> AT_FHighBit_Last Or AT_FExtBit_New <> AT_FExtBit_Last Then
            FT_FuseReprog = True
        End If
    End Sub

    ''' <summary>
    ''' Writes at FT_BaudRate each byte the device file names whose AT_*_New differs from AT_*_Last,
    ''' then reads the four bytes back into AT_*_Last.
    ''' </summary>
    Public Sub SetNewFuse()
        Dim OutBufferPointer As UInt16 = 0
        Dim InBufferPointer As UInt16 = 0
        Dim Info As String = ""
        FT_Device.SetBaudRate(FT_BaudRate)
        If AVR.Flag(AT_FLowBit0) <> "" And AT_FLowBit_New <> AT_FLowBit_Last Then Info &= WriteFuse(AT_Write_Fuse_bits, "Fuse Low", AT_FLowBit_Last, AT_FLowBit_New)
        If AVR.Flag(AT_FHighBit0) <> "" And AT_FHighBit_New <> AT_FHighBit_Last Then Info &= WriteFuse(AT_Write_Fuse_High_bits, "Fuse High", AT_FHighBit_Last, AT_FHighBit_New)
        If AVR.Flag(AT_FExtBit0) <> "" And AT_FExtBit_New <> AT_FExtBit_Last Then Info &= WriteFuse(AT_Write_Extended_Fuse_Bits, "Extended Fuse", AT_FExtBit_Last, AT_FExtBit_New)
        If AVR.Flag(AT_LBit0) <> "" And AT_LBit_New <> AT_LBit_Last Then Info &= WriteFuse(AT_Write_Lock_bits, "Lock-Bits", AT_LBit_Last, AT_LBit_New)
        If AVR.Flag(AT_FLowBit0) <> "" Then AT_Add_Command(AT_Read_Fuse_bits, OutBufferPointer)
        If AVR.Flag(AT_FHighBit0) <> "" Then AT_Add_Command(AT_Read_Fuse_High_bits, OutBufferPointer)
        If AVR.Flag(AT_FExtBit0) <> "" Then AT_Add_Command(AT_Read_Extended_Fuse_Bits, OutBufferPointer)
        If AVR.Flag(AT_LBit0) <> "" Then AT_Add_Command(AT_Read_Lock_bits, OutBufferPointer)
        AT_CommandEx(OutBufferPointer)
        If AVR.Flag(AT_FLowBit0) <> "" Then AT_Get_Next_AsFLowByte(InBufferPointer)
        If AVR.Flag(AT_FHighBit0) <> "" Then AT_Get_Next_AsFHighByte(InBufferPointer)
        If AVR.Flag(AT_FExtBit0) <> "" Then AT_Get_Next_AsFExtByte(InBufferPointer)
        If AVR.Flag(AT_LBit0) <> "" Then AT_Get_Next_AsLockByte(InBufferPointer)
        If Info = "" Then Info = vbNewLine & "Keine Fuses geändert."
        AVR_FTDI.InfoBox.AppendText(Info)
        AVR_FTDI.InfoBox.ScrollToCaret()
    End Sub

    ''' <summary>One write command, then a pause for the target to program the byte.</summary>
    Private Function WriteFuse(ByVal Command As Long, ByVal Title As String, ByVal LastByte As Byte, ByVal NewByte As Byte) As String
        Dim OutBufferPointer As UInt16 = 0
        AT_Add_Command(Command + NewByte, OutBufferPointer)
        AT_CommandEx(OutBufferPointer)
        Threading.Thread.Sleep(10)
        Return vbNewLine & Title & ": " & Hex(LastByte) & " -> " & Hex(NewByte) & " geschrieben"
    End Function

    ''' <summary>
    ''' For a project with a .fuses file: programs with the AT_*_Flash fuses and marks the AT_*_New
    ''' ones, which AVR_FTDI_Shown reads again, for writing when the target is released.
    ''' </summary>
    Public Sub SetFlashFuse()
        If AT_LBit_Flash <> AT_LBit_New Or AT_FLowBit_Flash <> AT_FLowBit_New Or AT_FHighBit_Flash <> AT_FHighBit_New Or AT_FExtBit_Flash <> AT_FExtBit_New Then
            FT_FuseReprog = True
        End If
        AT_LBit_New = AT_LBit_Flash
        AT_FLowBit_New = AT_FLowBit_Flash
        AT_FHighBit_New = AT_FHighBit_Flash
        AT_FExtBit_New = AT_FExtBit_Flash
        SetNewFuse()
    End Sub
End Class
