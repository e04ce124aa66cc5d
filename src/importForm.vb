''' <summary>
''' Imports data from an older installation into the folder of the company chosen in Util.fil. On
''' load the form picks that company's NetPath and name, sets frompath to c:\, may demand a master
''' pin and sets the tax year. The import button runs a fixed sequence of file patterns through
''' FileListBox1 and hands each matching file to an RWmod routine, with a destination name built
''' from NetPath. It then copies garronex.dat and the docman and Pictures folders, and ends the
''' application. Load, Browse or the old-version button set frompath, and the import reads it.
''' </summary>
Public Class importForm
    Private Sub importForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Util.fil has to be loaded first, because the rest of this handler reads the computer
        ' number, the company number and the paths from Utilfile0.
        RWmod.loadNoPath("Util.fil", 0, 1, 2, utln)
        computer = Trim(Utilfile0.ComputerNum0)

        ' Val turns the stored company number into a number. A value outside 1 to 5, or a text
        ' value that gives 0, matches none of these branches, so LoadNetPath is not called and
        ' NetPath and bizName keep whatever they held before.
        If Val(Utilfile0.CompanyNum0) = 1 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath10))
            RWmod.bizName = Trim(Utilfile0.Bname10)
        End If
        If Val(Utilfile0.CompanyNum0) = 2 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath20))
            RWmod.bizName = Trim(Utilfile0.Bname20)
        End If
        If Val(Utilfile0.CompanyNum0) = 3 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath30))
            RWmod.bizName = Trim(Utilfile0.Bname30)
        End If
        If Val(Utilfile0.CompanyNum0) = 4 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath40))
            RWmod.bizName = Trim(Utilfile0.Bname40)
        End If
        If Val(Utilfile0.CompanyNum0) = 5 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath50))
            RWmod.bizName = Trim(Utilfile0.Bname50)
        End If
        Me.Text = NetPath & " Import - " & Trim(RWmod.bizName) & " / Company No. " & Utilfile0.CompanyNum0
        headerLabel.Text = "Import old Data to " & Trim(RWmod.bizName) & " Company " & Utilfile0.CompanyNum0
        ' Only slots 1 to 5 of group0 are filled here, so the labels are indexed from 1 and slot 0
        ' is left alone.
        group0(1) = "General"
        group0(2) = "Sales"
        group0(3) = "Capital"
        group0(4) = "Other"
        group0(5) = "Taxes"
        RWmod.winxp = Val(Utilfile0.windowsXP0)
        Dim di As System.IO.DirectoryInfo
        di = New System.IO.DirectoryInfo("c:\")
        ' If c:\ is missing, the user is warned and frompath keeps its earlier value, which is
        ' still assigned to FileListBox1.Path below.
        If di.Exists = False Then
            MsgBox("No C: Drive was found import may not be able to be done ", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)
        Else
            frompath = "c:\"
        End If
        FileListBox1.Path = frompath
        ' The list shows only GARRONEX.DAT and lhead.fil, so the user can see whether the chosen
        ' folder holds data to import.
        FileListBox1.Pattern = "GARRONEX.DAT;lhead.fil"
        ' The pin setup file is named per computer. For example, computer "3" reads pinSetup3.fil.
        RWmod.loadone("pinSetup" & computer & ".fil", 0, 1, 26, pinsetupln)
        Panel1.Left = 203
        Panel1.Top = 129
        System.Windows.Forms.Application.DoEvents()
        ' password is set to 1 before the dialog opens. If it comes back as 0, the whole
        ' application ends at once instead of only closing this form.
        If Val(pinSetup0.pinChange0) <> 0 Then
            PasswordForm.Label2.Text = "GarroNex Master Pin"
            password = 1
            PasswordForm.ShowDialog()

            If password = 0 Then
                End
            End If
        End If

        ' TaxYearSet runs last. The sales steps of the import use taxyear to build their target
        ' file names.
        Call TaxYearSet()
    End Sub


    Private Sub OkImportBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkImportBut.Click
        ' Both buttons are disabled because the DoEvents calls during the import keep handling
        ' clicks, and a second click could restart the import or change frompath in the middle of
        ' a run.
        OkImportBut.Enabled = False
        BrowseBut.Enabled = False

        Panel1.Visible = True
        ' From here on, a failing step is marked in notCopied at lerr and the import carries on
        ' with the next statement; the converters mark their own failures.
        On Error GoTo lerr

        FileListBox1.Pattern = "ACTNAM.AB1"
        Dim i As Integer
        ' Every step uses the same pattern: set Pattern, then select each item in turn so that
        ' FileListBox1.Text returns that file name. If no file matches, the loop body never runs.
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.custFiles(frompath & Trim(FileListBox1.Text), NetPath & "ANamedata.bw1", 0, 400, custln)
        Next i
        ProgressBar1.Value = 10
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        FileListBox1.Pattern = "ACT*.AB6"

        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' Only three exact names among the ACT*.AB6 matches are converted, each to its own
            ' destination with its own numbers. Any other match is skipped.
            If UCase(Trim(FileListBox1.Text)) = "ACTNOTE.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "ANameMemo.bw1", 2, 250, 256)
            End If
            If UCase(Trim(FileListBox1.Text)) = "ACTNOTE2.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "ANameNote.bw1", 3, 2000, 2000)
            End If
            If UCase(Trim(FileListBox1.Text)) = "ACTBANK.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "ANamebank.bw1", 4, 85, 128)
            End If
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 20
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        'Ledger
        FileListBox1.Pattern = "??-????.ab0"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' Rub keeps the name up to and including the dot. For example, 01-0001.ab0 gives
            ' "01-0001.", and the target becomes 01-0001.led.
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".") + 1))
            RWmod.LOADFiles(frompath & Trim(FileListBox1.Text), NetPath & Trim(Rub) & "led", ledOldLn, ledln)
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 30
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        FileListBox1.Pattern = "CATEGORY.FIL"

        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' GSTCODE.FIL is always passed from frompath together with CATEGORY.FIL, and both go
            ' into the single catnames.fil.
            RWmod.LOADcats(frompath & "GSTCODE.FIL", frompath & Trim(FileListBox1.Text), NetPath & "catnames.fil", 0, OldCatln, lnGCode, catln)
            System.Windows.Forms.Application.DoEvents()
        Next i
        'bank

        FileListBox1.Pattern = "abksetup.fil"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.LOADbanks(frompath & Trim(FileListBox1.Text), NetPath & "bank.fil", 0, 1000, bkln)
            System.Windows.Forms.Application.DoEvents()
        Next i

        FileListBox1.Pattern = "????stk.ab6"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' The target uses the first four characters of the name. For example, ABCDstk.ab6
            ' writes ABCDstart.led.
            RWmod.loadstocktots(frompath & Trim(FileListBox1.Text), NetPath & Mid(Trim(FileListBox1.Text), 1, 4) & "start.led", 0, 15, 15)
            System.Windows.Forms.Application.DoEvents()
        Next i
        FileListBox1.Pattern = "????Rec.ab6"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' The ????Rec.ab6 files write to the same ????start.led name as the stock step above.
            ' For a shared prefix, both steps target one file, and the stock step runs first.
            RWmod.loadbanktots(frompath & Trim(FileListBox1.Text), NetPath & Mid(Trim(FileListBox1.Text), 1, 4) & "start.led", 0, 288, 15)
            System.Windows.Forms.Application.DoEvents()
        Next i

        FileListBox1.Pattern = "lhead.fil"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.loadLhead(frompath & Trim(FileListBox1.Text), NetPath & "lhead1.fil", 0, 142, 192)
        Next i
        ProgressBar1.Value = 35
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        FileListBox1.Pattern = "CREDNAM.AB1"

        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.suppFiles(frompath & Trim(FileListBox1.Text), NetPath & "SNamedata.bw1", 0, 400, Scustln)
            System.Windows.Forms.Application.DoEvents()
        Next i

        FileListBox1.Pattern = "credrec.ab0"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' credrec.ab0 always becomes credrec.led in NetPath, using the old and new record
            ' lengths credOldLn and credln.
            RWmod.credFiles(frompath & Trim(FileListBox1.Text), NetPath & "credrec.led", 0, credOldLn, credln)
            System.Windows.Forms.Application.DoEvents()
        Next i

        ProgressBar1.Value = 40
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        FileListBox1.Pattern = "CR??????.AB6"

        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' CREDNOTE.AB6 and CRDNOTE2.AB6 both match CR??????.AB6. They use selector values 0
            ' and 1, while the customer files above use 2 to 4.
            If UCase(Trim(FileListBox1.Text)) = "CREDNOTE.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "SNameMemo.bw1", 0, 250, 256)
            End If
            If UCase(Trim(FileListBox1.Text)) = "CRDNOTE2.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "SNameNote.bw1", 1, 2000, 2000)
            End If
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 45
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        FileListBox1.Pattern = "*.dmf"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' As with the ledgers, the dot is kept in Rub. For example, X.dmf becomes X.bdf.
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".") + 1))
            RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & Trim(Rub) & "bdf", 5, 175, DocLN)
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 50
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        FileListBox1.Pattern = "?invtop.iv1"

        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' The single leading character ties each header file to its matching lines file. For
            ' example, Ainvtop.iv1 reads Ainvtop.iv1 and Ainvbot.iv1 and writes one Ainvtop.iv4.
            Rub = Mid(Trim(FileListBox1.Text), 1, 1)
            RWmod.invtopLOAD(frompath & Trim(Rub) & "invtop.iv1", frompath & Trim(Rub) & "invbot.iv1", NetPath & Trim(Rub) & "invtop.iv4", Trim(Rub), 192, 2644, IvTopLn)
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 60
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        FileListBox1.Pattern = "?invbot2.iv1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Mid(Trim(FileListBox1.Text), 1, 1)
            RWmod.invbot2LOAD(frompath & Trim(Rub) & "invbot2.iv1", NetPath & Trim(Rub) & "invbot2.iv4", Trim(Rub), 7140, Ivbot2Ln)
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 70
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        ' -------------------------------------------------------------------
        FileListBox1.Pattern = "?ordtop.or1"

        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Mid(Trim(FileListBox1.Text), 1, 1)
            ' Orders follow the same pairing as invoices: ?ordtop.or1 and ?ordbot.or1 are combined
            ' into ?ordtop.iv4 in NetPath.
            RWmod.ordtopLOAD(frompath & Trim(Rub) & "ordtop.or1", frompath & Trim(Rub) & "ordbot.or1", NetPath & Trim(Rub) & "ordtop.iv4", Trim(Rub), 120, 2604, IvTopLn)
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 75
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        FileListBox1.Pattern = "?ordbot2.or1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Mid(Trim(FileListBox1.Text), 1, 1)
            RWmod.ordbot2LOAD(frompath & Trim(Rub) & "ordbot2.or1", NetPath & Trim(Rub) & "ordbot2.iv4", Trim(Rub), 7020, Ivbot2Ln)
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 80
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        On Error GoTo lerr
        ' The Pictures folder is created before the parts step and the final picture copy.
        ' CreateDirectory does nothing if the folder already exists.
        System.IO.Directory.CreateDirectory(NetPath & "Pictures")
        FileListBox1.Pattern = "*.pb9"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' Here Rub leaves out the dot, so the extensions are added with their own dot. Each
            ' .pb9 is paired with the .2pb of the same base name into one .Pbf.
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".")))
            RWmod.partsLOAD(frompath & Trim(Rub) & ".pb9", frompath & Trim(Rub) & ".2pb", NetPath & Trim(Rub) & ".Pbf", 0, 128, 227, partln)
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 85
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        FileListBox1.Pattern = "*.yr1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".")))
            ' Each sales year file gets the tax year in its name. With taxyear N, .yr1 goes to
            ' base plus N, .yr2 to base plus N-1, and .yr3 to base plus N-2, all as .Pbs.
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr1", NetPath & Trim(Rub) & Trim(taxyear) & ".Pbs", 0, 312, saleLn)
            System.Windows.Forms.Application.DoEvents()
        Next i
        FileListBox1.Pattern = "*.yr2"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".")))
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr2", NetPath & Trim(Rub) & Trim((Val(taxyear) - 1).ToString) & ".Pbs", 0, 312, saleLn)
            System.Windows.Forms.Application.DoEvents()
        Next i
        FileListBox1.Pattern = "*.yr3"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".")))
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr3", NetPath & Trim(Rub) & Trim((Val(taxyear) - 2).ToString) & ".Pbs", 0, 312, saleLn)
            System.Windows.Forms.Application.DoEvents()
        Next i

        ProgressBar1.Value = 90
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        On Error GoTo lerr

        ' garronex.dat is copied without checking for it. If it is missing, the lerr handler marks
        ' notCopied and the copy steps below still run.
        FileCopy(frompath & "garronex.dat", NetPath & "garronex.dat")

        System.IO.Directory.CreateDirectory(NetPath & "docman")
        ' From here on, FileListBox1 lists the docman subfolder of the source rather than frompath
        ' itself, and every file found there is copied under the same name.
        FileListBox1.Path = frompath & "docman\"
        FileListBox1.Pattern = "*.*"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            FileCopy(frompath & "docman\" & Trim(FileListBox1.Text), NetPath & "docman\" & Trim(FileListBox1.Text))
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 95
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        On Error GoTo lerr
        FileListBox1.Path = frompath & "Pictures\"
        FileListBox1.Pattern = "*.*"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            FileCopy(frompath & "Pictures\" & Trim(FileListBox1.Text), NetPath & "Pictures\" & Trim(FileListBox1.Text))
            System.Windows.Forms.Application.DoEvents()
        Next i
        ProgressBar1.Value = 100
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        ' End stops the application after this message, so the code below it runs only when an
        ' error sends control to lerr.
        MsgBox(If(notCopied, "Some Files could not be copied", "All Files have been copied"))
        End
lerr:
        notCopied = True
        ' Resume Next goes back to the statement after the one that failed. A failed file inside a
        ' loop therefore skips only that call, and the loop carries on.
        Resume Next
    End Sub

    Private Sub BrowseBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseBut.Click
        Dim tpath, temp As String
        ' The open dialog can change the current directory. It is restored below because
        ' oldverBut_Click finds garronex.dat and OldVerIn.exe through CurDir().
        tpath = CurDir() & "\"
        ' The dialog always starts at C:\, whatever frompath currently holds.
        OpenFileDialog1.InitialDirectory = "C:\"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "DAT Files (*.dat)|*.dat|All files (*.*)|*.*"
        OpenFileDialog1.ShowDialog()
        temp = OpenFileDialog1.FileName
        ' If the dialog is cancelled, FileName stays empty, so frompath, FPathbox and the list are
        ' left unchanged.
        If temp = "" Then Exit Sub

        ' The trailing separator is kept, so D:\Old\GARRONEX.DAT gives D:\Old\, ready for file
        ' names to be appended.
        frompath = Trim(temp.Substring(0, temp.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1))
        FPathbox.Text = frompath
        ChDir(tpath)
        ' Setting Path reloads the list from the new folder, still with the current Pattern.
        FileListBox1.Path = frompath
    End Sub

    ''' <summary>
    ''' End closes the whole application, not just this form.
    ''' </summary>
    Private Sub exitbut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End
    End Sub

    Private Sub oldverBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oldverBut.Click
        ' C:\BW12Data\ becomes a scratch source folder. It is created, and then it and its docman
        ' and pictures subfolders are emptied.
        Dim Twiz As String = "C:\BW12Data\"
        oldverBut.Enabled = False
        ' Errors are ignored at this point, for example when Kill finds no files or a subfolder
        ' does not exist.
        On Error Resume Next
        System.IO.Directory.CreateDirectory(Twiz)
        Kill("C:\BW12Data\*.*")
        Kill("C:\BW12Data\docman\*.*")
        Kill("C:\BW12Data\pictures\*.*")

        ' Both files come from the current directory, which BrowseBut_Click restores after its
        ' dialog.
        FileCopy(CurDir() & "\garronex.dat", Twiz & "GARRONEX.DAT")
        FileCopy(CurDir() & "\OldVerIn.exe", Twiz & "OldVerIn.exe")

        frompath = Twiz
        FileListBox1.Path = frompath
        FPathbox.Text = frompath
        Rub = Twiz & "OldVerIn.exe"

        ' From here, any failure to start OldVerIn.exe jumps to L0 and shows its path to the user.
        On Error GoTo L0
        Dim p As System.Diagnostics.Process = New System.Diagnostics.Process()
        p.StartInfo.FileName = Rub
        p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        'Run and then dispose
        p.Start()
        ' Dispose only releases the Process object. It does not wait for the program to finish or
        ' stop it, so the list below is refreshed while that program may still be running.
        p.Dispose()
        System.Windows.Forms.Application.DoEvents()
        ' Setting Pattern again reloads the list from C:\BW12Data\.
        FileListBox1.Pattern = "GARRONEX.DAT;lhead.fil"
        Exit Sub
L0:
        ' errors in program file
        On Error Resume Next
        MsgBox("PROGRAM FILE COULD NOT LOAD " & Rub)


    End Sub

    Private Sub xpch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub helpBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles helpBut.Click

        ' The help button and the F1 key both open setup.htm through loadhelp.
        RWmod.loadhelp("setup.htm")
    End Sub

    Private Sub importForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyData = Keys.F1 Then
            helpBut_Click(0, e)
            ' SuppressKeyPress stops the F1 key from being passed on any further once help has
            ' been opened.
            e.SuppressKeyPress = True
        End If

    End Sub


End Class
