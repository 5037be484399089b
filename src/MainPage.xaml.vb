' Fills a Telerik grid with three people and gives its second column, a combo box column, a list
' of countries, which the button handler replaces with another list. Person supplies the rows and
' raises change notification for CountryID, so the grid sees edits to it; Country supplies the
' choices. Each list is built anew on every call.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports System.Windows.Markup
Imports Telerik.Windows.Controls.FieldList
Imports System.ComponentModel

Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
        ' The first constructor argument is the country ID, so the rows start with IDs 1, 2 and 3,
        ' the IDs both country lists use.
        Dim myPerson As New List(Of Person)
        myPerson.Add(New Person(1, "Carlos"))
        myPerson.Add(New Person(2, "Hans"))
        myPerson.Add(New Person(3, "Pierre"))

        Me.RadGridView1.ItemsSource = myPerson

        ' DirectCast throws an InvalidCastException unless the second column is a
        ' GridViewComboBoxColumn.
        DirectCast(Me.RadGridView1.Columns(1), GridViewComboBoxColumn).ItemsSource = GetCountries()
    End Sub

    Private Function GetCountries() As List(Of Country)
        Dim Countries As New List(Of Country)()
        Countries.Add(New Country(1, "Spain"))
        Countries.Add(New Country(2, "Germany"))
        Countries.Add(New Country(3, "France"))

        Return Countries
    End Function

    ''' <summary>
    ''' Reuses IDs 1 to 3, so after the swap each row's unchanged CountryID matches an entry in this
    ''' list.
    ''' </summary>
    Private Function GetAsianCountries() As List(Of Country)
        Dim Countries As New List(Of Country)()
        Countries.Add(New Country(1, "Japan"))
        Countries.Add(New Country(2, "China"))
        Countries.Add(New Country(3, "Korea"))
        Return Countries
    End Function

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        DirectCast(Me.RadGridView1.Columns(1), GridViewComboBoxColumn).ItemsSource = GetAsianCountries()
    End Sub
End Class

Public Class Country
    ' Constructor
    Public Sub New(ByVal id As Integer, ByVal name As String)
        Me.Name = name
        Me.m_id = id
    End Sub
    ' ID property
    Private m_id As Integer
    Public Property ID() As Integer
        Get
            Return Me.m_id
        End Get
        Set(ByVal value As Integer)
            Me.m_id = value
        End Set
    End Property
    ' Name property
    Private m_name As String
    Public Property Name() As String
        Get
            Return Me.m_name
        End Get
        Set(ByVal value As String)
            Me.m_name = value
        End Set
    End Property
End Class
Public Class Person
    Implements INotifyPropertyChanged

    Public Sub New(ByVal countryID As Integer, ByVal name As String)
        Me.Name = name
        Me.CountryID = countryID
    End Sub

    Private m_name As String
    Public Property Name() As String
        Get
            Return Me.m_name
        End Get
        Set(ByVal value As String)
            Me.m_name = value
        End Set
    End Property

    Private m_countryID As Integer
    Public Property CountryID() As Integer
        Get
            Return Me.m_countryID
        End Get
        Set(ByVal value As Integer)
            ' Only a real change raises PropertyChanged; assigning the same ID again is silent.
            If Me.m_countryID <> value Then
                Me.m_countryID = value
                OnPropertyChanged("CountryID")
            End If
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Private Sub OnPropertyChanged(ByVal [property] As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs([property]))
    End Sub

End Class
