' Finds the shared menu button by its tag and handles its clicks. When this add-in's workbook is
' the active one, a click flips the active cell between upper and lower case.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel

Public Class CControlEvents
    Private WithEvents btnButton As Microsoft.Office.Core.CommandBarButton

    Public Sub New()

        ' FindControl returns the first control carrying this tag, so SetUpMenus must have created
        ' the button first. If no button is found, btnButton stays Nothing and no clicks are
        ' handled.
        btnButton = ExcelApp.Application.CommandBars.FindControl(, , gsMENU_TAG)

    End Sub
    
    Private Sub btnButton_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnButton.Click

        If Ctrl.Tag = gsMENU_TAG Then
            ' The button is shared with other workbooks, so a click acts only while this workbook
            ' is active.
            If ExcelApp.Application.ActiveWorkbook Is ThisWorkbook.Workbook Then

                Select Case Ctrl.Parameter

                    Case gsMENU_TOGGLE
                        Try

                            With ExcelApp.Application.ActiveCell

                                ' "abc" differs from its upper case, so it becomes "ABC". "ABC"
                                ' equals its upper case, so it becomes "abc". Any error is
                                ' swallowed below.
                                .Value = IIf(.Value = UCase(.Value), LCase(.Value), UCase(.Value))

                            End With
                        Catch ex As Exception

                        End Try

                End Select
            End If
        End If

    End Sub
End Class
