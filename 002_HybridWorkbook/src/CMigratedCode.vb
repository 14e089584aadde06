' Exposes a COM-visible class whose VSTOProc shows its text in a message box; Workbook_Open
' creates one and hands it to a workbook macro.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

<ComClass("AB1B282E-F015-4FF4-B4C7-DAC57A318867", "CEBA2C5D-D286-43E0-B8D5-A5C4525C6301", "856AE29A-455C-4693-93CB-C51D5CBDA2CE")> _
Public Class CMigratedCode

    Public Const ClassId As String = "AB1B282E-F015-4FF4-B4C7-DAC57A318867"
    Public Const InterfaceId As String = "CEBA2C5D-D286-43E0-B8D5-A5C4525C6301"
    Public Const EventsId As String = "856AE29A-455C-4693-93CB-C51D5CBDA2CE"

    ''' <summary>
    ''' COM clients need a public parameterless constructor to create the class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub VSTOProc(ByVal sText As String)
        MsgBox("In VSTO Procedure.  Message is:" & vbLf & sText)
    End Sub

End Class
