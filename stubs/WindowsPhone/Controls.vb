' Stands in for the Windows Phone 7 Silverlight runtime's controls, which can't be had here: only
' the members that the app and its views use, and nothing is drawn.

Namespace System.Windows.Controls

    Public Class Panel
        Inherits FrameworkElement

        Public ReadOnly Property Children As New List(Of FrameworkElement)
    End Class

    Public Class Grid
        Inherits Panel
    End Class

    Public Class StackPanel
        Inherits Panel
    End Class

    Public Class ContentControl
        Inherits FrameworkElement

        Public Property Content As Object
    End Class

    Public Class ScrollViewer
        Inherits ContentControl
    End Class

    Public Class TextBlock
        Inherits FrameworkElement

        Public Property Text As String
    End Class

    Public Class CheckBox
        Inherits ContentControl

        Public Shared ReadOnly IsCheckedProperty As DependencyProperty =
            DependencyProperty.Register("IsChecked", GetType(Boolean), GetType(CheckBox), Nothing)

        Public Property IsChecked As Boolean
            Get
                Return GetValue(IsCheckedProperty)
            End Get
            Set(value As Boolean)
                SetValue(IsCheckedProperty, value)
            End Set
        End Property
    End Class

    Public Class Button
        Inherits ContentControl

        Public Event Click As EventHandler(Of RoutedEventArgs)

        Friend Sub RaiseClick()
            RaiseEvent Click(Me, New RoutedEventArgs)
        End Sub
    End Class

    Public Class ListBox
        Inherits FrameworkElement

        Public Property ItemsSource As IEnumerable
        Public Property DisplayMemberPath As String
        Public Property SelectedItem As Object
    End Class

End Namespace

Namespace Microsoft.Phone.Controls

    Public Class PhoneApplicationPage
        Inherits ContentControl
    End Class

    Public Class PhoneApplicationFrame
        Inherits ContentControl

        Public Event Navigated As EventHandler(Of NavigationEventArgs)
        Public Event NavigationFailed As EventHandler(Of NavigationFailedEventArgs)

        ' Reads the x:Class of the app's page "/X.xaml", creates that page and shows it, then raises
        ' Navigated and the page's Loaded. A page that the app does not hold fails the navigation.
        Public Function Navigate(source As Uri) As Boolean
            Dim App = Application.Current.GetType.Assembly
            Using Stream = App.GetManifestResourceStream(source.OriginalString.TrimStart("/"c))
                If Stream Is Nothing Then
                    RaiseEvent NavigationFailed(Me, New NavigationFailedEventArgs)
                    Return False
                End If
                Dim Page As FrameworkElement = Activator.CreateInstance(App.GetType(XElement.Load(Stream).Attribute(XamlReader.X + "Class").Value))
                Content = Page
                RaiseEvent Navigated(Me, New NavigationEventArgs)
                Page.RaiseLoaded()
            End Using
            Return True
        End Function
    End Class

End Namespace
