' Application.Current and the phone's contact store are shared.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The app as the phone drives it, through its launch, navigation and taps, read off its screen.
Public Class PhoneTests
    Private Shared ReadOnly Sample As String = Path.Combine(AppContext.BaseDirectory, "contacts.xml")

    ' What the phone's screen shows while Act runs.
    Private Shared Function Screen(Act As Action) As String
        Dim Output As New StringWriter
        Console.SetOut(Output)
        Act()
        Return Output.ToString
    End Function

    Private Shared Function Start(ContactsFile As String) As String
        Return Screen(Sub() Phone.Launch(ContactsFile))
    End Function

    ' Starts the phone on a contact store that holds Entries.
    Private Shared Function StartOn(ParamArray Entries As XElement()) As String
        Dim ContactsFile = Path.GetTempFileName
        Call <ArrayOfContact><%= Entries %></ArrayOfContact>.Save(ContactsFile)
        StartOn = Start(ContactsFile)
        File.Delete(ContactsFile)
    End Function

    Private Shared ReadOnly Property Page As MainPage
        Get
            Return CType(Application.Current.RootVisual, PhoneApplicationFrame).Content
        End Get
    End Property

    ' The SMS body for the only contact in the store, picked, with Switches tapped before "sms".
    Private Shared Function SmsBody(Contact As XElement, ParamArray Switches As String()) As String
        StartOn(Contact)
        Phone.Tap(Contact.<DisplayName>.Value)
        For Each Switch In Switches
            Phone.Tap(Switch)
        Next
        Dim Shown = Screen(Sub() Phone.Tap("sms"))
        Return Shown.Split("-- Messaging --" & vbLf)(1).Split(vbLf & "SENDCONTACTQUASAVEL")(0)
    End Function

#Region "Jobs"
    <Fact>
    Public Sub StartShowsTitleVersionAndSwitches()
        Assert.StartsWith("SENDCONTACTQUASAVEL BY JANE Q. SAMPLE, P.E.
Ver. 1.0.0.0
[x] work
[ ] home
[ ] other
[x] mobile
[x] websites
<sms>
<email>
", Start(Sample))
        Assert.Same(CType(Application.Current, App).RootFrame, Application.Current.RootVisual)
    End Sub

    <Fact>
    Public Sub TapOnSwitchSetsPageProperty()
        Start(Sample)
        Assert.Contains("[x] home", Screen(Sub() Phone.Tap("home")))
        Assert.True(Page.Home)
    End Sub

    <Fact>
    Public Sub PageListsEachContactOnceAndTapPicksOne()
        Start(Sample)
        Assert.EndsWith("<email>
  Ann Lee
  Bo Chen
", Screen(Sub() Phone.Navigate("MainPage.xaml")))
        Assert.EndsWith("  Ann Lee
> Bo Chen
", Screen(Sub() Phone.Tap("Bo Chen")))
    End Sub

    <Fact>
    Public Sub SmsSendsBodyUnderStartingSwitches()
        Start(Sample)
        Phone.Tap("Ann Lee")
        Assert.StartsWith("-- Messaging --
Ann Lee
Lee Bridges
Engineer
Room 4
1 Mill Road
Springfield, IL 62701
Work: 555-0100
Mobile: 555-0101
ann@leebridges.example
leebridges.example
SENDCONTACTQUASAVEL", Screen(Sub() Phone.Tap("sms")))
    End Sub

    <Fact>
    Public Sub EmailSendsSubjectAndBody()
        Start(Sample)
        Phone.Tap("Bo Chen")
        Assert.StartsWith("-- E-mail --
Subject: Bo Chen Contact Information
Bo Chen
Chen Survey
", Screen(Sub() Phone.Tap("email")))
    End Sub

    <Fact>
    Public Sub NothingPickedShowsErrorAndNoComposeScreen()
        Start(Sample)
        For Each Button In {"sms", "email"}
            Assert.StartsWith("-- Error --
No contact selected. Try again.
SENDCONTACTQUASAVEL", Screen(Sub() Phone.Tap(Button)))
        Next
    End Sub

    <Fact>
    Public Sub UnhandledExceptionShowsErrorAndAppGoesOn()
        Dim Shown = StartOn(<Contact><DisplayName>Ann Lee</DisplayName></Contact>,
                            <Contact xsi:nil="true" xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance"/>)
        Assert.StartsWith("-- Error --
Object reference not set to an instance of an object.
   at SendContactQuasavel.MyContactItemsClass..ctor", Shown)
        Assert.Contains("[x] home", Screen(Sub() Phone.Tap("home")))
    End Sub

    <Fact>
    Public Sub FailedNavigationShowsNothingAndKeepsPage()
        Start(Sample)
        Dim Before = Page
        Assert.StartsWith("SENDCONTACTQUASAVEL", Screen(Sub() Phone.Navigate("Missing.xaml")))
        Assert.Same(Before, Page)
    End Sub

    <Fact>
    Public Sub LifeCycleEventsReachAppHandlers()
        Start(Sample)
        Dim Service = Application.Current.ApplicationLifetimeObjects.Single
        For Each Name In {"Launching", "Activated", "Deactivated", "Closing"}
            Dim Handler As [Delegate] = Service.GetType.GetField(Name & "Event", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Service)
            Assert.Equal("Application_" & Name, Handler.Method.Name)
        Next
    End Sub
#End Region

#Region "The rules of ComposeBody"
    <Fact>
    Public Sub CompanyAndAddressesFollowTheirSwitches()
        Dim Contact = <Contact><DisplayName>Pat</DisplayName>
                          <Companies><ContactCompanyInformation><CompanyName>Acme</CompanyName><JobTitle>Clerk</JobTitle></ContactCompanyInformation></Companies>
                          <Addresses><%= From Kind In {"Work", "Home", "Other"}
                                         Select <ContactAddress><Kind><%= Kind %></Kind><PhysicalAddress><City><%= Kind %></City><StateProvince>ST</StateProvince></PhysicalAddress></ContactAddress> %>
                          </Addresses>
                      </Contact>
        Assert.Equal("Pat
Acme
Clerk
Work, ST", SmsBody(Contact))
        Assert.Equal("Pat
Home, ST
Other, ST", SmsBody(Contact, "work", "home", "other"))
    End Sub

    <Fact>
    Public Sub PhoneNumbersFollowTheirSwitches()
        Dim Contact = <Contact><DisplayName>Pat</DisplayName>
                          <PhoneNumbers><%= From Kind In {"Work", "Company", "WorkFax", "Home", "HomeFax", "Mobile", "Pager"}
                                            Select <ContactPhoneNumber><Kind><%= Kind %></Kind><PhoneNumber>1</PhoneNumber></ContactPhoneNumber> %>
                          </PhoneNumbers>
                      </Contact>
        Assert.Equal("Pat
Work: 1
Company: 1
WorkFax: 1
Mobile: 1
Pager: 1", SmsBody(Contact))
        Assert.Equal("Pat
Home: 1
HomeFax: 1", SmsBody(Contact, "work", "home", "mobile"))
    End Sub

    <Fact>
    Public Sub EmailAddressesFollowTheirSwitches()
        Dim Contact = <Contact><DisplayName>Pat</DisplayName>
                          <EmailAddresses><%= From Kind In {"Work", "Personal", "Other"}
                                              Select <ContactEmailAddress><Kind><%= Kind %></Kind><EmailAddress><%= Kind %>@x</EmailAddress></ContactEmailAddress> %>
                          </EmailAddresses>
                      </Contact>
        Assert.Equal("Pat
Work@x
Personal@x", SmsBody(Contact))
        Assert.Equal("Pat
Personal@x", SmsBody(Contact, "work", "home"))
        Assert.Equal("Pat
Other@x", SmsBody(Contact, "work", "other"))
    End Sub

    <Fact>
    Public Sub WebsitesFollowTheirSwitch()
        Dim Contact = <Contact><DisplayName>Pat</DisplayName><Websites><string>pat.example</string></Websites></Contact>
        Assert.Equal("Pat
pat.example", SmsBody(Contact))
        Assert.Equal("Pat", SmsBody(Contact, "websites"))
    End Sub

    <Fact>
    Public Sub BlankPiecesAndAllBlankEntriesAreLeftOut()
        Dim Contact = <Contact><DisplayName>Pat</DisplayName>
                          <Companies>
                              <ContactCompanyInformation><CompanyName>  Acme </CompanyName><JobTitle></JobTitle><OfficeLocation>Hall</OfficeLocation></ContactCompanyInformation>
                              <ContactCompanyInformation/>
                          </Companies>
                          <EmailAddresses><ContactEmailAddress><Kind>Work</Kind><EmailAddress>  </EmailAddress></ContactEmailAddress></EmailAddresses>
                          <Websites><string/></Websites>
                      </Contact>
        Assert.Equal("Pat
Acme
Hall", SmsBody(Contact))
    End Sub
#End Region
End Class
