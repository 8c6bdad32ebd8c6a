' Stand-ins for what the LightSwitch server runtime (the host) hands the application: its
' definition, its logic dispatcher, an entity host, and the signed-in user of the sign-in service.
Namespace Microsoft.LightSwitch.Model
    Public Class ApplicationDefinition
        Implements IServiceApplicationDefinition, IModuleDefinition
    End Class
End Namespace

Namespace Microsoft.LightSwitch.Threading
    Public Class Dispatcher
        Implements IDispatcher
    End Class
End Namespace

Namespace Microsoft.LightSwitch.Internal
    ''' <summary>Hears every change of its entity, by property name.</summary>
    Public Class EntityImplementationHost
        Implements IEntityImplementationHost

        Public ReadOnly Property ChangedProperties As New List(Of String)

        Public Sub RaisePropertyChanged(propertyName As String) Implements IEntityImplementationHost.RaisePropertyChanged
            ChangedProperties.Add(propertyName)
        End Sub
    End Class
End Namespace

Namespace Microsoft.LightSwitch.Security
    ''' <summary>The signed-in user, holding the permissions given at sign-in; none before.</summary>
    Public NotInheritable Class User
        Private Shared _current As New User({})
        Private ReadOnly _permissions As String()

        Private Sub New(permissions As String())
            _permissions = permissions
        End Sub

        Public Shared ReadOnly Property Current As User
            Get
                Return _current
            End Get
        End Property

        Public Shared Sub SignIn(ParamArray permissions As String())
            _current = New User(permissions)
        End Sub

        Public Function HasPermission(permission As String) As Boolean
            Return Array.IndexOf(_permissions, permission) >= 0
        End Function
    End Class
End Namespace
