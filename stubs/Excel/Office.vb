' A stand-in for the Office toolbars that Excel hosts, so that the customizations build and run
' without Office: only the members that they, the example and the tests call.
Namespace Microsoft.Office.Core

    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Enum MsoButtonStyle
        msoButtonCaption = 2
    End Enum

    Public Class DocumentProperty
        Public Property Value As Object
    End Class

    Public Class CommandBars
        Inherits List(Of CommandBar)

        ''' <summary>
        ''' The toolbar with this name; a missing one throws, as in Excel.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Name As String) As CommandBar
            Get
                Item = Find(Function(bar) bar.Name = Name)
                If Item Is Nothing Then Throw New ArgumentException("There is no command bar named " & Name & ".")
            End Get
        End Property

        Public Overloads Function Add(Optional ByVal Name As String = Nothing, Optional ByVal Position As Object = Nothing,
                                      Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBar
            Add = New CommandBar(Me, Name)
            MyBase.Add(Add)
        End Function

        ''' <summary>
        ''' The first control with this tag on any toolbar, or Nothing.
        ''' </summary>
        Public Function FindControl(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing,
                                    Optional ByVal Tag As String = Nothing) As CommandBarButton
            Return SelectMany(Function(bar) bar.Controls).FirstOrDefault(Function(control) control.Tag = Tag)
        End Function

    End Class

    Public Class CommandBar

        Private ReadOnly mBars As CommandBars

        Public ReadOnly Property Name As String
        Public Property Visible As Boolean
        Public ReadOnly Property Controls As New CommandBarControls

        Friend Sub New(ByVal bars As CommandBars, ByVal name As String)
            mBars = bars
            Me.Name = name
        End Sub

        Public Sub Delete()
            mBars.Remove(Me)
        End Sub

    End Class

    Public Class CommandBarControls
        Inherits List(Of CommandBarButton)

        ''' <summary>
        ''' Adds a button, the only kind of control here.
        ''' </summary>
        Public Overloads Function Add(Optional ByVal Type As MsoControlType = MsoControlType.msoControlButton, Optional ByVal Id As Object = Nothing,
                                      Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing,
                                      Optional ByVal Temporary As Object = Nothing) As CommandBarButton
            Add = New CommandBarButton
            MyBase.Add(Add)
        End Function

    End Class

    Public Class CommandBarButton

        Public Property Tag As String
        Public Property Parameter As String
        Public Property Caption As String
        Public Property Style As MsoButtonStyle

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        ''' <summary>
        ''' Clicks the button. Each handler runs on its own: one that throws, such as the handler that
        ''' a closed workbook's code leaves behind, stops neither the others nor the click, as Office
        ''' ignores a failing handler.
        ''' </summary>
        Public Sub Execute()
            If ClickEvent Is Nothing Then Exit Sub
            For Each handler As ClickEventHandler In ClickEvent.GetInvocationList()
                Try
                    handler(Me, False)
                Catch ex As Exception
                End Try
            Next
        End Sub

    End Class

End Namespace
