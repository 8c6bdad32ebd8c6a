' Stand-in for the data service base of the LightSwitch server runtime (the host): it opens the
' object context, serves queries, makes new records, asks the access handlers and saves.
Imports System.Configuration
Imports System.Data
Imports System.Data.EntityClient
Imports System.Data.Metadata.Edm
Imports System.Data.Objects
Imports System.Reflection
Imports Microsoft.LightSwitch.Internal

Namespace Microsoft.LightSwitch.ServerGenerated.Implementation
    Public MustInherit Class DataServiceImplementation(Of TContext As ObjectContext)
        Implements IDataServiceImplementation

        Private Shared _storeCreated As Boolean
        Private _context As TContext

        Shared Sub New()
            ' Mono's System.Data.Entity lacks its EDM schema files; EntityFramework.dll carries
            ' them under the same resource names.
            AddHandler AppDomain.CurrentDomain.ResourceResolve,
                Function(sender, e) If(e.Name.StartsWith("System.Data.Resources."), Assembly.Load("EntityFramework, Version=6.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"), Nothing)
        End Sub

        Protected Sub New(dataService As IDataService)
            Me.DataService = dataService
        End Sub

        Public ReadOnly Property DataService As IDataService Implements IDataServiceImplementation.DataService

        Public Property TypeMapping As ITypeMappingProvider Implements IDataServiceImplementation.TypeMapping

        ''' <summary>Opened on first use, with the entity classes of the context's assembly; the
        ''' store's tables are made on the first open of the process.</summary>
        Protected ReadOnly Property Context As TContext
            Get
                If _context Is Nothing Then
                    _context = CreateObjectContext()
                    _context.MetadataWorkspace.LoadFromAssembly(GetType(TContext).Assembly)
                    If Not _storeCreated AndAlso Not _context.DatabaseExists() Then _context.CreateDatabase()
                    _storeCreated = True
                End If
                Return _context
            End Get
        End Property

        Protected MustOverride Function CreateObjectContext() As TContext

        Protected Overridable Function CreateObject(type As Type) As Object
            Return Activator.CreateInstance(type)
        End Function

        Protected Overridable Function CreateEntityImplementation(Of T As {Class, IEntityObject})() As IEntityImplementation
            Return Nothing
        End Function

        ''' <summary>The connection named in configuration, through the provider that the setting names.</summary>
        Protected Function GetEntityConnectionString(connectionName As String, metadata As String, providerName As String) As String
            Dim setting = ConfigurationManager.ConnectionStrings(connectionName)
            Return New EntityConnectionStringBuilder() With {
                .Metadata = metadata,
                .Provider = If(String.IsNullOrEmpty(setting.ProviderName), providerName, setting.ProviderName),
                .ProviderConnectionString = setting.ConnectionString}.ToString()
        End Function

        Public Function GetQuery(Of T As Class)(entitySetName As String) As IQueryable(Of T)
            Demand(entitySetName, "Read")
            Return Context.CreateObjectSet(Of T)(entitySetName)
        End Function

        Public Function GetQuery(entitySetName As String) As IQueryable Implements IDataServiceImplementation.GetQuery
            Dim implementationType = ImplementationTypeOf(entitySetName)
            Demand(entitySetName, "Read")
            Dim createObjectSet = GetType(ObjectContext).GetMethod("CreateObjectSet", {GetType(String)})
            Return DirectCast(createObjectSet.MakeGenericMethod(implementationType).Invoke(Context, {entitySetName}), IQueryable)
        End Function

        ''' <summary>A new record of the set, made through the type mapping and CreateObject.</summary>
        Public Function CreateEntity(entitySetName As String, host As IEntityImplementationHost) As IEntityImplementation Implements IDataServiceImplementation.CreateEntity
            Return Add(entitySetName, DirectCast(CreateObject(ImplementationTypeOf(entitySetName)), IEntityImplementation), host)
        End Function

        ''' <summary>A new record of the definition type T, made through CreateEntityImplementation.</summary>
        Public Function CreateEntity(Of T As {Class, IEntityObject})(entitySetName As String, host As IEntityImplementationHost) As IEntityImplementation Implements IDataServiceImplementation.CreateEntity
            Return Add(entitySetName, CreateEntityImplementation(Of T)(), host)
        End Function

        Public Function Find(entitySetName As String, id As Integer) As IEntityImplementation Implements IDataServiceImplementation.Find
            Dim key As New EntityKey(EntitySetOf(entitySetName).EntityContainer.Name & "." & entitySetName, "Id", id)
            Demand(entitySetName, "Read")
            Dim entity As Object = Nothing
            If Not Context.TryGetObjectByKey(key, entity) Then
                Throw New KeyNotFoundException("No " & entitySetName & " with Id " & id)
            End If
            Return DirectCast(entity, IEntityImplementation)
        End Function

        Public Sub Delete(entity As IEntityImplementation) Implements IDataServiceImplementation.Delete
            Context.DeleteObject(entity)
        End Sub

        ''' <summary>Asks the access handler of every added, changed and deleted record, then saves
        ''' all or nothing. A failed save leaves nothing pending: the next use opens a new context.</summary>
        Public Sub SaveChanges() Implements IDataServiceImplementation.SaveChanges
            Try
                For Each entry In Context.ObjectStateManager.GetObjectStateEntries(EntityState.Added Or EntityState.Modified Or EntityState.Deleted)
                    If Not entry.IsRelationship Then
                        Demand(entry.EntitySet.Name, If(entry.State = EntityState.Added, "Insert", If(entry.State = EntityState.Modified, "Update", "Delete")))
                    End If
                Next
                Context.SaveChanges()
            Catch
                _context.Dispose()
                _context = Nothing
                Throw
            End Try
        End Sub

        Private Function Add(entitySetName As String, implementation As IEntityImplementation, host As IEntityImplementationHost) As IEntityImplementation
            implementation.Initialize(host)
            Context.AddObject(entitySetName, implementation)
            Return implementation
        End Function

        Private Function EntitySetOf(entitySetName As String) As EntitySet
            Dim entitySet As EntitySet = Nothing
            If Not Context.MetadataWorkspace.GetEntityContainer(Context.DefaultContainerName, DataSpace.CSpace).TryGetEntitySetByName(entitySetName, False, entitySet) Then
                Throw New ArgumentException("No entity set " & entitySetName)
            End If
            Return entitySet
        End Function

        ''' <summary>The set's definition type (named as its element type), mapped to its implementation.</summary>
        Private Function ImplementationTypeOf(entitySetName As String) As Type
            Return TypeMapping.GetImplementationType(GetType(TContext).Assembly.GetType(EntitySetOf(entitySetName).ElementType.FullName, True))
        End Function

        ''' <summary>Asks the data service's handler EntitySet_CanOperation; a set without one is allowed.</summary>
        Private Sub Demand(entitySetName As String, operation As String)
            Dim handler = DataService.GetType().GetMethod(entitySetName & "_Can" & operation, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If handler Is Nothing Then Return
            Dim arguments As Object() = {True}
            handler.Invoke(DataService, arguments)
            If Not CBool(arguments(0)) Then Throw New UnauthorizedAccessException(operation & " on " & entitySetName & " is not allowed.")
        End Sub
    End Class
End Namespace
