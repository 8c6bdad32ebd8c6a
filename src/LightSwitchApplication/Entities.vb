Imports Microsoft.LightSwitch
Imports Microsoft.LightSwitch.Internal

Namespace LightSwitchApplication
    ''' <summary>
    ''' The entity definition types. Each one's DetailsClass.IImplementation lists the members
    ''' that its class in ApplicationData.Implementation implements; __TypeMapping pairs the two.
    ''' </summary>
    Public Class Drawing
        Implements IEntityObject

        ''' <summary>
        ''' Holds only the IImplementation interface, which classes in
        ''' ApplicationData.Implementation such as Drawing and Customer implement through explicit
        ''' members.
        ''' </summary>
        Public Class DetailsClass
            Public Interface IImplementation
                Inherits IEntityImplementation
                ''' <summary>
                ''' The key; Find locates records by a property of exactly this name.
                ''' </summary>
                Property Id As Integer
                Property DrawingNumber As String
                ''' <summary>
                ''' Printed by the host as hex pairs, such as "01-FF".
                ''' </summary>
                Property RowVersion As Byte()
            End Interface
        End Class
    End Class

    Public Class Customer
        Implements IEntityObject

        Public Class DetailsClass
            Public Interface IImplementation
                Inherits IEntityImplementation
                Property Id As Integer
                Property RowVersion As Byte()
            End Interface
        End Class
    End Class

    Public Class Order
        Implements IEntityObject

        Public Class DetailsClass
            Public Interface IImplementation
                Inherits IEntityImplementation
                Property Id As Integer
                Property WorkOrder As String
                Property CustomerWorkOrder As String
                Property OrderDescription As String
                Property OrderDate As Date
                ''' <summary>
                ''' Nullable, so an empty value from the host clears it, while OrderDate, a plain
                ''' Date, has no empty value.
                ''' </summary>
                Property ShipDate As Date?
                Property RowVersion As Byte()
                ''' <summary>
                ''' The many side of the one-Order-to-many-Greensheets association, exposed
                ''' read-only as a plain collection.
                ''' </summary>
                ReadOnly Property Greensheets As System.Collections.IEnumerable
                ''' <summary>
                ''' A reference to the record itself, typed only as IEntityImplementation.
                ''' </summary>
                Property Customer As IEntityImplementation
            End Interface
        End Class
    End Class

    Public Class Greensheet
        Implements IEntityObject

        Public Class DetailsClass
            Public Interface IImplementation
                Inherits IEntityImplementation
                Property Id As Integer
                Property DateEntered As Date
                ''' <summary>
                ''' The host's Parse converts through the underlying Decimal, so "7" gives 7 and an
                ''' empty value gives Nothing.
                ''' </summary>
                Property ItemID As Decimal?
                Property Rev As String
                Property QtyOrdered As Integer
                Property LaborEach As Decimal?
                Property SalesEach As Decimal?
                Property ASMEEach As Decimal?
                Property RowVersion As Byte()
                Property Order As IEntityImplementation
                ReadOnly Property GreensheetDetails As System.Collections.IEnumerable
                ''' <summary>
                ''' Despite its name, this refers to a Drawing record, not to Drawing's
                ''' DrawingNumber text.
                ''' </summary>
                Property DrawingNumber As IEntityImplementation
            End Interface
        End Class
    End Class

    Public Class GreensheetDetails
        Implements IEntityObject

        Public Class DetailsClass
            Public Interface IImplementation
                Inherits IEntityImplementation
                Property Id As Integer
                Property ItemID As Decimal?
                Property QtyEa As Integer
                Property Description As String
                Property Material As String
                ''' <summary>
                ''' The host converts text such as "true" or "False" through Convert.ChangeType,
                ''' which ignores case.
                ''' </summary>
                Property MTRs As Boolean
                Property Status As String
                Property Notes As String
                Property PriceEach As Decimal?
                Property Supplier As String
                Property RowVersion As Byte()
                ''' <summary>
                ''' The single Greensheet that owns this detail; that Greensheet lists its details
                ''' through its GreensheetDetails collection.
                ''' </summary>
                Property Greensheet As IEntityImplementation
            End Interface
        End Class
    End Class
End Namespace
