Imports LightSwitchApplication
Imports Microsoft.LightSwitch.Internal
Imports Microsoft.LightSwitch.Security
Imports Impl = ApplicationData.Implementation

' The tests share one store and the signed-in user, so they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Records
    Friend Sub SignInWithAll()
        User.SignIn(GetType(Permissions).GetFields().Select(Function(f) CStr(f.GetValue(Nothing))).ToArray())
    End Sub

    ''' <summary>A new record of the set, made as the example host makes it.</summary>
    Friend Function Add(Of T)(data As IDataServiceImplementation, entitySetName As String) As T
        Return CType(CObj(data.CreateEntity(entitySetName, New EntityImplementationHost())), T)
    End Function

    ''' <summary>Saves an order of the work order, for the customer or a new one, and a sheet for it and a new drawing.</summary>
    Friend Function SavedSheet(data As IDataServiceImplementation, workOrder As String, Optional customer As Impl.Customer = Nothing) As Impl.Greensheet
        Dim order = Add(Of Impl.Order)(data, "Order")
        order.WorkOrder = workOrder : order.Customer = If(customer, Add(Of Impl.Customer)(data, "CustomerList"))
        Dim drawing = Add(Of Impl.Drawing)(data, "Drawings")
        drawing.DrawingNumber = workOrder
        Dim sheet = Add(Of Impl.Greensheet)(data, "Greensheets")
        sheet.Rev = "A" : sheet.Order = order : sheet.DrawingNumber = drawing
        data.SaveChanges()
        Return sheet
    End Function

    Friend Function SavedLine(data As IDataServiceImplementation, sheet As Impl.Greensheet) As Impl.GreensheetDetails
        Dim line = Add(Of Impl.GreensheetDetails)(data, "GreensheetDetails")
        line.Greensheet = sheet
        data.SaveChanges()
        Return line
    End Function
End Module
