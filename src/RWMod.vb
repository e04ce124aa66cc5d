' Imports fixed-length records from older data files into this program's random-access files, with
' path and help helpers alongside. Most importers open their target with FileOpen in Random mode,
' read the source through a StreamReader, turn characters outside an allowed set into spaces, cut
' fields by column with Mid and write a shared record with FilePut. Error 70 is retried up to
' 1,000 times, and other failures set notCopied and show a message. Calls share file numbers, so
' they must run one at a time. NetPath paths need LoadNetPath first, and credFiles reads Suparay0,
' which suppFiles fills.
Imports System.IO

Module RWmod

    Public bizName As String
    Public winxp As Integer

    ''' <summary>
    ''' Opens openname exactly as given, without NetPath, as a random file of ln-byte records and
    ''' returns the record count in endi. LOF / ln is rounded by Format "0" and turned back into a
    ''' number by Val, so a 1,030-byte file with ln 100 gives 10. Only when typ is 2 is record rcnum
    ''' read into the shared Utilfile0; any other typ just counts. LockReadWrite keeps other
    ''' processes out until FileClose, and endi is 0 after a failure that outlasts the retries.
    ''' </summary>
    Public Sub loadNoPath(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        On Error GoTo lerr
        FileOpen(1, openname, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, ln)
        endi = Val(Format(LOF(1) / ln, "0"))
        If typ = 2 Then
            FileGet(1, Utilfile0, rcnum)
        End If
        FileClose(1)
        Exit Sub

lerr:
        Dim jerrcnt, retries As Integer
        ' Errors 70 (permission denied) and 75 (path/file access error) mean the file is held
        ' elsewhere. The empty loop waits, then Resume retries the failing statement, up to 1,000
        ' times; a lock that never clears is then reported below. retries is not reset by Resume.
        If ((Err.Number = 70) Or _
        (Err.Number = 75)) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            ' Only this routine beeps on each retry, so a held file is audible while it waits.
            Beep()
            Resume
        End If
        ' Reached when the error is neither 70 nor 75, or when the retries are used up. File
        ' number 1 may still be open here, and a later FileOpen on number 1 by another routine
        ' would fail while it stays open.
        FileClose(1)
        endi = 0
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Does the same count-and-read as loadNoPath, but the name is appended to NetPath, so
    ''' LoadNetPath must have set it first. typ 26 reads record rcnum into pinSetup0. Only error 70
    ''' is retried here, without a beep, so error 75 goes straight to the message with endi set to
    ''' 0.
    ''' </summary>
    Public Sub loadone(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        On Error GoTo lerr
        FileOpen(1, NetPath & openname, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, ln)
        ' The formatted string converts to Integer on assignment. For example, LOF 2,560 with ln
        ' 256 gives "10" and endi 10.
        endi = Format(LOF(1) / ln, "0")
        If typ = 26 Then
            FileGet(1, pinSetup0, rcnum)
        End If
        FileClose(1)
        Exit Sub

lerr:
        Dim jerrcnt, retries As Integer
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        FileClose(1)
        endi = 0
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Makes a working copy, temp.tmp, of openname in the current directory and rewrites the first
    ''' ln bytes of the copy so it reads as ln-byte random records. The first five characters are
    ''' kept, shifted one place right behind a space, and the rest of the first record is blanked.
    ''' The source file itself is not changed; loadstocktots reads temp.tmp after calling this and
    ''' deletes it.
    ''' </summary>
    Public Sub SetFileStart(ByVal openname As String, ByVal ln As Integer)
        'Starts at Char 1 
        'This is used to make a file into a random file
        On Error Resume Next
        ' Removes any temp.tmp left by an earlier run. A missing file raises an error that Resume
        ' Next ignores, and after the next line errors go to DunOpen.
        Kill("temp.tmp")
        'copy file
        On Error GoTo DunOpen
        FileCopy(openname, "temp.tmp")

        'open and position file
        Dim fsdfil As FileStream = New FileStream("temp.tmp", FileMode.Open, FileAccess.Read, FileShare.Read, ln)
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        ' The array has six elements, but only the first five are filled, and only those five are
        ' used by the Mid below.
        Dim chckryk(5) As Char
        rdfildat.ReadBlock(chckryk, 0, 5)
        ' The reader is dropped without being closed. The FileStream under it is closed next, so
        ' temp.tmp is no longer held open when FileOpen takes it with LockReadWrite.
        rdfildat = Nothing
        'check and close file
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileOpen(1, "temp.tmp", OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, ln)
        ' Rub is the shared string variable. FilePut of a variable-length String in a random file
        ' writes a two-byte length before the text. So the space, five characters and padding, ln
        ' - 2 characters in all, plus those two bytes fill exactly one record; with ln 100 the
        ' text is 98 characters.
        Rub = " " & Mid(New String(chckryk), 1, 5).PadRight(ln - 3)
        FilePut(1, Rub, 1)
        FileClose(1)
        Exit Sub

DunOpen:
        Dim jerrcnt, retries As Integer
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        ' fsdfil is still Nothing when the failure came from FileCopy, before the stream was
        ' created.
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description)
        ' Removes the partial copy; the error from a missing file is ignored.
        On Error Resume Next
        Kill("temp.tmp")
    End Sub

    ''' <summary>
    ''' Converts a ledger file of fln-character records into LEDrec0 records in ToName. Characters
    ''' are read one at a time, once per byte of source length, and gathered in Line03. Every fln
    ''' characters a record is complete; it is parsed, and then the buffer and CNT restart. The
    ''' first record is skipped, and so is any record whose two-digit field at columns 5-6 or 7-8 is
    ''' not positive. Kept records are numbered from 1 by OK, so skipped source records leave no
    ''' gaps.
    ''' </summary>
    Public Sub LOADFiles(ByVal fromname As String _
    , ByVal ToName As String _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr

        importForm.FileListBox1.Refresh()
        Dim OK As Integer
        Dim file1 As Long = 1
        Dim jerrcnt, retries As Integer
        ' The source is opened for reading with FileShare.Read and a buffer size of 1. ToName is
        ' then opened on file number 1 with records of Tln bytes.
        Dim fsdfil As FileStream = New FileStream(fromname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        file1 = fsdfil.Length
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03 As String
        Dim chckryk(0) As Char
        ' OK counts written records. It is declared Integer and starts as False, which is 0.
        OK = False
        cnts = 0
        CNT = 0
        Line03 = ""
        For endi = 1 To file1
            rdfildat.ReadBlock(chckryk, 0, 1)
            ' UCase is applied only for the test, so lowercase letters are kept as they are. Tabs,
            ' line ends and any symbol missing from the list become spaces: 'a' stays 'a' but '!'
            ' becomes ' '. Replacing rather than dropping keeps every character in its column, so
            ' the fixed field positions below still line up.
            If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
            UCase(Mid(New String(chckryk), 1, 1)), _
            vbBinaryCompare) = 0 Then
                Line03 = Line03 & " "
            Else
                Line03 = Line03 & Mid(New String(chckryk), 1, 1)
                H = Asc(Mid(New String(chckryk), 1, 1))
            End If
            ' CNT is not local. It is set to 0 before the loop and after each record, so a record
            ' ends exactly every fln characters.
            CNT = CNT + 1
            If CNT = fln Then
                cnts = cnts + 1
                ' counta also lives outside this procedure and keeps its value between calls, so
                ' the first label update in a file can come before 100 records. DoEvents lets the
                ' form repaint during long imports.
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If

                ' cnts > 1 skips the source's first record. Val of a blank or non-numeric field is
                ' 0, so a record needs a positive value in both columns 5-6 and 7-8 to be kept.
                If cnts > 1 And Val(Mid(Line03, 5, 2)) > 0 And Val(Mid(Line03, 7, 2)) > 0 Then
                    OK = OK + 1
                    LEDrec0.Recnum0 = Format(OK, "00000")
                    J = Val(Mid(Line03, 5, 2))
                    ' Source categories above 69 are moved up by 31: 70 becomes 101, while 45
                    ' stays 45 and is written as "045".
                    If J > 69 Then J = J + 31
                    LEDrec0.Cat0 = Format(J, "000")
                    LEDrec0.mon0 = Mid(Line03, 7, 2)
                    LEDrec0.year0 = Mid(Line03, 110, 4)
                    ' When columns 110-113 hold no year from 1990 on, the year comes from the four
                    ' characters of ToName ending just before its last dot. LastIndexOf is
                    ' zero-based and Mid one-based, so for a name like led2015.dat the dot index 7
                    ' gives Mid(ToName, 4, 4) = "2015".
                    If (Val(LEDrec0.year0) < 1990) Then LEDrec0.year0 = Mid(ToName, ToName.LastIndexOf(".") - 3, 4)
                    LEDrec0.day0 = Format(Val(Mid(Line03, 9, 2)), "00")
                    LEDrec0.nam0 = BCaseF(Mid(Line03, 11, 30), 1)
                    LEDrec0.Dis0 = Space(30)
                    LEDrec0.Inv0 = Mid(Line03, 41, 8)
                    LEDrec0.chk0 = Mid(Line03, 49, 10)
                    'choose bank 
                    LEDrec0.bank0 = Format(Val(Mid(Line03, 59, 1)), "00")
                    ' Column 59 is one digit made into a two-digit bank number, so "3" becomes
                    ' "03". Only a "Y" in column 60 sets bkrec0 to "1"; anything else gives "0".
                    If Mid(Line03, 60, 1) = "Y" Then
                        LEDrec0.bkrec0 = "1"
                    Else
                        LEDrec0.bkrec0 = "0"
                    End If
                    ' Amounts are reformatted with a leading space and fixed zeros, so 12.5
                    ' becomes " 0000012.50". The tax field below uses five integer digits instead
                    ' of seven.
                    LEDrec0.RecTot0 = Format(Val(Mid(Line03, 61, 12)), " #0000000.00")
                    LEDrec0.Recper0 = Format(Val(Mid(Line03, 73, 12)), " #0000000.00")
                    LEDrec0.order0 = Mid(Line03, 85, 8)
                    LEDrec0.remit0 = "        "
                    ' The order columns 85-92 are copied into the deposit field as well, but only
                    ' for shifted categories, which after the shift above are all over 100.
                    If J > 100 Then
                        LEDrec0.Deposit0 = Mid(Line03, 85, 8)
                    Else
                        LEDrec0.deposit0 = "        "
                    End If
                    LEDrec0.tax0 = Format(Val(Mid(Line03, 94, 10)), " #00000.00")
                    LEDrec0.crdate0 = Mid(Line03, 104, 6)
                    LEDrec0.BankName0 = "        "
                    LEDrec0.BranchDep0 = "        "
                    LEDrec0.AccountDep0 = "        "
                    LEDrec0.araynum0 = Format(0, "00000")
                    ' Written at record OK, the count of kept records, not at the record's
                    ' position in the source.
                    FilePut(1, LEDrec0, OK)
                End If
                Line03 = ""
                CNT = 0
            End If
        Next
        rdfildat = Nothing
        ' From here Resume Next lets the closing steps continue even if one of them fails.
        On Error Resume Next
        fsdfil.Close()
        FileClose(1)
        On Error Resume Next
        Exit Sub
lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        ' notCopied stays set for the caller. The number in the message is the count of records
        ' already written when the error occurred.
        notCopied = True
        MsgBox(fromname & " to " & ToName & "  " & Str(OK) & " Record could not be loaded " & Err.Description)
        ' Reset closes every file opened with FileOpen, not only number 1.
        Reset()
        On Error Resume Next
        rdfildat = Nothing
        fsdfil.Close()
        FileClose(1)
        file1 = 0
    End Sub

    ''' <summary>
    ''' Builds the category file ToName from two parallel sources: fcatName with fcln-character
    ''' records and fgname with fgln-character records. All 150 target records are first written
    ''' with placeholders. Then the first record of each source is overwritten in place, and up to
    ''' 100 record pairs are read together, skipping the first pair. A pair with a non-blank name in
    ''' columns 1-20 replaces the placeholder at its category number; other pairs leave the
    ''' placeholder.
    ''' </summary>
    Public Sub LOADcats(ByVal fgname As String _
    , ByVal fcatName As String _
    , ByVal ToName As String _
    , ByVal araycnt As Integer _
    , ByVal fcln As Integer _
    , ByVal fgln As Integer _
    , ByVal Tln As Integer)

        On Error GoTo lerr

        importForm.FileListBox1.Refresh()
        Dim OK As Integer = 1
        Dim jerrcnt, retries As Integer
        FileOpen(1, fcatName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, fcln)
        FileOpen(3, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        ' The placeholders make every record from 1 to 150 exist, so categories the source does
        ' not supply still read back with name XXX, group 2 and a zero percentage.
        For i As Integer = 1 To 150
            cat0.catrec0 = Right("000" & Trim(Str(i)), 3)
            cat0.catnam0 = ("XXX" & Space(22))
            cat0.catgroup0 = "2"
            cat0.catPer0 = "  0"
            cat0.field10 = "   "
            cat0.field20 = "   "
            cat0.field30 = "   "
            cat0.field40 = "   "
            cat0.tag0 = "0"
            cat0.sparecat0 = " "
            FilePut(3, cat0, i)
        Next
        ' fill0 and Rub are shared variables. These FilePut calls change the source files
        ' themselves, not copies: record 1 of fcatName gets " 102" padded to 26 characters, and
        ' record 1 of fgname gets 13 spaces. Each is written behind the two-byte length FilePut
        ' adds for a String. Both files are closed before they are reopened as streams.
        fill0 = " 102".PadRight(26)
        FilePut(1, fill0, 1)
        FileClose(1)
        FileOpen(1, fgname, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, fgln)
        Rub = Space(13)
        FilePut(1, Rub, 1)
        FileClose(1)
        Dim fsdfil As FileStream = New FileStream(fcatName, _
                        FileMode.Open, FileAccess.Read, FileShare.Read, fcln)
        Dim csdfil As FileStream = New FileStream(fgname, _
                        FileMode.Open, FileAccess.Read, FileShare.Read, fgln)
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim rdfildat1 As StreamReader = New StreamReader(csdfil)
        ' Each buffer has one more element than is read, and the same buffer is reused for every
        ' record.
        Dim Line03(fcln) As Char
        Dim Line031(fgln) As Char
        araycnt = 0
        For i As Integer = 1 To 100
            rdfildat.ReadBlock(Line03, 0, fcln)
            rdfildat1.ReadBlock(Line031, 0, fgln)
            ' The first pair was just overwritten above, so it is read only to move both readers
            ' past it.
            If i = 1 Then Continue For
            If Trim(Mid(New String(Line03), 1, 20)) <> "" Then
                ' The category number is the pair's position minus one, with the same shift as the
                ' ledger import: pair 71 gives 70, which is stored at record 101.
                araycnt = i - 1
                If araycnt > 69 Then araycnt = araycnt + 31
                cat0.catrec0 = Format(araycnt, "000")
                cat0.catnam0 = BCaseF(Trim(Mid(New String(Line03), 1, 20)), 1) & " "
                cat0.catPer0 = Trim(Mid(New String(Line03), 21, 3)) & " "
                J = 1
                ' The group code is 1 unless columns 24-28 hold one of four exact uppercase words,
                ' which give 2 to 5.
                If Mid(New String(Line03), 24, 5) = "SALES" Then J = 2
                If Mid(New String(Line03), 24, 5) = "CAPAL" Then J = 3
                If Mid(New String(Line03), 24, 5) = "MISCS" Then J = 4
                If Mid(New String(Line03), 24, 5) = "TAXES" Then J = 5
                cat0.catgroup0 = J.ToString
                ' The matching group-file record supplies four 3-character fields, taken in order
                ' from columns 1-12.
                cat0.field10 = Mid(New String(Line031), 1, 3)
                cat0.field20 = Mid(New String(Line031), 4, 3)
                cat0.field30 = Mid(New String(Line031), 7, 3)
                cat0.field40 = Mid(New String(Line031), 10, 3)
                cat0.tag0 = "0"
                FilePut(3, cat0, araycnt)
            End If
        Next
        FileClose(3)
        rdfildat = Nothing
        rdfildat1 = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        If csdfil IsNot Nothing Then
            csdfil.Close()
        End If
        Exit Sub
lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        rdfildat1 = Nothing
        Reset()
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        If csdfil IsNot Nothing Then
            csdfil.Close()
        End If
        FileClose(3)
        notCopied = True
        MsgBox(ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)
        OK = False
    End Sub

    ''' <summary>
    ''' Writes 20 default bank records to ToName, then takes up to nine banks from the first record
    ''' of fname. Imported banks get reconlock "1". Records 10 to 20 keep the defaults, with
    ''' reconlock "0". The first 50 characters of fname's record 1 are blanked in place before that
    ''' record is read.
    ''' </summary>
    Public Sub LOADbanks(ByVal fname As String _
    , ByVal ToName As String _
    , ByVal araycnt As Integer _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr

        importForm.FileListBox1.Refresh()
        Dim OK As Integer = 1
        Dim jerrcnt, retries As Integer
        Dim i As Integer
        ' This local Rub hides the shared one, so the blanking below leaves the shared value
        ' unchanged.
        Dim Rub As String
        FileOpen(2, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        For i = 1 To 20
            bank0.bankname0 = "Bank"
            bank0.bankLastChq0 = ("0 ")
            bank0.bankactnum0 = "0"
            bank0.reconlock0 = "0"
            bank0.bankspare0 = " "
            bank0.Expiry0 = " "
            bank0.cardname0 = " "
            FilePut(2, bank0, i)
        Next
        FileOpen(1, fname, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, fln)
        ' With the two-byte length FilePut writes for a String, this overwrites the first 52 bytes
        ' of record 1. The bank columns read below start at column 64, past that range.
        Rub = Space(50)
        FilePut(1, Rub, 1)
        FileClose(1)
        Dim fsdfil As FileStream = New FileStream(fname, _
                        FileMode.Open, FileAccess.Read, FileShare.Read, fln)
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03(fln) As Char
        araycnt = 0
        rdfildat.ReadBlock(Line03, 0, fln)
        ' Each bank i uses three 20-character columns at fixed strides. Names run from 64-83 (i =
        ' 1) to 224-243 (i = 9), last cheques from 244-263 to 404-423, and account numbers from
        ' 424-443 to 584-603. So bank 9 needs a record of at least 603 characters.
        For i = 1 To 9
            bank0.bankname0 = BCaseF(Trim(Mid(New String(Line03), 44 + (i * 20), 20)), 1) & " "
            bank0.bankLastChq0 = Trim(Mid(New String(Line03), 224 + (i * 20), 20)) & " "
            bank0.bankactnum0 = Trim(Mid(New String(Line03), 404 + (i * 20), 20)) & " "
            bank0.reconlock0 = "1"
            bank0.Expiry0 = " "
            bank0.cardname0 = " "
            bank0.bankspare0 = "  "
            FilePut(2, bank0, i)
        Next
        FileClose(2)
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(2)
        notCopied = True
        MsgBox(ToName & "  " & Str(i) & " Record could not be loaded " & Err.Description)
        OK = False
    End Sub

    ''' <summary>
    ''' Stores month totals in openname: records 1 to 20 are set to "0 ", and record 21 gets the
    ''' trimmed first 15 characters of the source's second fln-character record. The source is read
    ''' through the temp.tmp copy made by SetFileStart. SetFileStart runs before this routine's own
    ''' handler is set and reports its own failures.
    ''' </summary>
    Public Sub loadstocktots(ByVal fname As String, ByVal openname As String, ByVal rcnum As Integer, _
    ByVal fln As Integer, ByVal tln As Integer)
        importForm.FileListBox1.Refresh()
        SetFileStart(fname, fln)
        'fln = file length
        Dim jerrcnt, retries As Integer
        On Error GoTo lerr
        'these are totals for each month
        FileOpen(1, openname, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, tln)
        Dim fsdfil As FileStream = New FileStream("temp.tmp", FileMode.Open, FileAccess.Read, FileShare.Read, fln)
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03(fln) As Char
        rdfildat.ReadBlock(Line03, 0, fln)
        ' The second read replaces the first, so Line03 holds only the second record.
        rdfildat.ReadBlock(Line03, 0, fln)
        Rub = "0 "
        ' H is a shared variable used here as the loop counter. Each "0 " takes two bytes, plus
        ' the two-byte length FilePut writes before it.
        For H = 1 To 20
            FilePut(1, Rub, H)
        Next
        Rub = Trim(Mid(New String(Line03), 1, 15))
        FilePut(1, Rub, 21)
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        On Error Resume Next
        Kill("temp.tmp")
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        ' Reset closes every FileOpen file before the message, so the FileClose that follows meets
        ' an already closed number.
        Reset()
        FileClose(1)
        rdfildat = Nothing
        notCopied = True
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description)
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        On Error Resume Next
        Kill("temp.tmp")
    End Sub

    ''' <summary>
    ''' Copies the bank-totals source to temp.ab0 under NetPath and blanks the copy's record 1. It
    ''' then reads record 14 of the copy into MONTHBANK0 and writes the nine expense totals as
    ''' strings into records 1 to 9 of openname. Each total is divided by 10,000 and formatted with
    ''' two decimals. Working on the copy leaves the source file unchanged.
    ''' </summary>
    Public Sub loadbanktots(ByVal fbtname As String, ByVal openname As String, ByVal rcnum As Integer, 
    ByVal fbtln As Integer, ByVal tln As Integer)
        Dim jerrcnt, retries As Integer
        importForm.FileListBox1.Refresh()
        On Error GoTo lerr
        FileOpen(1, openname, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, tln)
        FileCopy(fbtname, NetPath & "temp.ab0")
        FileOpen(2, NetPath & "temp.ab0", OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, fbtln)
        Rub = "0 "
        FilePut(2, Rub, 1)
        FileGet(2, MONTHBANK0, 14)
        ' For example, a stored total of 1,234,500 gives "123.45"; Format rounds to two decimal
        ' places.
        Rub = Format(MONTHBANK0.BankExpTot01 / 10000, "0.00")
        FilePut(1, Rub, 1)
        Rub = Format(MONTHBANK0.BankExpTot02 / 10000, "0.00")
        FilePut(1, Rub, 2)
        Rub = Format(MONTHBANK0.BankExpTot03 / 10000, "0.00")
        FilePut(1, Rub, 3)
        Rub = Format(MONTHBANK0.BankExpTot04 / 10000, "0.00")
        FilePut(1, Rub, 4)
        Rub = Format(MONTHBANK0.BankExpTot05 / 10000, "0.00")
        FilePut(1, Rub, 5)
        Rub = Format(MONTHBANK0.BankExpTot06 / 10000, "0.00")
        FilePut(1, Rub, 6)
        Rub = Format(MONTHBANK0.BankExpTot07 / 10000, "0.00")
        FilePut(1, Rub, 7)
        Rub = Format(MONTHBANK0.BankExpTot08 / 10000, "0.00")
        FilePut(1, Rub, 8)
        Rub = Format(MONTHBANK0.BankExpTot09 / 10000, "0.00")
        FilePut(1, Rub, 9)
        FileClose(1)
        ' Both files are closed before temp.ab0 is deleted, since a file still open on number 2
        ' could not be removed.
        FileClose(2)
        On Error Resume Next
        Kill(NetPath & "temp.ab0")
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        Reset()
        FileClose(2)
        FileClose(1)
        notCopied = True
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description)
        On Error Resume Next
        Kill(NetPath & "temp.ab0")
    End Sub

    ''' <summary>
    ''' Moves letterhead layout settings from an older file into openname. Target records are read
    ''' first and updated field by field, so fields not set here keep their values. Old records 2 to
    ''' 9 become target records 1 to 8, old record 10 becomes record 17, and old record 11 sets the
    ''' size of record 1. The work is done on a temp.ab0 copy under NetPath, which is deleted at the
    ''' end.
    ''' </summary>
    Public Sub loadLhead(ByVal fname As String, ByVal openname As String, ByVal rcnum As Integer, _
    ByVal fln As Integer, ByVal tln As Integer)
        Dim jerrcnt, retries As Integer
        On Error GoTo lerr
        importForm.FileListBox1.Refresh()
        FileCopy(fname, NetPath & "temp.ab0")
        FileOpen(1, NetPath & "temp.ab0", OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, fln)
        ' Fills the copy's first record exactly: fln - 2 characters plus the two-byte length that
        ' FilePut writes for a String.
        Rub = "9 ".PadRight(fln - 2)
        FilePut(1, Rub, 1)
        FileOpen(2, openname, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, tln)
        For i As Integer = 1 To 8
            ' Old record i + 1 goes into OldHEAD0(i), and target record i is read before it is
            ' changed.
            FileGet(1, OldHEAD0(i), i + 1)
            FileGet(2, Head0, i)
            Head0.textdata0 = OldHEAD0(i).textdata0 & " "
            Head0.fontname0 = OldHEAD0(i).fontname0
            ' Subtracting from zero flips the sign of the old flag, so -1 becomes 1 and 0 stays 0.
            Head0.boldtype0 = 0 - OldHEAD0(i).boldtype0
            Head0.Ittype0 = 0 - OldHEAD0(i).Ittype0
            Head0.sizenum0 = Format(OldHEAD0(i).sizenum0, "0")
            ' Positions are divided by 14.4 and rounded to whole numbers, so 1,440 becomes "100"
            ' and 720 becomes "50".
            Head0.toppos0 = Format(OldHEAD0(i).toppos0 / 14.4, "0")
            Head0.leftpos0 = Format(OldHEAD0(i).leftpos0 / 14.4, "0")
            Head0.colorname0 = "BLACK"
            Head0.Underline0 = 0 - OldHEAD0(i).underline0
            FilePut(2, Head0, i)
        Next
        FileGet(1, OldHEAD0(9), 10)
        FileGet(2, Head0, 17)
        Head0.textdata0 = Trim(OldHEAD0(9).textdata0)
        Head0.toppos0 = Format(OldHEAD0(9).toppos0 / 14.4, "0")
        Head0.leftpos0 = Format(OldHEAD0(9).leftpos0 / 14.4, "0")
        ' In this record the old bold and italic fields are read as width and height, scaled by
        ' the same 14.4.
        Head0.width0 = Format(OldHEAD0(9).boldtype0 / 14.4, "0")
        Head0.height0 = Format(OldHEAD0(9).ittype0 / 14.4, "0")
        FilePut(2, Head0, 17)
        ' A failed copy of the file named in old record 10 is ignored. The copy is made only when
        ' InsideFolder finds that the name, joined to NetPath, still resolves inside NetPath. The
        ' same name is appended to frompath to give the source.
        On Error Resume Next
        If InsideFolder(NetPath, Trim(OldHEAD0(9).textdata0)) Then
            FileCopy(frompath & Trim(OldHEAD0(9).textdata0), NetPath & Trim(OldHEAD0(9).textdata0))
        End If
        On Error GoTo lerr
        FileGet(1, OldHEAD0(10), 11)
        ' Record 1 was already rewritten in the loop, so this reads the merged record back before
        ' setting its height and width from old record 11.
        FileGet(2, Head0, 1)
        Head0.height0 = Format(OldHEAD0(10).toppos0 / 14.4, "0")
        Head0.width0 = Format(OldHEAD0(10).leftpos0 / 14.4, "0")
        FilePut(2, Head0, 1)
        FileClose(2)
        FileClose(1)
        On Error Resume Next
        Kill(NetPath & "temp.ab0")
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        Reset()
        FileClose(1)
        FileClose(2)
        notCopied = True
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description)
        On Error Resume Next
        Kill(NetPath & "temp.ab0")
    End Sub

    ''' <summary>
    ''' Imports creditor transactions from fln-character source records into CredRec0 records in
    ''' ToName, numbered from 1 in the order they are kept. The first record is skipped, as is any
    ''' record whose category in columns 9-10 is not positive or whose name in columns 11-40 is
    ''' blank. The creditor name comes from Suparay0 at the supplier number in columns 5-8, so
    ''' suppFiles must already have filled that array. A number outside the array raises an error
    ''' that ends in the failure message.
    ''' </summary>
    Public Sub credFiles(ByVal fromname As String _
    , ByVal ToName As String _
    , ByVal araycnt As Integer _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.FileListBox1.Refresh()
        Dim file1 As Long = 1
        Dim fsdfil As FileStream = New FileStream(fromname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        file1 = fsdfil.Length
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03 As String
        Dim chckryk(0) As Char
        araycnt = 0
        cnts = 0
        CNT = 0
        Line03 = ""
        For endi = 1 To file1
            rdfildat.ReadBlock(chckryk, 0, 1)
            If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
            UCase(Mid(New String(chckryk), 1, 1)), _
            vbBinaryCompare) = 0 Then
                Line03 = Line03 & " "
            Else
                Line03 = Line03 & Mid(New String(chckryk), 1, 1)
            End If
            CNT = CNT + 1
            If CNT = fln Then
                cnts = cnts + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                If cnts > 1 And Val(Mid(Line03, 9, 2)) > 0 And Trim(Mid(Line03, 11, 30)) <> "" Then
                    araycnt = araycnt + 1
                    ' Record numbers are stored without leading zeros, for example "7", unlike the
                    ' ledger import's "00007".
                    CredRec0.recnum0 = Trim(Str(araycnt))
                    J = Val(Mid(Line03, 9, 2))
                    ' Same category shift as the ledger import: 70 and above gain 31.
                    If J > 69 Then J = J + 31
                    CredRec0.cat0 = Format(J, "000")
                    CredRec0.day0 = Format(Val(Mid(Line03, 49, 2)), "00")
                    CredRec0.mon0 = Format(Val(Mid(Line03, 51, 2)), "00")
                    CredRec0.year0 = Format(Val(Mid(Line03, 53, 4)), "0000")
                    ' Invoice and order are upper-cased and then padded or cut to exactly 12
                    ' characters.
                    CredRec0.inv0 = Mid(UCase(Mid(Line03, 41, 8)) & Space(12), 1, 12)
                    CredRec0.order0 = Mid(UCase(Mid(Line03, 85, 8)) & Space(12), 1, 12)
                    ' The first letter of columns 11-40 is upper-cased and the rest lower-cased
                    ' and padded, so "ACME TOOLS" becomes "Acme tools" followed by spaces.
                    CredRec0.Dis0 = UCase(Mid(Line03, 11, 1)) & _
                    LCase((Mid(Line03, 12, 29) & Space(29)))
                    CredRec0.bank0 = "01"
                    CredRec0.chk0 = Space(10)
                    ' Trim removes the leading space the format adds, so 12.5 is stored as
                    ' "0000012.50".
                    CredRec0.RecTot0 = Trim(Format(Val(Mid(Line03, 57, 12)), " #0000000.00"))
                    CredRec0.recper0 = Trim(Format(Val(Mid(Line03, 69, 12)), " #0000000.00"))
                    CredRec0.tax0 = Trim(Format(Val(Mid(Line03, 93, 10)), " #00000.00"))
                    CredRec0.Deposit0 = "00000000"
                    CredRec0.remit0 = "0000-000"
                    CredRec0.SupPay0 = "0"
                    CredRec0.lockTag0 = "0"
                    CredRec0.Crdate0 = Mid(Line03, 103, 6)
                    CredRec0.repeat0 = Mid(Line03, 81, 4) & " "
                    CredRec0.supplier0 = Mid(Line03, 5, 4) & " "
                    CredRec0.nam0 = BCaseF(Suparay0(Val(CredRec0.supplier0)).name0, 1) & " "
                    CredRec0.ArayRecNum0 = " "
                    CredRec0.supplink0 = "  "
                    CredRec0.AutoDDuct0 = "0"
                    CredRec0.spare0 = " "
                    FilePut(1, CredRec0, araycnt)
                End If
                Line03 = ""
                CNT = 0
            End If
        Next
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        notCopied = True
        MsgBox(fromname & " to " & ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)
        file1 = 0
    End Sub

    ''' <summary>
    ''' Imports supplier records. Every fln-character source record after the first is written,
    ''' blank or not, at record number cnts - 1, so the second source record becomes record 1. Each
    ''' record is also stored in Suparay0 at that number, where credFiles later looks up transaction
    ''' names. Name, contact and address fields are trimmed, passed through BCaseF with 0 and given
    ''' a trailing space.
    ''' </summary>
    Public Sub suppFiles(ByVal fromname As String _
    , ByVal ToName As String _
    , ByVal araycnt As Integer _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.FileListBox1.Refresh()
        Dim file1 As Long = 1
        Dim fsdfil As FileStream = New FileStream(fromname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        file1 = fsdfil.Length
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03 As String
        Dim chckryk(0) As Char
        araycnt = 0
        cnts = 0
        CNT = 0
        Line03 = ""
        For endi = 1 To file1
            rdfildat.ReadBlock(chckryk, 0, 1)
            If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
            UCase(Mid(New String(chckryk), 1, 1)), _
            vbBinaryCompare) = 0 Then
                Line03 = Line03 & " "
            Else
                Line03 = Line03 & Mid(New String(chckryk), 1, 1)
            End If
            CNT = CNT + 1
            If CNT = fln Then
                cnts = cnts + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                If cnts > 1 Then
                    ' Format "00000" gives "00012" for 12. The Val in the Suparay0 index below
                    ' turns it back into 12, matching the record number written.
                    supCust0.custnum0 = Trim(Format(cnts - 1, "00000"))
                    supCust0.name0 = BCaseF(Trim(Mid(Line03, 5, 40)), 0) & " "
                    supCust0.add2Tag0 = Mid(Line03, 315, 1)
                    supCust0.first0 = BCaseF(Trim(Mid(Line03, 45, 15)), 0) & " "
                    supCust0.Link0 = "0    "
                    supCust0.ActToPay0 = "0"
                    supCust0.Contact0 = BCaseF(Trim(Mid(Line03, 60, 30)), 0) & " "
                    supCust0.Add0 = BCaseF(Trim(Mid(Line03, 90, 40)), 0) & " "
                    supCust0.City0 = BCaseF(Trim(Mid(Line03, 130, 30)), 0) & " "
                    supCust0.Post0 = Trim(Mid(Line03, 160, 8)) & " "
                    supCust0.Dadd0 = BCaseF(Trim(Mid(Line03, 316, 40)), 0) & " "
                    supCust0.dcity0 = BCaseF(Trim(Mid(Line03, 356, 30)), 0) & " "
                    supCust0.Dpost0 = Trim(Mid(Line03, 386, 8)) & " "

                    supCust0.Ph0 = Trim(Mid(Line03, 168, 14)) & " "
                    supCust0.Fax0 = Trim(Mid(Line03, 182, 14)) & " "
                    supCust0.Mob0 = Trim(Mid(Line03, 196, 14)) & " "
                    supCust0.Email0 = LCase(Trim(Mid(Line03, 271, 40))) & " "
                    supCust0.TaxNum0 = Trim(Mid(Line03, 212, 16)) & " "
                    supCust0.Term0 = Trim(Mid(Line03, 210, 2))
                    supCust0.MD0 = Trim(Mid(Line03, 254, 2))
                    supCust0.Credact0 = Trim(Mid(Line03, 256, 15)) & " "
                    supCust0.Code0 = Trim(Mid(Line03, 228, 10)) & " "
                    supCust0.pointYN0 = "0"
                    supCust0.Rate0 = "C"
                    supCust0.Spare10 = "           "
                    ' Columns 238-253 become a balance with at least ten integer digits and two
                    ' decimals, so 250 gives "0000000250.00".
                    supCust0.PointBAL0 = Format(Val(Mid(Line03, 238, 16)), "#0000000000.00")
                    supCust0.seRDAY0 = " "
                    supCust0.lastdate0 = "    "
                    supCust0.lastinv0 = "    "
                    supCust0.CCat0 = "1"
                    supCust0.Locktag0 = "0"
                    supCust0.Acttype0 = "1"
                    supCust0.doc0 = "0"
                    ' Suparay0 must reach the highest supplier number; a larger index raises an
                    ' error that lerr reports.
                    Suparay0(Val(supCust0.Custnum0)) = supCust0
                    FilePut(1, supCust0, cnts - 1)
                End If
                Line03 = ""
                CNT = 0
            End If
        Next
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        Exit Sub
lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        notCopied = True
        MsgBox(fromname & " to " & ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)
        file1 = 0
    End Sub

    ''' <summary>
    ''' Copies secondary customer or supplier data, with the record layout chosen by araycnt. Values
    ''' 0 and 2 write memo0 records from the first 200 characters, 1 and 3 write note0 records from
    ''' the first 2,000, 4 writes bank details and 5 writes document entries. Records are written at
    ''' cnts - 1 after the first source record is skipped. With any other araycnt the file is still
    ''' read to the end but nothing is written.
    ''' </summary>
    Public Sub SuppCustOtherFiles(ByVal fromname As String _
    , ByVal ToName As String _
    , ByVal araycnt As Integer _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.FileListBox1.Refresh()
        Dim file1 As Long = 1
        Dim fsdfil As FileStream = New FileStream(fromname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        file1 = fsdfil.Length
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03 As String
        Dim chckryk(0) As Char
        cnts = 0
        CNT = 0
        Line03 = ""
        For endi = 1 To file1
            rdfildat.ReadBlock(chckryk, 0, 1)
            If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
            UCase(Mid(New String(chckryk), 1, 1)), _
            vbBinaryCompare) = 0 Then
                Line03 = Line03 & " "
            Else
                Line03 = Line03 & Mid(New String(chckryk), 1, 1)
            End If
            CNT = CNT + 1
            If CNT = fln Then
                cnts = cnts + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                If cnts > 1 Then
                    If araycnt = 0 Then
                        memo0.TextMemo0 = Mid(Line03, 1, 200)
                        FilePut(1, memo0, cnts - 1)
                    End If
                    If araycnt = 1 Then
                        note0.TextNotes0 = Mid(Line03, 1, 2000)
                        FilePut(1, note0, cnts - 1)
                    End If
                    If araycnt = 2 Then
                        memo0.TextMemo0 = Mid(Line03, 1, 200)
                        FilePut(1, memo0, cnts - 1)
                    End If
                    If araycnt = 3 Then
                        note0.TextNotes0 = Mid(Line03, 1, 2000)
                        FilePut(1, note0, cnts - 1)
                    End If
                    If araycnt = 4 Then
                        CustActbank0.CustBankName0 = BCaseF(Mid(Line03, 1, 25), 1)
                        CustActbank0.CustBankBranch0 = BCaseF(Trim(Mid(Line03, 26, 30)), 1) & " "
                        CustActbank0.CustBankActName0 = BCaseF(Trim(Mid(Line03, 56, 30)), 1) & " "
                        CustActbank0.description0 = "  "
                        CustActbank0.BsbCard0 = "  "
                        FilePut(1, CustActbank0, cnts - 1)
                    End If
                    If araycnt = 5 Then
                        Docrec0.recnum0 = Mid(Line03, 1, 10)
                        Docrec0.index0 = Trim(Mid(Line03, 11, 15)) & " "
                        ' The trimmed name from columns 26-125 is joined to NetPath's docman
                        ' folder and given a trailing space.
                        Docrec0.DocName0 = NetPath & "docman\" & Trim(Mid(Line03, 26, 100)) & " "
                        Docrec0.note0 = Trim(Mid(Line03, 126, 50)) & " "
                        FilePut(1, Docrec0, cnts - 1)
                    End If
                End If
                Line03 = ""
                CNT = 0
            End If
        Next
        rdfildat = Nothing
        On Error Resume Next
        fsdfil.Close()
        FileClose(1)
        Exit Sub
lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        Reset()
        notCopied = True
        MsgBox(fromname & " to " & ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)
        On Error Resume Next
        rdfildat = Nothing
        fsdfil.Close()
        FileClose(1)
        file1 = 0
    End Sub

    ''' <summary>
    ''' Imports customer records like suppFiles, at record cnts - 1 after skipping the first source
    ''' record, but with its own columns and without filling Suparay0. Before any file is opened,
    ''' the user is asked once whether imported customers get loyalty points, with No as the default
    ''' button. The answer, "1" or "0", goes into pointYN0 for every record, and the balance starts
    ''' at "0 ".
    ''' </summary>
    Public Sub custFiles(ByVal fromname As String _
    , ByVal ToName As String _
    , ByVal araycnt As Integer _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.FileListBox1.Refresh()
        Dim myync As String
        If MsgBox("Do you wish to set a loyalty point on all Customers" & vbCr & _
    "No is the Best and set each manually later." _
    , MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, _
    "Points Setup") = MsgBoxResult.Yes Then
            myync = "1"
        Else
            myync = "0"
        End If
        Dim file1 As Long = 1
        Dim fsdfil As FileStream = New FileStream(fromname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        file1 = fsdfil.Length
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03 As String
        Dim chckryk(0) As Char
        araycnt = 0
        cnts = 0
        CNT = 0
        Line03 = ""
        For endi = 1 To file1
            rdfildat.ReadBlock(chckryk, 0, 1)
            If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
            UCase(Mid(New String(chckryk), 1, 1)), _
            vbBinaryCompare) = 0 Then
                Line03 = Line03 & " "
            Else
                Line03 = Line03 & Mid(New String(chckryk), 1, 1)
            End If
            CNT = CNT + 1
            If CNT = fln Then
                cnts = cnts + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                If cnts > 1 Then
                    custrec0.custnum0 = Trim(Format(cnts - 1, "00000"))
                    custrec0.name0 = BCaseF(Trim(Mid(Line03, 5, 40)), 0) & " "
                    custrec0.add2Tag0 = Mid(Line03, 315, 1) & " "
                    custrec0.first0 = BCaseF(Trim(Mid(Line03, 45, 15)), 0) & " "
                    custrec0.link0 = Mid(Line03, 311, 4) & " "
                    custrec0.ActToPay0 = "0"
                    custrec0.Contact0 = BCaseF(Trim(Mid(Line03, 60, 30)), 0) & " "
                    custrec0.Add0 = BCaseF(Trim(Mid(Line03, 90, 40)), 0) & " "
                    custrec0.City0 = BCaseF(Trim(Mid(Line03, 130, 30)), 0) & " "
                    custrec0.Post0 = Trim(Mid(Line03, 160, 8)) & " "
                    custrec0.Dadd0 = BCaseF(Trim(Mid(Line03, 316, 40)), 0) & " "
                    custrec0.Dcity0 = BCaseF(Trim(Mid(Line03, 356, 30)), 0) & " "
                    custrec0.Dpost0 = Trim(Mid(Line03, 386, 8)) & " "

                    custrec0.Ph0 = Trim(Mid(Line03, 168, 14)) & " "
                    custrec0.Fax0 = Trim(Mid(Line03, 182, 14)) & " "
                    custrec0.Mob0 = Trim(Mid(Line03, 196, 14)) & " "
                    custrec0.Email0 = LCase(Trim(Mid(Line03, 271, 40))) & " "
                    custrec0.TaxNum0 = Trim(Mid(Line03, 256, 12)) & " "
                    custrec0.Term0 = Trim(Mid(Line03, 210, 2))
                    custrec0.MD0 = Trim(Mid(Line03, 254, 2))
                    ' Credact0 here and Lastdate0 below both come from columns 243-252.
                    custrec0.Credact0 = Trim(Mid(Line03, 243, 10)) & " "
                    custrec0.Code0 = Trim(Mid(Line03, 228, 10)) & " "
                    custrec0.pointYN0 = myync
                    ' Rate is the single character at column 253. Tax number, spare field, service
                    ' day and last invoice come from columns 256-267, 212-227, 268-270 and
                    ' 238-242.
                    custrec0.Rate0 = Trim(Mid(Line03, 253, 1))
                    custrec0.spare10 = Trim(Mid(Line03, 212, 16)) & " "
                    custrec0.PointBAL0 = "0 "
                    custrec0.SerDay0 = Trim(Mid(Line03, 268, 3)) & " "
                    custrec0.Lastdate0 = Trim(Mid(Line03, 243, 10)) & " "
                    custrec0.Lastinv0 = Trim(Mid(Line03, 238, 5)) & " "
                    custrec0.LockTag0 = "0"
                    custrec0.Acttype0 = "0"
                    custrec0.doc0 = "0"
                    FilePut(1, custrec0, cnts - 1)
                End If
                Line03 = ""
                CNT = 0
            End If
        Next
        rdfildat = Nothing
        On Error Resume Next
        fsdfil.Close()
        FileClose(1)
        Exit Sub
lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        notCopied = True
        MsgBox(fromname & " to " & ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)
        On Error Resume Next
        rdfildat = Nothing
        fsdfil.Close()
        FileClose(1)
        file1 = 0
    End Sub

    ''' <summary>
    ''' Imports invoices from a header source of fTln-character records and a body source of
    ''' fBln-character records, read in lockstep: one body record for each header record. So both
    ''' files must list the same invoices in the same order. The header goes to ToName on file 3,
    ''' and the first 20 line items go to pre &amp; invbot.iv4 under NetPath on file 1, both at
    ''' record cnts.
    ''' </summary>
    Public Sub invtopLOAD(ByVal fTname As String _
    , ByVal fBName As String _
    , ByVal ToName As String _
    , ByVal pre As String _
    , ByVal fTln As Integer _
    , ByVal fBln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.counterlabel.Text = 0 & " " & fTname
        importForm.FileListBox1.Refresh()
        ' Sizes the shared line array to 20 items, indexes 0 to 19, before any are filled.
        ReDim IvBot10.linepg10(19)
        FileOpen(3, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        ' The bottom file name is built from NetPath and pre, with IvbotLn-byte records regardless of
        ' Tln.
        FileOpen(1, NetPath & Trim(pre) & "invbot.iv4", _
        OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, IvbotLn)
        Dim file1 As Long
        Dim file2 As Long
        Dim recCount As Integer
        Dim fsdfil As FileStream = New FileStream(fTname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        Dim Fsdfil1 As FileStream = New FileStream(fBName, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        file1 = fsdfil.Length
        file2 = Fsdfil1.Length
        Dim l As Integer
        Dim ntax As Decimal
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim rdfildat1 As StreamReader = New StreamReader(Fsdfil1)
        Dim Line03, Line031 As String
        Dim chckryk(0) As Char
        Dim chckryk1(0) As Char
        ' The record count is the header length divided by fTln and rounded. For example, 25,600
        ' bytes with fTln 256 gives 100 passes of the outer loop.
        recCount = Format((fsdfil.Length / fTln), "0")
        ' cnts starts at -1, so the first pair brings it to 0 and is skipped, and the second pair
        ' is written as record 1.
        cnts = -1
        CNT = 0
        Line03 = ""
        Line031 = ""
        ' Here CNT is the outer loop counter, not the character count it is in the single-file
        ' importers.
        For CNT = 1 To recCount 'KEEP FOR RECORD COUNT
            endi = 0
            For endi = 1 To fTln
                rdfildat.ReadBlock(chckryk, 0, 1)
                If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
                UCase(Mid(New String(chckryk), 1, 1)), _
                vbBinaryCompare) = 0 Then
                    Line03 = Line03 & " "
                Else
                    Line03 = Line03 & Mid(New String(chckryk), 1, 1)
                End If
            Next 'KEEP
            endi = 0
            For endi = 1 To fBln
                rdfildat1.ReadBlock(chckryk1, 0, 1)
                If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
                UCase(Mid(New String(chckryk1), 1, 1)), _
                vbBinaryCompare) = 0 Then
                    Line031 = Line031 & " "
                Else
                    Line031 = Line031 & Mid(New String(chckryk1), 1, 1)
                End If
            Next
            cnts = cnts + 1
            If cnts > 0 Then
                counta = counta + 1
                If counta > 50 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fTname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                IvTopRec0.recordnum0 = Trim(Format(cnts, "00000"))
                IvTopRec0.IPre0 = pre
                IvTopRec0.Stat0 = Mid(Line03, 5, 1)
                ' A status of "Y" is stored as "P"; any other status letter is kept.
                If IvTopRec0.Stat0 = "Y" Then IvTopRec0.Stat0 = "P"
                If Mid(Line03, 61, 1) = "Y" Then
                    IvTopRec0.PrintStat0 = "1"
                Else
                    IvTopRec0.PrintStat0 = "0"
                End If
                IvTopRec0.PageLen0 = Mid(Line031, 2565, 2)
                IvTopRec0.Page2Recnum0 = Val(Mid(Line031, 181, 4)).ToString & " "
                IvTopRec0.Actnum0 = Mid(Line03, 143, 4)
                ' The account comes from columns 143-146, or from columns 6-9 when that is zero or
                ' blank. The linked account keeps columns 6-9 and becomes "0 " when it equals the
                ' account, for example when both are 12.
                If Val(IvTopRec0.Actnum0) = 0 Then IvTopRec0.Actnum0 = Mid(Line03, 6, 4)
                IvTopRec0.linkedActnum0 = Mid(Line03, 6, 4)
                If Val(IvTopRec0.linkedActnum0) = Val(IvTopRec0.Actnum0) Then IvTopRec0.linkedActnum0 = "0 "
                IvTopRec0.Name0 = Mid(Line03, 10, 40)
                IvTopRec0.first0 = Mid(Line031, 1, 15)
                IvTopRec0.contact0 = Mid(Line031, 16, 30)
                IvTopRec0.Add0 = Mid(Line031, 46, 40)
                IvTopRec0.City0 = Mid(Line031, 86, 30)
                IvTopRec0.Post0 = Mid(Line031, 116, 8)
                IvTopRec0.DADD0 = Mid(Line031, 2567, 40)
                IvTopRec0.DCity0 = Mid(Line031, 2607, 30)
                IvTopRec0.DPost0 = Mid(Line031, 2637, 8)
                IvTopRec0.Add2tag0 = Mid(Line03, 147, 1)
                IvTopRec0.sentemail0 = "0"
                IvTopRec0.ph0 = Mid(Line03, 62, 14)
                IvTopRec0.Fax0 = Mid(Line031, 136, 14)
                IvTopRec0.MOB0 = "   "
                IvTopRec0.Term0 = Mid(Line03, 59, 2)
                IvTopRec0.rate0 = Mid(Line031, 180, 1)
                IvTopRec0.md0 = Mid(Line03, 110, 1)
                IvTopRec0.IDay0 = Mid(Line03, 50, 2)
                IvTopRec0.IMonth0 = Mid(Line03, 52, 2)
                IvTopRec0.IYear0 = Mid(Line03, 54, 4)
                IvTopRec0.order0 = Mid(Line03, 97, 13)
                IvTopRec0.spare10 = Mid(Line03, 127, 16)
                IvTopRec0.Code0 = Mid(Line03, 117, 10)
                IvTopRec0.Job0 = Mid(Line03, 111, 6)
                IvTopRec0.TaxNum0 = Mid(Line031, 124, 12)
                IvTopRec0.Crdate0 = Mid(Line03, 148, 8)
                IvTopRec0.invTotal0 = Mid(Line03, 86, 11)
                IvTopRec0.PartPaid0 = Mid(Line03, 76, 10)
                IvTopRec0.LabourTot0 = Mid(Line031, 160, 10)
                IvTopRec0.invtaxtot0 = Mid(Line03, 156, 10)
                IvTopRec0.ProfitXTaxTot0 = Mid(Line031, 170, 10)
                IvTopRec0.PointBAL0 = "0 "
                IvTopRec0.Staff0 = Space(3)
                IvTopRec0.PaymentType0 = Space(10)
                IvTopRec0.Locktag0 = "0"
                IvTopRec0.doctag0 = "0"
                IvTopRec0.Hiretag0 = "0"
                IvTopRec0.ArayRecNum0 = Space(5)
                IvTopRec0.time0 = Space(5)
                IvTopRec0.Pda0 = Space(5)
                IvTopRec0.NotUsed0 = Space(8)
                FilePut(3, IvTopRec0, cnts)
                For l = 0 To 19
                    IvBot10.linepg10(l).RecordNum0 = Mid(Line031, 193 + (119 * l), 5)
                    IvBot10.linepg10(l).Filename0 = Mid(Line031, 185 + (119 * l), 8)
                    IvBot10.linepg10(l).Qty0 = Mid(Line031, 273 + (119 * l), 6)
                    IvBot10.linepg10(l).PartNum0 = Mid(Line031, 198 + (119 * l), 15)
                    IvBot10.linepg10(l).PartName0 = Mid(Line031, 213 + (119 * l), 45)
                    IvBot10.linepg10(l).Points0 = "0 "
                    IvBot10.linepg10(l).Cost0 = Mid(Line031, 263 + (119 * l), 10)
                    IvBot10.linepg10(l).Tax0 = Mid(Line031, 281 + (119 * l), 4)
                    IvBot10.linepg10(l).TaxBeforMarkup0 = Mid(Line031, 293 + (119 * l), 1)
                    Dim tax As Decimal
                    Dim tcost As Decimal
                    Dim qty As Decimal
                    tcost = Val(IvBot10.linepg10(l).Cost0)
                    qty = Val(IvBot10.linepg10(l).Qty0)
                    ' tax here is the markup amount: cost times the percentage in columns 285-292,
                    ' divided by 100. With a non-zero flag the tax is worked on the bare cost;
                    ' otherwise it is worked on cost plus markup. Cost 100 with markup 20 and tax
                    ' 10 gives 130.00 with the flag and 132.00 without.
                    tax = tcost * (Val(Mid(Line031, 285 + (119 * l), 8)) / 100)
                    If Val(IvBot10.linepg10(l).TaxBeforMarkup0) <> 0 Then
                        ntax = tcost * (Val(IvBot10.linepg10(l).Tax0) / 100)
                        tcost = tcost + tax
                    Else
                        tcost = tcost + tax
                        ntax = (tcost * Val(IvBot10.linepg10(l).Tax0)) / 100
                    End If
                    tcost = tcost + ntax
                    IvBot10.linepg10(l).sell0 = Format(tcost, "0.00")
                    IvBot10.linepg10(l).Retail0 = Mid(Line031, 294 + (119 * l), 10)
                    IvBot10.linepg10(l).bin0 = Space(6)
                    IvBot10.linepg10(l).LinkQty0 = Space(6)
                    IvBot10.linepg10(l).Spare0 = ""
                Next
                ' With ArrayIsDynamic False no array descriptor is written, so the 20 elements are
                ' stored back to back starting at record cnts of the IvbotLn-byte file.
                FilePut(1, IvBot10.linepg10, cnts, False, False)
            End If
            Line03 = ""
            Line031 = ""
        Next
        On Error Resume Next
        FileClose(3)
        FileClose(1)
        rdfildat = Nothing
        rdfildat1 = Nothing
        fsdfil.Close()
        Fsdfil1.Close()
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        Reset()
        notCopied = True
        MsgBox(ToName & "  " & Str(cnts) & " Record could not be loaded " & Err.Description)
        On Error Resume Next
        rdfildat = Nothing
        rdfildat1 = Nothing
        fsdfil.Close()
        Fsdfil1.Close()
        FileClose(3)
        FileClose(1)
        recCount = 0
    End Sub

    ''' <summary>
    ''' Imports continuation pages of invoice lines. Each fln-character source record after the
    ''' first becomes record cnts of ToName and holds 60 line items of 119 columns each, starting at
    ''' column 1 instead of 185. Sell prices are worked out as in invtopLOAD.
    ''' </summary>
    Public Sub invbot2LOAD(ByVal fromname As String _
    , ByVal ToName As String _
    , ByVal pre As String _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.FileListBox1.Refresh()
        ReDim IvBot20.linepg20(59)
        importForm.counterlabel.Text = 0 & " " & fromname
        Dim ARAYCNT As Integer
        Dim file1 As Long = 1
        Dim fsdfil As FileStream = New FileStream(fromname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        file1 = fsdfil.Length
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03 As String
        Dim chckryk(0) As Char
        Dim l As Integer
        Dim tax As Decimal
        Dim tcost As Decimal
        Dim tQty As Decimal
        Dim ntax As Decimal
        ARAYCNT = 0
        cnts = -1
        CNT = 0
        Line03 = ""
        For endi = 1 To file1
            rdfildat.ReadBlock(chckryk, 0, 1)
            If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
            UCase(Mid(New String(chckryk), 1, 1)), _
            vbBinaryCompare) = 0 Then
                Line03 = Line03 & " "
            Else
                Line03 = Line03 & Mid(New String(chckryk), 1, 1)
            End If
            CNT = CNT + 1
            If CNT = fln Then
                cnts = cnts + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                If cnts > 0 Then
                    For l = 0 To 59
                        IvBot20.linepg20(l).RecordNum0 = Mid(Line03, 9 + (119 * l), 5)
                        IvBot20.linepg20(l).Filename0 = Mid(Line03, 1 + (119 * l), 8)
                        IvBot20.linepg20(l).Qty0 = Mid(Line03, 89 + (119 * l), 6)
                        IvBot20.linepg20(l).PartNum0 = Mid(Line03, 14 + (119 * l), 15)
                        IvBot20.linepg20(l).PartName0 = Mid(Line03, 29 + (119 * l), 45)
                        IvBot20.linepg20(l).Points0 = "0 "
                        IvBot20.linepg20(l).Cost0 = Mid(Line03, 79 + (119 * l), 10)
                        IvBot20.linepg20(l).Tax0 = Mid(Line03, 97 + (119 * l), 4)
                        IvBot20.linepg20(l).TaxBeforMarkup0 = Mid(Line03, 109 + (119 * l), 1)
                        tcost = Val(IvBot20.linepg20(l).Cost0)
                        tQty = Val(IvBot20.linepg20(l).Qty0)
                        ' The markup comes from columns 101-108 and the tax from 97-100 of each
                        ' line, and the flag at column 109 picks the order of tax and markup.
                        tax = tcost * (Val(Mid(Line03, 101 + (119 * l), 8)) / 100)
                        If Val(IvBot20.linepg20(l).TaxBeforMarkup0) <> 0 Then
                            ntax = tcost * (Val(IvBot20.linepg20(l).Tax0) / 100)
                            tcost = tcost + tax
                        Else
                            tcost = tcost + tax
                            ntax = (tcost * Val(IvBot20.linepg20(l).Tax0)) / 100
                        End If
                        tcost = tcost + ntax
                        IvBot20.linepg20(l).sell0 = Format(tcost, "0.00")
                        IvBot20.linepg20(l).Retail0 = Mid(Line03, 110 + (119 * l), 10)
                        IvBot20.linepg20(l).bin0 = Space(6)
                        IvBot20.linepg20(l).LinkQty0 = Space(6)
                        IvBot20.linepg20(l).Spare0 = ""
                    Next
                    FilePut(1, IvBot20.linepg20, cnts, False, False)
                End If
                Line03 = ""
                CNT = 0
            End If
        Next
        FileClose(1)
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        Reset()
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        notCopied = True
        MsgBox(ToName & "  " & Str(cnts) & " Record could not be loaded " & Err.Description)
        file1 = 0
    End Sub

    ''' <summary>
    ''' Imports orders the way invtopLOAD imports invoices, writing headers to ToName and the first
    ''' 20 lines to pre &amp; ordbot.iv4 under NetPath. The differences: line items are 117 columns
    ''' wide, no sell price is worked out, the account comes only from columns 6-9 with no linked
    ''' account, and Crdate0 is built from the date fields.
    ''' </summary>
    Public Sub ordtopLOAD(ByVal fTname As String _
    , ByVal fBName As String _
    , ByVal ToName As String _
    , ByVal pre As String _
    , ByVal fTln As Integer _
    , ByVal fBln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.counterlabel.Text = 0 & " " & fTname
        importForm.FileListBox1.Refresh()
        ReDim IvBot10.linepg10(19)
        FileOpen(3, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        FileOpen(1, NetPath & Trim(pre) & "ordbot.iv4", _
        OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, IvbotLn)
        Dim file1 As Long
        Dim file2 As Long
        Dim recCount As Integer
        Dim fsdfil As FileStream = New FileStream(fTname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        Dim fsdfil1 As FileStream = New FileStream(fBName, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        file1 = fsdfil.Length
        file2 = fsdfil1.Length
        Dim l As Integer
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim rdfildat1 As StreamReader = New StreamReader(fsdfil1)
        Dim Line03, Line031 As String
        Dim chckryk(0) As Char
        Dim chckryk1(0) As Char
        recCount = Format((fsdfil.Length / fTln), "0")
        cnts = -1
        CNT = 0
        Line03 = ""
        Line031 = ""
        For CNT = 1 To recCount 'KEEP FOR RECORD COUNT
            endi = 0
            For endi = 1 To fTln
                rdfildat.ReadBlock(chckryk, 0, 1)
                If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
                UCase(Mid(New String(chckryk), 1, 1)), _
                vbBinaryCompare) = 0 Then
                    Line03 = Line03 & " "
                Else
                    Line03 = Line03 & Mid(New String(chckryk), 1, 1)
                End If
            Next 'KEEP
            endi = 0
            For endi = 1 To fBln
                rdfildat1.ReadBlock(chckryk1, 0, 1)
                If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
                UCase(Mid(New String(chckryk1), 1, 1)), _
                vbBinaryCompare) = 0 Then
                    Line031 = Line031 & " "
                Else
                    Line031 = Line031 & Mid(New String(chckryk1), 1, 1)
                End If
            Next
            cnts = cnts + 1
            If cnts > 0 Then
                counta = counta + 1
                If counta > 50 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fTname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                IvTopRec0.recordnum0 = Trim(Format(cnts, "00000"))
                IvTopRec0.IPre0 = pre
                IvTopRec0.Stat0 = Mid(Line03, 5, 1)
                If IvTopRec0.Stat0 = "Y" Then IvTopRec0.Stat0 = "P"
                If Mid(Line03, 61, 1) = "Y" Then
                    IvTopRec0.PrintStat0 = "1"
                Else
                    IvTopRec0.PrintStat0 = "0"
                End If
                IvTopRec0.PageLen0 = Mid(Line031, 2525, 2)
                IvTopRec0.Page2Recnum0 = Val(Mid(Line031, 181, 4)).ToString & " "
                IvTopRec0.Actnum0 = Mid(Line03, 6, 4)
                IvTopRec0.linkedActnum0 = "0"
                IvTopRec0.Name0 = Mid(Line03, 10, 40)
                IvTopRec0.first0 = Mid(Line031, 1, 15)
                IvTopRec0.contact0 = Mid(Line031, 16, 30)
                IvTopRec0.Add0 = Mid(Line031, 46, 40)
                IvTopRec0.City0 = Mid(Line031, 86, 30)
                IvTopRec0.Post0 = Mid(Line031, 116, 8)
                IvTopRec0.DADD0 = Mid(Line031, 2527, 40)
                IvTopRec0.DCity0 = Mid(Line031, 2567, 30)
                IvTopRec0.DPost0 = Mid(Line031, 2597, 8)
                IvTopRec0.Add2tag0 = Mid(Line03, 117, 1)
                IvTopRec0.sentemail0 = "0"
                IvTopRec0.ph0 = Mid(Line03, 62, 14)
                IvTopRec0.Fax0 = Mid(Line031, 136, 14)
                IvTopRec0.MOB0 = "   "
                IvTopRec0.Term0 = Mid(Line03, 59, 2)
                IvTopRec0.rate0 = Mid(Line031, 180, 1)
                IvTopRec0.md0 = Mid(Line03, 110, 1)
                IvTopRec0.IDay0 = Mid(Line03, 50, 2)
                IvTopRec0.IMonth0 = Mid(Line03, 52, 2)
                IvTopRec0.IYear0 = Mid(Line03, 54, 4)
                IvTopRec0.order0 = Mid(Line03, 98, 12)
                IvTopRec0.spare10 = "  "
                IvTopRec0.Code0 = "  "
                IvTopRec0.Job0 = Mid(Line03, 111, 6)
                IvTopRec0.TaxNum0 = Mid(Line031, 124, 12)
                ' Joins year, month and day as stored, so "2015", "07" and "04" give "20150704".
                IvTopRec0.Crdate0 = IvTopRec0.IYear0 & IvTopRec0.IMonth0 & IvTopRec0.IDay0
                IvTopRec0.invTotal0 = Trim(Mid(Line03, 86, 12)) & " "
                IvTopRec0.PartPaid0 = Mid(Line03, 76, 10)
                IvTopRec0.LabourTot0 = Mid(Line031, 160, 10)
                IvTopRec0.invtaxtot0 = Mid(Line031, 150, 10)
                IvTopRec0.ProfitXTaxTot0 = Mid(Line031, 170, 10)
                IvTopRec0.PointBAL0 = "0 "
                IvTopRec0.Staff0 = Space(3)
                IvTopRec0.PaymentType0 = Space(10)
                IvTopRec0.Locktag0 = "0"
                IvTopRec0.doctag0 = "0"
                IvTopRec0.Hiretag0 = "0"
                IvTopRec0.ArayRecNum0 = Space(5)
                IvTopRec0.time0 = Space(5)
                IvTopRec0.Pda0 = Space(5)
                IvTopRec0.NotUsed0 = Space(8)
                FilePut(3, IvTopRec0, cnts)
                For l = 0 To 19
                    IvBot10.linepg10(l).RecordNum0 = Mid(Line031, 193 + (117 * l), 5)
                    IvBot10.linepg10(l).Filename0 = Mid(Line031, 185 + (117 * l), 8)
                    IvBot10.linepg10(l).Qty0 = Mid(Line031, 281 + (117 * l), 6)
                    IvBot10.linepg10(l).PartNum0 = Mid(Line031, 198 + (117 * l), 15)
                    IvBot10.linepg10(l).PartName0 = Mid(Line031, 213 + (117 * l), 45)
                    IvBot10.linepg10(l).Points0 = "0 "
                    IvBot10.linepg10(l).Cost0 = Mid(Line031, 271 + (117 * l), 10)
                    IvBot10.linepg10(l).Tax0 = Mid(Line031, 289 + (117 * l), 4)
                    IvBot10.linepg10(l).TaxBeforMarkup0 = Mid(Line031, 301 + (117 * l), 1)
                    IvBot10.linepg10(l).sell0 = " "
                    IvBot10.linepg10(l).Retail0 = Mid(Line031, 263 + (117 * l), 8)
                    IvBot10.linepg10(l).bin0 = Space(6)
                    IvBot10.linepg10(l).LinkQty0 = Space(6)
                    IvBot10.linepg10(l).Spare0 = ""
                Next
                FilePut(1, IvBot10.linepg10, cnts, False, False)
            End If
            Line03 = ""
            Line031 = ""
        Next
        FileClose(3)
        FileClose(1)
        rdfildat = Nothing
        rdfildat1 = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        If fsdfil1 IsNot Nothing Then
            fsdfil1.Close()
        End If
        Exit Sub
lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        rdfildat1 = Nothing
        Reset()
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        If fsdfil1 IsNot Nothing Then
            fsdfil1.Close()
        End If
        FileClose(3)
        FileClose(1)
        notCopied = True
        MsgBox(ToName & "  " & Str(cnts) & " Record could not be loaded " & Err.Description)
        recCount = 0
    End Sub

    Public Sub ordbot2LOAD(ByVal fromname As String _
    , ByVal ToName As String _
    , ByVal pre As String _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.FileListBox1.Refresh()
        ReDim IvBot20.linepg20(59)
        importForm.counterlabel.Text = 0 & " " & fromname
        Dim ARAYCNT As Integer
        Dim file1 As Long = 1
        Dim fsdfil As FileStream = New FileStream(fromname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        file1 = fsdfil.Length
        Dim l As Integer
        Dim cnts As Integer
        Dim endi As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03 As String
        Dim chckryk(0) As Char
        ARAYCNT = 0
        cnts = -1
        CNT = 0
        Line03 = ""
        For endi = 1 To file1
            rdfildat.ReadBlock(chckryk, 0, 1)
            If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
            UCase(Mid(New String(chckryk), 1, 1)), _
            vbBinaryCompare) = 0 Then
                Line03 = Line03 & " "
            Else
                Line03 = Line03 & Mid(New String(chckryk), 1, 1)
            End If
            CNT = CNT + 1
            If CNT = fln Then
                cnts = cnts + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                If cnts > 0 Then
                    For l = 0 To 59
                        IvBot20.linepg20(l).RecordNum0 = Mid(Line03, 9 + (117 * l), 5)
                        IvBot20.linepg20(l).Filename0 = Mid(Line03, 1 + (117 * l), 8)
                        IvBot20.linepg20(l).Qty0 = Mid(Line03, 97 + (117 * l), 6)
                        IvBot20.linepg20(l).PartNum0 = Mid(Line03, 14 + (117 * l), 15)
                        IvBot20.linepg20(l).PartName0 = Mid(Line03, 29 + (117 * l), 45)
                        IvBot20.linepg20(l).Points0 = "0 "
                        IvBot20.linepg20(l).Cost0 = Mid(Line03, 87 + (117 * l), 10)
                        IvBot20.linepg20(l).Tax0 = Mid(Line03, 105 + (117 * l), 4)
                        IvBot20.linepg20(l).TaxBeforMarkup0 = Mid(Line03, 117 + (117 * l), 1)
                        IvBot20.linepg20(l).sell0 = " "
                        IvBot20.linepg20(l).Retail0 = Mid(Line03, 79 + (117 * l), 8)
                        IvBot20.linepg20(l).bin0 = Space(6)
                        IvBot20.linepg20(l).LinkQty0 = Space(6)
                        IvBot20.linepg20(l).Spare0 = ""
                    Next
                    FilePut(1, IvBot20.linepg20, cnts, False, False)
                End If
                Line03 = ""
                CNT = 0
            End If
        Next
        FileClose(1)
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        Exit Sub
lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        Reset()
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        notCopied = True
        MsgBox(ToName & "  " & Str(cnts) & " Record could not be loaded " & Err.Description)
        file1 = 0
    End Sub


    ''' <summary>
    ''' Imports parts from a top source of fTln-character records and a bottom source of
    ''' fBln-character records, read in lockstep. partrec0 is written at record cnts of ToName after
    ''' the first pair is skipped. The allowed character set here also keeps slashes, backslashes
    ''' and double quotes. Three selling prices are built from the cost with markups at columns
    ''' 15-22, 23-30 and 31-38 of the bottom record, and each is copied into a second set of price
    ''' fields.
    ''' </summary>
    Public Sub partsLOAD(ByVal fTname As String _
    , ByVal fBName As String _
    , ByVal ToName As String _
    , ByVal Endi As Integer _
    , ByVal fTln As Integer _
    , ByVal fBln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.FileListBox1.Refresh()
        importForm.counterlabel.Text = 0 & " " & fTname
        Dim tax As Decimal
        Dim tcost As Decimal
        Dim ntax As Decimal
        Dim file1 As Long
        Dim file2 As Long
        FileOpen(3, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        Dim fsdfil As FileStream = New FileStream(fTname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        Dim fsdfil1 As FileStream = New FileStream(fBName, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        file1 = fsdfil.Length
        file2 = fsdfil1.Length
        Dim cnts As Integer
        Dim pos As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim rdfildat1 As StreamReader = New StreamReader(fsdfil1)
        Dim Line03, Line032 As String
        Dim Rub As String
        Dim chckryk(0) As Char
        Dim chckryk1(0) As Char
        ' Endi is reused as the record count: the top file's length divided by fTln and rounded.
        Endi = Format((fsdfil.Length / fTln), "0")
        cnts = -1
        CNT = 0
        Line03 = ""
        Line032 = ""
        For CNT = 1 To Endi
            pos = 0
            For pos = 1 To fTln
                rdfildat.ReadBlock(chckryk, 0, 1)
                If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~/\" & Chr(34), _
                UCase(Mid(New String(chckryk), 1, 1)), _
                vbBinaryCompare) = 0 Then
                    Line03 = Line03 & " "
                Else
                    Line03 = Line03 & Mid(New String(chckryk), 1, 1)
                End If
            Next 'KEEP
            pos = 0
            For pos = 1 To fBln
                rdfildat1.ReadBlock(chckryk1, 0, 1)
                If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~/\" & Chr(34), _
                UCase(Mid(New String(chckryk1), 1, 1)), _
                vbBinaryCompare) = 0 Then
                    Line032 = Line032 & " "
                Else
                    Line032 = Line032 & Mid(New String(chckryk1), 1, 1)
                End If
            Next
            cnts = cnts + 1
            If cnts > 0 Then
                counta = counta + 1
                If counta > 50 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fTname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                ' Format "####0" writes the number without leading zeros, for example "7".
                partrec0.recordNum0 = Format(cnts, "####0")
                partrec0.PartNum0 = UCase(Trim(Mid(Line03, 11, 15))).PadRight(15)
                partrec0.CatalogNum0 = UCase(Trim(Mid(Line03, 76, 15))).PadRight(20)
                partrec0.GroupNam0 = BCaseF(Trim(Mid(Line03, 1, 10)), 1).PadRight(15)
                partrec0.partname0 = BCaseF(Trim(Mid(Line03, 26, 45)), 1).PadRight(45)
                partrec0.LinkPartnum0 = "     "
                partrec0.LinkPartrecnum0 = " "
                partrec0.LinkPartQut0 = " "
                partrec0.buy0 = Trim(Str(Val(Mid(Line032, 1, 10)))) & " "
                partrec0.cost0 = Trim(Str(Val(Mid(Line032, 1, 10)))) & " "
                partrec0.Tax0 = Trim(Str(Val(Mid(Line032, 11, 4)))) & " "
                partrec0.TaxBeforMarkup0 = Val(Mid(Line032, 127, 2)).ToString
                partrec0.Points0 = "1"
                ' Wholesale price: with a non-zero flag from columns 127-128, tax is worked on the
                ' bare cost and added along with the markup; otherwise tax is worked on cost plus
                ' markup. Cost 50 with markup 40 and tax 10 gives 75.00 with the flag and 77.00
                ' without.
                tcost = Val(partrec0.cost0)
                tax = tcost * (Val(Mid(Line032, 15, 8)) / 100)
                If Val(partrec0.TaxBeforMarkup0) <> 0 Then
                    ntax = tcost * (Val(partrec0.tax0) / 100)
                    tcost = tcost + tax + ntax
                Else
                    tcost = tcost + tax
                    ntax = (tcost * Val(partrec0.tax0)) / 100
                    tcost = tcost + ntax
                End If
                partrec0.Wholesale0 = Format(tcost, "0.00") & " "
                tcost = Val(partrec0.cost0)
                tax = tcost * (Val(Mid(Line032, 23, 8)) / 100)
                If Val(partrec0.TaxBeforMarkup0) <> 0 Then
                    ntax = tcost * (Val(partrec0.tax0) / 100)
                    tcost = tcost + tax + ntax
                Else
                    tcost = tcost + tax
                    ntax = (tcost * Val(partrec0.tax0)) / 100
                    tcost = tcost + ntax
                End If
                partrec0.Bulk0 = Format(tcost, "0.00") & " "
                ' Trade gets the same value as bulk; both use the markup at columns 23-30.
                partrec0.trade0 = Format(tcost, "0.00") & " "
                tcost = Val(partrec0.cost0)
                tax = tcost * (Val(Mid(Line032, 31, 8)) / 100)
                If Val(partrec0.TaxBeforMarkup0) <> 0 Then
                    ntax = tcost * (Val(partrec0.tax0) / 100)
                    tcost = tcost + tax + ntax
                Else
                    tcost = tcost + tax
                    ntax = (tcost * Val(partrec0.tax0)) / 100
                    tcost = tcost + ntax
                End If
                partrec0.Retail0 = Format(tcost, "0.00") & " "
                partrec0.Buy20 = partrec0.Buy0
                partrec0.Cost20 = partrec0.Cost0
                partrec0.RBPoints0 = partrec0.Points0
                partrec0.WholeSale20 = partrec0.WholeSale0
                partrec0.Bulk20 = partrec0.Bulk0
                partrec0.Trade20 = partrec0.Trade0
                partrec0.Retail20 = partrec0.Retail0
                partrec0.rollbackcode0 = " "
                partrec0.PartDate0 = Trim(Mid(Line032, 73, 5)) & " "
                partrec0.Musthave0 = "0"
                ' Markers in the last four characters of the trimmed name in columns 26-75 set the
                ' ask flags. IndexOf > 0 ignores a marker in the first of those four places. For
                ' example, "Bolt ~^" gives "t ~^", so the quantity and price flags become 1 and
                ' the other two 0.
                Rub = Right("    " & Trim(Mid(Line03, 26, 50)), 4)
                If Rub.IndexOf("~") > 0 Then
                    partrec0.AskQut0 = "1"
                Else
                    partrec0.AskQut0 = "0"
                End If
                If Rub.IndexOf("^") > 0 Then
                    partrec0.AskPrice0 = "1"
                Else
                    partrec0.AskPrice0 = "0"
                End If
                If Rub.IndexOf("*") > 0 Then
                    partrec0.AskDiscount0 = "1"
                Else
                    partrec0.AskDiscount0 = "0"
                End If

                If Rub.IndexOf("@") > 0 Then
                    partrec0.AskCostAt0 = "1"
                Else
                    partrec0.AskCostAt0 = "0"
                End If
                partrec0.Stock0 = Mid(Trim(Mid(Line032, 57, 6)) & "        ", 1, 8)
                partrec0.NormHeld0 = Trim(Mid(Line032, 45, 6)) & " "
                partrec0.ReOrderAt0 = Trim(Mid(Line032, 51, 6)) & " "
                partrec0.PerPack0 = Trim(Mid(Line032, 39, 6)) & " "
                partrec0.Backord0 = " "
                partrec0.OnOrder0 = Trim(Mid(Line032, 222, 6)) & " "
                partrec0.Bin0 = " "
                partrec0.AddValInStock0 = Trim(Mid(Line032, 126, 1)) & " "
                ' Any value other than "Y" at column 126 is stored as "N".
                If Trim(partrec0.AddValInStock0) = "Y" Then
                Else
                    partrec0.AddValInStock0 = "N"
                End If
                partrec0.Minstk0 = "0"
                partrec0.build0 = "0"
                partrec0.Noprint0 = Trim(Mid(Line03, 111, 1)) & " "
                partrec0.Hire0 = "0"
                partrec0.TempTag0 = Trim(Mid(Line03, 110, 1)) & " "
                partrec0.SuppAct0 = Trim(Mid(Line03, 106, 4)) & " "
                J = Val(Mid(Line032, 129, 2))
                ' The category comes from columns 129-130 of the bottom record, with the same
                ' shift above 69.
                If J > 69 Then J = J + 31
                partrec0.CategoryNum0 = J.ToString & " "
                partrec0.partnote0 = Trim(Mid(Line032, 78, 48)).PadRight(50)
                ' The picture name is columns 143-157 of the bottom record with ".bmp" added,
                ' padded to 35. The folder to copy from is columns 158-187 when they hold text,
                ' otherwise frompath.
                partrec0.partpict0 = (Trim(Mid(Line032, 143, 15)) & ".bmp").PadRight(35)
                ' A picture that can't be copied is skipped; errors go to lerr again after it.
                On Error Resume Next
                If Trim(partrec0.partpict0) <> "" AndAlso InsideFolder(NetPath & "Pictures", Trim(partrec0.partpict0)) Then
                    If Trim(Mid(Line032, 158, 30)) <> "" Then
                        FileCopy(Trim(Mid(Line032, 158, 30)) & Trim(partrec0.partpict0), NetPath & "Pictures\" & Trim(partrec0.partpict0))
                    Else
                        FileCopy(frompath & Trim(partrec0.partpict0), NetPath & "Pictures\" & Trim(partrec0.partpict0))
                    End If
                End If
                On Error GoTo lerr
                FilePut(3, partrec0, cnts)
            End If
            Line03 = ""
            Line032 = ""
        Next
        FileClose(3)
        rdfildat = Nothing
        rdfildat1 = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        If fsdfil1 IsNot Nothing Then
            fsdfil1.Close()
        End If
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        rdfildat1 = Nothing
        Reset()
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        If fsdfil1 IsNot Nothing Then
            fsdfil1.Close()
        End If
        FileClose(3)
        notCopied = True
        MsgBox(ToName & "  " & Str(cnts) & " Record could not be loaded " & Err.Description)
        Endi = 0
    End Sub

    ''' <summary>
    ''' Imports sales history. Each fln-character record after the first becomes record cnts of
    ''' ToName as 13 monthly entries. Twenty-six 12-character fields are read in order: 12
    ''' quantities for months 1 to 12, a 13th stored in entry 0, then 12 amounts for months 1 to 12
    ''' and a 13th for entry 0. A record therefore needs 312 columns.
    ''' </summary>
    Public Sub salesLOAD(ByVal fromname As String _
    , ByVal ToName As String _
    , ByVal Endi As Integer _
    , ByVal fln As Integer _
    , ByVal Tln As Integer)
        On Error GoTo lerr
        Dim jerrcnt, retries As Integer
        importForm.CounterLabel.Text = 0 & " " & fromname
        importForm.FileListBox1.Refresh()
        ' Makes 13 entries, 0 to 12, with entry 0 taking the 13th field of each group.
        ReDim salefileRec0.salesmonth0(12)
        Dim ARAYCNT As Integer
        Dim file1 As Long
        Endi = 1
        Dim fsdfil As FileStream = New FileStream(fromname, _
        FileMode.Open, FileAccess.Read, FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, OpenAccess.Default, OpenShare.LockReadWrite, Tln)
        file1 = fsdfil.Length
        Dim l As Integer
        Dim cnts As Integer
        Dim pos As Long
        Dim rdfildat As StreamReader = New StreamReader(fsdfil)
        Dim Line03 As String
        Dim chckryk(0) As Char
        ARAYCNT = 0
        cnts = -1
        CNT = 0
        Line03 = ""
        For pos = 1 To file1
            rdfildat.ReadBlock(chckryk, 0, 1)
            If InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", _
            UCase(Mid(New String(chckryk), 1, 1)), _
            vbBinaryCompare) = 0 Then
                Line03 = Line03 & " "
            Else
                Line03 = Line03 & Mid(New String(chckryk), 1, 1)
            End If
            CNT = CNT + 1
            If CNT = fln Then
                cnts = cnts + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = cnts.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                If cnts > 0 Then
                    J = 0
                    For l = 0 To 11
                        salefileRec0.salesmonth0(l + 1).PartSoldQut0 = Mid(Line03, 1 + J, 12)
                        J = J + 12
                    Next
                    salefileRec0.salesmonth0(0).PartSoldQut0 = Mid(Line03, 1 + J, 12)
                    J = J + 12
                    For l = 0 To 11
                        tem = Val(Mid(Line03, 1 + J, 12))
                        ' The amount less one eleventh fills both PartCost0 and PartSoldEx0, while
                        ' PartSold0 keeps the source text. For example, 110 gives 100.00.
                        tem = tem - (tem / 11)
                        salefileRec0.salesmonth0(l + 1).PartCost0 = Format(tem, "0.00")
                        salefileRec0.salesmonth0(l + 1).PartSold0 = Mid(Line03, 1 + J, 12)
                        salefileRec0.salesmonth0(l + 1).PartSoldEx0 = Format(tem, "0.00")
                        J = J + 12
                    Next
                    tem = Val(Mid(Line03, 1 + J, 12))
                    tem = tem - (tem / 11)
                    salefileRec0.salesmonth0(0).PartCost0 = Format(tem, "0.00")
                    salefileRec0.salesmonth0(0).PartSold0 = Mid(Line03, 1 + J, 12)
                    salefileRec0.salesmonth0(0).PartSoldEx0 = Format(tem, "0.00")
                    ' Like the invoice lines, this is written with no array descriptor, starting
                    ' at record cnts.
                    FilePut(1, salefileRec0.salesmonth0, cnts, False, False)
                End If
                Line03 = ""
                CNT = 0
            End If
        Next
        FileClose(1)
        rdfildat = Nothing
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        Endi = cnts
        Exit Sub

lerr:
        If (Err.Number = 70) And retries < 1000 Then
            retries = retries + 1
            For jerrcnt = 1 To 1000000
            Next
            Resume
        End If
        rdfildat = Nothing
        Reset()
        If fsdfil IsNot Nothing Then
            fsdfil.Close()
        End If
        FileClose(1)
        notCopied = True
        MsgBox(ToName & "  " & Str(cnts) & " Record could not be loaded " & Err.Description)
        Endi = 0
    End Sub

    ''' <summary>
    ''' Returns True only when name, joined to baseFolder and resolved to a full path, stays inside
    ''' that folder. An empty base means the current directory, and the base always ends in exactly
    ''' one separator, so a sibling like Pictures2 does not match Pictures. Names that climb out
    ''' with .. resolve elsewhere and give False, as do rooted names, which Path.Combine returns
    ''' unchanged: base C:\data with ..\x.bmp gives C:\x.bmp. Bad path text also gives False. Case
    ''' is ignored.
    ''' </summary>
    Private Function InsideFolder(ByVal baseFolder As String, ByVal name As String) As Boolean
        Try
            Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder)).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, name))
            Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets the shared NetPath to pathnew, trimmed and ending in a separator, only when
    ''' catnames.fil exists there; otherwise NetPath becomes empty. When the file is missing the
    ''' code runs on into lerr, so a missing file and a raised error lead to the same prompt. No
    ''' ends the program; Yes shows a second warning and leaves NetPath empty.
    ''' </summary>
    Public Sub LoadNetPath(ByVal pathnew As String)
        On Error GoTo lerr
        pathnew = Trim(pathnew)
        ' For example, "  D:\data " becomes "D:\data\" before catnames.fil is looked for.
        If Right(pathnew, 1) <> Path.DirectorySeparatorChar Then pathnew = pathnew & Path.DirectorySeparatorChar
        Dim checkpath As FileInfo = New FileInfo(pathnew & "catnames.fil")
        If checkpath.Exists = False Then
            NetPath = ""
        Else
            NetPath = pathnew
            Exit Sub
        End If
lerr:
        ' Reset closes every file opened with FileOpen before the dialog appears.
        Reset()
        If MsgBox(NetPath & vbCr & "Files were not found or Network not found. " & vbCr & "Press YES to fix or change" & vbCr & "Press NO to exit" _
    , MsgBoxStyle.SystemModal + MsgBoxStyle.Critical + MsgBoxStyle.YesNo, _
    "Invalid Path or Network Path") <> MsgBoxResult.Yes Then
            End
        End If
        MsgBox("Network path has been set but not saved to the Bizz Wizz Folder " & vbCr & CurDir() _
    & vbCr & "PLEASE Check Company Setups.", MsgBoxStyle.Critical _
    + MsgBoxStyle.SystemModal)

        NetPath = ""
    End Sub

    ''' <summary>
    ''' Starts the help file named by helpfile from the help folder under the current directory, as
    ''' a separate maximized process. The full path is kept in the shared Rub so the failure message
    ''' can show it.
    ''' </summary>
    Public Sub loadhelp(ByVal helpfile As String)
        Rub = CurDir() & "\help\" & helpfile
        On Error GoTo crap
        Dim myProcess As New System.Diagnostics.Process()
        myProcess.StartInfo.FileName = Rub
        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Maximized
        myProcess.Start()
        ' Dispose releases this Process object only; the program it started keeps running.
        myProcess.Dispose()
        Exit Sub
crap:
        On Error Resume Next
        MsgBox("HELP FILES COULD NOT LOAD " & Rub)
    End Sub

End Module
