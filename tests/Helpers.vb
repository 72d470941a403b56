<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The radio stand-in of stubs/ behind a pseudo-terminal at /dev/ttyUSBn, as the README starts
''' it, with its state file set up by the test. Create it before the form, so that the port box
''' lists the port.
''' </summary>
Friend Class RadioLink
    Implements IDisposable

    Private Shared count As Integer = 90
    Public ReadOnly Port As String
    Public ReadOnly StateFile As String = Path.GetTempFileName()
    Private ReadOnly socat As Diagnostics.Process

    ''' <summary>
    ''' state holds the state file's lines; radio False puts a silent program behind the port.
    ''' </summary>
    Public Sub New(ByVal state As IEnumerable(Of String), Optional ByVal radio As Boolean = True)
        count += 1
        Port = "/dev/ttyUSB" & count
        File.WriteAllLines(StateFile, state)
        File.Delete(Port)
        Dim program As String = If(radio, "EXEC:""mono " & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Radio.exe") & " " & StateFile & """", "SYSTEM:""cat >/dev/null""")
        socat = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("socat", "PTY,link=" & Port & ",raw,echo=0 " & program) With {.UseShellExecute = False})
        Do Until File.Exists(Port)
            Threading.Thread.Sleep(50)
        Loop
        If radio Then
            sio.COMM = Port
            sio.SioSendData("AL", 10000)
            sio.SioClose()
        End If
    End Sub

    ''' <summary>
    ''' A form started as the program starts it, with distributor in txtDistributor before it
    ''' loads, and this port chosen in the port box.
    ''' </summary>
    Public Function Connect(Optional ByVal distributor As String = "") As Form1
        Dim form As New Form1
        form.txtDistributor.Text = distributor
        form.Show()
        form.cmbCom.SelectedItem = Port
        Return form
    End Function

    ''' <summary>
    ''' The state file's value for key, or Nothing.
    ''' </summary>
    Public Function State(ByVal key As String) As String
        Return File.ReadAllLines(StateFile).Where(Function(l) l.StartsWith(key & "=")).Select(Function(l) l.Substring(key.Length + 1)).FirstOrDefault()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        socat.Kill()
        socat.WaitForExit()
        File.Delete(Port)
        File.Delete(StateFile)
    End Sub
End Class

''' <summary>
''' Runs a step as a person does and answers the modal dialogs it opens, from a timer that finds
''' them: each message box's text is recorded and the box answered with the button named by the
''' next answer (OK or the first button when none is left); each file dialog's suggested name is
''' recorded and the next answer given as its file name. Returns what was recorded, in order.
''' </summary>
Friend Module Dialogs
    Public Function Answer(ByVal stepToRun As Action, ByVal ParamArray answers() As String) As List(Of String)
        Dim messages As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 100}

        AddHandler timer.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) Not handled.Contains(f)).ToList()
                    Dim text As Reflection.FieldInfo = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Dim buttons As List(Of Button) = dialog.Controls.OfType(Of Button).ToList()
                    If text IsNot Nothing Then
                        messages.Add(CStr(text.GetValue(dialog)))
                        Dim name As String = If(pending.Count > 0, pending.Dequeue(), "OK")
                        buttons.FirstOrDefault(Function(b) b.Text = name OrElse name = "OK").PerformClick()
                    ElseIf dialog.GetType().Name = "DialogForm" Then
                        Dim fileName As ComboBox = dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                        messages.Add(fileName.Text)
                        fileName.Text = pending.Dequeue()
                        buttons.First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                    Else
                        Continue For
                    End If
                    handled.Add(dialog)
                Next
            End Sub
        timer.Start()
        Try
            stepToRun()
        Finally
            timer.Dispose()
        End Try
        Return messages
    End Function
End Module

''' <summary>
''' The set-mode tab's controls of one arSettingsLabel row, in the order PutControls adds them.
''' </summary>
Friend Module SetMode
    Public Const TX_POWER As Integer = 0
    Public Const VOL_EXT As Integer = 1
    Public Const CUSTOMER_MODE As Integer = 11
    Public Const BT_ENABLE As Integer = 13
    Public Const CUSTOMER_VOICE_LV As Integer = 14
    Public Const UC As Integer = 19
    Public Const SCR_CODE As Integer = 20
    Public Const SCR_TYPE As Integer = 21
    Public Const PRESET_MODE As Integer = 46
    Public Const DIS_RESET As Integer = 52

    Public Function Combo(ByVal form As Form1, ByVal row As Integer) As ComboBox
        Return form.TabSettings.Controls.OfType(Of ComboBox)().ElementAt(row)
    End Function

    Public Function Check(ByVal form As Form1, ByVal row As Integer) As CheckBox
        Return form.TabSettings.Controls.OfType(Of CheckBox)().ElementAt(row)
    End Function
End Module

''' <summary>
''' Lets the forms handle what the desktop sent them, for half a second.
''' </summary>
Friend Module Desktop
    Public Sub Settle()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub
End Module

''' <summary>
''' A new file name with extension in the temporary folder.
''' </summary>
Friend Module TempFiles
    Public Function TempPath(ByVal extension As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & extension)
    End Function
End Module
