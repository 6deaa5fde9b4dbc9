' Holds a device ID and a name as a pair of strings, set either empty by the parameterless
' constructor or from given values.
Namespace WM2NET
    Public Class COM

        Private _DeviceID As String
        Public Property DeviceID() As String
            Get
                Return _DeviceID
            End Get
            Set(ByVal value As String)
                _DeviceID = value
            End Set
        End Property

        Private _Name As String
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        ''' <summary>
        ''' Starts both properties as empty strings rather than Nothing.
        ''' </summary>
        Public Sub New()

            DeviceID = ""
            Name = ""
        End Sub
        Public Sub New(ByVal deviceID As String, ByVal name As String)

            ' Me. is needed because VB names ignore case, so unqualified DeviceID and Name would
            ' mean the parameters, not the properties.
            Me.DeviceID = deviceID
            Me.Name = name
        End Sub

 
    End Class
End Namespace
