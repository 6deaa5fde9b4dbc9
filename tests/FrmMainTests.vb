''' <summary>
''' Tests of frmMain, against the modem stand-in (stubs/Modem) on a pseudo-terminal that
''' socat links at PORT. Run by run.sh, which preloads the pty library and gives an X display.
''' </summary>
Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Open waits for this link to appear and StopModem waits for it to vanish, so each test starts
    ''' on a fresh link and not on one left over.
    ''' </summary>
    Const PORT As String = "/dev/ttyUSB9"
    ''' <summary>
    ''' Resolved by climbing four folders up from the test binary, so it follows the repository
    ''' layout; mono runs the file under socat.
    ''' </summary>
    Private Shared ReadOnly ModemExe As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/Modem/bin/Debug/net48/Modem.exe"))
    Private Socat As Process
    Private Form As frmMain

    ''' <summary>Starts the stand-in with the given arguments and opens the form with its port chosen.</summary>
    Private Sub Open(ByVal ParamArray modemArgs() As String)
        ' raw and echo=0 keep the pseudo-terminal from changing or echoing bytes; the modem
        ' arguments are joined by spaces, so Open("-signal", "17", "ID=1001") runs "mono <exe>
        ' -signal 17 ID=1001".
        Socat = Process.Start("socat", String.Format("pty,raw,echo=0,link={0} ""EXEC:mono {1} {2}""", PORT, ModemExe, String.Join(" ", modemArgs)))
        ' socat creates the link some time after it starts, so the form is built only once PORT
        ' exists.
        WaitUntil(Function() IO.File.Exists(PORT))
        Form = New frmMain()
        Form.Show()
        Find(Of ComboBox)("cboCOM").SelectedValue = PORT
    End Sub

    ''' <summary>
    ''' Can run twice: PortThatCannotBeOpened calls it, then Dispose does. The second time HasExited
    ''' skips the kill and the wait returns at once.
    ''' </summary>
    Private Sub StopModem()
        ' Socat removes its link when it ends on SIGTERM, not on Process.Kill's SIGKILL.
        If Socat IsNot Nothing AndAlso Not Socat.HasExited Then Process.Start("kill", CStr(Socat.Id)).WaitForExit()
        ' If the link were still present, the next Open's wait could pass at once on a link that
        ' is about to go.
        WaitUntil(Function() Not IO.File.Exists(PORT))
    End Sub

    ''' <summary>Suspends socat, so the stand-in hears and answers nothing, and resumes it after 4 s.</summary>
    Private Sub Silence()
        ' Copied into a local so the resuming thread does not read the Socat field after the test
        ' has moved on.
        Dim socatId As Integer = Socat.Id
        ' SIGSTOP freezes socat, so the form's writes go unread and no reply comes back; the tests
        ' that call this expect the form to give up within the 4 s.
        Process.Start("kill", "-STOP " & socatId).WaitForExit()
        ' The pause runs on its own thread so the test goes on while socat is stopped.
        Call New Threading.Thread(Sub()
                                      Threading.Thread.Sleep(4000)
                                      Process.Start("kill", "-CONT " & socatId).WaitForExit()
                                  End Sub).Start()
    End Sub

    ''' <summary>
    ''' xUnit disposes each test's instance, so every test ends with the modem stopped and the form
    ''' disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        StopModem()
        If Form IsNot Nothing Then Form.Dispose()
    End Sub

    ''' <summary>
    ''' Polls every 50 ms for at most 10 s and returns quietly on timeout, so a condition that is
    ''' never met shows up as a later assertion failure.
    ''' </summary>
    Private Shared Sub WaitUntil(ByVal condition As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(10)
        Do Until condition() OrElse Now > limit
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Searches all nested controls; Single throws when the name matches no control or several.
    ''' </summary>
    Private Function Find(Of T As Control)(ByVal name As String) As T
        Return CType(Form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Runs an action of the form, closing each message box it shows; returns their texts.</summary>
    Private Function Answer(ByVal action As Action) As String
        Dim shown As String = ""
        ' A Windows Forms timer ticks through the message loop, which a modal box keeps running,
        ' so the boxes are closed while action is still blocked in them.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' Any open form other than the main one is treated as a box.
                                    ' ToList takes a copy because Close removes forms from
                                    ' OpenForms.
                                    For Each box In Application.OpenForms.OfType(Of Form)().Where(Function(f) f IsNot Form).ToList()
                                        ' Texts are appended with no separator. This works only
                                        ' while the box's type has a non-public msgbox_text field.
                                        shown &= CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        Try
            action()
        Finally
            ' Disposing stops the timer, so it cannot close boxes shown by a later action.
            closer.Dispose()
        End Try
        Return shown
    End Function

    Private Function Click(ByVal button As String) As String
        Return Answer(Sub() Find(Of Button)(button).PerformClick())
    End Function

    Private Function Parameters() As Dictionary(Of String, ParameterControl)
        Return Find(Of FlowLayoutPanel)("ParamsFlowLayoutPanel").Controls.OfType(Of ParameterControl)().ToDictionary(Function(p) p.VarName)
    End Function

    ''' <summary>Types a value into a parameter's field and leaves it, which validates it.</summary>
    Private Function Edit(ByVal name As String, ByVal value As String) As TextBox
        Dim box As TextBox = CType(Parameters()(name).Controls.Find("ParamTextBox", False).Single(), TextBox)
        box.Text = value
        ' Setting Text does not raise Validated; the protected OnValidated is invoked by
        ' reflection so validation runs without moving focus.
        GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
        Return box
    End Function

    Private Sub AssertConnected(ByVal signal As Integer, ByVal apn As String)
        Assert.Equal(signal, Find(Of FlowLayoutPanel)("StatusPanel").Controls.OfType(Of ProgressBar)().Single().Value)
        ' The keys are compared in order, so APN must come before ID.
        Assert.Equal({"APN", "ID"}, Parameters().Keys)
        Assert.Equal(apn, Parameters()("APN").VarValue)
        Assert.True(Find(Of Button)("GuardarButton").Visible)
        Assert.False(Find(Of Button)("ConectarButton").Enabled)
        Assert.True(Find(Of Button)("DesconectarButton").Enabled)
    End Sub

    Private Sub AssertReset()
        Assert.Empty(Parameters())
        Assert.Empty(Find(Of FlowLayoutPanel)("StatusPanel").Controls)
        Assert.False(Find(Of Button)("GuardarButton").Visible)
        Assert.True(Find(Of Button)("ConectarButton").Enabled)
        Assert.False(Find(Of Button)("DesconectarButton").Enabled)
    End Sub

    <Fact>
    Public Sub ListsTheModemPort()
        Open("APN=m2m.example", "ID=1001")
        Assert.Contains(PORT, Find(Of ComboBox)("cboCOM").Items.OfType(Of WM2NET.COM)().Select(Function(c) c.DeviceID))
        Assert.False(Find(Of Button)("DesconectarButton").Enabled)
    End Sub

    <Fact>
    Public Sub ConnectShowsStatusAndSettings()
        Open("-signal", "17", "APN=m2m.example", "ID=1001")
        ' The empty string means the form showed no message box while connecting.
        Assert.Equal("", Click("ConectarButton"))
        AssertConnected(17, "m2m.example")
    End Sub

    <Fact>
    Public Sub ConnectToDeviceLeftInSettingsMode()
        ' In settings mode the modem treats every read as one trimmed settings command, so the
        ' form's first writes do not reach the AT branch.
        Open("-settingsmode", "-signal", "9", "APN=m2m.example", "ID=1001")
        Click("ConectarButton")
        AssertConnected(9, "m2m.example")
    End Sub

    <Fact>
    Public Sub PortThatCannotBeOpened()
        Open("APN=m2m.example", "ID=1001")
        StopModem()
        Assert.StartsWith("ERROR al abrir puerto." & vbCrLf, Click("ConectarButton"))
        AssertReset()
        ' No port listed: nothing is selected.
        Find(Of ComboBox)("cboCOM").DataSource = New List(Of WM2NET.COM)
        Assert.StartsWith("ERROR al abrir puerto." & vbCrLf, Click("ConectarButton"))
        AssertReset()
    End Sub

    <Fact>
    Public Sub AcceptedValueStaysWhiteAndEmptyValueIsRefused()
        Open("APN=m2m.example", "ID=1001")
        Click("ConectarButton")
        Assert.Equal(Color.White, Edit("APN", "other.example").BackColor)
        ' For "ID=" the modem's value is empty, so it answers SETTINGS:ERROR and the field is
        ' marked.
        Assert.Equal(Color.NavajoWhite, Edit("ID", "").BackColor)
        Silence()
        Assert.Equal(Color.NavajoWhite, Edit("APN", "unanswered.example").BackColor)
    End Sub

    <Fact>
    Public Sub SaveKeepsTheEditOnTheDevice()
        Open("APN=m2m.example", "ID=1001")
        Click("ConectarButton")
        Edit("APN", "saved.example")
        ' The modem's WRITE_CMD copies Edited into Saved, which is why the value is still there
        ' after reconnecting.
        Assert.Equal("Se ha terminado la conexión", Click("GuardarButton"))
        AssertReset()
        Click("ConectarButton")
        Assert.Equal("saved.example", Parameters()("APN").VarValue)
        Silence()
        Assert.Equal("No se recibe respuesta. Favor reintente la conexión", Click("GuardarButton"))
        ' The signal is 0 because Open passed no -signal, and the form stays connected after the
        ' save gets no answer.
        AssertConnected(0, "saved.example")
    End Sub

    <Fact>
    Public Sub DisconnectDropsTheUnsavedEdit()
        Open("APN=m2m.example", "ID=1001")
        Click("ConectarButton")
        Edit("APN", "unsaved.example")
        ' The modem's REBOOT_CMD and INIT_SETTINGS_MODE both rebuild Edited from Saved, so the
        ' unsaved value is gone.
        Assert.Equal("Se ha terminado la conexión", Click("DesconectarButton"))
        AssertReset()
        Click("ConectarButton")
        Assert.Equal("m2m.example", Parameters()("APN").VarValue)
    End Sub

    <Fact>
    Public Sub CloseIsRefusedWhileConnected()
        Open("APN=m2m.example", "ID=1001")
        Click("ConectarButton")
        Assert.Equal("Debe desconectarse del dispositivo antes de cerrar la aplicación.", Answer(AddressOf Form.Close))
        Assert.False(Form.IsDisposed)
        Click("DesconectarButton")
        ' Once disconnected, Close goes through and disposes the form, because it was opened with
        ' Show.
        Form.Close()
        Assert.True(Form.IsDisposed)
    End Sub
End Class
