' Creates the shared command bar and its toggle-case button when they are missing. At shutdown it
' deletes the bar, but only if no other open workbook reports the same assembly location.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Module MCommandBars

    Public Sub SetUpMenus()

        Dim cbrCmdBar As CommandBar
        Dim btnButton As CommandBarButton

        Try
            ' Looking up a bar by a name that does not exist throws, so the Catch block is the
            ' creation path. An existing bar is reused as it is.
            cbrCmdBar = ExcelApp.Application.CommandBars(gsMENU_NAME)

        Catch ex As Exception

            ' The last argument makes the bar temporary, so Excel does not keep it after closing.
            cbrCmdBar = ExcelApp.Application.CommandBars.Add(gsMENU_NAME, , , True)

            cbrCmdBar.Visible = True

            btnButton = cbrCmdBar.Controls.Add(MsoControlType.msoControlButton, , , , True)

            With btnButton

                .Parameter = gsMENU_TOGGLE
                ' CControlEvents finds the button by this Tag and chooses its action by Parameter.
                .Tag = gsMENU_TAG

                .Caption = "Toggle Case"

                .Style = MsoButtonStyle.msoButtonCaption

            End With

        End Try

    End Sub

    Public Sub RestoreMenus()

        Dim wkbWorkbook As Excel.Workbook
        Dim strAssemblyLocation As String

        strAssemblyLocation = MStandardCode.AssemblyLocation(ThisWorkbook.Workbook)

        ' If another workbook loads the same assembly, leave the bar in place for it.
        For Each wkbWorkbook In ExcelApp.Application.Workbooks

            If wkbWorkbook IsNot ThisWorkbook.Workbook Then

                If MStandardCode.AssemblyLocation(wkbWorkbook) = strAssemblyLocation Then

                    Exit Sub

                End If

            End If

        Next wkbWorkbook

        Try
            ' Any error is ignored, for example when the bar has already been deleted.
            ExcelApp.Application.CommandBars(gsMENU_NAME).Delete()
        Catch ex As Exception

        End Try

    End Sub

End Module
