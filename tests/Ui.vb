<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the programs' windows on the test thread as a user would: the modal windows (dialogs,
''' message boxes) that open while an action runs are answered in turn from a WinForms timer.
''' </summary>
Friend Module Ui
    ''' <summary>The texts of the message boxes seen by the last Run.</summary>
    Public ReadOnly Seen As New List(Of String)

    ''' <summary>The stand-in keeps its chip in a state file of the test run's own.</summary>
    Sub Init()
        If Environment.GetEnvironmentVariable("FTD2XX_STUB_STATE") Is Nothing Then
            Dim state As String = Path.Combine(Path.GetTempPath(), "Tests-" & Process.GetCurrentProcess().Id & ".state")
            File.Delete(state)
            Environment.SetEnvironmentVariable("FTD2XX_STUB_STATE", state)
        End If
        Environment.SetEnvironmentVariable("FTD2XX_STUB_DEVICES", Nothing)
    End Sub

    ''' <summary>
    ''' Runs the action; each modal window that opens meanwhile is handed to the next answer, and one
    ''' past the answers is dismissed. Answers run from the message loop, so the timer goes on ticking
    ''' in the modal loops they open. Returns the texts of the message boxes seen.
    ''' </summary>
    Function Run(ByVal action As Action, ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim handled As New List(Of Form)
        Seen.Clear()
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                handled.RemoveAll(Function(f) f.IsDisposed OrElse Not f.Visible)
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f) Then
                        handled.Add(f)
                        Dim text As String = MessageText(f)
                        If text IsNot Nothing Then SyncLock Seen : Seen.Add(text) : End SyncLock
                        Dim answer As Action(Of Form) = If(pending.Count > 0, pending.Dequeue(), New Action(Of Form)(AddressOf Dismiss))
                        f.BeginInvoke(answer, f)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return Seen
    End Function

    Function MessageText(ByVal f As Form) As String
        If f.GetType().Name <> "MessageBoxForm" Then Return Nothing
        Return CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>OK for a message box; other dialogs are closed.</summary>
    Sub Dismiss(ByVal f As Form)
        If MessageText(f) IsNot Nothing Then f.DialogResult = DialogResult.OK Else f.Close()
    End Sub

    Function Answer(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>Types the text into an input box and confirms it.</summary>
    Function Type(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   Find(Of TextBox)(f).Text = text
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>Types the full path into a file dialog's "File name" and presses Open or Save.</summary>
    Function Choose(ByVal file As String) As Action(Of Form)
        Return Sub(f)
                   Dim controls = f.Controls.Cast(Of Control)()
                   controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    Function Find(Of T As Control)(ByVal parent As Control) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then Return CType(c, T)
            Dim inner As T = Find(Of T)(c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Lets the windows work until the condition holds or the time is up.</summary>
    Function WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        Dim until As DateTime = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    Sub Pump(ByVal milliseconds As Integer)
        WaitUntil(Function() False, milliseconds / 1000)
    End Sub
End Module
