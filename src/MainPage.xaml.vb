' Loads the contacts returned by a phone contacts search into a list box and lets the user send
' one contact's details as a text message or an email. Five Boolean flags (Work, Home, Other,
' Mobile, Websites) decide which company entries, addresses, phone numbers, email addresses and
' websites go into the message. On Loaded the page sets its title and version from assembly
' attributes and starts an asynchronous search. SearchCompleted refills the shared MyContactsClass
' list and binds it to lbContacts. Each click handler gets the selected contact through GetContact
' and builds the text with ComposeBody, which uses CleanString to drop blank fields and joins the
' lines with carriage returns.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation

Imports Microsoft.Phone.Controls

Imports Microsoft.Phone.UserData
Imports Microsoft.Phone.Tasks
Imports System.Reflection
Imports System.Device

Public Class MainPage
    Inherits PhoneApplicationPage
    Implements INotifyPropertyChanged

#Region "Dependency Properties"
    ''' <summary>
    ''' The flags are registered without metadata, so the constructor gives them their starting
    ''' values.
    ''' </summary>
    Public Shared ReadOnly WorkProperty As DependencyProperty =
        DependencyProperty.Register("Work", GetType(Boolean), GetType(MainPage), Nothing)
    Public Shared ReadOnly HomeProperty As DependencyProperty =
        DependencyProperty.Register("Home", GetType(Boolean), GetType(MainPage), Nothing)
    Public Shared ReadOnly OtherProperty As DependencyProperty =
        DependencyProperty.Register("Other", GetType(Boolean), GetType(MainPage), Nothing)
    Public Shared ReadOnly MobileProperty As DependencyProperty =
        DependencyProperty.Register("Mobile", GetType(Boolean), GetType(MainPage), Nothing)
    Public Shared ReadOnly WebsitesProperty As DependencyProperty =
        DependencyProperty.Register("Websites", GetType(Boolean), GetType(MainPage), Nothing)
    Public Shared ReadOnly AppTitleProperty As DependencyProperty =
        DependencyProperty.Register("AppTitle", GetType(String), GetType(MainPage), Nothing)
    Public Shared ReadOnly AppVersionProperty As DependencyProperty =
        DependencyProperty.Register("AppVersion", GetType(String), GetType(MainPage), Nothing)
#End Region

#Region "Normal Properties"

    ''' <summary>
    ''' The setter writes the dependency property and also raises PropertyChanged, so both kinds of
    ''' binding see the change. The event is raised even when the value is unchanged.
    ''' </summary>
    Public Property Work() As Boolean
        Get
            Return GetValue(WorkProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(WorkProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Work"))
        End Set
    End Property

    Public Property Home() As Boolean
        Get
            Return GetValue(HomeProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(HomeProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Home"))
        End Set
    End Property

    Public Property Other() As Boolean
        Get
            Return GetValue(OtherProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(OtherProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Other"))
        End Set
    End Property

    Public Property Mobile() As Boolean
        Get
            Return GetValue(MobileProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(MobileProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Mobile"))
        End Set
    End Property

    Public Property Websites() As Boolean
        Get
            Return GetValue(WebsitesProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(WebsitesProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Websites"))
        End Set
    End Property

    Public Property AppTitle() As String
        Get
            Return GetValue(AppTitleProperty)
        End Get
        Set(ByVal value As String)
            SetValue(AppTitleProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AppTitle"))
        End Set
    End Property

    Public Property AppVersion() As String
        Get
            Return GetValue(AppVersionProperty)
        End Get
        Set(ByVal value As String)
            SetValue(AppVersionProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AppVersion"))
        End Set
    End Property

#End Region

#Region "Determine App Title & Version"
    Public Shared Function oApplicationVersion() As String
        Dim AV As AssemblyFileVersionAttribute = Attribute.GetCustomAttribute _
            (System.Reflection.Assembly.GetExecutingAssembly, GetType(AssemblyFileVersionAttribute))
        Return String.Format("Ver. {0}", AV.Version)
    End Function
    ''' <summary>
    ''' Returns the assembly title attribute with a fixed author suffix appended. Like the version
    ''' lookup, it needs the attribute to be present.
    ''' </summary>
    Public Shared Function oApplicationTitle() As String
        Dim AT As AssemblyTitleAttribute = Attribute.GetCustomAttribute _
            (System.Reflection.Assembly.GetExecutingAssembly, GetType(AssemblyTitleAttribute))
        Return AT.Title & " by Jane Q. Sample, P.E."
    End Function
#End Region

    ' Constructor
    Public Sub New()
        InitializeComponent()

        ' By default a message includes work details, mobile numbers and websites, and leaves out
        ' home and other entries. Each assignment raises PropertyChanged.
        Me.Work = True
        Me.Home = False
        Me.Other = False
        Me.Mobile = True
        Me.Websites = True

    End Sub

#Region "Page Initialization"
    Private Sub MainPage_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        ' The title is shown upper-cased, so the suffix is upper-cased as well.
        Me.AppTitle = oApplicationTitle.ToUpper
        Me.AppVersion = oApplicationVersion()

        ' With no filter text and FilterKind.None, the search asks for all contacts. Results
        ' arrive later in SearchCompleted, so the handler is attached before SearchAsync is
        ' called.
        Dim X As Contacts = New Contacts
        AddHandler X.SearchCompleted, AddressOf SearchCompleted
        X.SearchAsync(Nothing, FilterKind.None, Nothing)
    End Sub
    ''' <summary>
    ''' Clears the shared list first, so running Loaded again replaces the entries instead of adding
    ''' duplicates. Each Contact is wrapped so the list box can bind to DisplayName.
    ''' </summary>
    Private Sub SearchCompleted(ByVal sender As Object, ByVal e As ContactsSearchEventArgs)
        MyContactsClass.GetList.Clear()
        For Each FoundContact As Contact In e.Results
            MyContactsClass.GetList.Add(New MyContactItemsClass(FoundContact))
        Next
        ' The same collection instance is bound each time, and because it is observable, the list
        ' box follows later adds and clears.
        Me.lbContacts.ItemsSource = MyContactsClass.GetList
    End Sub
#End Region

    ''' <summary>
    ''' Splits on "~", trims spaces only, drops pieces left empty and joins the rest with vbCr. For
    ''' example, " Acme ~  ~ Engineer" gives "Acme", then vbCr, then "Engineer". If no piece has
    ''' text, the result is Nothing, not an empty string.
    ''' </summary>
    Private Function CleanString(Value As String) As String
        Dim X() As String = Value.Split("~")
        Dim HasText As Boolean
        Dim Y As String = Nothing

        For Each A As String In X
            A = A.Trim(" ")
            If A.Length > 0 Then
                If HasText Then
                    Y = Y & vbCr
                End If
                Y = Y & A
                HasText = True
            End If
        Next
        Return Y

    End Function

    ''' <summary>
    ''' Starts with the display name and adds lines in a fixed order: company, addresses, phone
    ''' numbers, email addresses, websites. Each entry has its own Try block, so an exception,
    ''' including reading Length of a Nothing result from CleanString, skips only that entry.
    ''' </summary>
    Private Function ComposeBody(X As Contact) As String
        Dim Y As String = X.DisplayName
        Dim T As String
        Dim S As String
        Dim Q As Boolean
        Dim E As String

        ' Company name, job title and office location are joined with "~", so CleanString puts
        ' each non-blank field on its own line. Companies are included only when Work is set.
        For Each C As ContactCompanyInformation In X.Companies
            Try
                With C
                    If Not C Is Nothing Then
                        If Me.Work Then
                            T = String.Format("{0}~{1}~{2}", .CompanyName, .JobTitle, .OfficeLocation)
                            T = CleanString(T)
                            If T.Length > 0 Then
                                Y = Y & vbCr & T
                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
            End Try
        Next
        For Each P As ContactAddress In X.Addresses
            Try
                With P
                    If Not .PhysicalAddress Is Nothing Then
                        ' Each address kind maps to its flag, and any other kind is left out. Q is
                        ' assigned in every branch, so no value carries over from an earlier
                        ' entry.
                        Select Case P.Kind
                            Case AddressKind.Work
                                Q = Me.Work
                            Case AddressKind.Home
                                Q = Me.Home
                            Case AddressKind.Other
                                Q = Me.Other
                            Case Else
                                Q = False
                        End Select
                        If Q Then
                            With .PhysicalAddress
                                ' Building and floor share one line, and city, state and postal
                                ' code share another. With only City "Springfield", StateProvince
                                ' "IL" and PostalCode "62701" filled, the string cleans to
                                ' "Springfield, IL 62701".
                                S = String.Format("{0} {1}~{2}~{3}~{4}, {5} {6}~{7}", .Building, .FloorLevel, .AddressLine1,
                                    .AddressLine2, .City, .StateProvince, .PostalCode, .CountryRegion)
                            End With
                            S = CleanString(S)
                            If S.Length > 0 Then
                                Y = Y & vbCr & S
                            End If

                        End If
                    End If
                End With
            Catch ex As Exception
            End Try
        Next
        For Each P As ContactPhoneNumber In X.PhoneNumbers
            Try
                With P
                    If Not .PhoneNumber Is Nothing Then
                        ' Work, company and work fax numbers follow Work. Home and home fax follow
                        ' Home. Mobile and pager follow Mobile. Every other kind is always
                        ' included.
                        Select Case P.Kind
                            Case PhoneNumberKind.Work, PhoneNumberKind.Company, PhoneNumberKind.WorkFax
                                Q = Me.Work
                            Case PhoneNumberKind.Home, PhoneNumberKind.HomeFax
                                Q = Me.Home
                            Case PhoneNumberKind.Mobile, PhoneNumberKind.Pager
                                Q = Me.Mobile
                            Case Else
                                Q = True
                        End Select
                        If Q Then
                            ' Each number is prefixed with its kind name, for example "Mobile:
                            ' 555-0100". A "~" inside the number would be split onto a separate
                            ' line by CleanString.
                            T = String.Format("{0}: {1}", P.Kind.ToString, P.PhoneNumber)
                            T = CleanString(T)
                            If T.Length > 0 Then
                                Y = Y & vbCr & T
                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
            End Try
        Next
        For Each M As ContactEmailAddress In X.EmailAddresses
            Try
                With M
                    If Not .EmailAddress Is Nothing Then
                        ' A personal address is included when either Work or Home is set, an other
                        ' address follows Other, and unlisted kinds are always included.
                        Select Case M.Kind
                            Case EmailAddressKind.Work
                                Q = Me.Work
                            Case EmailAddressKind.Personal
                                Q = False
                                If Me.Work Or Me.Home Then Q = True
                            Case EmailAddressKind.Other
                                Q = Me.Other
                            Case Else
                                Q = True
                        End Select
                        If Q Then
                            E = .EmailAddress
                            E = CleanString(E)
                            If E.Length > 0 Then
                                Y = Y & vbCr & E
                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
            End Try
        Next
        ' Websites are added as they are, without CleanString. Only empty strings are skipped.
        If Me.Websites Then
            For Each W As String In X.Websites
                Try
                    If W.Length > 0 Then
                        Y = Y & vbCr & W
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
        Return Y
    End Function

    ''' <summary>
    ''' An empty selection fails the TypeOf test, so the user is told and Nothing is returned.
    ''' Callers must check the result.
    ''' </summary>
    Private Function GetContact() As Contact
        If Not TypeOf Me.lbContacts.SelectedItem Is MyContactItemsClass Then
            MessageBox.Show("No contact selected. Try again.", "Error", MessageBoxButton.OK)
            Return Nothing
        End If
        Return CType(Me.lbContacts.SelectedItem, MyContactItemsClass).ContactItem

    End Function

    ''' <summary>
    ''' TypeOf is False for Nothing, so no compose task opens when nothing is selected.
    ''' </summary>
    Private Sub ComposeSMS_Click(sender As Object, e As RoutedEventArgs)
        Dim X As Contact = GetContact()
        If TypeOf X Is Contact Then
            Dim SmsTask As SmsComposeTask = New SmsComposeTask
            SmsTask.Body = ComposeBody(X)
            SmsTask.Show()
        End If
    End Sub
    Private Sub ComposeEmail_Click(sender As Object, e As RoutedEventArgs)
        Dim X As Contact = GetContact()
        If TypeOf X Is Contact Then
            Dim EmailTask As EmailComposeTask = New EmailComposeTask
            EmailTask.Body = ComposeBody(X)
            ' The subject is the display name followed by " Contact Information". The body repeats
            ' the name as its first line.
            EmailTask.Subject = String.Format("{0} Contact Information", X.DisplayName)
            EmailTask.Show()
        End If
    End Sub


    ''' <summary>
    ''' Raised by every property setter on this page.
    ''' </summary>
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class
