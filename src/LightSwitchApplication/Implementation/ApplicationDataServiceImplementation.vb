' Serves the ApplicationData data service on the server. It offers three named queries, builds the
' Entity Framework object context, and turns each of five entity types into a new implementation
' instance. The base class calls CreateObjectContext, CreateObject and CreateEntityImplementation
' whenever it needs a context or an entity. Each query starts from the base GetQuery using an
' entity-set name, so every name must match a set in the model. The queries return IQueryable, so
' their filtering and sorting only run when the caller enumerates the results.
Imports System
Imports System.Linq
Imports Microsoft.LightSwitch
Imports Microsoft.LightSwitch.Framework
Imports Microsoft.LightSwitch.Framework.Server

Namespace LightSwitchApplication.Implementation

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0")> _
    Public Class ApplicationDataServiceImplementation
        Inherits Microsoft.LightSwitch.ServerGenerated.Implementation.DataServiceImplementation(Of Global.ApplicationData.Implementation.ApplicationDataObjectContext)

        Public Sub New(ByVal dataService As Microsoft.LightSwitch.IDataService)
            MyBase.New(dataService)
        End Sub

        ''' <summary>
        ''' Returns the details whose parent greensheet has an Id equal to OrderId, in ascending Id
        ''' order. When OrderId is Nothing, HasValue is false and the predicate fails for every row,
        ''' so the result is empty rather than every detail. For example, OrderId = 5 returns only
        ''' the details whose Greensheet.Id is 5.
        ''' </summary>
        Public Function GSQuery(ByVal OrderId As Global.System.Nullable(Of Integer)) As Global.System.Linq.IQueryable(Of Global.ApplicationData.Implementation.GreensheetDetails)
            Return MyBase.GetQuery(Of Global.ApplicationData.Implementation.GreensheetDetails)("GreensheetDetails").Where(Function(g) OrderId.HasValue AndAlso g.Greensheet.Id = OrderId).OrderBy(Function(g) g.Id)
        End Function

        ''' <summary>
        ''' Keeps the greensheets whose related order has a WorkOrder that CompareTo reports as
        ''' equal (result 0) to the argument, sorted by Id. The filter goes through the Order
        ''' navigation property.
        ''' </summary>
        Public Function OrderedGSQuery(ByVal WorkOrder As String) As Global.System.Linq.IQueryable(Of Global.ApplicationData.Implementation.Greensheet)
            Return MyBase.GetQuery(Of Global.ApplicationData.Implementation.Greensheet)("Greensheets").Where(Function(g) g.Order.WorkOrder.CompareTo(WorkOrder) = 0).OrderBy(Function(g) g.Id)
        End Function

        ''' <summary>
        ''' Returns every drawing, sorted by DrawingNumber. This method applies no filter of its
        ''' own.
        ''' </summary>
        Public Function DwgsFilteredByCustomer() As Global.System.Linq.IQueryable(Of Global.ApplicationData.Implementation.Drawing)
            Return MyBase.GetQuery(Of Global.ApplicationData.Implementation.Drawing)("Drawings").OrderBy(Function(d) d.DrawingNumber)
        End Function

        ''' <summary>
        ''' Matches on exact type identity with Is, so a subclass of one of these entity types gets
        ''' no match here and falls through to the base class.
        ''' </summary>
        Protected Overrides Function CreateObject(ByVal type As Global.System.Type) As Object

            If type Is GetType(Global.ApplicationData.Implementation.Drawing) Then
                Return New Global.ApplicationData.Implementation.Drawing()
            End If
            If type Is GetType(Global.ApplicationData.Implementation.Order) Then
                Return New Global.ApplicationData.Implementation.Order()
            End If
            If type Is GetType(Global.ApplicationData.Implementation.Greensheet) Then
                Return New Global.ApplicationData.Implementation.Greensheet()
            End If
            If type Is GetType(Global.ApplicationData.Implementation.GreensheetDetails) Then
                Return New Global.ApplicationData.Implementation.GreensheetDetails()
            End If
            If type Is GetType(Global.ApplicationData.Implementation.Customer) Then
                Return New Global.ApplicationData.Implementation.Customer()
            End If

            Return MyBase.CreateObject(type)

        End Function

        Protected Overrides Function CreateObjectContext() As Global.ApplicationData.Implementation.ApplicationDataObjectContext

            Dim appName As String = Global.System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
            ' Joins the connection named _IntrinsicData with the three pipe-separated metadata
            ' resources and the SqlClient provider to form the entity connection string for the
            ' new context.
            Return New Global.ApplicationData.Implementation.ApplicationDataObjectContext(MyBase.GetEntityConnectionString("_IntrinsicData", "res://" & appName & "/ApplicationData.csdl|res://" & appName & "/ApplicationData.ssdl|res://" & appName & "/ApplicationData.msl", "System.Data.SqlClient"))

        End Function

        ''' <summary>
        ''' Maps the entity definition type T to a new implementation object by type equality.
        ''' Unlike CreateObject, an unknown type returns Nothing instead of falling back to the base
        ''' class.
        ''' </summary>
        Protected Overrides Function CreateEntityImplementation(Of T As {Class, Global.Microsoft.LightSwitch.IEntityObject})() As Global.Microsoft.LightSwitch.Internal.IEntityImplementation

            If GetType(T).Equals(GetType(Drawing)) Then
                Return New Global.ApplicationData.Implementation.Drawing()
            End If
            If GetType(T).Equals(GetType(Order)) Then
                Return New Global.ApplicationData.Implementation.Order()
            End If
            If GetType(T).Equals(GetType(Greensheet)) Then
                Return New Global.ApplicationData.Implementation.Greensheet()
            End If
            If GetType(T).Equals(GetType(GreensheetDetails)) Then
                Return New Global.ApplicationData.Implementation.GreensheetDetails()
            End If
            If GetType(T).Equals(GetType(Customer)) Then
                Return New Global.ApplicationData.Implementation.Customer()
            End If

            Return Nothing

        End Function

    End Class

End Namespace
