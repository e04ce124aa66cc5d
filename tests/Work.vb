''' <summary>
''' A scratch working folder like the main program's, made new for each test, and the ways the
''' tests run the program's jobs in it.
''' </summary>
Friend Module Work
    Private ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)

    ''' <summary>
    ''' Makes a working folder, changes into it and writes Util.fil choosing computer 01 and the
    ''' given company, whose folder (relative to the working folder) gets catnames.fil when
    ''' valid is set.
    ''' </summary>
    Public Function NewFolder(ByVal company As Integer, ByVal name As String, ByVal folder As String, Optional ByVal valid As Boolean = True) As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "import-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, folder))
        ChDir(root)
        Dim util As String = " " & Space(15) & "01" & company & "0"
        For i As Integer = 1 To 5
            util &= If(i = company, name, "").PadRight(25) & If(i = company, folder, "").PadRight(100)
        Next
        WriteText("Util.fil", util.PadRight(704))
        If valid Then WriteText(Path.Combine(folder, "catnames.fil"), "")
        Return root
    End Function

    ''' <summary>Writes the PIN record of computer 01 into the company folder.</summary>
    Public Sub WritePin(ByVal folder As String, ByVal master As String, ByVal change As String)
        WriteText(Path.Combine(folder, "pinSetup01.fil"), (master.PadRight(4) & Space(40) & change.PadRight(4)).PadRight(250))
    End Sub

    Public Sub WriteText(ByVal name As String, ByVal text As String)
        File.WriteAllBytes(name, Latin1.GetBytes(text))
    End Sub

    ''' <summary>
    ''' The bytes of binary record fields as text: strings as they are, numbers as Random-mode
    ''' files hold them.
    ''' </summary>
    Public Function Binary(ByVal ParamArray values() As Object) As String
        Using bytes As New MemoryStream(), writer As New BinaryWriter(bytes)
            For Each value As Object In values
                If TypeOf value Is String Then writer.Write(Latin1.GetBytes(CStr(value))) Else writer.Write(value)
            Next
            writer.Flush()
            Return Latin1.GetString(bytes.ToArray())
        End Using
    End Function

    Public Function ReadText(ByVal name As String) As String
        Return Latin1.GetString(File.ReadAllBytes(name))
    End Function

    ''' <summary>
    ''' Shows the program's form, its default instance on this thread, which runs
    ''' importForm_Load.
    ''' </summary>
    Public Function ShowForm() As importForm
        Dim form As importForm = Global.import.My.MyProject.Forms.importForm
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Runs a job on a new thread of its own, as the program runs its form, so that each test
    ''' gets new default form instances. A job that hangs fails after a minute.
    ''' </summary>
    Public Sub OnUiThread(ByVal job As Action)
        Dim failure As Exception = Nothing
        Dim thread As New Threading.Thread(Sub()
                                               Try
                                                   job()
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                           End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        If Not thread.Join(TimeSpan.FromMinutes(1)) Then Throw New TimeoutException("The job did not return.")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Runs a job through Child.Main in a child process in the current folder, for jobs that end
    ''' the program. Returns its exit code and what it printed.
    ''' </summary>
    Public Function RunChild(ByVal ParamArray args() As String) As (ExitCode As Integer, Output As String)
        Dim start As New ProcessStartInfo("mono", String.Join(" ", {New Uri(GetType(Work).Assembly.CodeBase).LocalPath}.Concat(args).Select(Function(a) """" & a & """")))
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.WorkingDirectory = CurDir()
        Using child As Process = Process.Start(start)
            Dim output As String = child.StandardOutput.ReadToEnd()
            child.WaitForExit()
            Return (child.ExitCode, output)
        End Using
    End Function
End Module
