''' <summary>
''' Drives importForm through its load, browse, step 2, help key and exit paths, checking the
''' folder, title and dialog text each one sets. Jobs that leave the program running go through
''' OnUiThread, with DialogAnswers answering each dialog in order. Jobs that end the program go
''' through RunChild, where a missing "returned" line shows the program ended before Child.Main
''' could print it. Each test starts with NewFolder, which changes into a new working folder, so
''' every path here is relative to it.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub StartSetsCompanyFolderNameTitleAndHeader()
        ' Company 2 is chosen, so the second of Util.fil's five company slots carries the name and
        ' the folder shop2.
        NewFolder(2, "Second Shop", "shop2")
        OnUiThread(Sub()
                       ' Loading shows two dialogs: the first takes OK, and the second gets 7
                       ' typed in as the year start month.
                       Using answers As New DialogAnswers("OK", "OK=7")
                           Dim form As importForm = ShowForm()
                           Dim folder As String = "shop2" & Path.DirectorySeparatorChar
                           Assert.Equal(folder, NetPath)
                           Assert.Equal("Second Shop", bizName)
                           Assert.Equal(folder & " Import - Second Shop / Company No. 2", form.Text)
                           Assert.Equal("Import old Data to Second Shop Company 2", form.headerLabel.Text)
                           ' A folder with no PIN record written asks for no master PIN, unlike
                           ' MasterPinGoesOnOnlyWithTheRightPin.
                           Assert.Equal(2, answers.Seen.Count)
                           ' The PIN file of computer 01 is opened in the company folder.
                           Assert.True(File.Exists(Path.Combine("shop2", "pinSetup01.fil")))
                       End Using
                   End Sub)
        ' A Util.fil that another program keeps locked is reported after the retries.
        Using held As New FileStream("Util.fil", FileMode.Open, FileAccess.Read, FileShare.None)
            OnUiThread(Sub()
                           Using answers As New DialogAnswers("OK")
                               ' With the file held under FileShare.None, loadNoPath cannot open
                               ' it and shows exactly one message.
                               loadNoPath("Util.fil", 0, 1, 2, utln)
                               Assert.Contains(": Util.fil Record could not be loaded  75", answers.Seen.Single())
                           End Using
                       End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub WrongCompanyFolderAsksAndYesLeavesNetPathEmptyNoEnds()
        ' With valid False the folder gets no catnames.fil, which makes the company folder count
        ' as wrong.
        NewFolder(1, "Shop", "nofolder", valid:=False)
        OnUiThread(Sub()
                       ' Yes accepts the empty network path, and the two OK answers close the
                       ' notices that follow it.
                       Using answers As New DialogAnswers("Yes", "OK", "OK", "OK=7")
                           ShowForm()
                           Assert.Equal("", NetPath)
                           Assert.StartsWith("Invalid Path or Network Path: ", answers.Seen(0))
                           Assert.Contains("Network path has been set but not saved", answers.Seen(1))
                       End Using
                   End Sub)
        ' Answering No ends the program, so it runs in a child process, and it ends with exit code
        ' 0 after the first dialog.
        Dim ended = RunChild("load", "No", "OK", "OK=7")
        Assert.Equal(0, ended.ExitCode)
        Assert.StartsWith("Invalid Path or Network Path: ", ended.Output)
        Assert.DoesNotContain("returned", ended.Output)
    End Sub

    <Fact>
    Public Sub MasterPinGoesOnOnlyWithTheRightPin()
        NewFolder(1, "Shop", "shop")
        WritePin("shop", "1234", "1")
        Dim right = RunChild("load", "OK", "OK=1234", "OK=7")
        Assert.Contains("Master Pin", right.Output.Split({vbLf}, StringSplitOptions.None)(1))
        Assert.Contains("Year Start", right.Output)
        Assert.Contains("returned", right.Output)
        ' A wrong PIN or Cancel makes PasswordForm set password to 0, and the program ends before
        ' the year start prompt.
        For Each refused As String In {"OK=9999", "Cancel"}
            Dim ended = RunChild("load", "OK", refused, "OK=7")
            Assert.Equal(0, ended.ExitCode)
            Assert.DoesNotContain("Year Start", ended.Output)
            Assert.DoesNotContain("returned", ended.Output)
        Next
    End Sub

    <Fact>
    Public Sub BrowseTakesTheFolderOfTheChosenFileAndCancelKeepsIt()
        Dim root As String = NewFolder(1, "Shop", "shop")
        Dim old As String = Path.Combine(root, "old")
        Directory.CreateDirectory(old)
        WriteText(Path.Combine(old, "GARRONEX.DAT"), "")
        WriteText(Path.Combine(old, "lhead.fil"), "")
        WriteText(Path.Combine(old, "other.fil"), "")
        OnUiThread(Sub()
                       ' Open types the full path into the file dialog, and the last answer,
                       ' Cancel, goes to the second browse.
                       Using answers As New DialogAnswers("OK", "OK=7", "Open=" & Path.Combine(old, "GARRONEX.DAT"), "Cancel")
                           Dim form As importForm = ShowForm()
                           form.BrowseBut.PerformClick()
                           Dim folder As String = old & Path.DirectorySeparatorChar
                           Assert.Equal(folder, frompath)
                           Assert.Equal(folder, form.FPathbox.Text)
                           ' The list's pattern leaves out other.fil, and names are sorted without
                           ' regard to case.
                           Assert.Equal({"GARRONEX.DAT", "lhead.fil"}, form.FileListBox1.Items.Cast(Of String))
                           ' A cancelled browse adds a fourth dialog but keeps the frompath the
                           ' first browse set.
                           form.BrowseBut.PerformClick()
                           Assert.Equal(4, answers.Seen.Count)
                           Assert.Equal(folder, frompath)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Step2PointsAtTheOldVersionFolderAndReportsAProgramThatCannotStart()
        NewFolder(1, "Shop", "shop")
        OnUiThread(Sub()
                       Using answers As New DialogAnswers("OK", "OK=7", "OK")
                           Dim form As importForm = ShowForm()
                           ' Step 2 disables its own button, points frompath at the old version
                           ' folder and tries to start OldVerIn.exe there. That start fails, and
                           ' the third OK closes the message about it.
                           form.oldverBut.PerformClick()
                           Assert.False(form.oldverBut.Enabled)
                           Assert.Equal("C:\BW12Data\", frompath)
                           Assert.Equal("C:\BW12Data\", form.FPathbox.Text)
                           Assert.EndsWith(": PROGRAM FILE COULD NOT LOAD C:\BW12Data\OldVerIn.exe", answers.Seen.Last())
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub F1OpensTheHelpPageOfTheWorkingFolder()
        NewFolder(1, "Shop", "shop")
        OnUiThread(Sub()
                       Using answers As New DialogAnswers("OK", "OK=7", "OK")
                           Dim form As importForm = ShowForm()
                           ' F1 reaches the focused path box as a key-down message, and KeyPreview passes
                           ' it to the form first.
                           Dim keyDown As Message = Message.Create(form.FPathbox.Handle, &H100, New IntPtr(Keys.F1), IntPtr.Zero)
                           ' WndProc is protected, so reflection calls it and hands the box the
                           ' message at once.
                           GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(form.FPathbox, {keyDown})
                           Application.DoEvents()
                           Assert.Equal(3, answers.Seen.Count)
                           ' The help path joins the current folder and help\setup.htm with
                           ' backslashes, whatever the platform's separator.
                           Assert.EndsWith(": HELP FILES COULD NOT LOAD " & CurDir() & "\help\setup.htm", answers.Seen.Last())
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        NewFolder(1, "Shop", "shop")
        ' "exit" makes Child click Button1, which ends the program after the two load dialogs.
        Dim ended = RunChild("exit", "OK", "OK=7")
        Assert.Equal(0, ended.ExitCode)
        Assert.Contains("Year Start", ended.Output)
        Assert.DoesNotContain("returned", ended.Output)
    End Sub
End Class
