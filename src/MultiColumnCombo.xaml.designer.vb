Partial Public Class MultiColumnCombo

    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    Friend WithEvents RadCombo1 As Global.Telerik.Windows.Controls.RadComboBox

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/multiColumnCombo_SL;component/MultiColumnCombo.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.RadCombo1 = CType(Me.FindName("RadCombo1"), Global.Telerik.Windows.Controls.RadComboBox)
    End Sub
End Class
