' Maps entity definition types to the implementation classes that hold their data. It is exported
' through MEF as a shared ITypeMappingProvider. It lists the same five entities that
' ApplicationDataServiceImplementation creates in CreateObject and CreateEntityImplementation.
' When an entity is added, all three places must change together, or that entity has no
' implementation type to resolve.
Imports System
Imports System.ComponentModel.Composition
Imports Microsoft.LightSwitch
Imports Microsoft.LightSwitch.Framework
Imports Microsoft.LightSwitch.Framework.Server

Namespace LightSwitchApplication.Implementation

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0"),  _
     Global.System.ComponentModel.Composition.PartCreationPolicyAttribute(Global.System.ComponentModel.Composition.CreationPolicy.Shared),  _
     Global.System.ComponentModel.Composition.ExportAttribute(GetType(Global.Microsoft.LightSwitch.Internal.ITypeMappingProvider))>  _
    Public Class __TypeMapping
        Implements Global.Microsoft.LightSwitch.Internal.ITypeMappingProvider

        ''' <summary>
        ''' The method is private but still reachable through the interface because of its
        ''' Implements clause. It checks each known definition type in turn. If the argument is
        ''' Nothing, every Equals call returns False, so the result is Nothing.
        ''' </summary>
        Private Function __GetImplementationType(ByVal definitionType As Global.System.Type) As Global.System.Type Implements Global.Microsoft.LightSwitch.Internal.ITypeMappingProvider.GetImplementationType

            If GetType(Drawing).Equals(definitionType) Then
                Return GetType(Global.ApplicationData.Implementation.Drawing)
            End If
            If GetType(Order).Equals(definitionType) Then
                Return GetType(Global.ApplicationData.Implementation.Order)
            End If
            If GetType(Greensheet).Equals(definitionType) Then
                Return GetType(Global.ApplicationData.Implementation.Greensheet)
            End If
            If GetType(GreensheetDetails).Equals(definitionType) Then
                Return GetType(Global.ApplicationData.Implementation.GreensheetDetails)
            End If
            If GetType(Customer).Equals(definitionType) Then
                Return GetType(Global.ApplicationData.Implementation.Customer)
            End If
            ' Returning Nothing tells the caller that this provider has no mapping for the
            ' requested definition type.
            Return Nothing
        End Function
    End Class

End Namespace
