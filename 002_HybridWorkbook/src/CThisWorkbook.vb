Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core

Public Class CThisWorkbook
    ''' <summary>
    ''' WithEvents is required for the Handles Workbook.Open clause below.
    ''' </summary>
    Friend WithEvents Workbook As Microsoft.Office.Interop.Excel.Workbook

    Public Sub New(ByVal wkbWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        Workbook = wkbWorkbook
    End Sub
    ' Workbook Event - Workbook Opens Event
    Private Sub Workbook_Open() Handles Workbook.Open
        '--------------------------------------------------------------------------
        'Description:   This event is fired when the workbook open - it hooks up
        '               the VSTO class and calls the standard procedures to hook
        '               up the VSTO events.
        '
        'Inputs:        nothing
        'Outputs:       nothing
        '--------------------------------------------------------------------------
        MsgBox("VSTO Workbook_Open Start")

        ' Set up the Application Wrapper so that it uses the events of the 
        ' application object
        ' Create the new class instance
        gclsMigratedCode = New CMigratedCode

        ' The name is quoted so names with spaces still resolve, e.g. 'My Book.xls'!SetVSTOClass.
        ' This relies on ExcelApp being set before the workbook opens.
        Try
            ' Call the service procedure in modStandardCode to link them together.
            ExcelApp.Application.Run("'" & Workbook.Name & "'!SetVSTOClass", gclsMigratedCode)
        Catch ex As Exception
            ' A failed link is only reported, so the open handler always reaches its end message.
            MsgBox(ex.Message)
        End Try

        MsgBox("VSTO Workbook_Open End")
    End Sub
    ' Procedure       : ShutDown
    ' Description     : Manual Call to get objects to shut down so that all
    '                   doesn't vanish behind us as Excel is destroyed.
    ' Called by       : VSTOHooks _Shutdown
    ' Calls           : Nothing
    ' Parameters      : None
    Public Sub ShutDown()
    End Sub

End Class
