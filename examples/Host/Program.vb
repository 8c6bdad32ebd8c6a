Imports System.ComponentModel.Composition.Hosting
Imports System.Data.Objects.DataClasses
Imports System.Globalization
Imports System.Reflection
Imports LightSwitchApplication
Imports Microsoft.LightSwitch.Framework.Base
Imports Microsoft.LightSwitch.Internal
Imports Microsoft.LightSwitch.Model
Imports Microsoft.LightSwitch.Security
Imports Microsoft.LightSwitch.Server
Imports Microsoft.LightSwitch.Threading

''' <summary>
''' The host's part: composes the server assembly's exports, creates the Application, opens
''' ApplicationData, and serves the commands read from standard input, one a line.
''' </summary>
Public Module Program
    ''' <summary>
    ''' Composes only the exports found in the assembly that holds ApplicationData. GetExportedValue
    ''' throws unless exactly one export of the requested type exists, and Single throws unless
    ''' exactly one module factory carries the ModuleName metadata "LightSwitchServiceApplication".
    ''' The same definition object is passed to both CreateApplication and GetModule. The tuple's
    ''' elements are evaluated left to right, so the application is created before the module and
    ''' the data service are opened.
    ''' </summary>
    Public Function Start() As (Application As IServerApplication, [Module] As IModule, Data As IDataServiceImplementation)
        Dim container As New CompositionContainer(New AssemblyCatalog(GetType(LightSwitchApplication.ApplicationData).Assembly))
        Dim definition As New ApplicationDefinition()
        Dim application = container.GetExportedValue(Of IServerApplicationFactory)().CreateApplication(definition, New Dispatcher())
        Dim moduleFactory = container.GetExports(Of IModuleFactory, IDictionary(Of String, Object))().
            Single(Function(e) "LightSwitchServiceApplication".Equals(e.Metadata("ModuleName"))).Value
        Return (application, moduleFactory.GetModule(definition), container.GetExportedValue(Of IDataServiceFactory)().OpenDataService(Of LightSwitchApplication.ApplicationData)())
    End Function

    ''' <summary>
    ''' Only the data service is kept; the application and module that Start returns are dropped
    ''' here.
    ''' </summary>
    Sub Main()
        Dim data = Start().Data
        Dim line = Console.ReadLine()
        ' ReadLine returns Nothing at the end of input, which is the only way the loop ends.
        While line IsNot Nothing
            Try
                ' Runs of spaces collapse, so "  add   Drawing  " becomes the two words "add" and
                ' "Drawing".
                Serve(data, line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
            Catch ex As Exception
                ' GetBaseException strips the TargetInvocationException that reflection (Invoke,
                ' SetValue) wraps around an inner failure, so the message of the innermost
                ' exception is printed and the loop goes on with the next line.
                Console.WriteLine("error: " & ex.GetBaseException().Message)
            End Try
            line = Console.ReadLine()
        End While
    End Sub

    Private Sub Serve(data As IDataServiceImplementation, words As String())
        ' A blank line splits into zero words and is ignored.
        If words.Length = 0 Then Return
        Select Case words(0)
            Case "user"
                ' Each later word names a constant of Permissions; because it is shared, it is
                ' read with a Nothing target. For example, "user CanEdit" passes
                ' "LightSwitchApplication:CanEdit". An unknown name fails the whole command before
                ' SignIn is called.
                User.SignIn(words.Skip(1).Select(Function(name) CStr(Member(GetType(Permissions), name, "permission").GetValue(Nothing))).ToArray())
            Case "add"
                Dim entity = data.CreateEntity(words(1), New EntityImplementationHost())
                ' CreateEntity has already added the record to the context, so it is pending from
                ' this point; that is why the catch must delete it.
                Try
                    Assign(entity, words.Skip(2))
                Catch
                    data.Delete(entity) ' a record whose fields could not be given is not added
                    Throw
                End Try
            Case "set"
                ' For "set Set Id Name=Value ...", CInt throws on a non-numeric Id, and Find
                ' throws when no record has that Id. Changes stay pending until "save".
                Assign(data.Find(words(1), CInt(words(2))), words.Skip(3))
            Case "delete"
                ' Only marks the record as deleted; nothing reaches the store until "save".
                data.Delete(data.Find(words(1), CInt(words(2))))
            Case "save"
                data.SaveChanges()
                ' This line is reached only when SaveChanges did not throw.
                Console.WriteLine("saved")
            Case "list"
                Print(data.GetQuery(words(1)))
            Case "query"
                Dim query As MethodInfo = Member(data.GetType(), words(1), "query")
                ' Word i+2 is parsed to parameter i's type, and parameters without a word get
                ' Nothing. For example, "query Q 5" against Q(Integer, String) yields {5,
                ' Nothing}. Extra words are ignored.
                Dim arguments = query.GetParameters().Select(Function(p, i) If(i + 2 < words.Length, Parse(words(i + 2), p.ParameterType), Nothing)).ToArray()
                Print(DirectCast(query.Invoke(data, arguments), IEnumerable))
            Case Else
                Throw New ArgumentException("Unknown command " & words(0))
        End Select
    End Sub

    ''' <summary>
    ''' GetMember finds public members by exact name, and FirstOrDefault takes the first one found.
    ''' The kind argument only shapes the error message, e.g. "Unknown property Foo".
    ''' </summary>
    Private Function Member(type As Type, name As String, kind As String) As Object
        Dim found = type.GetMember(name).FirstOrDefault()
        If found Is Nothing Then Throw New ArgumentException("Unknown " & kind & " " & name)
        Return found
    End Function

    Private Sub Assign(entity As IEntityImplementation, pairs As IEnumerable(Of String))
        For Each pair In pairs
            ' The word is split at the first "=" only, so "Notes=a=b" sets Notes to "a=b". A word
            ' without "=" yields Nothing, and so does "Notes=".
            Dim parts = pair.Split({"="c}, 2)
            Dim target As PropertyInfo = Member(entity.GetType(), parts(0), "property")
            target.SetValue(entity, Parse(parts.ElementAtOrDefault(1), target.PropertyType))
        Next
    End Sub

    Private Function Parse(text As String, type As Type) As Object
        ' Empty text means Nothing. Nullable targets convert through their underlying type, so
        ' "12.5" for Decimal? gives 12.5. The invariant culture makes "." the decimal separator
        ' whatever the machine's culture.
        If String.IsNullOrEmpty(text) Then Return Nothing
        Return Convert.ChangeType(text, If(Nullable.GetUnderlyingType(type), type), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Only properties marked EdmScalarProperty are printed, so navigation properties such as Order
    ''' or Greensheets are left out.
    ''' </summary>
    Private Sub Print(rows As IEnumerable)
        For Each row In rows
            Console.WriteLine(String.Join(" ", row.GetType().GetProperties().
                Where(Function(p) p.IsDefined(GetType(EdmScalarPropertyAttribute), False)).
                Select(Function(p) p.Name & "=" & Format(p.GetValue(row)))))
        Next
    End Sub

    Private Function Format(value As Object) As String
        ' A byte array such as {1, 255} prints as "01-FF"; a Date prints without its time; Nothing
        ' becomes an empty string.
        If TypeOf value Is Byte() Then Return BitConverter.ToString(DirectCast(value, Byte()))
        If TypeOf value Is Date Then Return DirectCast(value, Date).ToString("yyyy-MM-dd")
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function
End Module
