''' <summary>
''' Checks that step 3 converts each kind of old data file into the company folder's formats, and
''' tests BCaseF, TaxYearSet and ordtopLOAD on their own. Rec and Recs build the old files as
''' fixed-length text records, and Work.Binary builds the ones with numeric fields. The files go
''' into an old subfolder, and the import runs in a child process that browses to GARRONEX.DAT and
''' presses the import button. Field reads the results back as fixed-width text, and FileGet reads
''' three whole records back through the program's own structures.
''' </summary>
Public Class ImportTests

    ''' <summary>A record of spaces with each text put at its position, counted from 1.</summary>
    Private Shared Function Rec(ByVal length As Integer, ByVal ParamArray fields() As Object) As String
        ' Mid assignment replaces characters in place and never lengthens the string, so text
        ' running past length is cut. Rec(10, 3, "ab") gives two spaces, ab and then six spaces.
        Dim record As String = Space(length)
        ' The list alternates a 1-based position and its text, hence the step of 2.
        For field As Integer = 0 To fields.Length - 1 Step 2
            Mid(record, CInt(fields(field))) = CStr(fields(field + 1))
        Next
        Return record
    End Function

    Private Shared Function Recs(ByVal count As Integer, ByVal length As Integer) As String
        Return String.Concat(Enumerable.Repeat(Space(length), count))
    End Function

    ''' <summary>A field of record n, counted from 1, at an offset counted from 0.</summary>
    Private Shared Function Field(ByVal name As String, ByVal length As Integer, ByVal n As Integer, ByVal offset As Integer, ByVal width As Integer) As String
        ' The field starts at (n - 1) * length + offset, so Field("bank.fil", 96, 9, 0, 20) reads
        ' characters 768 to 787 of the file.
        Return ReadText(Path.Combine("shop", name)).Substring((n - 1) * length + offset, width).Trim()
    End Function

    <Fact>
    Public Sub Step3ImportsEveryKindOfOldFileIntoTheCompanyFolder()
        Dim old As String = Path.Combine(NewFolder(1, "Shop", "shop"), "old")
        Directory.CreateDirectory(Path.Combine(old, "docman"))
        Directory.CreateDirectory(Path.Combine(old, "Pictures"))
        Dim put = Sub(name As String, text As String) WriteText(Path.Combine(old, name), text)
        put("GARRONEX.DAT", "old data")
        put(Path.Combine("docman", "letter.doc"), "letter")
        put(Path.Combine("Pictures", "extra.bmp"), "extra")
        put("bolt.bmp", "bolt")
        put("logo.bmp", "logo")
        ' The first record of each old file is a header and is skipped.
        put("ACTNAM.AB1", Rec(400) & Rec(400, 5, "john smith"))
        put("ACTNOTE.AB6", Rec(250) & Rec(250, 1, "memo text"))
        put("ACTNOTE2.AB6", Rec(2000) & Rec(2000, 1, "note text"))
        put("ACTBANK.AB6", Rec(85) & Rec(85, 1, "CITY BANK"))
        ' Three data records: category 05 in month 03, a category 00 record, and category 70 in
        ' month 04 with year 2013 at position 110. The asserts put category 70 in row 2, so the 00
        ' record makes no row.
        put("01-2014.ab0", Rec(128) & Rec(128, 5, "05", 7, "03", 11, "first") & Rec(128, 5, "00", 7, "03") & Rec(128, 5, "70", 7, "04", 110, "2013"))
        ' Record numbers are category numbers: SALES INCOME is 1, then 68 blanks, BANK FEES at 70
        ' and 29 blanks up to 99.
        put("CATEGORY.FIL", Rec(28) & Rec(28, 1, "SALES INCOME", 21, "10", 24, "SALES") & Recs(68, 28) & Rec(28, 1, "BANK FEES", 24, "MISCS") & Recs(29, 28))
        put("GSTCODE.FIL", Rec(15) & Rec(15, 1, "001002003004") & Recs(98, 15))
        ' Bank names are 20 wide: bank 1 sits at position 64 and bank 9 at 64 + 8 * 20 = 224.
        put("abksetup.fil", Rec(1000, 64, "BANK ONE", 224, "BANK NINE", 424, "100200"))
        put("2014stk.ab6", Rec(15) & Rec(15, 1, "5000.00"))
        ' Thirteen blank records come first, so this binary one is record 14. Nine Longs of 8
        ' bytes plus 216 spaces make its 288 bytes, and the Long 1234500 comes out as 123.45,
        ' which is 1234500 / 10000.
        put("2014Rec.ab6", Recs(13, 288) & Binary(1234500L, 0L, 0L, 0L, 0L, 0L, 0L, 0L, 0L, Space(216)))
        ' One heading record holds 80 characters of text, 40 of font name, two Shorts, four
        ' Singles and a Short, 142 bytes in all.
        Dim heading = Function(text As String, size As Single, top As Single) Binary(Rec(80, 1, text), Rec(40, 1, "Arial"), -1S, 0S, size, top, 720.0!, 0.0!, 0S)
        ' Record 2 holds ACME TRADING, and record 10 names logo.bmp, which is copied into the
        ' company folder.
        put("lhead.fil", heading("", 0, 0) & heading("ACME TRADING", 12, 1440) & String.Concat(Enumerable.Repeat(heading("", 0, 0), 7)) & heading("logo.bmp", 0, 0) & heading("", 0, 288))
        put("CREDNAM.AB1", Rec(400) & Rec(400, 5, "acme supplies"))
        put("credrec.ab0", Rec(128) & Rec(128, 5, "0001", 9, "05", 11, "PAPER"))
        put("CREDNOTE.AB6", Rec(250) & Rec(250, 1, "supplier memo"))
        put("CRDNOTE2.AB6", Rec(2000) & Rec(2000, 1, "supplier note"))
        put("DOCS.dmf", Rec(175) & Rec(175, 1, "1", 11, "INDEX", 26, "letter.doc"))
        ' Invoice lines of 119 characters: cost 100 with 20 % and tax 10 %, once with the tax on
        ' the raised cost and once with the tax before the markup.
        put("Ainvtop.iv1", Rec(192) & Rec(192, 5, "Y", 6, "0001", 10, "JOHN SMITH"))
        put("Ainvbot.iv1", Rec(2644) & Rec(2644, 263, "100", 273, "1", 281, "10", 285, "20", 293, "0", 382, "100", 400, "10", 404, "20", 412, "1"))
        ' A cost of 50 with 10 % tax and no markup gives 50 + 5 = 55.00.
        put("Ainvbot2.iv1", Rec(7140) & Rec(7140, 79, "50", 97, "10", 101, "0", 109, "1"))
        put("Aordtop.or1", Rec(120) & Rec(120, 6, "0001", 10, "JOHN SMITH"))
        put("Aordbot.or1", Rec(2604) & Rec(2604, 271, "100"))
        put("Aordbot2.or1", Rec(7020) & Rec(7020, 87, "100"))
        put("Bolts.pb9", Rec(128) & Rec(128, 1, "HARDWARE", 11, "B100", 26, "bolts"))
        ' The text bolt at position 143 names the picture that reappears as Pictures\bolt.bmp.
        put("Bolts.2pb", Rec(227) & Rec(227, 1, "10", 11, "10", 31, "100", 143, "bolt"))
        For Each ending As String In {"yr1", "yr2", "yr3"}
            put("Shop." & ending, Rec(312) & Rec(312, 1, "5", 157, "110.00"))
        Next

        ' The answers, in order, go to the first dialog, the year start prompt (7), the browse's
        ' file dialog, the next question (No) and the closing message (OK).
        Dim ended = RunChild("import", "OK", "OK=7", "Open=" & Path.Combine(old, "GARRONEX.DAT"), "No", "OK")
        Assert.Equal(0, ended.ExitCode)
        Assert.Contains("Points Setup", ended.Output)
        Assert.EndsWith(": All Files have been copied", ended.Output.Trim())
        Assert.DoesNotContain("returned", ended.Output)

        ' The import recases names, so john smith becomes John Smith.
        Assert.Equal("John Smith", Field("ANamedata.bw1", 464, 1, 5, 40))
        Assert.Equal("memo text", Field("ANameMemo.bw1", 256, 1, 0, 256))
        Assert.Equal("note text", Field("ANameNote.bw1", 2000, 1, 0, 2000))
        Assert.Equal("City Bank", Field("ANamebank.bw1", 128, 1, 0, 25))
        ' Ledger rows are numbered without gaps, a blank year is taken from the file name and
        ' category 70 moves to 101.
        Assert.Equal("00001005032014", Field("01-2014.led", 256, 1, 0, 14))
        Assert.Equal("00002101042013", Field("01-2014.led", 256, 2, 0, 14))
        Assert.Equal("001Sales Income", Field("catnames.fil", 64, 1, 0, 15))
        Assert.Equal("101Bank Fees", Field("catnames.fil", 64, 101, 0, 12))
        Assert.Equal("070XXX", Field("catnames.fil", 64, 70, 0, 6))
        Assert.Equal("Bank One", Field("bank.fil", 96, 1, 0, 20))
        Assert.Equal("Bank Nine", Field("bank.fil", 96, 9, 0, 20))
        Assert.Equal("Bank", Field("bank.fil", 96, 10, 0, 20))
        ' Random-mode strings carry a two-byte length before their text: 6 for 123.45 and 7 for
        ' 5000.00.
        Assert.Equal(ChrW(6) & ChrW(0) & "123.45", Field("2014start.led", 15, 1, 0, 8))
        Assert.Equal(ChrW(7) & ChrW(0) & "5000.00", Field("2014start.led", 15, 21, 0, 9))
        Assert.Equal("ACME TRADING", Field("lhead1.fil", 192, 1, 0, 100))
        Assert.Equal("1", Field("lhead1.fil", 192, 1, 162, 1))
        Assert.Equal("100", Field("lhead1.fil", 192, 1, 165, 6))
        Assert.Equal("20", Field("lhead1.fil", 192, 1, 180, 3))
        Assert.True(File.Exists(Path.Combine("shop", "logo.bmp")))
        Assert.Equal("Acme Supplies", Field("SNamedata.bw1", 464, 1, 5, 40))
        Assert.Equal("1    005", Field("credrec.led", 256, 1, 0, 8))
        Assert.Equal("Acme Supplies", Field("credrec.led", 256, 1, 16, 30))
        Assert.Equal("supplier memo", Field("SNameMemo.bw1", 256, 1, 0, 256))
        Assert.Equal("supplier note", Field("SNameNote.bw1", 2000, 1, 0, 2000))
        ' The company folder part uses the platform separator, while the docman part keeps a
        ' backslash.
        Assert.Equal("shop" & Path.DirectorySeparatorChar & "docman\letter.doc", Field("DOCS.bdf", 175, 1, 25, 100))
        Assert.Equal("P", Field("Ainvtop.iv4", 512, 1, 6, 1))
        Assert.Equal("JOHN SMITH", Field("Ainvtop.iv4", 512, 1, 25, 40))
        Assert.Equal("132.00", Field("Ainvbot.iv4", 2560, 1, 94, 10))
        Assert.Equal("130.00", Field("Ainvbot.iv4", 2560, 1, 128 + 94, 10))
        Assert.Equal("55.00", Field("Ainvbot2.iv4", 7680, 1, 94, 10))
        Assert.Equal("JOHN SMITH", Field("Aordtop.iv4", 512, 1, 25, 40))
        Assert.Equal("100", Field("Aordbot.iv4", 2560, 1, 80, 10))
        Assert.Equal("100", Field("Aordbot2.iv4", 7680, 1, 80, 10))
        Assert.Equal("B100", Field("Bolts.Pbf", 416, 1, 20, 15))
        Assert.Equal("22.00", Field("Bolts.Pbf", 416, 1, 187, 10))
        Assert.True(File.Exists(Path.Combine("shop", "Pictures", "bolt.bmp")))
        ' Sales values lose one eleventh; .yr2 and .yr3 are the two years before the tax year.
        Dim salesYear As Integer = If(Now.Month > 6, Now.Year + 1, Now.Year)
        For back As Integer = 0 To 2
            Assert.Equal("100.00", Field("Shop" & (salesYear - back) & ".Pbs", 624, 1, 48, 12))
        Next
        Assert.True(File.Exists(Path.Combine("shop", "garronex.dat")))
        Assert.True(File.Exists(Path.Combine("shop", "docman", "letter.doc")))
        Assert.True(File.Exists(Path.Combine("shop", "Pictures", "extra.bmp")))
        ' The invoice and sales records read back whole through the program's own structures.
        FileOpen(1, Path.Combine("shop", "Ainvbot.iv4"), OpenMode.Random, RecordLength:=IvbotLn)
        FileGet(1, IvBot10, 1)
        FileClose(1)
        FileOpen(1, Path.Combine("shop", "Ainvbot2.iv4"), OpenMode.Random, RecordLength:=Ivbot2Ln)
        FileGet(1, IvBot20, 1)
        FileClose(1)
        FileOpen(1, Path.Combine("shop", "Shop" & salesYear & ".Pbs"), OpenMode.Random, RecordLength:=saleLn)
        FileGet(1, salefileRec0, 1)
        FileClose(1)
        Assert.Equal("130.00", Trim(IvBot10.linePg10(1).Sell0))
        Assert.Equal("55.00", Trim(IvBot20.linePg20(0).Sell0))
        Assert.Equal("100.00", Trim(salefileRec0.salesmonth0(1).partcost0))
    End Sub

    <Fact>
    Public Sub Step3ThatCannotCopyEveryFileSaysSo()
        Dim old As String = Path.Combine(NewFolder(1, "Shop", "shop"), "old")
        Directory.CreateDirectory(old)
        WriteText(Path.Combine(old, "GARRONEX.DAT"), "old data")
        ' A converter fails: the parts file has no .2pb partner.
        WriteText(Path.Combine(old, "Bolts.pb9"), Space(256))
        Dim ended = RunChild("import", "OK", "OK=7", "Open=" & Path.Combine(old, "GARRONEX.DAT"), "OK", "OK")
        Assert.Contains("Bolts.Pbf", ended.Output)
        Assert.EndsWith(": Some Files could not be copied", ended.Output.Trim())
        ' The import's own copy fails: the .DAT file chosen is not garronex.dat.
        File.Move(Path.Combine(old, "GARRONEX.DAT"), Path.Combine(old, "OLD.DAT"))
        ' With Bolts.pb9 gone, only the copy of garronex.dat can fail in the second run.
        File.Delete(Path.Combine(old, "Bolts.pb9"))
        ended = RunChild("import", "OK", "OK=7", "Open=" & Path.Combine(old, "OLD.DAT"), "OK")
        Assert.EndsWith(": Some Files could not be copied", ended.Output.Trim())
    End Sub

    <Fact>
    Public Sub BCaseFCapitalisesAfterSpaceDotAndCommaAndEndsInASpace()
        ' Flag 1 lowers letters that do not begin a word, so O'NEIL becomes O'neil: the apostrophe
        ' starts no word.
        Assert.Equal("O'neil Mc.Donald,Jr ", BCaseF("O'NEIL mc.donald,jr", 1))
        ' Flag 0 only raises letters, so JOHN stays as it is.
        Assert.Equal("JOHN Smith ", BCaseF("JOHN smith", 0))
        Assert.Equal("A ", BCaseF("a", 1))
        Assert.Equal("  ", BCaseF(" ", 0))
    End Sub

    <Fact>
    Public Sub TaxYearSetKeepsMonths1To12AndOtherwiseTakes7()
        OnUiThread(Sub()
                       ' 3 is kept, 13 is out of range and becomes 7, and 1 is kept.
                       Using answers As New DialogAnswers("OK=3", "OK=13", "OK=1")
                           TaxYearSet()
                           Assert.Equal(3, firstmonth)
                           Assert.Equal(2, lastmonth)
                           ' The tax year is the year its last month falls in: with February last,
                           ' any month after February points to next year.
                           Assert.Equal(CStr(If(Now.Month > 2, Now.Year + 1, Now.Year)), taxyear)
                           TaxYearSet()
                           Assert.Equal(7, firstmonth)
                           Assert.Equal(6, lastmonth)
                           TaxYearSet()
                           ' A first month of 1 gives a last month of 12, so the tax year is
                           ' always the current year.
                           Assert.Equal(12, lastmonth)
                           Assert.Equal(CStr(Now.Year), taxyear)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub AMissingOldFileIsReportedAndLeavesNoFileOpen()
        NewFolder(1, "Shop", "shop")
        ' Two 120-character order records, with no Aordbot.or1 beside them.
        WriteText("Aordtop.or1", Space(240))
        NetPath = "shop" & Path.DirectorySeparatorChar
        OnUiThread(Sub()
                       Using answers As New DialogAnswers("OK")
                           ' The order's bottom file is missing.
                           ordtopLOAD("Aordtop.or1", "Aordbot.or1", NetPath & "Aordtop.iv4", "A", 120, 2604, IvTopLn)
                           Assert.Contains(": " & NetPath & "Aordtop.iv4   0 Record could not be loaded", answers.Seen.Single())
                           ' File number 1 is free again, so the failed load left no file open.
                           Assert.Equal(1, FreeFile())
                       End Using
                   End Sub)
    End Sub
End Class
