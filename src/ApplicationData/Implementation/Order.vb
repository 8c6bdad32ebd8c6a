' Defines an Entity Framework entity for an order row that also serves as the backing object
' behind the LightSwitch details interface for Order. Scalar properties keep their values in
' private fields and wrap each write in ReportPropertyChanging and ReportPropertyChanged, so the
' change tracker records it, and the OnPropertyChanged override then passes the property name on
' to the LightSwitch host. Navigation properties have no fields and go through the relationship
' manager instead. The host is shared state set by IEntityImplementation_Initialize, and until
' that call every host notification is skipped. Changing the CustomerList_Order key, or assigning
' Customer through the interface, also raises "Customer" on the host.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.Composition
Imports System.Linq
Imports System.Runtime.Serialization
Imports Microsoft.LightSwitch.Internal
Imports Microsoft.LightSwitch.Server
Imports Microsoft.LightSwitch.ServerGenerated.Implementation
Imports Microsoft.LightSwitch
Imports Microsoft.LightSwitch.Threading
Imports Microsoft.LightSwitch.Model
Imports Microsoft.LightSwitch.Framework.Base
Imports System.Data.Objects.DataClasses
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.Diagnostics

Namespace ApplicationData.Implementation

    '<summary>
    'Order
    '</summary>
    <DebuggerNonUserCodeAttribute(), _
    GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0"), _
    SerializableAttribute(), _
    EdmEntityTypeAttribute(NamespaceName:="LightSwitchApplication", Name:="Order"), _
    System.Runtime.Serialization.DataContractAttribute(IsReference:=true)> _
    Public Class Order
        Inherits EntityObject
        Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation
        #Region "Factory Method"

        '
        ' Create a new Order object.
        '
        ' <param name="id">Initial value of the Id property.</param>
        ' <param name="workOrder">Initial value of the WorkOrder property.</param>
        ' <param name="orderDate">Initial value of the OrderDate property.</param>
        ' <param name="rowVersion">Initial value of the RowVersion property.</param>
        ' <param name="customerList_Order">Initial value of the CustomerList_Order property.</param>
        '
        Public Shared Function CreateOrder(ByVal id As Integer, ByVal workOrder As String, ByVal orderDate As Date, ByVal rowVersion As Byte(), ByVal customerList_Order As Integer) As Order
            ' Only the non-nullable columns are set here. CustomerWorkOrder, OrderDescription and
            ' ShipDate keep their defaults (Nothing), and the Greensheets and Customer navigation
            ' properties are left untouched.
            Dim order As New Order()
            ' On a newly constructed object __host is still Nothing, so these assignments raise
            ' only the Entity Framework notifications and none on the host.
            order.Id = id
            order.WorkOrder = workOrder
            order.OrderDate = orderDate
            order.RowVersion = rowVersion
            order.CustomerList_Order = customerList_Order
            Return order
        End Function

        #End Region
        #Region "Primitive Properties"

        '
        ' Id
        '
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false), DataMemberAttribute()> _
        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set
                ' Id is the only setter that compares before reporting, so assigning the current
                ' key value again raises no change notifications. The other scalar setters report
                ' even when the value is unchanged.
                If _Id <> value Then
                    ReportPropertyChanging("Id")
                    _Id = value
                    ReportPropertyChanged("Id")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Backing field for the entity key. It is written only through the Id setter so the change
        ''' tracker sees every key change.
        ''' </summary>
        Private _Id As Integer

        '
        ' WorkOrder
        '
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), DataMemberAttribute()> _
        Public Property WorkOrder() As String
            Get
                Return _WorkOrder
            End Get
            Set
                ' The changing and changed calls must surround the field write. The Entity
                ' Framework base class records the old value on the first call and the new one on
                ' the second, and ReportPropertyChanged is what leads to the OnPropertyChanged
                ' override below.
                ReportPropertyChanging("WorkOrder")
                _WorkOrder = value
                ReportPropertyChanged("WorkOrder")
            End Set
        End Property
        Private _WorkOrder As String

        '
        ' CustomerWorkOrder
        '
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), DataMemberAttribute()> _
        Public Property CustomerWorkOrder() As String
            Get
                Return _CustomerWorkOrder
            End Get
            Set
                ReportPropertyChanging("CustomerWorkOrder")
                _CustomerWorkOrder = value
                ReportPropertyChanged("CustomerWorkOrder")
            End Set
        End Property
        Private _CustomerWorkOrder As String

        '
        ' OrderDescription
        '
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), DataMemberAttribute()> _
        Public Property OrderDescription() As String
            Get
                Return _OrderDescription
            End Get
            Set
                ReportPropertyChanging("OrderDescription")
                _OrderDescription = value
                ReportPropertyChanged("OrderDescription")
            End Set
        End Property
        Private _OrderDescription As String

        '
        ' OrderDate
        '
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), DataMemberAttribute()> _
        Public Property OrderDate() As Date
            Get
                Return _OrderDate
            End Get
            Set
                ReportPropertyChanging("OrderDate")
                _OrderDate = value
                ReportPropertyChanged("OrderDate")
            End Set
        End Property
        Private _OrderDate As Date

        '
        ' ShipDate
        '
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), DataMemberAttribute()> _
        Public Property ShipDate() As Global.System.Nullable(Of Date)
            Get
                Return _ShipDate
            End Get
            Set
                ReportPropertyChanging("ShipDate")
                _ShipDate = value
                ReportPropertyChanged("ShipDate")
            End Set
        End Property
        Private _ShipDate As Global.System.Nullable(Of Date)

        '
        ' RowVersion
        '
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), DataMemberAttribute()> _
        Public Property RowVersion() As Byte()
            Get
                ' The getter goes through StructuralObject.GetValidValue instead of returning
                ' _RowVersion directly, unlike the other scalar getters.
                Return StructuralObject.GetValidValue(_RowVersion)
            End Get
            Set
                ReportPropertyChanging("RowVersion")
                _RowVersion = value
                ReportPropertyChanged("RowVersion")
            End Set
        End Property
        Private _RowVersion As Byte()

        '
        ' CustomerList_Order
        '
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), DataMemberAttribute()> _
        Public Property CustomerList_Order() As Integer
            Get
                Return _CustomerList_Order
            End Get
            Set
                ' Holds the integer key of the related customer. It stays non-nullable, so an
                ' order always carries some customer key value even if the Customer reference is
                ' not loaded.
                ReportPropertyChanging("CustomerList_Order")
                _CustomerList_Order = value
                ReportPropertyChanged("CustomerList_Order")
                ' Runs after ReportPropertyChanged, so the host first hears "CustomerList_Order"
                ' and then "Customer". Bindings to the navigation property can then refresh when
                ' only the key was changed.
                Me.OnCustomerList_OrderChanged()
            End Set
        End Property
        Private _CustomerList_Order As Integer
        ''' <summary>
        ''' Raises "Customer" on the host only. The Entity Framework base receives no extra
        ''' notification here, since that was already reported for the key itself.
        ''' </summary>
        Private Sub OnCustomerList_OrderChanged()
            ' The host check repeats throughout the class because __host stays Nothing until
            ' Initialize is called, for example during CreateOrder or materialization.
            If Not __host Is Nothing Then
                __host.RaisePropertyChanged("Customer")

            End If
        End Sub

        #End Region
        #Region "Navigation Properties"

        '
        ' Greensheets
        '
        <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("LightSwitchApplication", "Greensheet_Order", "Greensheet")> _
        Public Property Greensheets() As EntityCollection(Of Global.ApplicationData.Implementation.Greensheet)
            Get
                ' Each get asks the relationship manager for the collection of the
                ' Greensheet_Order relationship on the "Greensheet" end, so the result reflects
                ' what has been loaded or attached, not a field of this class.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Global.ApplicationData.Implementation.Greensheet)("LightSwitchApplication.Greensheet_Order", "Greensheet")
            End Get
            Set
                ' A Nothing value is ignored, so the setter can install a collection but cannot
                ' clear one. Anything else is handed to InitializeRelatedCollection.
                If value IsNot Nothing Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Global.ApplicationData.Implementation.Greensheet)("LightSwitchApplication.Greensheet_Order", "Greensheet", value)
                End If
            End Set
        End Property

        '
        ' Customer
        '
        <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("LightSwitchApplication", "Customer_Order", "Customer")> _
        Public Property Customer() As Global.ApplicationData.Implementation.Customer
            Get
                ' Returns the Value of the Customer_Order reference. This is Nothing when no
                ' related customer is loaded or attached, even though CustomerList_Order always
                ' holds an integer.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Global.ApplicationData.Implementation.Customer)("LightSwitchApplication.Customer_Order", "Customer").Value
            End Get
            Set
                ' Setting the value goes through the relationship manager, which handles the link
                ' to the customer. No host notification is raised here, unlike the interface
                ' setter further down.
                CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Global.ApplicationData.Implementation.Customer)("LightSwitchApplication.Customer_Order", "Customer").Value = value
            End Set
        End Property

        '
        ' CustomerReference
        '
        <BrowsableAttribute(false), DataMemberAttribute()> _
        Public Property CustomerReference() As EntityReference(Of Global.ApplicationData.Implementation.Customer)
            Get
                ' Exposes the raw EntityReference for the same Customer_Order relationship that
                ' Customer wraps. Callers can use it to work with the reference object itself
                ' rather than only its Value.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Global.ApplicationData.Implementation.Customer)("LightSwitchApplication.Customer_Order", "Customer")
            End Get
            Set
                ' As with Greensheets, Nothing is ignored, and any other reference is passed to
                ' InitializeRelatedReference for the "Customer" end.
                If value IsNot Nothing Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Global.ApplicationData.Implementation.Customer)("LightSwitchApplication.Customer_Order", "Customer", value)
                End If
            End Set
        End Property

        #End Region
        #Region "Implement LightSwitchApplication.Order.DetailsClass.IImplementation Property Members"
        ''' <summary>
        ''' These private implementations only forward to the public properties. Reads and writes
        ''' from the LightSwitch details layer therefore take the same setter path, with the same
        ''' tracking and notifications, as direct use.
        ''' </summary>
        Private Property IImplementation_Id() As Integer Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.Id
            Get
                Return Me.Id
            End Get
            Set
                Me.Id = value
            End Set
        End Property
        Private Property IImplementation_WorkOrder() As String Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.WorkOrder
            Get
                Return Me.WorkOrder
            End Get
            Set
                Me.WorkOrder = value
            End Set
        End Property
        Private Property IImplementation_CustomerWorkOrder() As String Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.CustomerWorkOrder
            Get
                Return Me.CustomerWorkOrder
            End Get
            Set
                Me.CustomerWorkOrder = value
            End Set
        End Property
        Private Property IImplementation_OrderDescription() As String Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.OrderDescription
            Get
                Return Me.OrderDescription
            End Get
            Set
                Me.OrderDescription = value
            End Set
        End Property
        Private Property IImplementation_OrderDate() As Date Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.OrderDate
            Get
                Return Me.OrderDate
            End Get
            Set
                Me.OrderDate = value
            End Set
        End Property
        Private Property IImplementation_ShipDate() As Global.System.Nullable(Of Date) Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.ShipDate
            Get
                Return Me.ShipDate
            End Get
            Set
                Me.ShipDate = value
            End Set
        End Property
        Private Property IImplementation_RowVersion() As Byte() Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.RowVersion
            Get
                Return Me.RowVersion
            End Get
            Set
                Me.RowVersion = value
            End Set
        End Property

        #End Region
        #Region "Implement LightSwitchApplication.Order.DetailsClass.IImplementation Navigation Property Members"
        ''' <summary>
        ''' The collection is exposed as a plain IEnumerable with no setter, so the details layer
        ''' can enumerate related greensheets but cannot replace the collection.
        ''' </summary>
        Private ReadOnly Property IImplementation_Greensheets() As Global.System.Collections.IEnumerable Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.Greensheets
            Get
                Return Me.Greensheets
            End Get
        End Property
        ''' <summary>
        ''' The interface type is IEntityImplementation, so the getter returns the Customer entity
        ''' through that interface.
        ''' </summary>
        Private Property IImplementation_Customer() As IEntityImplementation Implements Global.LightSwitchApplication.Order.DetailsClass.IImplementation.Customer
            Get
                Return Me.Customer
            End Get
            Set
                ' CType needs the value to be an ApplicationData.Implementation.Customer or
                ' Nothing. Any other IEntityImplementation makes the cast throw before the
                ' reference is changed.
                Me.Customer = CType(value, Global.ApplicationData.Implementation.Customer)
                ' Raised here because assigning Customer through the relationship manager does not
                ' pass through the OnPropertyChanged override.
                If Not __host Is Nothing Then
                    __host.RaisePropertyChanged("Customer")
                End If

            End Set
        End Property

        #End Region
        #Region "Implement Microsoft.LightSwitch.Internal.IEntityImplementation Property Members and Methods"
        ''' <summary>
        ''' Returns whatever Initialize stored. It is Nothing before that call.
        ''' </summary>
        Private ReadOnly Property IEntityImplementation_Host() As IEntityImplementationHost Implements IEntityImplementation.Host
            Get
                Return __host
            End Get
        End Property
        ''' <summary>
        ''' Stores the host that all later host notifications in this class are sent to. A second
        ''' call replaces the first host.
        ''' </summary>
        Private Sub IEntityImplementation_Initialize(ByVal host As IEntityImplementationHost) Implements IEntityImplementation.Initialize
            __host = host
        End Sub
        ''' <summary>
        ''' Only Initialize writes this field, and every host call in the class checks it for
        ''' Nothing first.
        ''' </summary>
        Private __host As IEntityImplementationHost
        #End Region
        #Region "Implement Microsoft.LightSwitch.Internal.INotifyPropertyChanged for Primitive, ComplexType and Object Properties"

        '
        ' OnPropertyChanged
        '
        Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
            ' The base call runs first so the Entity Framework PropertyChanged event fires before
            ' the LightSwitch host is told. Removing the base call would cut off ordinary
            ' PropertyChanged subscribers.
            MyBase.OnPropertyChanged(propertyName)
            ' Every scalar change reported through ReportPropertyChanged reaches the host through
            ' this forwarding, which is why the scalar setters make no host calls themselves.
            If Not __host Is Nothing Then
                __host.RaisePropertyChanged(propertyName)
            End If
                
        End Sub
        #End Region
    End Class ' Order
End Namespace
