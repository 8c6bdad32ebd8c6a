Imports System.Data.Metadata.Edm
Imports System.Data.Objects.DataClasses

' The entity classes and the four associations of ApplicationData.csdl, each on its key property.
<Assembly: EdmSchema()>
<Assembly: EdmRelationship("LightSwitchApplication", "Greensheet_Order", "Order", RelationshipMultiplicity.One, GetType(ApplicationData.Implementation.Order), "Greensheet", RelationshipMultiplicity.Many, GetType(ApplicationData.Implementation.Greensheet), True)>
<Assembly: EdmRelationship("LightSwitchApplication", "Greensheet_Drawing", "Drawing", RelationshipMultiplicity.One, GetType(ApplicationData.Implementation.Drawing), "Greensheet", RelationshipMultiplicity.Many, GetType(ApplicationData.Implementation.Greensheet), True)>
<Assembly: EdmRelationship("LightSwitchApplication", "GreensheetDetails_Greensheet", "Greensheet", RelationshipMultiplicity.One, GetType(ApplicationData.Implementation.Greensheet), "GreensheetDetails", RelationshipMultiplicity.Many, GetType(ApplicationData.Implementation.GreensheetDetails), True)>
<Assembly: EdmRelationship("LightSwitchApplication", "Customer_Order", "Customer", RelationshipMultiplicity.One, GetType(ApplicationData.Implementation.Customer), "Order", RelationshipMultiplicity.Many, GetType(ApplicationData.Implementation.Order), True)>

Namespace ApplicationData.Implementation
    ''' <summary>
    ''' The object context of ApplicationData: its container ApplicationDataObjectContext holds
    ''' the entity sets Drawings, CustomerList, Order, Greensheets and GreensheetDetails.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0")>
    Public Class ApplicationDataObjectContext
        Inherits System.Data.Objects.ObjectContext

        ''' <summary>
        ''' The second argument makes "ApplicationDataObjectContext" the default container name. The
        ''' data service resolves entity sets through DefaultContainerName and qualifies keys as
        ''' container name, a dot and the set name, so a different name here would make set lookups
        ''' and Find fail.
        ''' </summary>
        Public Sub New(connectionString As String)
            ' The connection string must be an entity connection string carrying metadata,
            ' provider and store connection, such as one built by GetEntityConnectionString.
            MyBase.New(connectionString, "ApplicationDataObjectContext")
        End Sub
    End Class
End Namespace
