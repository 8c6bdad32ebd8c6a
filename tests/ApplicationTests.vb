Imports LightSwitchApplication
Imports LightSwitchApplication.Implementation
Imports Microsoft.LightSwitch.Internal
Imports Xunit
Imports Impl = ApplicationData.Implementation

''' <summary>
''' Each Program.Start gives a new data service over one shared store, so a record saved through one
''' start is read back through another.
''' </summary>
Public Class ApplicationTests
    <Fact>
    Public Sub StartMakesTheApplicationThatModuleFactoryHandsBack()
        Dim server = Program.Start()
        Assert.IsType(Of Application)(server.Application)
        Assert.Same(Application.Current, server.Application)
        ' The application, Application.Current and the module are expected to be one object.
        Assert.Same(server.Application, server.Module)
    End Sub

    <Fact>
    Public Sub ApplicationDataIsServedFromTheIntrinsicDatabase()
        SignInWithAll()
        Dim data = Program.Start().Data
        Assert.IsType(Of ApplicationDataServiceImplementation)(data)
        Assert.IsType(Of ApplicationDataService)(data.DataService)
        Dim drawing = Add(Of Impl.Drawing)(data, "Drawings")
        drawing.DrawingNumber = "Intrinsic"
        data.SaveChanges()
        ' A second start finds the drawing, so saved data outlives the data service that saved it.
        Assert.Equal("Intrinsic", CType(Program.Start().Data.Find("Drawings", drawing.Id), Impl.Drawing).DrawingNumber)
    End Sub

    <Fact>
    Public Sub RecordsOfAllFiveSetsAreSavedWithKeysAndLinks()
        SignInWithAll()
        Dim data = Program.Start().Data
        ' These hosts are kept so that the property-change names they hear can be checked after
        ' the save.
        Dim orderHost As New EntityImplementationHost(), sheetHost As New EntityImplementationHost(), lineHost As New EntityImplementationHost()
        Dim customer = Add(Of Impl.Customer)(data, "CustomerList")
        ' Records are made through both the untyped CreateEntity and CreateEntity(Of T), so both
        ' paths are covered.
        Dim order = CType(data.CreateEntity("Order", orderHost), Impl.Order)
        order.WorkOrder = "Five" : order.Customer = customer
        Dim drawings = {Add(Of Impl.Drawing)(data, "Drawings"), CType(data.CreateEntity(Of Drawing)("Drawings", New EntityImplementationHost()), Impl.Drawing)}
        drawings(0).DrawingNumber = "F-1" : drawings(1).DrawingNumber = "F-2"
        Dim sheet = CType(data.CreateEntity("Greensheets", sheetHost), Impl.Greensheet)
        sheet.Rev = "A" : sheet.Order = order : sheet.DrawingNumber = drawings(1)
        Dim lines = {CType(data.CreateEntity(Of GreensheetDetails)("GreensheetDetails", lineHost), Impl.GreensheetDetails), Add(Of Impl.GreensheetDetails)(data, "GreensheetDetails")}
        lines(0).Greensheet = sheet : lines(1).Greensheet = sheet
        ' Seven records in five sets are saved at once, linked only through navigation properties
        ' to records that have no key yet. The save must assign keys before it writes the links.
        data.SaveChanges()

        Dim reader = Program.Start().Data
        ' Declaring saved As Object makes Id and RowVersion late-bound, so one loop covers the
        ' unrelated record types.
        For Each saved As Object In {customer, order, drawings(0), drawings(1), sheet, lines(0), lines(1)}
            Assert.True(saved.Id > 0)
            Assert.NotEmpty(saved.RowVersion)
        Next
        ' Each foreign key column must hold the Id of the record it was linked to.
        Assert.Equal(customer.Id, CType(reader.Find("Order", order.Id), Impl.Order).CustomerList_Order)
        Dim storedSheet = CType(reader.Find("Greensheets", sheet.Id), Impl.Greensheet)
        Assert.Equal({order.Id, drawings(1).Id}, {storedSheet.Greensheet_Order, storedSheet.GreenSheet_Drawing1})
        Assert.Equal(sheet.Id, CType(reader.Find("GreensheetDetails", lines(1).Id), Impl.GreensheetDetails).GreensheetDetails_Greensheet)
        ' The names are joined with spaces, so Contains checks that the key name is raised
        ' directly before the navigation property name, in that order.
        Assert.Contains("CustomerList_Order Customer", String.Join(" ", orderHost.ChangedProperties))
        Assert.Contains("Greensheet_Order Order", String.Join(" ", sheetHost.ChangedProperties))
        ' The sheet's drawing key is GreenSheet_Drawing1, while its navigation property is
        ' DrawingNumber.
        Assert.Contains("GreenSheet_Drawing1 DrawingNumber", String.Join(" ", sheetHost.ChangedProperties))
        Assert.Contains("GreensheetDetails_Greensheet Greensheet", String.Join(" ", lineHost.ChangedProperties))
    End Sub

    <Fact>
    Public Sub ALineOfAMissingSheetIsRefusedByTheStoreAndNothingOfThatSaveIsKept()
        SignInWithAll()
        Dim data = Program.Start().Data
        Add(Of Impl.Drawing)(data, "Drawings").DrawingNumber = "Orphan"
        ' The key -1 points to no sheet. ThrowsAny leaves the store's exception type open.
        Add(Of Impl.GreensheetDetails)(data, "GreensheetDetails").GreensheetDetails_Greensheet = -1
        Assert.ThrowsAny(Of Exception)(Sub() data.SaveChanges())
        ' The drawing from the failed save must not be kept either.
        Assert.DoesNotContain(CType(data.GetQuery("Drawings"), IEnumerable).Cast(Of Impl.Drawing)(), Function(d) d.DrawingNumber = "Orphan")
    End Sub

    <Fact>
    Public Sub ChangedAndDeletedRecordsShowOnTheNextRead()
        SignInWithAll()
        Dim data = Program.Start().Data
        Dim sheet = SavedSheet(data, "Change")
        Dim line = SavedLine(data, sheet)
        sheet.Rev = "B"
        data.Delete(line)
        ' One save carries both an update and a delete.
        data.SaveChanges()
        Dim reader = Program.Start().Data
        Assert.Equal("B", CType(reader.Find("Greensheets", sheet.Id), Impl.Greensheet).Rev)
        Assert.Throws(Of KeyNotFoundException)(Function() reader.Find("GreensheetDetails", line.Id))
    End Sub

    <Fact>
    Public Sub GSQueryGivesTheLinesOfOneSheetInIdOrder()
        SignInWithAll()
        Dim data = DirectCast(Program.Start().Data, ApplicationDataServiceImplementation)
        Dim sheet = SavedSheet(data, "GS")
        Dim lines = {SavedLine(data, sheet), SavedLine(data, sheet), SavedLine(data, sheet)}
        ' A fourth line goes on another sheet with the same work order, so GSQuery must filter by
        ' sheet Id, not by work order.
        SavedLine(data, SavedSheet(data, "GS"))
        Assert.Equal(lines.Select(Function(l) l.Id), data.GSQuery(sheet.Id).Select(Function(l) l.Id))
        ' A null sheet Id gives no lines.
        Assert.Empty(data.GSQuery(Nothing))
    End Sub

    <Fact>
    Public Sub OrderedGSQueryGivesTheSheetsOfOneWorkOrderInIdOrder()
        SignInWithAll()
        Dim data = DirectCast(Program.Start().Data, ApplicationDataServiceImplementation)
        ' Two sheets share "Ordered-1", and the "Ordered-2" sheet must be left out.
        Dim sheets = {SavedSheet(data, "Ordered-1"), SavedSheet(data, "Ordered-1")}
        SavedSheet(data, "Ordered-2")
        Assert.Equal(sheets.Select(Function(s) s.Id), data.OrderedGSQuery("Ordered-1").Select(Function(s) s.Id))
        Assert.Empty(data.OrderedGSQuery("Ordered-9"))
    End Sub

    <Fact>
    Public Sub DwgsFilteredByCustomerGivesEveryDrawingInNumberOrder()
        SignInWithAll()
        Dim data = DirectCast(Program.Start().Data, ApplicationDataServiceImplementation)
        ' The drawings are added out of order so that the sorting is tested.
        For Each number In {"Q-3", "Q-1", "Q-2"}
            Add(Of Impl.Drawing)(data, "Drawings").DrawingNumber = number
        Next
        data.SaveChanges()
        Dim numbers = data.DwgsFilteredByCustomer().Select(Function(d) d.DrawingNumber).ToList()
        ' The count must equal all stored drawings, so the query filters nothing.
        Assert.Equal(data.GetQuery(Of Impl.Drawing)("Drawings").Count(), numbers.Count)
        ' The store is shared with the other tests, so only the "Q-" numbers are compared; these
        ' must come back sorted Q-1, Q-2, Q-3.
        Assert.Equal({"Q-1", "Q-2", "Q-3"}, numbers.Where(Function(n) n.StartsWith("Q-")))
    End Sub
End Class
