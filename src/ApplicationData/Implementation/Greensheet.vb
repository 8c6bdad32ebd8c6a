' Greensheet is an Entity Framework entity for one greensheet row, and it links that row to one
' Order, one Drawing and a collection of GreensheetDetails. It exposes all of these to the
' LightSwitch runtime through DetailsClass.IImplementation. Each scalar setter routes its change
' through ReportPropertyChanging and ReportPropertyChanged. The OnPropertyChanged override then
' forwards that notification to the host kept in __host. Navigation properties have no fields;
' they read and write through the RelationshipManager, using the relationship and role names in
' their attributes. The host stays Nothing until Initialize is called, and every forwarding step
' checks for Nothing first, so before that an entity made with New or CreateGreensheet raises only
' base-class notifications.
Namespace ApplicationData.Implementation
    <System.Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0")>
    <System.Diagnostics.DebuggerNonUserCode()>
    <System.Runtime.Serialization.DataContractAttribute(IsReference:=True)>
    <System.Data.Objects.DataClasses.EdmEntityType(NamespaceName:="LightSwitchApplication", Name:="Greensheet")>
    Public Class Greensheet
        Inherits System.Data.Objects.DataClasses.EntityObject
        Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation

        ''' <summary>
        ''' Backing field for the entity key; every write in this class, including CreateGreensheet
        ''' and the interface setter, goes through Id so its equality guard always applies.
        ''' </summary>
        Private _Id As Integer
        Private _DateEntered As Date
        ''' <summary>
        ''' ItemID, LaborEach, SalesEach and ASMEEach are nullable decimals, where Nothing means no
        ''' value is stored; CreateGreensheet never sets them, so a new entity starts with all four
        ''' at Nothing.
        ''' </summary>
        Private _ItemID As Decimal?
        Private _Rev As String
        Private _QtyOrdered As Integer
        Private _LaborEach As Decimal?
        Private _SalesEach As Decimal?
        Private _ASMEEach As Decimal?
        ''' <summary>
        ''' Holds whatever array reference the setter was given; reads go through
        ''' StructuralObject.GetValidValue instead of handing back this field directly.
        ''' </summary>
        Private _RowVersion As Byte()
        ''' <summary>
        ''' Integer key values for the Drawing and Order relationships; besides their own
        ''' notification, their setters tell the host that the matching navigation property
        ''' (DrawingNumber or Order) changed.
        ''' </summary>
        Private _GreenSheet_Drawing1 As Integer
        Private _Greensheet_Order As Integer
        ''' <summary>
        ''' LightSwitch host that receives property-change notifications; it is Nothing until
        ''' IEntityImplementation.Initialize runs, which is why every use below is guarded.
        ''' </summary>
        Private __host As Microsoft.LightSwitch.Internal.IEntityImplementationHost

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds a new entity and sets every property that the model marks non-nullable, leaving
        ''' the nullable decimals at Nothing. Each value goes through the public setter, but the
        ''' host of a fresh instance is still Nothing, so only base-class notifications fire. For
        ''' example, CreateGreensheet(0, d, "A", 5, rv, 3, 7) gives QtyOrdered 5,
        ''' GreenSheet_Drawing1 3, Greensheet_Order 7 and ItemID Nothing. Only the key integers are
        ''' set; the Order and DrawingNumber navigation properties are not assigned here.
        ''' </summary>
        Public Shared Function CreateGreensheet(id As Integer, dateEntered As Date, rev As String, qtyOrdered As Integer, rowVersion As Byte(), greenSheet_Drawing1 As Integer, greensheet_Order As Integer) As Greensheet
            Dim entity As Greensheet = New Greensheet()
            entity.Id = id
            entity.DateEntered = dateEntered
            entity.Rev = rev
            entity.QtyOrdered = qtyOrdered
            entity.RowVersion = rowVersion
            entity.GreenSheet_Drawing1 = greenSheet_Drawing1
            entity.Greensheet_Order = greensheet_Order
            Return entity
        End Function

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Id As Integer
            Get
                Return _Id
            End Get
            Set(value As Integer)
                ' Skips both notifications when the key is unchanged. Assigning the current Id
                ' again, including through IImplementation_Id, therefore never reports a key
                ' change, which Entity Framework rejects for an attached entity.
                If _Id <> value Then
                    ' Changing must be reported before the field is written and Changed after it,
                    ' so the change tracker can capture the original value before it is
                    ' overwritten.
                    ReportPropertyChanging("Id")
                    _Id = value
                    ReportPropertyChanged("Id")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        Public Property DateEntered As Date
            Get
                Return _DateEntered
            End Get
            Set(value As Date)
                ' Unlike Id, this setter has no equality check, as is true of every other scalar
                ' setter here. Assigning the same date still raises the changing and changed
                ' notifications, and the change reaches the host through OnPropertyChanged.
                ReportPropertyChanging("DateEntered")
                _DateEntered = value
                ReportPropertyChanged("DateEntered")
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ItemID As Decimal?
            Get
                Return _ItemID
            End Get
            Set(value As Decimal?)
                ReportPropertyChanging("ItemID")
                _ItemID = value
                ReportPropertyChanged("ItemID")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        Public Property Rev As String
            Get
                Return _Rev
            End Get
            Set(value As String)
                ReportPropertyChanging("Rev")
                _Rev = value
                ReportPropertyChanged("Rev")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        Public Property QtyOrdered As Integer
            Get
                Return _QtyOrdered
            End Get
            Set(value As Integer)
                ReportPropertyChanging("QtyOrdered")
                _QtyOrdered = value
                ReportPropertyChanged("QtyOrdered")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        Public Property LaborEach As Decimal?
            Get
                Return _LaborEach
            End Get
            Set(value As Decimal?)
                ReportPropertyChanging("LaborEach")
                _LaborEach = value
                ReportPropertyChanged("LaborEach")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        Public Property SalesEach As Decimal?
            Get
                Return _SalesEach
            End Get
            Set(value As Decimal?)
                ReportPropertyChanging("SalesEach")
                _SalesEach = value
                ReportPropertyChanged("SalesEach")
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ASMEEach As Decimal?
            Get
                Return _ASMEEach
            End Get
            Set(value As Decimal?)
                ReportPropertyChanging("ASMEEach")
                _ASMEEach = value
                ReportPropertyChanged("ASMEEach")
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property RowVersion As Byte()
            Get
                ' The getter passes the field through StructuralObject.GetValidValue rather than
                ' returning it directly, while the setter stores the incoming array reference as
                ' given.
                Return System.Data.Objects.DataClasses.StructuralObject.GetValidValue(_RowVersion)
            End Get
            Set(value As Byte())
                ReportPropertyChanging("RowVersion")
                _RowVersion = value
                ReportPropertyChanged("RowVersion")
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property GreenSheet_Drawing1 As Integer
            Get
                Return _GreenSheet_Drawing1
            End Get
            Set(value As Integer)
                ReportPropertyChanging("GreenSheet_Drawing1")
                _GreenSheet_Drawing1 = value
                ReportPropertyChanged("GreenSheet_Drawing1")
                ' This runs after ReportPropertyChanged, so the host first hears
                ' GreenSheet_Drawing1 (through OnPropertyChanged) and then DrawingNumber. Anything
                ' bound to the navigation property refreshes even when only the integer key was
                ' assigned.
                OnGreenSheet_Drawing1Changed()
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Greensheet_Order As Integer
            Get
                Return _Greensheet_Order
            End Get
            Set(value As Integer)
                ReportPropertyChanging("Greensheet_Order")
                _Greensheet_Order = value
                ReportPropertyChanged("Greensheet_Order")
                ' Same pattern as the drawing key: the host hears Greensheet_Order first and then
                ' Order.
                OnGreensheet_OrderChanged()
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmRelationshipNavigationProperty("LightSwitchApplication", "Greensheet_Order", "Order")>
        <System.Xml.Serialization.XmlIgnore()>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Xml.Serialization.SoapIgnore()>
        Public Property Order As Order
            Get
                ' No backing field: the value comes from the EntityReference that the
                ' RelationshipManager keeps for relationship
                ' LightSwitchApplication.Greensheet_Order, end Order. These strings must match the
                ' EdmRelationshipNavigationProperty attribute above. The getter returns Nothing
                ' when no Order is related or the reference is not loaded.
                Return DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Order)("LightSwitchApplication.Greensheet_Order", "Order").Value
            End Get
            Set(value As Order)
                ' Assigning Nothing removes the association, and a non-null Order becomes the
                ' related end. The setter calls no ReportPropertyChanged itself, which is why
                ' IImplementation_Order raises the host notification on its own.
                DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Order)("LightSwitchApplication.Greensheet_Order", "Order").Value = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property OrderReference As System.Data.Objects.DataClasses.EntityReference(Of Order)
            Get
                ' Exposes the EntityReference itself, so callers can inspect it or load the
                ' related Order; Browsable(False) keeps it out of property grids.
                Return DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Order)("LightSwitchApplication.Greensheet_Order", "Order")
            End Get
            Set(value As System.Data.Objects.DataClasses.EntityReference(Of Order))
                ' A Nothing value is ignored instead of clearing the reference. Only a non-null
                ' reference is attached with InitializeRelatedReference, which lets a deserialized
                ' reference be joined to this entity.
                If value IsNot Nothing Then
                    DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Order)("LightSwitchApplication.Greensheet_Order", "Order", value)
                End If
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmRelationshipNavigationProperty("LightSwitchApplication", "GreensheetDetails_Greensheet", "GreensheetDetails")>
        <System.Xml.Serialization.XmlIgnore()>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Xml.Serialization.SoapIgnore()>
        Public Property GreensheetDetails As System.Data.Objects.DataClasses.EntityCollection(Of GreensheetDetails)
            Get
                ' Returns the EntityCollection for the GreensheetDetails_Greensheet relationship.
                ' It is the other end of GreensheetDetails.Greensheet, so adding a detail here and
                ' setting that detail's Greensheet describe one association.
                Return DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of GreensheetDetails)("LightSwitchApplication.GreensheetDetails_Greensheet", "GreensheetDetails")
            End Get
            Set(value As System.Data.Objects.DataClasses.EntityCollection(Of GreensheetDetails))
                ' Same Nothing guard as OrderReference: only a non-null collection is attached, so
                ' an assignment of Nothing leaves the current collection in place.
                If value IsNot Nothing Then
                    DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of GreensheetDetails)("LightSwitchApplication.GreensheetDetails_Greensheet", "GreensheetDetails", value)
                End If
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()>
        <System.Data.Objects.DataClasses.EdmRelationshipNavigationProperty("LightSwitchApplication", "Greensheet_Drawing", "Drawing")>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Xml.Serialization.SoapIgnore()>
        Public Property DrawingNumber As Drawing
            Get
                ' The navigation property is named DrawingNumber, but it reads the relationship
                ' LightSwitchApplication.Greensheet_Drawing, end Drawing, whose integer key is
                ' GreenSheet_Drawing1.
                Return DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Drawing)("LightSwitchApplication.Greensheet_Drawing", "Drawing").Value
            End Get
            Set(value As Drawing)
                DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Drawing)("LightSwitchApplication.Greensheet_Drawing", "Drawing").Value = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.ComponentModel.Browsable(False)>
        Public Property DrawingNumberReference As System.Data.Objects.DataClasses.EntityReference(Of Drawing)
            Get
                Return DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Drawing)("LightSwitchApplication.Greensheet_Drawing", "Drawing")
            End Get
            Set(value As System.Data.Objects.DataClasses.EntityReference(Of Drawing))
                If value IsNot Nothing Then
                    ' Only a non-null reference is attached, as in OrderReference.
                    DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Drawing)("LightSwitchApplication.Greensheet_Drawing", "Drawing", value)
                End If
            End Set
        End Property

#Region "LightSwitchApplication.Greensheet.DetailsClass.IImplementation"
        ''' <summary>
        ''' These explicit, private implementations of DetailsClass.IImplementation delegate to the
        ''' public properties. A value written through the interface therefore takes the same path
        ''' as a direct assignment: change tracking first, then host notification.
        ''' </summary>
        Private Property IImplementation_Id As Integer Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.Id
            Get
                Return Id
            End Get
            Set(value As Integer)
                Id = value
            End Set
        End Property

        Private Property IImplementation_DateEntered As Date Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.DateEntered
            Get
                Return DateEntered
            End Get
            Set(value As Date)
                DateEntered = value
            End Set
        End Property

        Private Property IImplementation_ItemID As Decimal? Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.ItemID
            Get
                Return ItemID
            End Get
            Set(value As Decimal?)
                ItemID = value
            End Set
        End Property

        Private Property IImplementation_Rev As String Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.Rev
            Get
                Return Rev
            End Get
            Set(value As String)
                Rev = value
            End Set
        End Property

        Private Property IImplementation_QtyOrdered As Integer Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.QtyOrdered
            Get
                Return QtyOrdered
            End Get
            Set(value As Integer)
                QtyOrdered = value
            End Set
        End Property

        Private Property IImplementation_LaborEach As Decimal? Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.LaborEach
            Get
                Return LaborEach
            End Get
            Set(value As Decimal?)
                LaborEach = value
            End Set
        End Property

        Private Property IImplementation_SalesEach As Decimal? Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.SalesEach
            Get
                Return SalesEach
            End Get
            Set(value As Decimal?)
                SalesEach = value
            End Set
        End Property

        Private Property IImplementation_ASMEEach As Decimal? Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.ASMEEach
            Get
                Return ASMEEach
            End Get
            Set(value As Decimal?)
                ASMEEach = value
            End Set
        End Property

        Private Property IImplementation_RowVersion As Byte() Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.RowVersion
            Get
                Return RowVersion
            End Get
            Set(value As Byte())
                RowVersion = value
            End Set
        End Property

        ''' <summary>
        ''' Presents the related Order to LightSwitch as an IEntityImplementation. DirectCast throws
        ''' InvalidCastException for any object that is not an Order, while Nothing passes through
        ''' and clears the relationship.
        ''' </summary>
        Private Property IImplementation_Order As Microsoft.LightSwitch.Internal.IEntityImplementation Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.Order
            Get
                Return Me.Order
            End Get
            Set(value As Microsoft.LightSwitch.Internal.IEntityImplementation)
                Me.Order = DirectCast(value, Order)
                ' Assigning the navigation property runs none of this class's
                ' ReportPropertyChanged calls, so the host is told about Order here explicitly, if
                ' it has been set.
                If (Not Me.__host Is Nothing) Then
                    Me.__host.RaisePropertyChanged("Order")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The interface gives no setter, so LightSwitch can enumerate the related details as a
        ''' plain IEnumerable but cannot replace the collection through it.
        ''' </summary>
        Private ReadOnly Property IImplementation_GreensheetDetails As System.Collections.IEnumerable Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.GreensheetDetails
            Get
                Return Me.GreensheetDetails
            End Get
        End Property

        Private Property IImplementation_DrawingNumber As Microsoft.LightSwitch.Internal.IEntityImplementation Implements LightSwitchApplication.Greensheet.DetailsClass.IImplementation.DrawingNumber
            Get
                Return Me.DrawingNumber
            End Get
            Set(value As Microsoft.LightSwitch.Internal.IEntityImplementation)
                ' Same cast and the same explicit host notification as IImplementation_Order,
                ' raised under the navigation name DrawingNumber.
                Me.DrawingNumber = DirectCast(value, Drawing)
                If (Not Me.__host Is Nothing) Then
                    Me.__host.RaisePropertyChanged("DrawingNumber")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Turns a change of the Greensheet_Order key into a notification for the Order navigation
        ''' property; it does nothing before Initialize has supplied a host.
        ''' </summary>
        Private Sub OnGreensheet_OrderChanged()
            If (Not Me.__host Is Nothing) Then
                Me.__host.RaisePropertyChanged("Order")
            End If
        End Sub

        ''' <summary>
        ''' Turns a change of the GreenSheet_Drawing1 key into a notification for DrawingNumber,
        ''' guarded the same way.
        ''' </summary>
        Private Sub OnGreenSheet_Drawing1Changed()
            If (Not Me.__host Is Nothing) Then
                Me.__host.RaisePropertyChanged("DrawingNumber")
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Hands LightSwitch the host passed to Initialize, or Nothing if Initialize has not run.
        ''' </summary>
        Private ReadOnly Property IEntityImplementation_Host As Microsoft.LightSwitch.Internal.IEntityImplementationHost Implements Microsoft.LightSwitch.Internal.IEntityImplementation.Host
            Get
                Return __host
            End Get
        End Property

        ''' <summary>
        ''' Stores the host, and from then on every scalar and key change is forwarded to it. A
        ''' later call replaces the host, and passing Nothing stops all forwarding.
        ''' </summary>
        Private Sub IEntityImplementation_Initialize(host As Microsoft.LightSwitch.Internal.IEntityImplementationHost) Implements Microsoft.LightSwitch.Internal.IEntityImplementation.Initialize
            __host = host
        End Sub

        ''' <summary>
        ''' Every ReportPropertyChanged in the setters ends up here. The base call raises the
        ''' entity's own PropertyChanged first, and then the same property name is forwarded to the
        ''' LightSwitch host, so both listeners see each change.
        ''' </summary>
        Protected Overrides Sub OnPropertyChanged(propertyName As String)
            MyBase.OnPropertyChanged(propertyName)
            If (Not Me.__host Is Nothing) Then
                Me.__host.RaisePropertyChanged(propertyName)
            End If
        End Sub

    End Class
End Namespace
