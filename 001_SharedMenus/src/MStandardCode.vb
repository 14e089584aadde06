' Helpers that return the object behind a named OLE control on a sheet, find a sheet of this
' workbook by code name, and rebuild a workbook's assembly path from its custom document
' properties.
Imports Microsoft.Office.Interop
Module MStandardCode
    ''' <summary>
    ''' Returns Nothing when the sheet has no OLE object with this name or the lookup throws.
    ''' </summary>
    Function FindControl(ByVal name As String, ByVal sheet As Excel.Worksheet) As Object

        Dim oleObj As Excel.OLEObject

        Try

            oleObj = sheet.OLEObjects(name)
            FindControl = oleObj.Object

            Exit Function

        Catch ex As Exception

        End Try


        FindControl = Nothing

    End Function
    Public Function FindWorksheetByCodeName(ByVal sCodeName As String) As Excel.Worksheet

        Dim wksWorkSheet As Excel.Worksheet

        ' If no sheet's code name matches, the function falls through and returns Nothing.
        For Each wksWorkSheet In ThisWorkbook.Workbook.Worksheets

            If wksWorkSheet.CodeName = sCodeName Then

                FindWorksheetByCodeName = wksWorkSheet
                Exit Function

            End If

        Next wksWorkSheet

    End Function

    Public Function AssemblyLocation(ByVal wkbWorkbook As Excel.Workbook) _
                                            As String

        Dim iCount As Integer
        Dim sName As String
        Dim sPath As String

        ' The location and name may be split across properties with the suffixes 0 to 3. Missing
        ' parts are skipped, and the rest are joined in order.
        For iCount = 0 To 3
            Try
                sPath = sPath & wkbWorkbook.CustomDocumentProperties("_AssemblyLocation" & CStr(iCount)).Value
            Catch ex As Exception

            End Try
            Try
                sName = sName & wkbWorkbook.CustomDocumentProperties("_AssemblyName" & CStr(iCount)).Value
            Catch ex As Exception
            End Try
        Next iCount

        ' With _AssemblyLocation0 "C:\a" and _AssemblyName0 "b.dll", the result is "C:\a\b.dll".
        ' When neither property exists, the result is just "\".
        AssemblyLocation = sPath & "\" & sName

    End Function

End Module
