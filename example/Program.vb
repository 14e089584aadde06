''' <summary>
''' Plays the host and the user at Excel through the stand-in: reads one action a line from
''' standard input and, after each, prints what Excel would show.
''' </summary>
Module Program

    Private ReadOnly mExcel As New Application
    ''' <summary>
    ''' What each workbook's SetVSTOClass macro kept, by workbook name.
    ''' </summary>
    Private ReadOnly mKept As New Dictionary(Of String, Object)

    Sub Main()
        Dim line As String = Console.ReadLine()
        Do Until line Is Nothing
            Dim verb As String = line.Split(" "c)(0)
            Dim text As String = line.Substring(verb.Length).Trim()
            Try
                Select Case verb
                    Case "open" : Open(text.Split(" "c))
                    Case "activate" : Book(text).Activate()
                    Case "type" : mExcel.ActiveCell.Value = text
                    Case "click" : mExcel.CommandBars.SelectMany(Function(bar) bar.Controls).First(Function(button) button.Caption = text).Execute()
                    Case "close" : Book(text).Close()
                    Case "vba" : mKept(mExcel.ActiveWorkbook.Name).VSTOProc(text)
                    Case Else : Console.WriteLine("Unknown action: " & line)
                End Select
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            Show()
            line = Console.ReadLine()
        Loop
    End Sub

    ''' <summary>
    ''' Opens workbook words(0); words(1), where given, names the customization that it carries.
    ''' </summary>
    Private Sub Open(ByVal words() As String)
        Dim properties As New Dictionary(Of String, Object)
        Dim macros As New Dictionary(Of String, Action(Of Object))
        If words.Length > 1 Then
            properties("_AssemblyLocation0") = AppDomain.CurrentDomain.BaseDirectory
            properties("_AssemblyName0") = words(1) & ".dll"
            If words(1) = "HybridWorkbook" Then macros("SetVSTOClass") = Sub(code) mKept(words(0)) = code
        End If
        mExcel.Workbooks.Open(words(0), properties, macros)
    End Sub

    Private Function Book(ByVal name As String) As Workbook
        Book = mExcel.Workbooks.Find(Function(wkb) wkb.Name = name)
        If Book Is Nothing Then Throw New ArgumentException("No open workbook named " & name & ".")
    End Function

    Private Sub Show()
        Console.WriteLine("Workbooks: " & String.Join(", ", mExcel.Workbooks.Select(
            Function(wkb) wkb.Name & If(wkb Is mExcel.ActiveWorkbook, " (active)", ""))))
        Console.WriteLine("Active cell: " & mExcel.ActiveCell?.Value)
        For Each bar In mExcel.CommandBars
            Console.WriteLine("Command bar " & bar.Name & ": " & String.Join(", ", bar.Controls.Select(Function(button) button.Caption)))
        Next
        Console.WriteLine()
    End Sub

End Module
