''' <summary>
''' Drives the whole app through scripted console input and checks the text it writes. Page feeds
''' lines such as "edit row column", "pick index" or "click caption" to Run, and returns every
''' screen printed, one after each line. The tests check the starting grid, the button's country
''' swap, a combo-box edit, and an error reported as one script line after which later input still
''' works.
''' </summary>
Public Class PageTests
    Private Shared Function Page(ByVal ParamArray clicks() As String) As String
        Dim screen As New IO.StringWriter With {.NewLine = vbLf}
        Console.SetIn(New IO.StringReader(String.Join(vbLf, clicks)))
        Console.SetOut(screen)
        Call New multiColumnCombo_SL.App().Run()
        Return screen.ToString()
    End Function

    <Fact>
    Public Sub StartShowsEachPersonWithACountry()
        Assert.Equal("Carlos | Spain
Hans | Germany
Pierre | France
[Asian countries]
", Page())
        Assert.Null(New multiColumnCombo_SL.MainPage().Name)
    End Sub

    <Fact>
    Public Sub ButtonSwapsTheCountryList()
        Assert.EndsWith("Carlos | Japan
Hans | China
Pierre | Korea
[Asian countries]
", Page("click Asian countries"))
    End Sub

    <Fact>
    Public Sub ComboEditsTheCountry()
        Dim screens = Page("edit 1 1", "pick 2", "click Asian countries", "edit 0 1")
        Assert.Contains("  1 | Spain
> 2 | Germany
", screens)
        Assert.Contains("Hans | France
Pierre | France
[", screens)
        Assert.EndsWith("> 1 | Japan
  2 | China
  3 | Korea
[Asian countries]
", screens)
    End Sub

    <Fact>
    Public Sub ErrorIsReportedAsOneScriptLineAndThePageGoesOn()
        Dim screens = Page("edit x 1", "click Asian countries")
        Assert.Matches("script: throw new Error\(""Unhandled Error in Silverlight Application Conversion from string 'x' to type 'Integer' is not valid\.[^\n]*\\n[^\n]*""\);\n", screens)
        Assert.Contains("Hans | China", screens)
    End Sub
End Class
