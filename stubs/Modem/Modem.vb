''' <summary>
''' Stand-in for the modem, not the device itself: it answers the commands that frmMain sends, from
''' the state it holds while it runs. Socat puts a pseudo-terminal on its standard input and output.
''' Arguments: NAME=VALUE for each first setting, -signal N (0-30), and -settingsmode to start with
''' the settings script running instead of the normal one.
''' </summary>
Module Modem
    Const NORMAL_SCRIPT As String = "autorun.out"
    Const SETTINGS_SCRIPT As String = "settings.out"

    Dim Script As String = NORMAL_SCRIPT
    Dim Signal As Integer = 0
    Dim Saved As New Dictionary(Of String, String)
    Dim Edited As New Dictionary(Of String, String)
    Dim Output As IO.Stream

    Sub Main(ByVal args() As String)
        For i As Integer = 0 To args.Length - 1
            If args(i) = "-signal" Then
                i += 1
                Signal = CInt(args(i))
            ElseIf args(i) = "-settingsmode" Then
                Script = SETTINGS_SCRIPT
            Else
                Saved(args(i).Split("="c)(0)) = args(i).Substring(args(i).IndexOf("="c) + 1)
            End If
        Next
        Edited = New Dictionary(Of String, String)(Saved)

        Dim input As IO.Stream = Console.OpenStandardInput()
        Output = Console.OpenStandardOutput()
        Dim buffer(4095) As Byte
        Dim line As String = ""
        Do
            Dim count As Integer = input.Read(buffer, 0, buffer.Length)
            If count <= 0 Then Exit Do
            Dim received As String = Text.Encoding.ASCII.GetString(buffer, 0, count)
            If Script = SETTINGS_SCRIPT Then
                ' The settings script takes each write as one command, with no line end.
                SettingsCommand(received.Trim())
            Else
                ' AT commands run at their CR; the LF after it is dropped.
                line &= received.Replace(vbLf, "")
                Do While line.Contains(vbCr)
                    Dim command As String = line.Substring(0, line.IndexOf(vbCr))
                    line = line.Substring(command.Length + 1)
                    If command <> "" Then AtCommand(command)
                    If Script = SETTINGS_SCRIPT Then line = ""
                Loop
            End If
        Loop
    End Sub

    Sub AtCommand(ByVal command As String)
        Select Case command
            Case AT
                Send("OK")
            Case STATUS
                If Script = "" Then
                    Send("ERROR")
                Else
                    Send("SCRIPT=" & Script, "SIGNAL=" & Signal, "", "OK")
                End If
            Case STOP_M2NET
                Send("OK")
                Script = ""
                Send("+CSCRIPT: 0")
            Case INIT_SETTINGS_MODE
                Send("OK")
                Edited = New Dictionary(Of String, String)(Saved)
                Script = SETTINGS_SCRIPT
                Send("SETTINGS:START")
            Case INIT_M2NET
                Script = NORMAL_SCRIPT
                Send("OK")
            Case Else
                Send("ERROR")
        End Select
    End Sub

    Sub SettingsCommand(ByVal command As String)
        Dim name As String = command.Split("="c)(0)
        Select Case command
            Case GET_VARS
                For Each setting In Edited
                    Send(setting.Key & "=" & setting.Value)
                Next
                Send("")
            Case WRITE_CMD
                Saved = New Dictionary(Of String, String)(Edited)
                Send("SETTINGS:OK")
            Case REBOOT_CMD
                Send("SETTINGS:OK")
                Edited = New Dictionary(Of String, String)(Saved)
                Script = NORMAL_SCRIPT
            Case EXIT_CMD
                Script = ""
                Send("+CSCRIPT: 0")
            Case Else
                Dim value As String = If(command.Contains("="), command.Substring(name.Length + 1), "")
                If Edited.ContainsKey(name) AndAlso value <> "" Then
                    Edited(name) = value
                    Send("OK+" & command)
                Else
                    Send("SETTINGS:ERROR")
                End If
        End Select
    End Sub

    Sub Send(ByVal ParamArray lines() As String)
        For Each reply In lines
            Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(reply & vbCrLf)
            Output.Write(bytes, 0, bytes.Length)
        Next
        Output.Flush()
    End Sub
End Module
