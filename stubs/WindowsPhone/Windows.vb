' Stands in for the Windows Phone 7 Silverlight runtime (System.Windows), which can't be had here:
' only what the app and its views use, and nothing is drawn.

Namespace System.Windows

    Public Class DependencyProperty
        Friend ReadOnly Name As String
        Friend ReadOnly PropertyType As Type

        Private Sub New(Name As String, PropertyType As Type)
            Me.Name = Name
            Me.PropertyType = PropertyType
        End Sub

        Public Shared Function Register(name As String, propertyType As Type, ownerType As Type, typeMetadata As Object) As DependencyProperty
            Return New DependencyProperty(name, propertyType)
        End Function
    End Class

    Public Class DependencyObject
        Private ReadOnly Values As New Dictionary(Of DependencyProperty, Object)

        ' Raised when a property's value changes, so that a binding can follow it.
        Friend Event ValueChanged(Name As String)

        Public Function GetValue(dp As DependencyProperty) As Object
            Dim Value As Object = Nothing
            If Values.TryGetValue(dp, Value) Then Return Value
            Return If(dp.PropertyType.IsValueType, Activator.CreateInstance(dp.PropertyType), Nothing)
        End Function

        Public Sub SetValue(dp As DependencyProperty, value As Object)
            If Equals(GetValue(dp), value) Then Return
            Values(dp) = value
            RaiseEvent ValueChanged(dp.Name)
        End Sub
    End Class

    Public Class RoutedEventArgs
        Inherits EventArgs
    End Class

    Public Class FrameworkElement
        Inherits DependencyObject

        ' The names that the element's XAML gives, x:Name to element.
        Friend NameScope As New Dictionary(Of String, Object)

        Public Event Loaded As EventHandler(Of RoutedEventArgs)

        Public Function FindName(name As String) As Object
            Return NameScope.GetValueOrDefault(name)
        End Function

        Friend Sub RaiseLoaded()
            RaiseEvent Loaded(Me, New RoutedEventArgs)
        End Sub
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Inherits EventArgs

        Public ReadOnly Property ExceptionObject As Exception
        Public Property Handled As Boolean

        Public Sub New(ex As Exception)
            ExceptionObject = ex
        End Sub
    End Class

    Public Class Application
        Public Shared Property Current As Application
        Public Property RootVisual As FrameworkElement
        Public ReadOnly Property Host As New Interop.SilverlightHost
        Public ReadOnly Property ApplicationLifetimeObjects As New List(Of Object)

        Public Event UnhandledException As EventHandler(Of ApplicationUnhandledExceptionEventArgs)

        Public Sub New()
            Current = Me
        End Sub

        Friend Sub RaiseUnhandledException(e As ApplicationUnhandledExceptionEventArgs)
            RaiseEvent UnhandledException(Me, e)
        End Sub

        ' Reads the XAML that resourceLocator names, "/Assembly;component/X.xaml", from that
        ' assembly's resources into component.
        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Dim Parts = resourceLocator.OriginalString.TrimStart("/"c).Split(";component/")
            Using Stream = Assembly.Load(Parts(0)).GetManifestResourceStream(Parts(1))
                XamlReader.Load(component, XElement.Load(Stream))
            End Using
        End Sub
    End Class

    Public Enum MessageBoxButton
        OK
    End Enum

    Public Enum MessageBoxResult
        OK
    End Enum

    ' Prints its caption and text on the phone's screen, the console, and answers OK.
    Public Class MessageBox
        Public Shared Function Show(messageBoxText As String, caption As String, button As MessageBoxButton) As MessageBoxResult
            Console.WriteLine("-- " & caption & " --" & vbLf & messageBoxText)
            Return MessageBoxResult.OK
        End Function
    End Class

End Namespace

Namespace System.Windows.Interop

    Public Class SilverlightHost
        Public ReadOnly Property Settings As New Settings
    End Class

    Public Class Settings
        Public Property EnableFrameRateCounter As Boolean
    End Class

End Namespace

Namespace System.Windows.Navigation

    Public Class NavigationEventArgs
        Inherits EventArgs
    End Class

    Public Class NavigationFailedEventArgs
        Inherits EventArgs
    End Class

End Namespace
