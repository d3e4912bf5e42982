' Stands in for the Windows Phone 7 Silverlight runtime's XAML reader, which can't be had here. It
' reads what the app's views use; what the stand-in does not model (layout, styles, row
' definitions, attached properties) is passed over.

Namespace System.Windows

    Friend Class XamlReader
        Friend Shared ReadOnly X As XNamespace = "http://schemas.microsoft.com/winfx/2006/xaml"

        Private ReadOnly Root As Object
        Private ReadOnly Names As New Dictionary(Of String, Object)
        Private ReadOnly Bindings As New List(Of Action)

        Private Sub New(Root As Object)
            Me.Root = Root
        End Sub

        ' Applies the root element to component and creates the rest, then binds.
        Friend Shared Sub Load(component As Object, Element As XElement)
            Dim Reader As New XamlReader(component)
            Reader.Apply(component, Element)
            If TypeOf component Is FrameworkElement Then CType(component, FrameworkElement).NameScope = Reader.Names
            Reader.Bindings.ForEach(Sub(Bind) Bind())
        End Sub

        Private Sub Apply(Target As Object, Element As XElement)
            For Each A In Element.Attributes
                If A.Name = X + "Name" Then
                    Names(A.Value) = Target
                ElseIf A.Name.Namespace = XNamespace.None Then
                    SetMember(Target, A.Name.LocalName, A.Value)
                End If
            Next
            For Each Child In Element.Elements
                Dim Name = Child.Name.LocalName
                If Name.Contains(".") Then
                    ' A property element adds its children to that list property.
                    Dim Prop = Target.GetType.GetProperty(Name.Split("."c)(1))
                    If Prop Is Nothing Then Continue For
                    For Each Item In Child.Elements
                        CType(Prop.GetValue(Target), IList).Add(Create(Item))
                    Next
                ElseIf TypeOf Target Is Panel Then
                    CType(Target, Panel).Children.Add(Create(Child))
                Else
                    CType(Target, ContentControl).Content = Create(Child)
                End If
            Next
        End Sub

        ' The default XAML namespace means System.Windows.Controls; clr-namespace:N;assembly=A means
        ' namespace N of the stand-in.
        Private Function Create(Element As XElement) As Object
            Dim Ns = Element.Name.NamespaceName
            Ns = If(Ns.StartsWith("clr-namespace:"), Ns.Split(":"c, ";"c)(1), "System.Windows.Controls")
            Dim Item = Activator.CreateInstance(GetType(XamlReader).Assembly.GetType(Ns & "." & Element.Name.LocalName))
            Apply(Item, Element)
            Return Item
        End Function

        ' An event hooks the root's method of that name; a property takes a binding or the text.
        Private Sub SetMember(Target As Object, Name As String, Value As String)
            Dim Handler = Target.GetType.GetEvent(Name)
            Dim Prop = Target.GetType.GetProperty(Name)
            If Handler IsNot Nothing Then
                Handler.AddEventHandler(Target, [Delegate].CreateDelegate(Handler.EventHandlerType, Root, Value))
            ElseIf Prop Is Nothing Then
                ' Not modelled here: passed over.
            ElseIf Value.StartsWith("{Binding ") Then
                Bindings.Add(Sub() Bind(Target, Prop, Value))
            Else
                Prop.SetValue(Target, Convert.ChangeType(Value, Prop.PropertyType))
            End If
        End Sub

        ' {Binding P, ElementName=E[, Mode=TwoWay]}: the property follows property P of element E
        ' and, with TwoWay, writes its own changes back.
        Private Sub Bind(Target As Object, Prop As PropertyInfo, Value As String)
            Dim Parts = Value.Trim("{"c, "}"c).Substring(8).Split(","c).Select(Function(P) P.Trim).ToList
            Dim Source = Names(Parts.Single(Function(P) P.StartsWith("ElementName=")).Substring(12))
            Dim Path = Source.GetType.GetProperty(Parts(0))
            Dim Follow = Sub() Prop.SetValue(Target, Path.GetValue(Source))
            Follow()
            AddHandler CType(Source, INotifyPropertyChanged).PropertyChanged, Sub(s, e) If e.PropertyName = Path.Name Then Follow()
            If Parts.Contains("Mode=TwoWay") Then
                AddHandler CType(Target, DependencyObject).ValueChanged, Sub(Changed) If Changed = Prop.Name Then Path.SetValue(Source, Prop.GetValue(Target))
            End If
        End Sub
    End Class

End Namespace
