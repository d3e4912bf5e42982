' Holds the shared, observable list of contact wrappers that MainPage fills after a search and
' binds to its list box. MyContactsClass keeps one static instance and GetList returns it, so
' every caller works on the same collection. MyContactItemsClass wraps a Contact and copies its
' display name into a bindable property.
Imports System.Windows
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Imports Microsoft.Phone.UserData

Public Class MyContactsClass
    Inherits ObservableCollection(Of MyContactItemsClass)

    ''' <summary>
    ''' Created once when the type initializes and never replaced, so clearing it clears what is
    ''' bound.
    ''' </summary>
    Private Shared MyContacts As MyContactsClass = New MyContactsClass

    Public Shared Function GetList() As MyContactsClass
        Return MyContacts
    End Function
End Class

Public Class MyContactItemsClass
    Inherits DependencyObject
    Implements INotifyPropertyChanged

#Region "Dependency Properties"
    ' Dependency Properties
    Public Shared ReadOnly ContactItemProperty As DependencyProperty =
        DependencyProperty.Register("ContactItem", GetType(Contact), GetType(MyContactItemsClass), Nothing)
    Public Shared ReadOnly DisplayNameProperty As DependencyProperty =
        DependencyProperty.Register("DisplayName", GetType(String), GetType(MyContactItemsClass), Nothing)
#End Region

#Region "Normal Properties"
    ''' <summary>
    ''' Like DisplayName, the setter raises PropertyChanged on every assignment.
    ''' </summary>
    Property ContactItem() As Contact
        Get
            Return GetValue(ContactItemProperty)
        End Get
        Set(ByVal value As Contact)
            SetValue(ContactItemProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ContactItem"))
        End Set
    End Property

    Property DisplayName() As String
        Get
            Return GetValue(DisplayNameProperty)
        End Get
        Set(ByVal value As String)
            SetValue(DisplayNameProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DisplayName"))
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The argument must not be Nothing, because its DisplayName is read here. The name is copied
    ''' once, so later changes to the Contact do not update it.
    ''' </summary>
    Sub New(ByVal ContactItem As Contact)
        Me.ContactItem = ContactItem
        Me.DisplayName = ContactItem.DisplayName
    End Sub
#End Region

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class
