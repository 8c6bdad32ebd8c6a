' Stand-in for the contracts of the LightSwitch server runtime (the host): only the types and
' members that the server application uses.
Imports System.ComponentModel.Composition

Namespace Microsoft.LightSwitch
    ''' <summary>A data service: the place of a data source's access rules (its _Can handlers).</summary>
    Public Interface IDataService
    End Interface

    ''' <summary>An entity definition type.</summary>
    Public Interface IEntityObject
    End Interface
End Namespace

Namespace Microsoft.LightSwitch.Internal
    Public Interface IEntityImplementation
        ReadOnly Property Host As IEntityImplementationHost
        Sub Initialize(host As IEntityImplementationHost)
    End Interface

    Public Interface IEntityImplementationHost
        Sub RaisePropertyChanged(propertyName As String)
    End Interface

    Public Interface ITypeMappingProvider
        Function GetImplementationType(definitionType As Type) As Type
    End Interface

    Public Interface IDataServiceFactory
        Function OpenDataService(Of TDataService As {Class, IDataService})() As IDataServiceImplementation
    End Interface

    ''' <summary>What a host does with a data source: queries by name, new records, saving.</summary>
    Public Interface IDataServiceImplementation
        ReadOnly Property DataService As IDataService
        Property TypeMapping As ITypeMappingProvider
        Function GetQuery(entitySetName As String) As IQueryable
        Function CreateEntity(entitySetName As String, host As IEntityImplementationHost) As IEntityImplementation
        Function CreateEntity(Of T As {Class, IEntityObject})(entitySetName As String, host As IEntityImplementationHost) As IEntityImplementation
        Function Find(entitySetName As String, id As Integer) As IEntityImplementation
        Sub Delete(entity As IEntityImplementation)
        Sub SaveChanges()
    End Interface
End Namespace

Namespace Microsoft.LightSwitch.Model
    Public Interface IServiceApplicationDefinition
    End Interface

    Public Interface IModuleDefinition
    End Interface
End Namespace

Namespace Microsoft.LightSwitch.Threading
    Public Interface IDispatcher
    End Interface
End Namespace

Namespace Microsoft.LightSwitch.Server
    Public Interface IServerApplication
    End Interface

    Public Interface IServerApplicationFactory
        Function CreateApplication(applicationDefinition As Model.IServiceApplicationDefinition, logicDispatcher As Threading.IDispatcher) As IServerApplication
    End Interface
End Namespace

Namespace Microsoft.LightSwitch.Framework.Base
    Public Interface IModule
    End Interface

    Public Interface IModuleFactory
        Function GetModule(moduleDefinition As Model.IModuleDefinition) As IModule
    End Interface

    ''' <summary>Export metadata: the name of the module that a factory serves.</summary>
    <MetadataAttribute(), AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class ModuleFactoryAttribute
        Inherits Attribute

        Public Sub New(moduleName As String)
            Me.ModuleName = moduleName
        End Sub

        Public ReadOnly Property ModuleName As String
    End Class

    Public MustInherit Class ModuleFactory
        Implements IModuleFactory

        Public MustOverride Function GetModule(moduleDefinition As Model.IModuleDefinition) As IModule Implements IModuleFactory.GetModule
    End Class
End Namespace
