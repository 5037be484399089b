' Fills an in-cell combo from the grid column hosting it: once loaded, it copies that column's
' items and value path and selects the cell's current value.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Controls.FieldList


Partial Public Class MultiColumnCombo
     Inherits UserControl
#Region "Constructor"

    Public Sub New()
        InitializeComponent()

        AddHandler Me.Loaded, AddressOf MultiColumnCombo_Loaded

    End Sub
#End Region

#Region "Control states"

    Private Sub MultiColumnCombo_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' This runs on Loaded because the enclosing cell is only found once the control is in the
        ' visual tree.
        Dim column As GridViewComboBoxColumn = TryCast(Me.ParentOfType(Of GridViewCell)().Column, GridViewComboBoxColumn)
        RadCombo1.ItemsSource = column.ItemsSource
        RadCombo1.SelectedValuePath = column.SelectedValueMemberPath
        RadCombo1.SelectedValue = Me.ParentOfType(Of GridViewCell)().Value

    End Sub

#End Region

End Class
