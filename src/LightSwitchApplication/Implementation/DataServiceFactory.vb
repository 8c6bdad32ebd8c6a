' Supplies data services through MEF. It is exported as the IDataServiceFactory with a shared
' creation policy, so the container hands out a single instance. Requests for the ApplicationData
' service type get the concrete ApplicationDataService and its
' ApplicationDataServiceImplementation. Every other type goes to the base factory.
Imports System
Imports System.ComponentModel.Composition
Imports Microsoft.LightSwitch
Imports Microsoft.LightSwitch.Framework
Imports Microsoft.LightSwitch.Framework.Server

Namespace LightSwitchApplication.Implementation

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0"),  _
     Global.System.ComponentModel.Composition.PartCreationPolicyAttribute(Global.System.ComponentModel.Composition.CreationPolicy.Shared),  _
     Global.System.ComponentModel.Composition.ExportAttribute(GetType(Global.Microsoft.LightSwitch.Internal.IDataServiceFactory))>  _
    Public Class DataServiceFactory
        Inherits Microsoft.LightSwitch.ServerGenerated.Implementation.DataServiceFactory

        ''' <summary>
        ''' Uses exact type equality, so only ApplicationData itself gets an ApplicationDataService.
        ''' All other service types are left to the base class.
        ''' </summary>
        Protected Overrides Function CreateDataService(ByVal dataServiceType As Global.System.Type) As Global.Microsoft.LightSwitch.IDataService

            If dataServiceType.Equals(GetType(ApplicationData)) Then
                Return New ApplicationDataService()
            End If

            Return MyBase.CreateDataService(dataServiceType)
        End Function

        ''' <summary>
        ''' Wraps the given service instance in ApplicationDataServiceImplementation, which supplies
        ''' that service's queries and object context. Other service types get the base
        ''' implementation.
        ''' </summary>
        Protected Overrides Function CreateDataServiceImplementation(Of TDataService As {Class, IDataService})(dataService As TDataService) As Global.Microsoft.LightSwitch.Internal.IDataServiceImplementation

            If GetType(TDataService).Equals(GetType(ApplicationData)) Then
                Return New Global.LightSwitchApplication.Implementation.ApplicationDataServiceImplementation(dataService)
            End If

            Return MyBase.CreateDataServiceImplementation(dataService)
        End Function
    End Class

End Namespace
