' Shared state: the Excel wrappers and the class instance that Workbook_Open creates.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core

Module MGlobals

    Friend ExcelApp As CExcelApp
    Friend ThisWorkbook As CThisWorkbook
    Public gclsMigratedCode As CMigratedCode

End Module
