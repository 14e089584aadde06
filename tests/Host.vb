<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays the user at Excel through the stand-in: workbooks open as Excel opens them, with the
''' customizations that lie beside the tests.
''' </summary>
Module Host

    Function OpenBook(ByVal excel As Application, ByVal name As String, Optional ByVal customization As String = Nothing,
                      Optional ByVal macros As IDictionary(Of String, Action(Of Object)) = Nothing) As Workbook
        Dim properties As New Dictionary(Of String, Object)
        If customization IsNot Nothing Then
            properties("_AssemblyLocation0") = AppDomain.CurrentDomain.BaseDirectory
            properties("_AssemblyName0") = customization & ".dll"
        End If
        Return excel.Workbooks.Open(name, properties, macros)
    End Function

    Sub Click(ByVal excel As Application, ByVal caption As String)
        excel.CommandBars.SelectMany(Function(bar) bar.Controls).First(Function(button) button.Caption = caption).Execute()
    End Sub

    ''' <summary>
    ''' Calls a function of MStandardCode in the workbook's own copy of its customization.
    ''' </summary>
    Function CallStandardCode(ByVal book As Workbook, ByVal name As String, ParamArray args() As Object) As Object
        Dim code As Reflection.Assembly = book.Customization.GetType().Assembly
        Return code.GetTypes().First(Function(type) type.Name = "MStandardCode").GetMethod(name).Invoke(Nothing, args)
    End Function

    ''' <summary>
    ''' Runs the action and returns the text of each message box that it shows, closing each one.
    ''' </summary>
    Function Boxes(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each box In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
                        texts.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box))
                        box.Close()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

End Module
