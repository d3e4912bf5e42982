' The phone: a console program that stands in for a Windows Phone 7 handset, which can't be had
' here. It fills the contact store from the XML file named on its command line, launches the app,
' shows the app's page as text and takes taps at its prompt, one a line. End of input is the user
' leaving the app.
Public Module Phone
    Private App As SendContactQuasavel.App
    Private Service As PhoneApplicationService

    Sub Main(Args As String())
        Launch(Args(0))
        Console.Write("tap> ")
        Dim Line = Console.ReadLine
        Do Until Line Is Nothing
            Tap(Line)
            Console.Write("tap> ")
            Line = Console.ReadLine
        Loop
        Leave()
    End Sub

    ' Fills the contact store, creates the app, raises Launching and navigates to the start page
    ' that the app's manifest names.
    Public Sub Launch(ContactsFile As String)
        Using Reader = File.OpenRead(ContactsFile)
            Contacts.Store = New XmlSerializer(GetType(List(Of Contact))).Deserialize(Reader)
        End Using
        App = New SendContactQuasavel.App
        Service = App.ApplicationLifetimeObjects.OfType(Of PhoneApplicationService).Single
        Dispatch(AddressOf Service.RaiseLaunching)
        Dim Manifest = XElement.Load(App.GetType.Assembly.GetManifestResourceStream("WMAppManifest.xml"))
        Navigate(Manifest...<DefaultTask>.@NavigationPage)
    End Sub

    Public Sub Navigate(Page As String)
        Dispatch(Sub() App.RootFrame.Navigate(New Uri("/" & Page, UriKind.Relative)))
        Show()
    End Sub

    ' A line that is the text of a button clicks it, of a switch toggles it, of a list entry picks it.
    Public Sub Tap(Line As String)
        Dispatch(Sub()
                     For Each Element In Walk(App.RootVisual).ToList
                         If TypeOf Element Is ListBox Then
                             For Each Item In Items(Element)
                                 If Entry(Element, Item) = Line Then Element.SelectedItem = Item
                             Next
                         ElseIf TypeOf Element Is Button AndAlso Element.Content = Line Then
                             CType(Element, Button).RaiseClick()
                         ElseIf TypeOf Element Is CheckBox AndAlso Element.Content = Line Then
                             Element.IsChecked = Not Element.IsChecked
                         End If
                     Next
                 End Sub)
        Show()
    End Sub

    Public Sub Leave()
        Dispatch(AddressOf Service.RaiseClosing)
    End Sub

    ' Every call into the app goes through here. An exception that escapes it goes to
    ' Application.UnhandledException, and ends the phone when the handler leaves it unhandled.
    Private Sub Dispatch(Act As Action)
        Try
            Act()
        Catch Ex As Exception
            Dim Args As New ApplicationUnhandledExceptionEventArgs(Ex)
            App.RaiseUnhandledException(Args)
            If Not Args.Handled Then Throw
        End Try
    End Sub

    ' The page that RootVisual holds: each TextBlock's text, each switch with its state, each
    ' button, each list entry with the picked one marked.
    Private Sub Show()
        For Each Element In Walk(App.RootVisual)
            If TypeOf Element Is TextBlock Then
                Console.WriteLine(Element.Text)
            ElseIf TypeOf Element Is CheckBox Then
                Console.WriteLine(If(Element.IsChecked, "[x] ", "[ ] ") & Element.Content)
            ElseIf TypeOf Element Is Button Then
                Console.WriteLine("<" & Element.Content & ">")
            ElseIf TypeOf Element Is ListBox Then
                For Each Item In Items(Element)
                    Console.WriteLine(If(Item Is Element.SelectedItem, "> ", "  ") & Entry(Element, Item))
                Next
            End If
        Next
    End Sub

    Private Iterator Function Walk(Element As Object) As IEnumerable(Of Object)
        Yield Element
        Dim Children As IEnumerable = {}
        If TypeOf Element Is Panel Then Children = Element.Children
        If TypeOf Element Is ContentControl Then Children = {Element.Content}
        For Each Child In Children
            For Each Descendant In Walk(Child)
                Yield Descendant
            Next
        Next
    End Function

    Private Function Items(List As ListBox) As IEnumerable
        Return If(List.ItemsSource, {})
    End Function

    ' A list entry shows its item's property that DisplayMemberPath names.
    Private Function Entry(List As ListBox, Item As Object) As String
        Return CallByName(Item, List.DisplayMemberPath, CallType.Get)
    End Function
End Module
