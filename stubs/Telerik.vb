' Stand-in for the Telerik grid library, which can't be had here: only the members that the program and its
' views use. The grid and the combo box show themselves as text lines on the page (see README.md).
Imports System.Windows

Namespace Telerik.Windows.Controls
    Public Class RadGridView
        Inherits FrameworkElement
        Public Property ItemsSource As IEnumerable
        Public ReadOnly Property Columns As New List(Of GridViewDataColumn)

        ' Opens the cell in its column's CellEditTemplate.
        Friend Sub Edit(ByVal row As Integer, ByVal column As Integer)
            Dim item = ItemsSource.Cast(Of Object)().ElementAt(row), col = Columns(column)
            Dim cell As New GridView.GridViewCell With {.Column = col, .Value = col.Value(item), .DataContext = item}
            cell.Children.Add(col.CellEditTemplate.LoadContent())
            Children.Clear()
            Children.Add(cell)
            cell.Load()
        End Sub

        Friend Overrides Function Lines() As IEnumerable(Of String)
            Return ItemsSource.Cast(Of Object)().Select(Function(r) String.Join(" | ", Columns.Select(Function(c) c.Text(r)))).Concat(MyBase.Lines())
        End Function
    End Class

    Public Class GridViewDataColumn
        Public Property DataMemberBinding As Data.Binding
        Public Property CellEditTemplate As DataTemplate

        ''' <summary>
        ''' Reads a single member named by the binding's path through CallByName, so a dotted path
        ''' such as one reaching a nested property fails here, unlike a Silverlight binding, which
        ''' follows it.
        ''' </summary>
        Friend Function Value(ByVal row As Object) As Object
            Return CallByName(row, DataMemberBinding.Path, CallType.Get)
        End Function

        Friend Overridable Function Text(ByVal row As Object) As String
            Return Value(row)
        End Function
    End Class

    Public Class GridViewComboBoxColumn
        Inherits GridViewDataColumn
        Public Property ItemsSource As IEnumerable
        Public Property SelectedValueMemberPath As String
        Public Property DisplayMemberPath As String

        Friend Overrides Function Text(ByVal row As Object) As String
            Return ItemsSource.Cast(Of Object)().Where(Function(i) Equals(CallByName(i, SelectedValueMemberPath, CallType.Get), Value(row))).
                Select(Function(i) CallByName(i, DisplayMemberPath, CallType.Get)).FirstOrDefault()
        End Function
    End Class

    Public Class RadComboBox
        Inherits FrameworkElement
        Public Property ItemsSource As IEnumerable
        Public Property SelectedValuePath As String
        Public Property SelectedValue As Object
        Public Property ItemTemplate As DataTemplate

        Friend Sub Pick(ByVal index As Integer)
            SelectedValue = CallByName(ItemsSource.Cast(Of Object)().ElementAt(index), SelectedValuePath, CallType.Get)
            Push()
        End Sub

        ' The drop-down: each item through ItemTemplate, the selected one marked.
        Friend Overrides Function Lines() As IEnumerable(Of String)
            Return ItemsSource.Cast(Of Object)().Select(
                Function(i)
                    Dim c As FrameworkElement = ItemTemplate.LoadContent()
                    c.DataContext = i
                    c.Load()
                    Return If(Equals(CallByName(i, SelectedValuePath, CallType.Get), SelectedValue), "> ", "  ") & String.Join(" | ", c.Lines())
                End Function)
        End Function
    End Class

    Public Module Extensions
        <Runtime.CompilerServices.Extension()>
        Public Function ParentOfType(Of T As FrameworkElement)(ByVal element As FrameworkElement) As T
            Dim p = element.Parent
            Do Until p Is Nothing OrElse TypeOf p Is T
                p = p.Parent
            Loop
            Return p
        End Function
    End Module
End Namespace

Namespace Telerik.Windows.Controls.GridView
    Public Class GridViewCell
        Inherits FrameworkElement
        Public Property Column As GridViewDataColumn
        Public Property Value As Object
    End Class
End Namespace
