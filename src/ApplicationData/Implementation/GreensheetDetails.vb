' GreensheetDetails is an Entity Framework entity for one line of a greensheet. It holds a
' required quantity and flag, several optional text and price values, and the integer key of its
' parent Greensheet, and it exposes them to LightSwitch through DetailsClass.IImplementation.
' Scalar setters report changes through ReportPropertyChanging and ReportPropertyChanged, and
' OnPropertyChanged forwards each property name to the host that Initialize stored. The Greensheet
' navigation property reads and writes through the RelationshipManager on the same
' GreensheetDetails_Greensheet relationship that Greensheet.GreensheetDetails uses from the parent
' side. Until Initialize supplies a host, each forwarding step is skipped by its Nothing check.
Namespace ApplicationData.Implementation
    <System.Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(IsReference:=True)>
    <System.Data.Objects.DataClasses.EdmEntityType(NamespaceName:="LightSwitchApplication", Name:="GreensheetDetails")>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Class GreensheetDetails
        Inherits System.Data.Objects.DataClasses.EntityObject
        Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation

        Private _Id As Integer
        ''' <summary>
        ''' ItemID, PriceEach and the string fields are marked nullable in their attributes;
        ''' CreateGreensheetDetails leaves them at Nothing and sets only the non-nullable members.
        ''' </summary>
        Private _ItemID As Decimal?
        Private _QtyEa As Integer
        Private _Description As String
        Private _Material As String
        ''' <summary>
        ''' A non-nullable Boolean, so it always holds a value; a new instance starts at False until
        ''' a setter assigns it.
        ''' </summary>
        Private _MTRs As Boolean
        Private _Status As String
        Private _Notes As String
        Private _PriceEach As Decimal?
        Private _Supplier As String
        ''' <summary>
        ''' Stores the array reference exactly as assigned; the RowVersion getter passes it through
        ''' StructuralObject.GetValidValue instead of returning the field.
        ''' </summary>
        Private _RowVersion As Byte()
        ''' <summary>
        ''' Integer key of the parent Greensheet; its setter also notifies the host under the
        ''' navigation name Greensheet.
        ''' </summary>
        Private _GreensheetDetails_Greensheet As Integer
        ''' <summary>
        ''' Host for LightSwitch notifications; it is Nothing until IEntityImplementation.Initialize
        ''' runs, so every use below checks it first.
        ''' </summary>
        Private __host As Microsoft.LightSwitch.Internal.IEntityImplementationHost

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds a detail with only the non-nullable values set. For example,
        ''' CreateGreensheetDetails(0, 4, True, rv, 12) gives QtyEa 4, MTRs True and a parent key of
        ''' 12, while Description, PriceEach and the other optional values are Nothing. Only the
        ''' integer key is assigned; the Greensheet navigation property is not set here. The host is
        ''' Nothing on a new instance, so these assignments raise base-class notifications only.
        ''' </summary>
        Public Shared Function CreateGreensheetDetails(id As Integer, qtyEa As Integer, mTRs As Boolean, rowVersion As Byte(), greensheetDetails_Greensheet As Integer) As GreensheetDetails
            Dim entity As GreensheetDetails = New GreensheetDetails()
            entity.Id = id
            entity.QtyEa = qtyEa
            entity.MTRs = mTRs
            entity.RowVersion = rowVersion
            entity.GreensheetDetails_Greensheet = greensheetDetails_Greensheet
            Return entity
        End Function

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Id As Integer
            Get
                Return _Id
            End Get
            Set(value As Integer)
                ' Same equality guard as Greensheet.Id: assigning the current key produces no
                ' notifications, so it never reports a key change on a tracked entity.
                If _Id <> value Then
                    ReportPropertyChanging("Id")
                    _Id = value
                    ReportPropertyChanged("Id")
                End If
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ItemID As Decimal?
            Get
                Return _ItemID
            End Get
            Set(value As Decimal?)
                ' As in every non-key scalar setter here, the notifications fire even when the new
                ' value equals the old one. Changing comes before the write so the change tracker
                ' can capture the original value.
                ReportPropertyChanging("ItemID")
                _ItemID = value
                ReportPropertyChanged("ItemID")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        Public Property QtyEa As Integer
            Get
                Return _QtyEa
            End Get
            Set(value As Integer)
                ReportPropertyChanging("QtyEa")
                _QtyEa = value
                ReportPropertyChanged("QtyEa")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        Public Property Description As String
            Get
                Return _Description
            End Get
            Set(value As String)
                ' Nothing is accepted because the model marks Description nullable; the setter
                ' does no check of length or content.
                ReportPropertyChanging("Description")
                _Description = value
                ReportPropertyChanged("Description")
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Material As String
            Get
                Return _Material
            End Get
            Set(value As String)
                ReportPropertyChanging("Material")
                _Material = value
                ReportPropertyChanged("Material")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        Public Property MTRs As Boolean
            Get
                Return _MTRs
            End Get
            Set(value As Boolean)
                ReportPropertyChanging("MTRs")
                _MTRs = value
                ReportPropertyChanged("MTRs")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        Public Property Status As String
            Get
                Return _Status
            End Get
            Set(value As String)
                ReportPropertyChanging("Status")
                _Status = value
                ReportPropertyChanged("Status")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        Public Property Notes As String
            Get
                Return _Notes
            End Get
            Set(value As String)
                ReportPropertyChanging("Notes")
                _Notes = value
                ReportPropertyChanged("Notes")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        Public Property PriceEach As Decimal?
            Get
                Return _PriceEach
            End Get
            Set(value As Decimal?)
                ReportPropertyChanging("PriceEach")
                _PriceEach = value
                ReportPropertyChanged("PriceEach")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        Public Property Supplier As String
            Get
                Return _Supplier
            End Get
            Set(value As String)
                ReportPropertyChanging("Supplier")
                _Supplier = value
                ReportPropertyChanged("Supplier")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        Public Property RowVersion As Byte()
            Get
                ' The getter routes the stored array through StructuralObject.GetValidValue, while
                ' the setter below keeps the caller's array reference.
                Return System.Data.Objects.DataClasses.StructuralObject.GetValidValue(_RowVersion)
            End Get
            Set(value As Byte())
                ReportPropertyChanging("RowVersion")
                _RowVersion = value
                ReportPropertyChanged("RowVersion")
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        Public Property GreensheetDetails_Greensheet As Integer
            Get
                Return _GreensheetDetails_Greensheet
            End Get
            Set(value As Integer)
                ReportPropertyChanging("GreensheetDetails_Greensheet")
                _GreensheetDetails_Greensheet = value
                ReportPropertyChanged("GreensheetDetails_Greensheet")
                ' This runs after ReportPropertyChanged, so the host hears
                ' GreensheetDetails_Greensheet first and then Greensheet. Bindings on the
                ' navigation property refresh even when only the integer key was set.
                OnGreensheetDetails_GreensheetChanged()
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmRelationshipNavigationProperty("LightSwitchApplication", "GreensheetDetails_Greensheet", "Greensheet")>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.Xml.Serialization.XmlIgnore()>
        <System.Xml.Serialization.SoapIgnore()>
        Public Property Greensheet As Greensheet
            Get
                ' No backing field: the parent comes from the RelationshipManager's
                ' EntityReference for LightSwitchApplication.GreensheetDetails_Greensheet, end
                ' Greensheet. It is Nothing when no parent is related or the reference is not
                ' loaded. These strings must match the attribute above and the names
                ' Greensheet.GreensheetDetails uses.
                Return DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Greensheet)("LightSwitchApplication.GreensheetDetails_Greensheet", "Greensheet").Value
            End Get
            Set(value As Greensheet)
                ' Both ends belong to one association. Assigning a Greensheet makes this detail
                ' part of that parent's GreensheetDetails collection, and assigning Nothing
                ' detaches it from its parent.
                DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Greensheet)("LightSwitchApplication.GreensheetDetails_Greensheet", "Greensheet").Value = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <System.ComponentModel.Browsable(False)>
        Public Property GreensheetReference As System.Data.Objects.DataClasses.EntityReference(Of Greensheet)
            Get
                ' Returns the EntityReference itself so callers can inspect it or load the parent;
                ' Browsable(False) hides it from property grids.
                Return DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Greensheet)("LightSwitchApplication.GreensheetDetails_Greensheet", "Greensheet")
            End Get
            Set(value As System.Data.Objects.DataClasses.EntityReference(Of Greensheet))
                ' A Nothing value is ignored instead of clearing the reference. Only a non-null
                ' reference is attached through InitializeRelatedReference.
                If value IsNot Nothing Then
                    DirectCast(Me, System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Greensheet)("LightSwitchApplication.GreensheetDetails_Greensheet", "Greensheet", value)
                End If
            End Set
        End Property

#Region "LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation"
        ''' <summary>
        ''' These explicit, private interface members delegate to the public properties. Writes made
        ''' through DetailsClass.IImplementation therefore get the same change tracking, key guard
        ''' and host forwarding as direct assignments.
        ''' </summary>
        Private Property IImplementation_Id As Integer Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.Id
            Get
                Return Id
            End Get
            Set(value As Integer)
                Id = value
            End Set
        End Property

        Private Property IImplementation_ItemID As Decimal? Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.ItemID
            Get
                Return ItemID
            End Get
            Set(value As Decimal?)
                ItemID = value
            End Set
        End Property

        Private Property IImplementation_QtyEa As Integer Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.QtyEa
            Get
                Return QtyEa
            End Get
            Set(value As Integer)
                QtyEa = value
            End Set
        End Property

        Private Property IImplementation_Description As String Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.Description
            Get
                Return Description
            End Get
            Set(value As String)
                Description = value
            End Set
        End Property

        Private Property IImplementation_Material As String Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.Material
            Get
                Return Material
            End Get
            Set(value As String)
                Material = value
            End Set
        End Property

        Private Property IImplementation_MTRs As Boolean Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.MTRs
            Get
                Return MTRs
            End Get
            Set(value As Boolean)
                MTRs = value
            End Set
        End Property

        Private Property IImplementation_Status As String Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.Status
            Get
                Return Status
            End Get
            Set(value As String)
                Status = value
            End Set
        End Property

        Private Property IImplementation_Notes As String Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.Notes
            Get
                Return Notes
            End Get
            Set(value As String)
                Notes = value
            End Set
        End Property

        Private Property IImplementation_PriceEach As Decimal? Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.PriceEach
            Get
                Return PriceEach
            End Get
            Set(value As Decimal?)
                PriceEach = value
            End Set
        End Property

        Private Property IImplementation_Supplier As String Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.Supplier
            Get
                Return Supplier
            End Get
            Set(value As String)
                Supplier = value
            End Set
        End Property

        Private Property IImplementation_RowVersion As Byte() Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.RowVersion
            Get
                Return RowVersion
            End Get
            Set(value As Byte())
                RowVersion = value
            End Set
        End Property

        ''' <summary>
        ''' Presents the parent to LightSwitch as an IEntityImplementation. DirectCast throws
        ''' InvalidCastException for anything that is not a Greensheet, while Nothing passes through
        ''' and clears the parent.
        ''' </summary>
        Private Property IImplementation_Greensheet As Microsoft.LightSwitch.Internal.IEntityImplementation Implements LightSwitchApplication.GreensheetDetails.DetailsClass.IImplementation.Greensheet
            Get
                Return Me.Greensheet
            End Get
            Set(value As Microsoft.LightSwitch.Internal.IEntityImplementation)
                Me.Greensheet = DirectCast(value, Greensheet)
                ' Setting the navigation property runs no ReportPropertyChanged in this class, so
                ' the host is notified here explicitly when one is present.
                If (Not Me.__host Is Nothing) Then
                    Me.__host.RaisePropertyChanged("Greensheet")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Turns a change of the parent key into a notification for the Greensheet navigation
        ''' property; it does nothing until a host is set.
        ''' </summary>
        Private Sub OnGreensheetDetails_GreensheetChanged()
            If (Not Me.__host Is Nothing) Then
                Me.__host.RaisePropertyChanged("Greensheet")
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Returns the host given to Initialize, or Nothing if Initialize has not been called.
        ''' </summary>
        Private ReadOnly Property IEntityImplementation_Host As Microsoft.LightSwitch.Internal.IEntityImplementationHost Implements Microsoft.LightSwitch.Internal.IEntityImplementation.Host
            Get
                Return __host
            End Get
        End Property

        ''' <summary>
        ''' Stores the host and starts forwarding of every later property change. Calling it again
        ''' replaces the host, and passing Nothing stops forwarding.
        ''' </summary>
        Private Sub IEntityImplementation_Initialize(host As Microsoft.LightSwitch.Internal.IEntityImplementationHost) Implements Microsoft.LightSwitch.Internal.IEntityImplementation.Initialize
            __host = host
        End Sub

        ''' <summary>
        ''' Every setter's ReportPropertyChanged ends here. The base call raises the entity's own
        ''' PropertyChanged first, and then the same name is passed to the LightSwitch host.
        ''' </summary>
        Protected Overrides Sub OnPropertyChanged(propertyName As String)
            MyBase.OnPropertyChanged(propertyName)
            If (Not Me.__host Is Nothing) Then
                Me.__host.RaisePropertyChanged(propertyName)
            End If
        End Sub
    End Class
End Namespace
