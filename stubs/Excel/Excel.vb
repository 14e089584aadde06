' A stand-in for Excel and its loader of workbook code, so that the customizations build and run
' without Office: only the members that they, the example and the tests call.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application

        Private mActiveWorkbook As Workbook

        Public ReadOnly Property CommandBars As New Office.Core.CommandBars
        Public ReadOnly Property Workbooks As Workbooks

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return mActiveWorkbook
            End Get
        End Property

        ''' <summary>
        ''' The active workbook's active cell, or Nothing when no workbook is open.
        ''' </summary>
        Public ReadOnly Property ActiveCell As Range
            Get
                Return ActiveWorkbook?.ActiveCell
            End Get
        End Property

        ''' <summary>
        ''' Runs a VBA macro of an open workbook, named as 'Book1.xls'!Name; an unknown one throws.
        ''' </summary>
        Public Function Run(ByVal Macro As String, ByVal Arg1 As Object) As Object
            Dim parts() As String = Macro.Split("!"c)
            Dim book As Workbook = Workbooks.Find(Function(wkb) wkb.Name = parts(0).Trim("'"c))
            Dim procedure As Action(Of Object) = Nothing
            If book Is Nothing OrElse Not book.Macros.TryGetValue(parts(parts.Length - 1), procedure) Then
                Throw New ArgumentException("Cannot run the macro '" & Macro & "'.")
            End If
            procedure(Arg1)
            Return Nothing
        End Function

        Friend Sub Activate(ByVal book As Workbook)
            mActiveWorkbook = book
        End Sub

    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)

        Private ReadOnly mApplication As Application

        Friend Sub New(ByVal application As Application)
            mApplication = application
        End Sub

        ''' <summary>
        ''' Opens a workbook with these custom document properties and VBA macros (name to procedure).
        ''' Where _AssemblyLocation0 (a folder) and _AssemblyName0 (a file in it) name a customization,
        ''' the workbook loads its own copy of that assembly, so that each workbook's code keeps its
        ''' own globals, and calls its VSTOHooks._Startup; then the workbook becomes active and
        ''' raises Open.
        ''' </summary>
        Public Overloads Function Open(ByVal Filename As String, Optional ByVal Properties As IDictionary(Of String, Object) = Nothing,
                                       Optional ByVal Macros As IDictionary(Of String, Action(Of Object)) = Nothing) As Workbook
            Dim book As New Workbook(mApplication, Filename)
            If Properties IsNot Nothing Then
                For Each pair In Properties
                    book.CustomDocumentProperties.Add(pair.Key, New Office.Core.DocumentProperty With {.Value = pair.Value})
                Next
            End If
            If Macros IsNot Nothing Then book.Macros = New Dictionary(Of String, Action(Of Object))(Macros)
            Add(book)
            With book.CustomDocumentProperties
                If .ContainsKey("_AssemblyLocation0") AndAlso .ContainsKey("_AssemblyName0") Then
                    Dim file As String = IO.Path.Combine(.Item("_AssemblyLocation0").Value, .Item("_AssemblyName0").Value)
                    Dim code = System.Reflection.Assembly.Load(IO.File.ReadAllBytes(file))
                    book.Customization = Activator.CreateInstance(code.GetTypes().First(Function(type) type.Name = "VSTOHooks"))
                    book.Customization._Startup(mApplication, book)
                End If
            End With
            book.Activate()
            book.RaiseOpen()
            Return book
        End Function

    End Class

    Public Class Workbook

        Private ReadOnly mApplication As Application

        Public ReadOnly Property Name As String
        ''' <summary>
        ''' Sheet1 to Sheet3, as in a new workbook.
        ''' </summary>
        Public ReadOnly Property Worksheets As New List(Of Worksheet) From {New Worksheet("Sheet1"), New Worksheet("Sheet2"), New Worksheet("Sheet3")}
        Public ReadOnly Property CustomDocumentProperties As New Dictionary(Of String, Office.Core.DocumentProperty)
        ''' <summary>
        ''' The VSTOHooks of this workbook's own copy of its customization, or Nothing.
        ''' </summary>
        Public Property Customization As Object
        Friend Property Macros As New Dictionary(Of String, Action(Of Object))
        Friend ReadOnly Property ActiveCell As New Range

        Public Event Open()

        Friend Sub New(ByVal application As Application, ByVal name As String)
            mApplication = application
            Me.Name = name
        End Sub

        Friend Sub RaiseOpen()
            RaiseEvent Open()
        End Sub

        Public Sub Activate()
            mApplication.Activate(Me)
        End Sub

        ''' <summary>
        ''' Calls _Shutdown while the workbook is still open, then closes it; when it was active, the
        ''' last other open workbook becomes active.
        ''' </summary>
        Public Sub Close()
            If Customization IsNot Nothing Then Customization._Shutdown()
            mApplication.Workbooks.Remove(Me)
            If mApplication.ActiveWorkbook Is Me Then mApplication.Activate(mApplication.Workbooks.LastOrDefault())
        End Sub

    End Class

    Public Class Worksheet

        Public ReadOnly Property CodeName As String
        ''' <summary>
        ''' The embedded controls by name; an unknown name throws.
        ''' </summary>
        Public ReadOnly Property OLEObjects As New Dictionary(Of String, OLEObject)

        Friend Sub New(ByVal codeName As String)
            Me.CodeName = codeName
        End Sub

    End Class

    Public Class OLEObject
        Public Property [Object] As Object
    End Class

    Public Class Range
        Public Property Value As Object
    End Class

End Namespace
