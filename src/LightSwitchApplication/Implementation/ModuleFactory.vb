' Provides two MEF exports, both with a shared creation policy, that connect the LightSwitch
' server runtime to this application. ApplicationFactory builds the Application object from a
' service definition and a logic dispatcher. ModuleFactory answers module requests under the name
' "LightSwitchServiceApplication" with Application.Current.
Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.Diagnostics
Imports Microsoft.LightSwitch
Imports Microsoft.LightSwitch.Model
Imports Microsoft.LightSwitch.Server
Imports Microsoft.LightSwitch.Framework.Base
Imports Microsoft.LightSwitch.ServerGenerated

Namespace Global.LightSwitchApplication.Implementation
    <PartCreationPolicyAttribute(CreationPolicy.Shared), _
    ExportAttribute(GetType(IServerApplicationFactory)), _
    EditorBrowsableAttribute(EditorBrowsableState.Never), _
    DebuggerNonUserCodeAttribute(), _
    GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0")> _
    Public NotInheritable Class ApplicationFactory
        Inherits Global.Microsoft.LightSwitch.ServerGenerated.Implementation.ServerApplicationFactory


        #Region " CreateApplication "
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Protected Overrides Function CreateApplication(
            ByVal applicationDefinition As IServiceApplicationDefinition,
            ByVal logicDispatcher As Global.Microsoft.LightSwitch.Threading.IDispatcher) As IServerApplication

            ' Hands the definition and dispatcher straight to the Application constructor, with no
            ' checks on either argument.
            Return New Application(applicationDefinition, logicDispatcher)
        End Function
        #End Region
    End Class

    <ExportAttribute(GetType(IModuleFactory))>
    <DebuggerNonUserCodeAttribute()>
    <PartCreationPolicyAttribute(CreationPolicy.Shared)>
    <ModuleFactoryAttribute("LightSwitchServiceApplication")>
    <GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0")>
    <EditorBrowsableAttribute(EditorBrowsableState.Never)>
    Public NotInheritable Class ModuleFactory
        Inherits Global.Microsoft.LightSwitch.Framework.Base.ModuleFactory

        Public Overrides Function GetModule(moduleDefinition As IModuleDefinition) As IModule
            ' The moduleDefinition argument is not read, so every request to this factory returns
            ' Application.Current.
            Return Application.Current
        End Function

    End Class

End Namespace
