Option Strict Off
Option Explicit On


Module MStandardCode

    Public Function FindControl(ByVal name As String, ByVal sheet As Microsoft.Office.Interop.Excel.Worksheet) As Object
        Dim oc As Microsoft.Office.Interop.Excel.OLEObject

        ' Any failure, such as an unknown control name, returns Nothing rather than raising an
        ' error.
        Try
            oc = sheet.OLEObjects(name)
            ' Returns the embedded control itself, not its OLEObject container.
            FindControl = oc.Object
        Catch ex As Exception
            FindControl = Nothing
        End Try
    End Function


    ' Public Function Name : FindWorksheetByCodeName
    ' Description          : This function will take a codename and return
    '                      : the sheet object with that code name
    ' Arguments            : sCodeName - code name of the sheet to be found
    ' Returns              : The Worksheet oject, or nothing if not found
    ' Date                 : 23/12/2003
    Public Function FindWorksheetByCodeName(ByVal sCodeName As String) As Microsoft.Office.Interop.Excel.Worksheet
        Dim wks As Microsoft.Office.Interop.Excel.Worksheet

        ' Needs ThisWorkbook to be set. Returns Nothing when no sheet matches, and the match is
        ' case-sensitive.
        For Each wks In ThisWorkbook.Workbook.Worksheets
            If wks.CodeName = sCodeName Then
                FindWorksheetByCodeName = wks
                Exit Function
            End If
        Next wks

    End Function

End Module
