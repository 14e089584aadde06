''' <summary>
''' Checks the SharedMenus customization. Workbooks that carry it share one Shared Menus toolbar
''' with a single Toggle Case button. Its first click turns "Abc" to upper case and the next to
''' lower case, so two open workbooks must not toggle twice. The click leaves the cell alone while a
''' workbook without the customization is active. Closing one workbook keeps the toolbar, and
''' closing the last workbook that uses it removes it.
''' </summary>
Public Class SharedMenusTests

    Private ReadOnly mExcel As New Application

    <Fact>
    Public Sub OpeningAddsOneToolbarForAllItsWorkbooks()
        OpenBook(mExcel, "Book1.xls", "SharedMenus")
        OpenBook(mExcel, "Book2.xls", "SharedMenus")

        Dim bar = Assert.Single(mExcel.CommandBars)
        Assert.Equal("Shared Menus", bar.Name)
        Assert.Equal("Toggle Case", Assert.Single(bar.Controls).Caption)
    End Sub

    <Fact>
    Public Sub ToggleCaseTogglesTheActiveCellOnceAndOnlyInItsWorkbooks()
        OpenBook(mExcel, "Book1.xls", "SharedMenus")
        OpenBook(mExcel, "Book2.xls", "SharedMenus")
        mExcel.ActiveCell.Value = "Abc"

        Click(mExcel, "Toggle Case")
        Assert.Equal("ABC", mExcel.ActiveCell.Value)
        Click(mExcel, "Toggle Case")
        Assert.Equal("abc", mExcel.ActiveCell.Value)

        OpenBook(mExcel, "Book3.xls")
        mExcel.ActiveCell.Value = "Abc"
        Click(mExcel, "Toggle Case")
        Assert.Equal("Abc", mExcel.ActiveCell.Value)
    End Sub

    <Fact>
    Public Sub ClosingKeepsTheToolbarUntilTheLastWorkbookThatUsesIt()
        Dim book1 = OpenBook(mExcel, "Book1.xls", "SharedMenus")
        mExcel.ActiveCell.Value = "Hello"
        OpenBook(mExcel, "Book2.xls", "SharedMenus").Close()

        Assert.Single(mExcel.CommandBars)
        Click(mExcel, "Toggle Case")
        Assert.Equal("HELLO", mExcel.ActiveCell.Value)

        OpenBook(mExcel, "Book3.xls")
        book1.Close()
        Assert.Empty(mExcel.CommandBars)
    End Sub

End Class
