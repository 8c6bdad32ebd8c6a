Imports LightSwitchApplication
Imports LightSwitchApplication.Implementation
Imports Microsoft.LightSwitch.Internal
Imports Microsoft.LightSwitch.Security
Imports Xunit
Imports Impl = ApplicationData.Implementation

''' <summary>
''' Every test signs in a chosen set of permissions with User.SignIn, sometimes changing it midway,
''' and expects each refusal as an UnauthorizedAccessException with a message naming the operation
''' and the entity set, such as "Insert on CustomerList is not allowed.".
''' </summary>
Public Class AccessRuleTests
    ''' <summary>Makes the change, then expects the save to be refused with this message.</summary>
    Private Shared Sub Refused(data As IDataServiceImplementation, message As String, change As Action)
        ' The change runs outside Assert.Throws, so an exception from the change itself fails the
        ' test. Only SaveChanges is expected to refuse.
        change()
        ' Both the exception type and the exact message text must match.
        Assert.Equal(message, Assert.Throws(Of UnauthorizedAccessException)(Sub() data.SaveChanges()).Message)
    End Sub

    <Fact>
    Public Sub ARefusedSaveStoresNothing()
        ' This user has CanView and CanEdit but no customer permission. The customer insert is
        ' refused, while the drawing insert on its own is within these permissions.
        User.SignIn(Permissions.CanView, Permissions.CanEdit)
        Dim data = Program.Start().Data
        Refused(data, "Insert on CustomerList is not allowed.",
                Sub()
                    ' The drawing is queued in the same save as the refused customer.
                    Add(Of Impl.Drawing)(data, "Drawings").DrawingNumber = "Refused"
                    Add(Of Impl.Customer)(data, "CustomerList")
                End Sub)
        ' A fresh query must not show the drawing, so the whole save is expected to be dropped,
        ' not only the disallowed insert.
        Assert.DoesNotContain(CType(data.GetQuery("Drawings"), IEnumerable).Cast(Of Impl.Drawing)(), Function(d) d.DrawingNumber = "Refused")
    End Sub

    <Fact>
    Public Sub EveryReadNeedsCanView()
        ' Every edit and delete permission is granted, but CanView is not.
        User.SignIn(Permissions.CanEdit, Permissions.CanEditCustomer, Permissions.CanDelete)
        Dim data = DirectCast(Program.Start().Data, ApplicationDataServiceImplementation)
        For Each entitySetName In {"Drawings", "CustomerList", "Order", "Greensheets", "GreensheetDetails"}
            Assert.Equal("Read on " & entitySetName & " is not allowed.", Assert.Throws(Of UnauthorizedAccessException)(Function() data.GetQuery(entitySetName)).Message)
        Next
        ' The named queries are only checked for naming the set they read: GreensheetDetails,
        ' Greensheets and Drawings.
        Assert.Contains("GreensheetDetails", Assert.Throws(Of UnauthorizedAccessException)(Function() data.GSQuery(1)).Message)
        Assert.Contains("Greensheets", Assert.Throws(Of UnauthorizedAccessException)(Function() data.OrderedGSQuery("A-1")).Message)
        Assert.Contains("Drawings", Assert.Throws(Of UnauthorizedAccessException)(Function() data.DwgsFilteredByCustomer()).Message)
    End Sub

    <Fact>
    Public Sub CanEditAddsAndChangesAllButCustomersAndDeletesNoOrderOrDrawing()
        ' The customer is added while all permissions are held, because CanEdit alone cannot
        ' insert one.
        SignInWithAll()
        Dim data = Program.Start().Data
        Dim customer = Add(Of Impl.Customer)(data, "CustomerList")
        data.SaveChanges()
        ' The user changes while the same data service stays open. Each later check is therefore
        ' expected to use whoever is signed in at that call.
        User.SignIn(Permissions.CanView, Permissions.CanEdit)
        Dim sheet = SavedSheet(data, "Edit", customer)
        Dim line = SavedLine(data, sheet)
        ' Changes to the order, drawing, sheet and line go into one save and are expected to pass
        ' under CanEdit.
        sheet.Order.OrderDescription = "changed" : sheet.DrawingNumber.DrawingNumber = "Edit-2" : sheet.Rev = "B" : line.Notes = "changed"
        data.SaveChanges()
        Refused(data, "Delete on Order is not allowed.", Sub() data.Delete(data.Find("Order", sheet.Greensheet_Order)))
        Refused(data, "Delete on Drawings is not allowed.", Sub() data.Delete(data.Find("Drawings", sheet.GreenSheet_Drawing1)))
        ' Without CanDelete, even a line delete is refused, unlike in the CanDelete test below.
        Refused(data, "Delete on GreensheetDetails is not allowed.", Sub() data.Delete(data.Find("GreensheetDetails", line.Id)))
        Refused(data, "Insert on CustomerList is not allowed.", Sub() Add(Of Impl.Customer)(data, "CustomerList"))
    End Sub

    <Fact>
    Public Sub CanDeleteDeletesSheetsAndLinesButNoOrderOrDrawing()
        SignInWithAll()
        Dim data = Program.Start().Data
        Dim sheet = SavedSheet(data, "Delete")
        Dim line = SavedLine(data, sheet)
        ' Adding CanDelete still leaves order and drawing deletes refused.
        User.SignIn(Permissions.CanView, Permissions.CanEdit, Permissions.CanDelete)
        Refused(data, "Delete on Order is not allowed.", Sub() data.Delete(data.Find("Order", sheet.Greensheet_Order)))
        Refused(data, "Delete on Drawings is not allowed.", Sub() data.Delete(data.Find("Drawings", sheet.GreenSheet_Drawing1)))
        ' The line is deleted before its sheet, in the same save.
        data.Delete(data.Find("GreensheetDetails", line.Id))
        data.Delete(data.Find("Greensheets", sheet.Id))
        data.SaveChanges()
        ' Find throws KeyNotFoundException for a record no longer stored, which is how these tests
        ' prove a deletion.
        Assert.Throws(Of KeyNotFoundException)(Function() data.Find("Greensheets", sheet.Id))
    End Sub

    <Fact>
    Public Sub CustomersNeedTheirOwnPermissions()
        ' CanDeleteCustomer without CanEditCustomer does not allow inserting a customer.
        User.SignIn(Permissions.CanView, Permissions.CanEdit, Permissions.CanDelete, Permissions.CanDeleteCustomer)
        Dim data = Program.Start().Data
        Refused(data, "Insert on CustomerList is not allowed.", Sub() Add(Of Impl.Customer)(data, "CustomerList"))
        User.SignIn(Permissions.CanView, Permissions.CanEditCustomer)
        Dim customer = Add(Of Impl.Customer)(data, "CustomerList")
        data.SaveChanges()
        ' Assigning RowVersion to itself must count as a customer update. The later refused update
        ' uses the same assignment and relies on it.
        customer.RowVersion = customer.RowVersion
        data.SaveChanges()
        Refused(data, "Delete on CustomerList is not allowed.", Sub() data.Delete(data.Find("CustomerList", customer.Id)))
        ' This user can now delete customers but no longer edit them.
        User.SignIn(Permissions.CanView, Permissions.CanEdit, Permissions.CanDeleteCustomer)
        Refused(data, "Update on CustomerList is not allowed.", Sub() CType(data.Find("CustomerList", customer.Id), Impl.Customer).RowVersion = customer.RowVersion)
        data.Delete(data.Find("CustomerList", customer.Id))
        data.SaveChanges()
        Assert.Throws(Of KeyNotFoundException)(Function() data.Find("CustomerList", customer.Id))
    End Sub
End Class
