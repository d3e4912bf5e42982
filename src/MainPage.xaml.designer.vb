Partial Public Class MainPage
    
    '''<summary>
    '''Window control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Window As Global.Microsoft.Phone.Controls.PhoneApplicationPage
    
    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''TitlePanel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TitlePanel As Global.System.Windows.Controls.StackPanel
    
    '''<summary>
    '''ContentPanel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ContentPanel As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''MyScrollViewer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents MyScrollViewer As Global.System.Windows.Controls.ScrollViewer
    
    '''<summary>
    '''lbContacts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lbContacts As Global.System.Windows.Controls.ListBox

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/SendContactQuasavel;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.Window = CType(Me.FindName("Window"), Global.Microsoft.Phone.Controls.PhoneApplicationPage)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.TitlePanel = CType(Me.FindName("TitlePanel"), Global.System.Windows.Controls.StackPanel)
        Me.ContentPanel = CType(Me.FindName("ContentPanel"), Global.System.Windows.Controls.Grid)
        Me.MyScrollViewer = CType(Me.FindName("MyScrollViewer"), Global.System.Windows.Controls.ScrollViewer)
        Me.lbContacts = CType(Me.FindName("lbContacts"), Global.System.Windows.Controls.ListBox)
    End Sub
End Class
