''' <summary>
''' Runs one check against both customizations. Each opens Book1.xls in a new Application, adds one
''' embedded control to the first sheet and calls MStandardCode's lookups by reflection. Each lookup
''' must return the matching sheet or control, and Nothing for an unknown name.
''' </summary>
Public Class StandardCodeTests

    <Theory>
    <InlineData("SharedMenus")>
    <InlineData("HybridWorkbook")>
    Public Sub LookupsFindSheetsAndControlsOfTheWorkbook(ByVal customization As String)
        Dim book As Workbook = Nothing
        Boxes(Sub() book = OpenBook(New Application, "Book1.xls", customization))
        Dim control As New Object
        book.Worksheets(0).OLEObjects.Add("CommandButton1", New OLEObject With {.Object = control})

        Assert.Same(book.Worksheets(1), CallStandardCode(book, "FindWorksheetByCodeName", "Sheet2"))
        Assert.Null(CallStandardCode(book, "FindWorksheetByCodeName", "Sheet9"))
        Assert.Same(control, CallStandardCode(book, "FindControl", "CommandButton1", book.Worksheets(0)))
        Assert.Null(CallStandardCode(book, "FindControl", "CommandButton2", book.Worksheets(0)))
    End Sub

End Class
