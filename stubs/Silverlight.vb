' Stand-in for the Silverlight browser plug-in, which can't run here: only the members that the program
' and its views use, a small XAML reader, and the page shown as text on Console (see README.md).
Namespace System.Windows
    Public Class RoutedEventArgs
    End Class

    Public Class StartupEventArgs
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Public Property ExceptionObject As Exception
        Public Property Handled As Boolean
    End Class

    Public Class Application
        Public Property RootVisual As FrameworkElement
        Public Event Startup As EventHandler(Of StartupEventArgs)
        Public Event [Exit] As EventHandler
        Public Event UnhandledException As EventHandler(Of ApplicationUnhandledExceptionEventArgs)

        Public Shared Sub LoadComponent(ByVal component As Object, ByVal resourceLocator As Uri)
            Dim p = resourceLocator.OriginalString.Split(";component/")
            Using s = Reflection.Assembly.Load(p(0).Trim("/"c)).GetManifestResourceStream(p(1))
                Xaml.Fill(XElement.Load(s), component, component)
            End Using
        End Sub

        ' Raises Startup, then takes each typed line as a click; the screen is written after each.
        Public Sub Run()
            Dim line As String = Nothing
            Do
                Try
                    If line Is Nothing Then RaiseEvent Startup(Me, New StartupEventArgs()) Else Click(line.Split(" "c, 2))
                Catch ex As Exception When Report(ex)
                End Try
                Deployment.Current.Dispatcher.Run()
                For Each l In RootVisual.Lines()
                    Console.WriteLine(l)
                Next
                line = Console.ReadLine()
            Loop Until line Is Nothing
            RaiseEvent [Exit](Me, EventArgs.Empty)
        End Sub

        Private Function Report(ByVal ex As Exception) As Boolean
            Dim e As New ApplicationUnhandledExceptionEventArgs With {.ExceptionObject = ex}
            RaiseEvent UnhandledException(Me, e)
            Return e.Handled
        End Function

        Private Sub Click(ByVal w() As String)
            Dim all = RootVisual.All(), grid = all.OfType(Of Telerik.Windows.Controls.RadGridView)()
            Select Case w(0)
                Case "click"
                    all.OfType(Of Controls.Button)().First(Function(b) b.Content = w(1)).OnClick()
                Case "edit"
                    Dim rc = w(1).Split(" "c)
                    grid.First().Edit(CInt(rc(0)), CInt(rc(1)))
                Case "pick"
                    all.OfType(Of Telerik.Windows.Controls.RadComboBox)().First().Pick(CInt(w(1)))
                    grid.First().Children.Clear()
            End Select
        End Sub
    End Class

    Public Class FrameworkElement
        Public Property Name As String
        Public Property Parent As FrameworkElement
        Public ReadOnly Property Children As New List(Of FrameworkElement)
        Public Event Loaded As EventHandler(Of RoutedEventArgs)
        Friend Bindings As New Dictionary(Of String, Data.Binding)
        Private _dataContext As Object

        Public Property DataContext As Object
            Get
                Return If(_dataContext, Parent?.DataContext)
            End Get
            Set(ByVal value As Object)
                _dataContext = value
            End Set
        End Property

        Public Function FindName(ByVal name As String) As Object
            Return All().FirstOrDefault(Function(e) e.Name = name)
        End Function

        Friend Function All() As IEnumerable(Of FrameworkElement)
            Return Children.SelectMany(Function(c) c.All()).Prepend(Me)
        End Function

        ' What the element shows, a line each.
        Friend Overridable Function Lines() As IEnumerable(Of String)
            Return Children.SelectMany(Function(c) c.Lines())
        End Function

        ' Places the children, reads the bindings, then raises Loaded.
        Friend Sub Load()
            For Each c In Children
                c.Parent = Me
                c.Load()
            Next
            For Each b In Bindings
                ' Each binding is read once, when the element loads. Silverlight's Binding also
                ' updates OneWay and TwoWay targets when the source raises change notifications,
                ' which this stub never does.
                CallByName(Me, b.Key, CallType.Let, CallByName(DataContext, b.Value.Path, CallType.Get))
            Next
            RaiseEvent Loaded(Me, New RoutedEventArgs())
        End Sub

        ' Writes the TwoWay bindings back.
        Friend Sub Push()
            ' TwoWay values go back to the source only when Push is called. In Silverlight, a
            ' TwoWay binding writes back by itself when the target property changes.
            For Each b In Bindings.Where(Function(p) p.Value.Mode = "TwoWay")
                CallByName(DataContext, b.Value.Path, CallType.Let, CallByName(Me, b.Key, CallType.Get))
            Next
        End Sub
    End Class

    Public Class DataTemplate
        Friend Content As XElement, Root As Object

        Public Function LoadContent() As Object
            Return Xaml.Make(Content, Root)
        End Function
    End Class

    Public Class Deployment
        Public Shared ReadOnly Property Current As New Deployment
        Public ReadOnly Property Dispatcher As New Threading.Dispatcher
    End Class

    Friend Module Xaml
        Function Make(ByVal x As XElement, ByVal root As Object) As Object
            Dim ns = x.Name.NamespaceName
            Dim spaces = If(ns.StartsWith("clr-namespace:"), {ns.Substring(14)},
                If(ns.Contains("telerik"), {"Telerik.Windows.Controls"}, {"System.Windows", "System.Windows.Controls"}))
            Dim type = (From a In AppDomain.CurrentDomain.GetAssemblies(), s In spaces
                        Let t = a.GetType(s & "." & x.Name.LocalName) Where t IsNot Nothing Select t).First()
            If type Is GetType(DataTemplate) Then Return New DataTemplate With {.Content = x.Elements().First(), .Root = root}
            Dim o = Activator.CreateInstance(type)
            Fill(x, o, root)
            Return o
        End Function

        Sub Fill(ByVal x As XElement, ByVal o As Object, ByVal root As Object)
            For Each a In x.Attributes().Where(Function(y) Not y.IsNamespaceDeclaration AndAlso y.Name.LocalName <> "Class")
                Dim n = a.Name.LocalName, v = a.Value, ev = o.GetType().GetEvent(n)
                If ev IsNot Nothing Then
                    ev.AddEventHandler(o, [Delegate].CreateDelegate(ev.EventHandlerType, root, v))
                ElseIf v.StartsWith("{Binding") Then
                    Dim b As New Data.Binding
                    For Each p In v.Substring(9).TrimEnd("}"c).Split(","c)
                        Dim kv = p.Trim().Split("="c)
                        If kv.Length = 1 Then b.Path = kv(0) Else CallByName(b, kv(0), CallType.Let, kv(1))
                    Next
                    If o.GetType().GetProperty(n).PropertyType Is GetType(Data.Binding) Then CallByName(o, n, CallType.Let, b) Else DirectCast(o, FrameworkElement).Bindings(n) = b
                Else
                    CallByName(o, n, CallType.Let, v)
                End If
            Next
            For Each c In x.Elements()
                If c.Name.LocalName.Contains(".") Then
                    Dim n = c.Name.LocalName.Split("."c)(1), v = CallByName(o, n, CallType.Get)
                    For Each k In c.Elements()
                        If TypeOf v Is IList Then v.Add(Make(k, root)) Else CallByName(o, n, CallType.Let, Make(k, root))
                    Next
                Else
                    o.Children.Add(Make(c, root))
                End If
            Next
        End Sub
    End Module
End Namespace

Namespace System.Windows.Controls
    Public Class UserControl
        Inherits FrameworkElement
    End Class

    Public Class Grid
        Inherits FrameworkElement
    End Class

    Public Class Button
        Inherits FrameworkElement
        Public Property Content As Object
        Public Event Click As EventHandler(Of RoutedEventArgs)

        Friend Sub OnClick()
            RaiseEvent Click(Me, New RoutedEventArgs())
        End Sub

        Friend Overrides Function Lines() As IEnumerable(Of String)
            Return {"[" & Content & "]"}
        End Function
    End Class

    Public Class TextBlock
        Inherits FrameworkElement
        Public Property Text As String

        Friend Overrides Function Lines() As IEnumerable(Of String)
            Return {Text}
        End Function
    End Class
End Namespace

Namespace System.Windows.Data
    Public Class Binding
        ''' <summary>
        ''' Path and Mode are plain strings here, whereas Silverlight's Binding uses a PropertyPath
        ''' and the BindingMode enum.
        ''' </summary>
        Public Property Path As String
        Public Property Mode As String
    End Class
End Namespace

Namespace System.Windows.Threading
    Public Class Dispatcher
        Private ReadOnly _queue As New Queue(Of Action)

        ''' <summary>
        ''' Calls are queued and run only when Run drains the queue, and nothing is returned.
        ''' Silverlight's BeginInvoke returns a DispatcherOperation.
        ''' </summary>
        Public Sub BeginInvoke(ByVal method As [Delegate], ByVal ParamArray args() As Object)
            _queue.Enqueue(Sub() method.DynamicInvoke(args))
        End Sub

        Friend Sub Run()
            Do While _queue.Count > 0
                _queue.Dequeue().Invoke()
            Loop
        End Sub
    End Class
End Namespace

Namespace System.Windows.Browser
    Public Class HtmlPage
        Public Shared ReadOnly Property Window As New HtmlWindow
    End Class

    Public Class HtmlWindow
        ''' <summary>
        ''' No script runs here: the code is written to Console with a "script: " prefix and Nothing
        ''' is returned, whereas Silverlight's Eval evaluates it in the browser page.
        ''' </summary>
        Public Function Eval(ByVal code As String) As Object
            Console.WriteLine("script: " & code)
            Return Nothing
        End Function
    End Class
End Namespace
