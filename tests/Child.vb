''' <summary>
''' Started by Work.RunChild: shows the program's form in this process, answers its dialogs with
''' the answers given after the job's name, and does the job. A job that ends the program ends
''' this process before "returned" is printed.
''' </summary>
Module Child
    <STAThread()>
    Sub Main(ByVal args() As String)
        DialogAnswers.Echo = True
        Using answers As New DialogAnswers(args.Skip(1).ToArray())
            Dim form As Global.import.importForm = ShowForm()
            If args(0) = "exit" Then form.Button1.PerformClick()
            If args(0) = "import" Then
                form.BrowseBut.PerformClick()
                form.OkImportBut.PerformClick()
            End If
            Console.WriteLine("returned")
        End Using
    End Sub
End Module
