Imports Microsoft.Office.Interop
Module MGlobals

    'The shared menu article can be found here - https://support.microsoft.com/en-us/kb/211612

    Public Const gsMENU_NAME As String = "Shared Menus"
    ''' <summary>
    ''' Shared by every workbook using this add-in; the button is found and checked by this tag.
    ''' </summary>
    Public Const gsMENU_TAG As String = "tgSharedMenus"

    Public Const gsMENU_TOGGLE As String = "ToggleCase"

    Public gclsControlEvents As CControlEvents

    ''' <summary>
    ''' Set in VSTOHooks._Startup and cleared in _Shutdown.
    ''' </summary>
    Friend ExcelApp As CExcelApp
    Friend ThisWorkbook As CThisWorkbook

End Module
