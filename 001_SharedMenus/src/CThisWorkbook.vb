Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Public Class CThisWorkbook

    Friend WithEvents Workbook As Excel.Workbook

    Public Sub New(ByVal wkbWorkbook As Excel.Workbook)

        Me.Workbook = wkbWorkbook

    End Sub

    'The Open method occurs most of the times when an add-in is launched, thusly:
    Private Sub Workbook_Open() Handles Workbook.Open

        ' The toolbar must exist before CControlEvents is built, because its constructor looks up
        ' the button by tag.
        SetUpMenus()

        gclsControlEvents = New CControlEvents

    End Sub

    ''' <summary>
    ''' Called from VSTOHooks._Shutdown; the toolbar is kept while another open workbook uses this
    ''' assembly.
    ''' </summary>
    Public Sub ShutDown()

        RestoreMenus()

    End Sub


End Class
