' Stand-in for the factory base classes of the LightSwitch server runtime (the host), which the
' generated ApplicationFactory and DataServiceFactory derive from.
Imports System.ComponentModel.Composition
Imports Microsoft.LightSwitch.Internal
Imports Microsoft.LightSwitch.Model
Imports Microsoft.LightSwitch.Server
Imports Microsoft.LightSwitch.Threading

Namespace Microsoft.LightSwitch.ServerGenerated.Implementation
    Public MustInherit Class ServerApplicationFactory
        Implements IServerApplicationFactory

        Protected MustOverride Function CreateApplication(applicationDefinition As IServiceApplicationDefinition, logicDispatcher As IDispatcher) As IServerApplication

        Private Function IServerApplicationFactory_CreateApplication(applicationDefinition As IServiceApplicationDefinition, logicDispatcher As IDispatcher) As IServerApplication Implements IServerApplicationFactory.CreateApplication
            Return CreateApplication(applicationDefinition, logicDispatcher)
        End Function
    End Class

    Public MustInherit Class DataServiceFactory
        Implements IDataServiceFactory

        ''' <summary>Composed from the application's exports and handed to each implementation.</summary>
        <Import()>
        Public Property TypeMapping As ITypeMappingProvider

        Protected Overridable Function CreateDataService(dataServiceType As Type) As IDataService
            Throw New NotSupportedException("No data service for " & dataServiceType.FullName)
        End Function

        Protected Overridable Function CreateDataServiceImplementation(Of TDataService As {Class, IDataService})(dataService As TDataService) As IDataServiceImplementation
            Throw New NotSupportedException("No data service implementation for " & GetType(TDataService).FullName)
        End Function

        ''' <summary>The data service of a data source, paired with its implementation.</summary>
        Public Function OpenDataService(Of TDataService As {Class, IDataService})() As IDataServiceImplementation Implements IDataServiceFactory.OpenDataService
            Dim implementation = CreateDataServiceImplementation(DirectCast(CreateDataService(GetType(TDataService)), TDataService))
            implementation.TypeMapping = TypeMapping
            Return implementation
        End Function
    End Class
End Namespace
