' Holds the Excel Application that module code reaches through the ExcelApp global.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Public Class CExcelApp

    Friend WithEvents Application As Excel.Application

    Public Sub New(ByVal appExcel As Excel.Application)

        Me.Application = appExcel

    End Sub

End Class
