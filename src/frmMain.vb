' Connects to a device over a serial port picked from the ports present at load, walks it through
' a handshake tracked in Op, and builds status widgets and editable parameter controls from its
' replies. ConectarButton_Click runs the handshake as a loop that reads one trimmed line at a time
' and dispatches on the current state and the reply, moving through WAITING_OK, GETTING_STATUS,
' STOPPING_M2NET, GOING_CONFIG_MODE and GETTING_VARS. Each collected variable becomes a
' ParameterControl whose change event runs Param_Changed, which sends the new value to the device
' at once. Save and Disconnect only act while the port Connect opened is still open, and both
' clear the generated controls and close the port. Closing the form is refused while the port is
' open.
Imports System.Threading
Imports System.IO.Ports

Public Class frmMain
    Dim Op As String = ""
    Dim OpResult As String = ""
    Private Delegate Sub ActualizaEstadoDelegate(ByVal Text As String)
    Dim ActualizaEstado1() As ActualizaEstadoDelegate
    Sub ActualizaEstado(ByVal Text As String)
        OpResult = Text
    End Sub

    ''' <summary>
    ''' Cancelling here forces the user through Disconnect or Save, the two paths that close the
    ''' port and reset the screen.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If M2ComPort.IsOpen Then
            MsgBox("Debe desconectarse del dispositivo antes de cerrar la aplicación.")
            e.Cancel = True
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Ports are enumerated once at load, so a port that appears later is not offered until the
        ' form loads again.
        Dim portList = New List(Of WM2NET.COM)
        Dim portName As String
        For Each portName In SerialPort.GetPortNames()
            portList.Add(New WM2NET.COM(portName, portName))
        Next

        Me.cboCOM.DataSource = portList
        Me.cboCOM.ValueMember = "DeviceID"
        Me.cboCOM.DisplayMember = "Name"

        ' Only Connect is enabled at start; the two buttons swap after a successful Open and swap
        ' back after Disconnect or a successful Save.
        Me.DesconectarButton.Enabled = False
        Me.ConectarButton.Enabled = True
        Me.lblM2NetStat.Text = ""

    End Sub
    Private Sub ConectarButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConectarButton.Click
        Dim res As String = ""
        Cursor.Current = Cursors.WaitCursor
        ' With a one-second ReadTimeout, a ReadLine that gets no full line throws a
        ' TimeoutException into the Catch at the end of the loop instead of decrementing cnt_wait.
        Me.M2ComPort.ReadTimeout = 1000


        Dim parts() As String
        Dim Params As New List(Of String)
        If Not Me.M2ComPort.IsOpen Then
            Try
                ' DeviceID holds the port name. With no ports listed, SelectedValue is Nothing and
                ' this line throws into the Catch below.
                Me.M2ComPort.PortName = Me.cboCOM.SelectedValue
                M2ComPort.Open()
                Me.ConectarButton.Enabled = False
                Me.DesconectarButton.Enabled = True
            Catch ex As Exception
                MsgBox("ERROR al abrir puerto." & vbCrLf & ex.Message)
                Exit Sub
            End Try
        End If
        ' Both buffers are emptied before AT so leftover device output cannot be taken as the
        ' reply.
        If M2ComPort.IsOpen = True Then
            Me.Op = "WAITING_OK"
            M2ComPort.DiscardInBuffer()
            M2ComPort.DiscardOutBuffer()
            M2ComPort.Write(AT & vbCrLf)
            ' cnt_wait counts empty or error replies in the current state and is reset to 10 on
            ' every state change; ten such replies in a row end the attempt.
            Dim cnt_wait As Integer = 10

            Do
                ' The loop runs on the UI thread, so DoEvents is what lets the form repaint and
                ' show the status widgets as they are added.
                Application.DoEvents()
                Try
                    res = M2ComPort.ReadLine.Trim
                    Select Case Op
                        Case "WAITING_OK"
                            Select Case res
                                Case "OK"
                                    Op = "GETTING_STATUS"
                                    cnt_wait = 10
                                    M2ComPort.Write(STATUS & vbCrLf)
                                ' The UI is frozen for over five seconds here, since the two
                                ' sleeps run without DoEvents before AT is resent with a fresh
                                ' count.
                                Case "SETTINGS:ERROR"
                                    Op = "STOPPING_SETTINGS"
                                    cnt_wait = 10
                                    M2ComPort.Write(EXIT_CMD)
                                    Thread.Sleep(100)
                                    M2ComPort.Write(INIT_M2NET & vbCrLf)
                                    Thread.Sleep(5000)
                                    Op = "WAITING_OK"
                                    cnt_wait = 10
                                    M2ComPort.Write(AT & vbCrLf)
                                ' Replies other than OK, SETTINGS:ERROR, empty and ERROR are
                                ' ignored in this state and do not touch the count.
                                Case ""
                                    cnt_wait = cnt_wait - 1
                                Case "ERROR"
                                    cnt_wait = cnt_wait - 1
                                    Op = "WAITING_OK"
                                    M2ComPort.Write(AT & vbCrLf)
                            End Select
                        Case "GETTING_STATUS"
                            Select Case res
                                Case ""
                                    ' lblM2NetStat doubles as the flag for "status received": an
                                    ' empty line only ends status collection once at least one
                                    ' status line has been appended to it.
                                    If String.IsNullOrEmpty(Me.lblM2NetStat.Text.Trim) Then
                                        cnt_wait = cnt_wait - 1
                                    Else
                                        Me.Op = "STOPPING_M2NET"
                                        cnt_wait = 10
                                        M2ComPort.Write(STOP_M2NET & vbCrLf)
                                        Thread.Sleep(1000)
                                    End If
                                Case "OK"
                                    cnt_wait = 10
                                ' A status line is split on "="; one without "=" leaves parts with
                                ' a single element, so parts(1) throws after the label is added
                                ' and the Catch treats it as a GETTING_STATUS failure.
                                Case Else
                                    Me.lblM2NetStat.Text &= res & vbCrLf
                                    parts = res.Split("=")
                                    Me.StatusPanel.Controls.Add(New Label With {.Text = parts(0), .Margin = New Padding(0), .AutoSize = True})
                                    If parts(0).Equals("SIGNAL") Then
                                        ' SIGNAL is shown as a bar on a 0 to 30 scale, so
                                        ' SIGNAL=15 fills it halfway; a value outside that range
                                        ' makes the Value assignment throw.
                                        Me.StatusPanel.Controls.Add(New ProgressBar With {.Minimum = 0, .Maximum = 30, .Value = CInt(parts(1))})
                                    Else
                                        Me.StatusPanel.Controls.Add(New TextBox With {.Text = parts(1), .Enabled = False, .Margin = New Padding(0), .Font = New Font("Sans Serif", 8), .Width = 120})
                                    End If
                            End Select
                        Case "STOPPING_M2NET"
                            Select Case res
                                ' Only the exact line "+CSCRIPT: 0" advances; the input buffer is
                                ' cleared so remaining status output is not read as the
                                ' settings-mode reply.
                                Case "+CSCRIPT: 0"
                                    Me.Op = "GOING_CONFIG_MODE"
                                    cnt_wait = 10
                                    M2ComPort.DiscardInBuffer()
                                    M2ComPort.Write(INIT_SETTINGS_MODE & vbCrLf)
                                Case ""
                                    cnt_wait = cnt_wait - 1
                            End Select
                        Case "GOING_CONFIG_MODE"
                            Select Case res
                                Case ""
                                    cnt_wait = cnt_wait - 1
                                Case "SETTINGS:START"
                                    Me.Op = "GETTING_VARS"
                                    M2ComPort.Write(GET_VARS)
                                    cnt_wait = 10
                                ' SETTINGS:ERROR in this state costs one count but
                                ' INIT_SETTINGS_MODE is not resent.
                                Case "SETTINGS:ERROR"
                                    cnt_wait = cnt_wait - 1
                            End Select
                        Case "GETTING_VARS"
                            Select Case res
                                Case ""
                                    ' Variables are collected until the first empty line that
                                    ' follows at least one of them; an empty line before any costs
                                    ' one count, and OK lines are skipped.
                                    If Params.Count = 0 Then
                                        cnt_wait = cnt_wait - 1
                                    Else
                                        Exit Do
                                    End If
                                Case "OK"
                                Case Else
                                    Params.Add(res)
                            End Select

                    End Select
                    ' When the count reaches zero in any state, Connect returns with the port
                    ' still open and Disconnect enabled.
                    If cnt_wait = 0 Then
                        MsgBox("No se recibe respuesta. Favor reintente la conexión")
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If

                    Thread.Sleep(100)
                Catch ex As Exception
                    ' A read timeout during GETTING_STATUS skips straight to settings mode without
                    ' sending STOP_M2NET; during GETTING_VARS it keeps what was collected; in any
                    ' other state it ends the attempt.
                    If Me.Op = "GETTING_STATUS" Then
                        Op = "GOING_CONFIG_MODE"
                        cnt_wait = 10
                        M2ComPort.DiscardInBuffer()
                        M2ComPort.Write(INIT_SETTINGS_MODE & vbCrLf)
                    ElseIf Me.Op = "GETTING_VARS" Then
                        Exit Do
                    Else
                        MsgBox("No se recibe respuesta. Favor reintente la conexión")
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                End Try
            Loop

            Dim paramLine As String
            Dim Param As ParameterControl
            ' The value is all the text after the first "=", and empty when there is none.
            For Each paramLine In Params
                Application.DoEvents()
                Param = New ParameterControl
                Param.VarName = paramLine.Split("=")(0)
                ' For "NAME=a=b" the name is "NAME" and Mid starts at position 4 + 2 = 6, giving
                ' "a=b".
                Param.VarValue = Mid(paramLine, paramLine.Split("=")(0).Length + 2)
                ' Edits reach the device as soon as a control raises its event, not when Save is
                ' clicked.
                AddHandler Param.ParameterControl_ValueChanged, AddressOf Me.Param_Changed
                Me.ParamsFlowLayoutPanel.Controls.Add(Param)
            Next
            ' Save is shown only when at least one variable arrived.
            If Params.Count > 0 Then Me.GuardarButton.Visible = True
        End If
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sends NAME=VALUE as soon as a control changes and waits for a reply containing "OK+".
    ''' A read that times out first ends the wait and marks the control, whether the last line
    ''' read was SETTINGS:ERROR, another reply or none.
    ''' </summary>
    Private Sub Param_Changed(ByRef sender As Object, ByVal e As EventArgs)
        Dim res As String = ""
        Dim ctrl As ParameterControl

        ' The plain assignment converts the Object sender to ParameterControl at run time.
        ctrl = sender
        If Not M2ComPort.IsOpen Then M2ComPort.Open()
        ' Unlike the AT-style commands in Connect, no vbCrLf is appended to this write.
        M2ComPort.Write(String.Format("{0}={1}", ctrl.VarName, ctrl.VarValue))
        Do
            Try
                ' The error mark is cleared before each read, so a control marked by an earlier
                ' failed send is unmarked when it is sent again.
                ctrl.ClearError()
                res = M2ComPort.ReadLine()
            Catch ex As Exception
                ctrl.SetError()
                Exit Do
            End Try
        Loop Until res.Trim.Contains("OK+")
    End Sub
    Private Sub DesconectarButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesconectarButton.Click
        Dim res As String = ""
        ' Disabling the layout stops edits and Save clicks while the device is being released.
        Me.MainTableLayoutPanel.Enabled = False
        If M2ComPort.IsOpen Then
            M2ComPort.Write(EXIT_CMD)
            ' The wait ends on "+CSCRIPT: 0" or on the first one-second timeout, and INIT_M2NET is
            ' sent in either case.
            Do
                Try
                    res = M2ComPort.ReadLine
                Catch ex As Exception
                    Exit Do
                End Try
            Loop Until res.Trim.Equals("+CSCRIPT: 0")
            M2ComPort.Write(INIT_M2NET & vbCrLf)
            Thread.Sleep(3000)
            M2ComPort.Close()
        End If
        ' The buttons return to their state after load, and the status and parameter controls
        ' built by Connect are removed.
        Me.lblM2NetStat.Text = ""
        Me.DesconectarButton.Enabled = False
        Me.ConectarButton.Enabled = True
        Me.ParamsFlowLayoutPanel.Controls.Clear()
        Me.GuardarButton.Visible = False
        Me.MainTableLayoutPanel.Enabled = True
        Me.StatusPanel.Controls.Clear()
        MsgBox("Se ha terminado la conexión", MsgBoxStyle.Information, "")
    End Sub

    Private Sub GuardarButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuardarButton.Click
        Dim res As String = ""

        If Me.M2ComPort.IsOpen Then
            ' WRITE and REBOOT must each be answered with SETTINGS:OK, in that order, before the
            ' port is closed and the screen reset. If a read times out first, the user is told and
            ' stays connected.
            Try
                M2ComPort.Write(WRITE_CMD)
                Do
                    res = M2ComPort.ReadLine
                Loop Until res.Trim.Equals("SETTINGS:OK")
                M2ComPort.Write(REBOOT_CMD)
                Do
                    res = M2ComPort.ReadLine
                Loop Until res.Trim.Equals("SETTINGS:OK")
            Catch ex As Exception
                MsgBox("No se recibe respuesta. Favor reintente la conexión")
                Exit Sub
            End Try
            ' On success the port is closed directly, without the EXIT_CMD and INIT_M2NET sequence
            ' Disconnect sends.
            Me.ParamsFlowLayoutPanel.Controls.Clear()
            Me.M2ComPort.Close()

            Me.lblM2NetStat.Text = ""
            Me.ConectarButton.Enabled = True
            Me.DesconectarButton.Enabled = False
            Me.StatusPanel.Controls.Clear()
            MsgBox("Se ha terminado la conexión", MsgBoxStyle.Information, "")
            Me.GuardarButton.Visible = False
        End If
    End Sub
End Class
