' Holds the Excel Application passed to the constructor in a WithEvents field so its events can be
' handled.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core

Public Class CExcelApp
	Friend WithEvents Application As Microsoft.Office.Interop.Excel.Application

	Public Sub New(ByVal appExcel As Microsoft.Office.Interop.Excel.Application)
		Application = appExcel
	End Sub

End Class
