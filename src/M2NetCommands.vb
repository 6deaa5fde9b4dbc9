''' <summary>
''' Values starting with at+ are modem AT commands; the bare words are not. A doubled quote inside
''' these literals sends one quote character, so the script file name reaches the modem quoted.
''' </summary>
Module M2NetCommands
    'Used to Start Connections in WM2NET
    Public Const START_COMMAND As String = ""

    'What will start the m2net program
    Public Const INIT_M2NET As String = "at+cscriptstart=""autorun.out"",1"

    'What will init the m2net setting mode
    Public Const INIT_SETTINGS_MODE As String = "at+cscriptstart=""settings.out"",1"

    'Will stop the script (quit the program)
    Public Const STOP_M2NET As String = "at+cscriptcmd=1,2"

    'Will get the status
    Public Const STATUS As String = "at+cscriptcmd=1,0"

    'Get variables in the IDE
    Public Const GET_VARS As String = "GETVARS"

    'Write to m2net, ex WRITE,timeout.conn=6
    Public Const WRITE_CMD As String = "WRITE"

    'Reboot command
    Public Const REBOOT_CMD As String = "REBOOT"

    'Exit
    Public Const EXIT_CMD As String = "EXIT"

    'AT Command Mode
    Public Const AT As String = "AT"

End Module
