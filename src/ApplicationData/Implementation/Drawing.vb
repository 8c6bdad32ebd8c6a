Namespace ApplicationData.Implementation
    ''' <summary>
    ''' Drawing record that work sheets point to through GreenSheet_Drawing1. Every property write
    ''' reports a change, and once a host is attached each change is forwarded to it by name.
    ''' </summary>
    <System.Serializable()>
    <System.CodeDom.Compiler.GeneratedCode("Microsoft.LightSwitch.BuildTasks.CodeGen", "11.0.0.0")>
    <System.Diagnostics.DebuggerNonUserCode()>
    <System.Runtime.Serialization.DataContractAttribute(IsReference:=True)>
    <System.Data.Objects.DataClasses.EdmEntityType(NamespaceName:="LightSwitchApplication", Name:="Drawing")>
    Public Class Drawing
        Inherits System.Data.Objects.DataClasses.EntityObject
        Implements LightSwitchApplication.Drawing.DetailsClass.IImplementation

        ''' <summary>
        ''' Backs the key property, which the data service's Find matches by the name "Id".
        ''' </summary>
        Private _Id As Integer
        ''' <summary>
        ''' Holds the drawing's number as text; Greensheet refers to a Drawing record, not to this
        ''' string.
        ''' </summary>
        Private _DrawingNumber As String
        Private _RowVersion As Byte()
        ''' <summary>
        ''' Set only by Initialize; while it is Nothing, change reports stay inside the EntityObject
        ''' base.
        ''' </summary>
        Private __host As Microsoft.LightSwitch.Internal.IEntityImplementationHost

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Id As Integer
            Get
                Return _Id
            End Get
            Set(value As Integer)
                ' The comparison makes a write of the current Id silent, with no changing or
                ' changed report.
                If _Id <> value Then
                    ReportPropertyChanging("Id")
                    _Id = value
                    ReportPropertyChanged("Id")
                End If
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DrawingNumber As String
            Get
                Return _DrawingNumber
            End Get
            Set(value As String)
                ' There is no comparison, so every write reports, even one that repeats the
                ' current string.
                ReportPropertyChanging("DrawingNumber")
                _DrawingNumber = value
                ReportPropertyChanged("DrawingNumber")
            End Set
        End Property

        <System.Data.Objects.DataClasses.EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property RowVersion As Byte()
            Get
                Return System.Data.Objects.DataClasses.StructuralObject.GetValidValue(_RowVersion)
            End Get
            Set(value As Byte())
                ' Every write reports a change, whether or not the array differs.
                ReportPropertyChanging("RowVersion")
                _RowVersion = value
                ReportPropertyChanged("RowVersion")
            End Set
        End Property

#Region "LightSwitchApplication.Drawing.DetailsClass.IImplementation"
        ''' <summary>
        ''' The three explicit members forward to the public properties, so the data service and
        ''' host go through the same change reporting as direct callers.
        ''' </summary>
        Private Property IImplementation_Id As Integer Implements LightSwitchApplication.Drawing.DetailsClass.IImplementation.Id
            Get
                Return Id
            End Get
            Set(value As Integer)
                Id = value
            End Set
        End Property

        Private Property IImplementation_DrawingNumber As String Implements LightSwitchApplication.Drawing.DetailsClass.IImplementation.DrawingNumber
            Get
                Return DrawingNumber
            End Get
            Set(value As String)
                DrawingNumber = value
            End Set
        End Property

        Private Property IImplementation_RowVersion As Byte() Implements LightSwitchApplication.Drawing.DetailsClass.IImplementation.RowVersion
            Get
                Return RowVersion
            End Get
            Set(value As Byte())
                RowVersion = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Returns whatever Initialize last stored, or Nothing before that.
        ''' </summary>
        Private ReadOnly Property IEntityImplementation_Host As Microsoft.LightSwitch.Internal.IEntityImplementationHost Implements Microsoft.LightSwitch.Internal.IEntityImplementation.Host
            Get
                Return __host
            End Get
        End Property

        ''' <summary>
        ''' Called by the data service's Add before the record is placed in the context; calling it
        ''' again swaps the host.
        ''' </summary>
        Private Sub IEntityImplementation_Initialize(host As Microsoft.LightSwitch.Internal.IEntityImplementationHost) Implements Microsoft.LightSwitch.Internal.IEntityImplementation.Initialize
            __host = host
        End Sub

        ''' <summary>
        ''' Runs for each reported change. The base class goes first, then the host gets the same
        ''' name, so writing DrawingNumber leads to RaisePropertyChanged("DrawingNumber").
        ''' </summary>
        Protected Overrides Sub OnPropertyChanged(propertyName As String)
            MyBase.OnPropertyChanged(propertyName)
            If (Not Me.__host Is Nothing) Then
                Me.__host.RaisePropertyChanged(propertyName)
            End If
        End Sub

    End Class
End Namespace
