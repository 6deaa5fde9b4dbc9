''' <summary>
''' Used to display/edit a single parameter on frmMain
''' </summary>
Public Class ParameterControl

#Region "Constructors"

    ''' <summary>
    ''' Creates a blank parameter control
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ParamLabel.Text = ""
        ' Clears the designer placeholder text so a blank control shows nothing.
        ParamTextBox.Text = ""

    End Sub

    ''' <summary>
    ''' Creates a parameter control with the given name and value 
    ''' </summary>
    ''' <param name="varName">Variable name</param>
    ''' <param name="varValue">Value of the variable</param>
    Public Sub New(ByVal varName As String, ByVal varValue As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ParamLabel.Text = varName.Trim()
        ' Both arguments must not be Nothing, since Trim is called on them.
        ParamTextBox.Text = varValue.Trim()

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The value of the parameter
    ''' </summary>
    Public Property VarValue() As String
        Get
            ' Trimmed again because the user can type leading or trailing spaces after the setter
            ' ran.
            Return ParamTextBox.Text.Trim()
        End Get
        Set(ByVal Value As String)
            ' Value must not be Nothing; " 5 " is stored as "5".
            ParamTextBox.Text = Value.Trim()
        End Set
    End Property

    ''' <summary>
    ''' The name of the parameter
    ''' </summary>
    Public Property VarName() As String
        Get
            Return ParamLabel.Text.Trim()
        End Get
        Set(ByVal Value As String)
            ParamLabel.Text = Value.Trim()
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Highlights the control as having an error
    ''' </summary>
    Public Sub SetError()
        ParamTextBox.BackColor = Color.NavajoWhite
    End Sub

    ''' <summary>
    ''' Clears any error highlighting
    ''' </summary>
    Public Sub ClearError()
        ParamTextBox.BackColor = Color.White
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' When the value of the parameter changes
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Event parameters</param>
    Public Event ParameterControl_ValueChanged(ByRef sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' When the value is validated
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Event parameters</param>
    Private Sub ParamTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParamTextBox.Validated
        ' Raised only after focus leaves the box and validation succeeds, not on each keystroke. e
        ' is always Nothing, so handlers must not read it.
        RaiseEvent ParameterControl_ValueChanged(Me, Nothing)
    End Sub

#End Region

End Class
