Partial Public Class MainPage

    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    Friend WithEvents RadGridView1 As Global.Telerik.Windows.Controls.RadGridView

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/multiColumnCombo_SL;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.RadGridView1 = CType(Me.FindName("RadGridView1"), Global.Telerik.Windows.Controls.RadGridView)
    End Sub
End Class
