Public Class HybridWorkbookTests

    Private ReadOnly mExcel As New Application
    ''' <summary>
    ''' Set only when the open was given Macros(); otherwise it stays Nothing.
    ''' </summary>
    Private mKept As Object

    ''' <summary>
    ''' The workbook's VBA: SetVSTOClass keeps the object handed to it.
    ''' </summary>
    Private Function Macros() As Dictionary(Of String, Action(Of Object))
        Return New Dictionary(Of String, Action(Of Object)) From {{"SetVSTOClass", Sub(code) mKept = code}}
    End Function

    <Fact>
    Public Sub OpeningHandsTheMigratedCodeToTheWorkbook()
        Dim texts = Boxes(Sub() OpenBook(mExcel, "Hybrid Book.xls", "HybridWorkbook", Macros()))

        Assert.Equal({"VSTO Workbook_Open Start", "VSTO Workbook_Open End"}, texts)
        Assert.Equal("CMigratedCode", mKept.GetType().Name)
    End Sub

    <Fact>
    Public Sub OpeningWithoutTheMacroShowsTheError()
        Dim texts = Boxes(Sub() OpenBook(mExcel, "Book1.xls", "HybridWorkbook"))

        ' Without the macro, an error box naming SetVSTOClass comes between the start and end
        ' boxes, so opening still runs to its end.
        Assert.Equal(3, texts.Count)
        Assert.Contains("SetVSTOClass", texts(1))
        Assert.Equal("VSTO Workbook_Open End", texts(2))
    End Sub

    <Fact>
    Public Sub VSTOProcShowsTheWorkbooksText()
        Boxes(Sub() OpenBook(mExcel, "Book1.xls", "HybridWorkbook", Macros()))

        Assert.Equal({"In VSTO Procedure.  Message is:" & vbLf & "Hi"}, Boxes(Sub() mKept.VSTOProc("Hi")))
    End Sub

End Class
