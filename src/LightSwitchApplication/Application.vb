Imports Microsoft.LightSwitch.Framework.Base
Imports Microsoft.LightSwitch.Model
Imports Microsoft.LightSwitch.Server
Imports Microsoft.LightSwitch.Threading

Namespace LightSwitchApplication
    ''' <summary>
    ''' The server application. The last one created is Application.Current; User is the user
    ''' signed in to the host.
    ''' </summary>
    Public Class Application
        Implements IServerApplication, IModule

        Private Shared _current As Application

        ''' <summary>
        ''' Each construction overwrites the shared _current, so Current is always the most recently
        ''' created instance, or Nothing before any.
        ''' </summary>
        Public Sub New(applicationDefinition As IServiceApplicationDefinition, logicDispatcher As IDispatcher)
            _current = Me
        End Sub

        Public Shared ReadOnly Property Current As Application
            Get
                Return _current
            End Get
        End Property

        Public Shared ReadOnly Property User As Microsoft.LightSwitch.Security.User
            Get
                ' Read afresh on every access rather than stored, so it follows whoever is
                ' currently signed in.
                Return Microsoft.LightSwitch.Security.User.Current
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each value is "LightSwitchApplication:" followed by the constant's own name. The host's
    ''' "user" command finds these constants by field name, so renaming one changes the word the
    ''' host accepts.
    ''' </summary>
    Public NotInheritable Class Permissions
        Public Const CanView As String = "LightSwitchApplication:CanView"
        Public Const CanEdit As String = "LightSwitchApplication:CanEdit"
        Public Const CanDelete As String = "LightSwitchApplication:CanDelete"
        Public Const CanDeleteDrawings As String = "LightSwitchApplication:CanDeleteDrawings"
        Public Const CanDeleteOrders As String = "LightSwitchApplication:CanDeleteOrders"
        Public Const CanDeleteCustomer As String = "LightSwitchApplication:CanDeleteCustomer"
        Public Const CanEditCustomer As String = "LightSwitchApplication:CanEditCustomer"
    End Class
End Namespace
