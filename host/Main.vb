' The start: does the browser plug-in's part, creating App and running the page.
Module Main
    Sub Main()
        Call New multiColumnCombo_SL.App().Run()
    End Sub
End Module
