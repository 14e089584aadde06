' Entry points that build the global wrappers at startup and, at shutdown, restore the menus
' before clearing those wrappers.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class VSTOHooks

    Friend Const msAssemblyName As String = "SharedMenus"

    Public Sub _Startup(ByVal application As Object, ByVal workbook As Object)

        MGlobals.ExcelApp = New CExcelApp(application)
        MGlobals.ThisWorkbook = New CThisWorkbook(workbook)

    End Sub

    Public Sub _Shutdown()

        ' This call must come before the globals are cleared, because RestoreMenus reads ExcelApp
        ' and ThisWorkbook.
        MGlobals.ThisWorkbook.ShutDown()

        MGlobals.ExcelApp = Nothing
        MGlobals.ThisWorkbook = Nothing

    End Sub

End Class
