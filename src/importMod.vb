''' <summary>
''' Holds the program's shared state: loose counters, paths, flags and year settings, plus
''' fixed-width record structures whose VBFixedString and VBFixedArray attributes give each one a
''' set size in a random-access file record. Most structures sit beside an Integer record length.
''' For the ledger, category, bank, creditor, document, invoice header, invoice line, part, sales
''' and pin layouts, that length equals the sum of the field widths, so widening or adding a field
''' means changing the matching length. Every member is public and module-level, so any code in the
''' program can read or overwrite it between calls. Two routines close the module: BCaseF
''' capitalises the words of a string and appends a space, and TaxYearSet asks for the first month
''' of the financial year and sets firstmonth, lastmonth and taxyear from the answer.
''' </summary>
Module importMod
    ''' <summary>
    ''' In VB.NET the trailing As clause applies to every name in the list, so A, B, C and D are all
    ''' String, and each name in the Integer lists below is an Integer.
    ''' </summary>
    Public A, B, C, D As String
    Public I, H, J, K, P, cat As Integer
    Public Rub As String
    Public CNT, copys As Integer
    Public tem As Decimal
    Public catnum As Integer
    Public NetPath As String
    Public computer, pin As String
    Public frompath As String
    ' Set by a failing import step, so the import does not end by saying all files were copied.
    Public notCopied As Boolean
    Public counta As Integer
    ''' <summary>
    ''' Within this module only TaxYearSet assigns firstmonth and lastmonth, and it keeps both in
    ''' the range 1 to 12.
    ''' </summary>
    Public password, lastmonth, firstmonth As Integer
    ''' <summary>
    ''' Holds the year text written by TaxYearSet, such as the current year or the one after it.
    ''' </summary>
    Public taxyear As String
    '*************************************


    'ledger file
    <VBFixedString(1)> Public chrstr0 As String
    ''' <summary>
    ''' 256 is the sum of ledrec's widths: 5+3+2+4+2+30+30+12+10+2+1+12+12+12+8+8+10+6+25+28+28+1+5.
    ''' A record of this length holds exactly one ledrec.
    ''' </summary>
    Public ledln As Integer = 256
    ''' <summary>
    ''' A second ledger record length, half of ledln, kept beside the current one.
    ''' </summary>
    Public ledOldLn As Integer = 128
    ''' <summary>
    ''' Every field is a fixed-width String, so dates, amounts and totals are stored as text of the
    ''' given width and must be converted by the code that reads them. The date is split into day0,
    ''' mon0 and year0 of 2, 2 and 4 characters.
    ''' </summary>
    Public Structure ledrec
        <VBFixedString(5)> Dim recnum0 As String
        <VBFixedString(3)> Dim cat0 As String
        <VBFixedString(2)> Dim mon0 As String
        <VBFixedString(4)> Dim year0 As String
        <VBFixedString(2)> Dim day0 As String
        <VBFixedString(30)> Dim nam0 As String
        <VBFixedString(30)> Dim dis0 As String
        <VBFixedString(12)> Dim inv0 As String
        <VBFixedString(10)> Dim chk0 As String
        <VBFixedString(2)> Dim BANK0 As String
        <VBFixedString(1)> Dim bkrec0 As String
        <VBFixedString(12)> Dim RecTot0 As String
        <VBFixedString(12)> Dim RecPer0 As String
        <VBFixedString(12)> Dim order0 As String
        <VBFixedString(8)> Dim remit0 As String
        <VBFixedString(8)> Dim deposit0 As String
        <VBFixedString(10)> Dim tax0 As String
        <VBFixedString(6)> Dim crdate0 As String
        <VBFixedString(25)> Dim bankname0 As String
        <VBFixedString(28)> Dim branchdep0 As String
        <VBFixedString(28)> Dim accountdep0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(5)> Dim araynum0 As String
    End Structure
    Public ledENDI As Integer
    '*************************************
    Public ledrec0 As ledrec

    Public lednum As Integer

    'acount name and numbers
    Public catln As Integer = 64
    ''' <summary>
    ''' 28 equals catrec0 plus catnam0 (3+25), the same width as fill0 below.
    ''' </summary>
    Public OldCatln As Integer = 28
    Public Structure catarray
        <VBFixedString(3)> Dim catrec0 As String
        <VBFixedString(25)> Dim catnam0 As String
        <VBFixedString(3)> Dim catper0 As String
        <VBFixedString(1)> Dim catgroup0 As String
        <VBFixedString(4)> Dim Field10 As String
        <VBFixedString(4)> Dim Field20 As String
        <VBFixedString(4)> Dim Field30 As String
        <VBFixedString(4)> Dim Field40 As String
        <VBFixedString(1)> Dim tag0 As String
        <VBFixedString(15)> Dim sparecat0 As String
    End Structure
    ' *************************************
    Public cat0 As catarray
    ''' <summary>
    ''' cat0 and CATREC0 are separate catarray variables. Because catarray is a Structure, assigning
    ''' one to the other copies every field rather than sharing one record.
    ''' </summary>
    Public CATREC0 As catarray
    'acount name and numbers for salle stuf
    <VBFixedString(28)> Public fill0 As String

    '*************************************

    'ledger acounts
    Public Structure bank
        ''' <summary>
        ''' The bank layout totals 20+10+20+1+5+27+13 = 96, the value of bkln, which is declared
        ''' further down under the invoice heading.
        ''' </summary>
        <VBFixedString(20)> Dim bankname0 As String
        <VBFixedString(10)> Dim banklastchq0 As String
        <VBFixedString(20)> Dim bankactnum0 As String
        <VBFixedString(1)> Dim reconlock0 As String
        <VBFixedString(5)> Dim Expiry0 As String
        <VBFixedString(27)> Dim cardname0 As String
        <VBFixedString(13)> Dim bankspare0 As String
    End Structure
    Public bank0 As bank
    'end ledger records
    '*************************************


    'invoice and quote records
    Public lnGCode As Integer = 15
    ''' <summary>
    ''' 96 matches the width of the bank structure, not the invoice layouts that follow it.
    ''' </summary>
    Public bkln As Integer = 96
    Public Structure head 'this srores the header text and information data
        ''' <summary>
        ''' head totals 192 characters. Font size, style flags, position and size are all kept as
        ''' text here, unlike the binary Short and Single fields of oldhead.
        ''' </summary>
        <VBFixedString(100)> Dim textdata0 As String
        <VBFixedString(40)> Dim fontname0 As String
        <VBFixedString(20)> Dim colorname0 As String
        <VBFixedString(2)> Dim sizenum0 As String
        <VBFixedString(1)> Dim boldtype0 As String
        <VBFixedString(1)> Dim ittype0 As String
        <VBFixedString(1)> Dim underline0 As String
        <VBFixedString(6)> Dim toppos0 As String
        <VBFixedString(6)> Dim leftpos0 As String
        <VBFixedString(3)> Dim width0 As String
        <VBFixedString(3)> Dim height0 As String
        <VBFixedString(9)> Dim spare0 As String
    End Structure

    Public head0 As New head
    ''' <summary>
    ''' VB array bounds are upper bounds, so group0 has six elements, indexes 0 to 5.
    ''' </summary>
    Public group0(5) As String
    <VBFixedString(14)> Public stocktot0 As String
    '*************************************
    Public Structure MONTHBANK
        ''' <summary>
        ''' Nine Long totals take 8 bytes each in a binary record, 72 in all, the same width as each
        ''' of the three 72-character strings below.
        ''' </summary>
        Dim bankexptot01 As Long
        Dim bankexptot02 As Long
        Dim bankexptot03 As Long
        Dim bankexptot04 As Long
        Dim bankexptot05 As Long
        Dim bankexptot06 As Long
        Dim bankexptot07 As Long
        Dim bankexptot08 As Long
        Dim bankexptot09 As Long
        <VBFixedString(72)> Dim BANKINCTOT0 As String
        <VBFixedString(72)> Dim BANKEXPREC0 As String
        <VBFixedString(72)> Dim BANKINCREC0 As String
    End Structure
    Public MONTHBANK0 As MONTHBANK
    Public Structure creccord
        ''' <summary>
        ''' Through crdate0, the first 169 characters, this layout matches ledrec field for field,
        ''' with SupPay0 in bkrec0's one-character slot. After that the two differ, but both total
        ''' 256.
        ''' </summary>
        <VBFixedString(5)> Dim recnum0 As String
        <VBFixedString(3)> Dim cat0 As String
        <VBFixedString(2)> Dim mon0 As String
        <VBFixedString(4)> Dim year0 As String
        <VBFixedString(2)> Dim day0 As String
        <VBFixedString(30)> Dim nam0 As String
        <VBFixedString(30)> Dim dis0 As String
        <VBFixedString(12)> Dim inv0 As String
        <VBFixedString(10)> Dim chk0 As String
        <VBFixedString(2)> Dim BANK0 As String
        <VBFixedString(1)> Dim SupPay0 As String
        <VBFixedString(12)> Dim RecTot0 As String
        <VBFixedString(12)> Dim RecPer0 As String
        <VBFixedString(12)> Dim order0 As String
        <VBFixedString(8)> Dim remit0 As String
        <VBFixedString(8)> Dim deposit0 As String
        <VBFixedString(10)> Dim tax0 As String
        <VBFixedString(6)> Dim crdate0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(3)> Dim repeat0 As String
        <VBFixedString(5)> Dim supplier0 As String
        <VBFixedString(5)> Dim supplink0 As String
        <VBFixedString(1)> Dim AutoDDuct0 As String
        <VBFixedString(10)> Dim Age0 As String
        <VBFixedString(6)> Dim ArayRecNum0 As String
        <VBFixedString(56)> Dim spare0 As String
    End Structure
    Public credrec0 As creccord
    ''' <summary>
    ''' 256 is the sum of creccord's widths, so one creditor record fills exactly one record of this
    ''' length.
    ''' </summary>
    Public credln As Integer = 256
    Public credOldLn As Integer = 128


    Public Structure oldcust
        ''' <summary>
        ''' Holds a whole 400-character record as one undivided string, the same width as recc0.
        ''' </summary>
        <VBFixedString(400)> Dim custrecOld0 As String
    End Structure

    Public oldcust0 As oldcust
    Public Structure cust
        ''' <summary>
        ''' scust below repeats this layout field for field, and custln and Scustln hold the same
        ''' value.
        ''' </summary>
        <VBFixedString(5)> Dim custnum0 As String
        <VBFixedString(40)> Dim name0 As String
        <VBFixedString(15)> Dim first0 As String
        <VBFixedString(30)> Dim contact0 As String
        <VBFixedString(40)> Dim add0 As String
        <VBFixedString(30)> Dim city0 As String
        <VBFixedString(8)> Dim post0 As String
        <VBFixedString(14)> Dim ph0 As String
        <VBFixedString(14)> Dim fax0 As String
        <VBFixedString(14)> Dim MOB0 As String
        <VBFixedString(2)> Dim term0 As String
        <VBFixedString(16)> Dim spare10 As String
        <VBFixedString(16)> Dim code0 As String
        <VBFixedString(1)> Dim pointYN0 As String
        <VBFixedString(14)> Dim pointBAL0 As String
        <VBFixedString(6)> Dim lastinv0 As String
        <VBFixedString(10)> Dim lastdate0 As String
        <VBFixedString(1)> Dim rate0 As String
        <VBFixedString(1)> Dim md0 As String
        <VBFixedString(15)> Dim credact0 As String
        <VBFixedString(14)> Dim taxnum0 As String
        <VBFixedString(3)> Dim serday0 As String
        <VBFixedString(48)> Dim email0 As String
        <VBFixedString(5)> Dim LINK0 As String
        <VBFixedString(1)> Dim add2Tag0 As String
        <VBFixedString(40)> Dim Dadd0 As String
        <VBFixedString(30)> Dim Dcity0 As String
        <VBFixedString(8)> Dim Dpost0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(1)> Dim doc0 As String
        <VBFixedString(3)> Dim ccat0 As String
        <VBFixedString(1)> Dim ActToPay0 As String
        <VBFixedString(1)> Dim ActType0 As String
        <VBFixedString(15)> Dim spare0 As String
    End Structure
    Public custrec0 As cust
    ''' <summary>
    ''' supCust0 is declared above scust, which VB permits because declarations within a module do
    ''' not depend on order.
    ''' </summary>
    Public supCust0 As scust
    Public custln As Integer = 464
    Public Scustln As Integer = 464
    Public Structure scust
        <VBFixedString(5)> Dim custnum0 As String
        <VBFixedString(40)> Dim name0 As String
        <VBFixedString(15)> Dim first0 As String
        <VBFixedString(30)> Dim contact0 As String
        <VBFixedString(40)> Dim add0 As String
        <VBFixedString(30)> Dim city0 As String
        <VBFixedString(8)> Dim post0 As String
        <VBFixedString(14)> Dim ph0 As String
        <VBFixedString(14)> Dim fax0 As String
        <VBFixedString(14)> Dim MOB0 As String
        <VBFixedString(2)> Dim term0 As String
        <VBFixedString(16)> Dim spare10 As String
        <VBFixedString(16)> Dim code0 As String
        <VBFixedString(1)> Dim pointYN0 As String
        <VBFixedString(14)> Dim pointBAL0 As String
        <VBFixedString(6)> Dim lastinv0 As String
        <VBFixedString(10)> Dim lastdate0 As String
        <VBFixedString(1)> Dim rate0 As String
        <VBFixedString(1)> Dim md0 As String
        <VBFixedString(15)> Dim credact0 As String
        <VBFixedString(14)> Dim taxnum0 As String
        <VBFixedString(3)> Dim serday0 As String
        <VBFixedString(48)> Dim email0 As String
        <VBFixedString(5)> Dim LINK0 As String
        <VBFixedString(1)> Dim add2Tag0 As String
        <VBFixedString(40)> Dim Dadd0 As String
        <VBFixedString(30)> Dim Dcity0 As String
        <VBFixedString(8)> Dim Dpost0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(1)> Dim doc0 As String
        <VBFixedString(3)> Dim ccat0 As String
        <VBFixedString(1)> Dim ActToPay0 As String
        <VBFixedString(1)> Dim ActType0 As String
        <VBFixedString(15)> Dim spare0 As String
    End Structure
    ' x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x
    Public suparay0(1000) As scust
    ' x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x x
    Public Structure cbank
        ''' <summary>
        ''' cbank totals 25+28+28+30+17 = 128 characters. No record length is declared beside it.
        ''' </summary>
        <VBFixedString(25)> Dim CustBankName0 As String
        <VBFixedString(28)> Dim CustBankBranch0 As String
        <VBFixedString(28)> Dim CustBankActName0 As String
        <VBFixedString(30)> Dim description0 As String
        <VBFixedString(17)> Dim BsbCard0 As String
    End Structure
    Public CustActbank0 As cbank
    Public memo0 As memo
    Public Structure memo
        <VBFixedString(256)> Dim TextMemo0 As String
    End Structure
    Public note0 As notes
    Public Structure notes
        <VBFixedString(2000)> Dim TextNotes0 As String
    End Structure
    ''' <summary>
    ''' 400 characters wide, the same as oldcust's single field.
    ''' </summary>
    <VBFixedString(400)> Public recc0 As String
    Public Docrec0 As docman
    Public Structure docman
        ''' <summary>
        ''' docman totals 10+15+100+50 = 175, the value of DocLN.
        ''' </summary>
        <VBFixedString(10)> Dim recnum0 As String
        <VBFixedString(15)> Dim index0 As String
        <VBFixedString(100)> Dim docname0 As String
        <VBFixedString(50)> Dim note0 As String
    End Structure
    Public DocLN As Integer = 175

    Public IvTopRec0 As InvTop
    ''' <summary>
    ''' 512 is InvTop's full width, from recordnum0 through notUsed0. Any new header field has to
    ''' keep that total, or this length must change with it.
    ''' </summary>
    Public IvTopLn As Integer = 512
    Public Structure InvTop
        <VBFixedString(5)> Dim recordnum0 As String
        <VBFixedString(1)> Dim IPre0 As String
        <VBFixedString(1)> Dim Stat0 As String
        <VBFixedString(1)> Dim printStat0 As String
        <VBFixedString(2)> Dim PageLen0 As String
        <VBFixedString(5)> Dim Page2recnum0 As String
        <VBFixedString(5)> Dim Actnum0 As String
        <VBFixedString(5)> Dim LinkedActnum0 As String
        <VBFixedString(40)> Dim name0 As String
        <VBFixedString(15)> Dim first0 As String
        <VBFixedString(30)> Dim contact0 As String
        <VBFixedString(40)> Dim add0 As String
        <VBFixedString(30)> Dim city0 As String
        <VBFixedString(8)> Dim post0 As String
        <VBFixedString(40)> Dim Dadd0 As String
        <VBFixedString(30)> Dim Dcity0 As String
        <VBFixedString(8)> Dim Dpost0 As String
        <VBFixedString(1)> Dim add2tag0 As String
        <VBFixedString(1)> Dim sentEmail0 As String
        <VBFixedString(14)> Dim ph0 As String
        <VBFixedString(14)> Dim fax0 As String
        <VBFixedString(14)> Dim MOB0 As String
        <VBFixedString(2)> Dim term0 As String
        <VBFixedString(1)> Dim rate0 As String
        <VBFixedString(1)> Dim md0 As String
        <VBFixedString(2)> Dim IDay0 As String
        <VBFixedString(2)> Dim IMonth0 As String
        <VBFixedString(4)> Dim IYear0 As String
        <VBFixedString(16)> Dim order0 As String
        <VBFixedString(16)> Dim spare10 As String
        <VBFixedString(16)> Dim code0 As String
        <VBFixedString(16)> Dim job0 As String
        <VBFixedString(14)> Dim taxnum0 As String
        <VBFixedString(8)> Dim crdate0 As String
        <VBFixedString(11)> Dim invTotal0 As String
        <VBFixedString(10)> Dim PartPaid0 As String
        <VBFixedString(10)> Dim LabourTot0 As String
        <VBFixedString(10)> Dim invtaxtot0 As String
        <VBFixedString(10)> Dim ProfitXTaxTot0 As String
        <VBFixedString(14)> Dim pointBAL0 As String
        <VBFixedString(3)> Dim Staff0 As String
        <VBFixedString(10)> Dim PaymentType0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(1)> Dim doctag0 As String
        <VBFixedString(1)> Dim hiretag0 As String
        <VBFixedString(5)> Dim ArayRecNum0 As String
        <VBFixedString(5)> Dim time0 As String
        <VBFixedString(5)> Dim pda0 As String
        <VBFixedString(8)> Dim notUsed0 As String
    End Structure
    'product file indexing
    Public Structure InvLine
        ''' <summary>
        ''' Each InvLine is 5+8+6+15+45+1+10+4+10+10+1+6+6+1 = 128 characters. That is the unit
        ''' behind IvbotLn and Ivbot2Ln.
        ''' </summary>
        <VBFixedString(5)> Dim recordNum0 As String
        <VBFixedString(8)> Dim FileName0 As String
        <VBFixedString(6)> Dim Qty0 As String
        <VBFixedString(15)> Dim partnum0 As String
        <VBFixedString(45)> Dim partname0 As String
        <VBFixedString(1)> Dim Points0 As String
        <VBFixedString(10)> Dim cost0 As String
        <VBFixedString(4)> Dim tax0 As String
        <VBFixedString(10)> Dim Sell0 As String
        <VBFixedString(10)> Dim Retail0 As String
        <VBFixedString(1)> Dim TaxBeforMarkup0 As String
        <VBFixedString(6)> Dim bin0 As String
        <VBFixedString(6)> Dim linkQty0 As String
        <VBFixedString(1)> Dim spare0 As String
    End Structure
    Public Structure ivbot1
        ''' <summary>
        ''' VBFixedArray(19) sets bounds 0 to 19, twenty lines. The attribute only fixes the record
        ''' size and does not create the array, so linePg10 starts as Nothing.
        ''' </summary>
        <VBFixedArray(19)> Dim linePg10() As InvLine
    End Structure
    Public IvBot10 As ivbot1
    Public Structure ivbot2
        ''' <summary>
        ''' Bounds 0 to 59 give sixty InvLine entries. As with linePg10, the array is Nothing until
        ''' it is created.
        ''' </summary>
        <VBFixedArray(59)> Dim linePg20() As InvLine
    End Structure
    Public IvBot20 As ivbot2
    ''' <summary>
    ''' 2560 is twenty 128-character InvLine entries and 7680 is sixty, the lines fixed on linePg10
    ''' and linePg20.
    ''' </summary>
    Public IvbotLn As Integer = 2560
    Public Ivbot2Ln As Integer = 7680
    'end invoice and quote records
    '*************************************
    'parts records
    Public partrec0 As Partrec

    Public Structure Partrec
        ''' <summary>
        ''' Partrec holds two parallel sets of six 10-character prices: buy0, cost0, wholeSale0,
        ''' Bulk0, Trade0 and Retail0, and the same six names ending in 20.
        ''' </summary>
        <VBFixedString(5)> Dim recordNum0 As String
        <VBFixedString(15)> Dim groupNam0 As String
        <VBFixedString(15)> Dim partnum0 As String
        <VBFixedString(45)> Dim partname0 As String
        <VBFixedString(20)> Dim catalogNum0 As String
        <VBFixedString(15)> Dim LinkPartNum0 As String
        <VBFixedString(6)> Dim LinkPartQut0 As String
        <VBFixedString(5)> Dim LinkPartrecnum0 As String
        <VBFixedString(1)> Dim minstk0 As String
        <VBFixedString(1)> Dim Points0 As String
        <VBFixedString(1)> Dim Musthave0 As String
        <VBFixedString(1)> Dim Build0 As String
        <VBFixedString(1)> Dim AskQut0 As String
        <VBFixedString(1)> Dim AskPrice0 As String
        <VBFixedString(1)> Dim AskDiscount0 As String
        <VBFixedString(1)> Dim AskCostAt0 As String
        <VBFixedString(10)> Dim buy0 As String
        <VBFixedString(10)> Dim cost0 As String
        <VBFixedString(4)> Dim tax0 As String
        <VBFixedString(10)> Dim wholeSale0 As String
        <VBFixedString(10)> Dim Bulk0 As String
        <VBFixedString(10)> Dim Trade0 As String
        <VBFixedString(10)> Dim Retail0 As String
        <VBFixedString(3)> Dim RollBackCode0 As String
        <VBFixedString(1)> Dim RBPoints0 As String
        <VBFixedString(10)> Dim buy20 As String
        <VBFixedString(10)> Dim cost20 As String
        <VBFixedString(10)> Dim wholeSale20 As String
        <VBFixedString(10)> Dim bulk20 As String
        <VBFixedString(10)> Dim Trade20 As String
        <VBFixedString(10)> Dim Retail20 As String
        <VBFixedString(6)> Dim PerPack0 As String
        <VBFixedString(6)> Dim NormHeld0 As String
        <VBFixedString(6)> Dim ReOrderAt0 As String
        <VBFixedString(8)> Dim Stock0 As String
        <VBFixedString(6)> Dim OnOrder0 As String
        <VBFixedString(5)> Dim PartDate0 As String
        <VBFixedString(5)> Dim SuppAct0 As String
        <VBFixedString(1)> Dim AddValInStock0 As String
        <VBFixedString(1)> Dim TaxBeforMarkup0 As String
        <VBFixedString(3)> Dim categoryNum0 As String
        <VBFixedString(1)> Dim TempTag0 As String
        <VBFixedString(1)> Dim NoPrint0 As String
        <VBFixedString(1)> Dim Documents0 As String
        <VBFixedString(35)> Dim partpict0 As String
        <VBFixedString(6)> Dim bin0 As String
        <VBFixedString(1)> Dim Hire0 As String
        <VBFixedString(6)> Dim backord0 As String
        <VBFixedString(6)> Dim oldStock0 As String
        <VBFixedString(50)> Dim partnote0 As String
    End Structure

    ''' <summary>
    ''' 416 is Partrec's total width. Unlike the other record lengths, this one is a Const and
    ''' cannot be reassigned at run time.
    ''' </summary>
    Public Const partln As Integer = 416
    '*************************************
    Public Structure salefile
        ''' <summary>
        ''' VBFixedArray(12) means thirteen salerec entries, 0 to 12. Each entry is four
        ''' 12-character fields, 48 characters, and 13 × 48 = 624, the value of saleLn.
        ''' </summary>
        <VBFixedArray(12)> Dim salesmonth0() As salerec
    End Structure
    Public salefileRec0 As salefile
    Public Structure salerec
        <VBFixedString(12)> Dim partcost0 As String
        <VBFixedString(12)> Dim partSoldEx0 As String
        <VBFixedString(12)> Dim partsold0 As String
        <VBFixedString(12)> Dim partsoldQut0 As String
    End Structure
    Public saleLn As Integer = 624
    Public Utilfile0 As Utilfil
    ''' <summary>
    ''' Five name and path pairs follow, each 25 and 100 characters wide, from Bname10/Bpath10 to
    ''' Bname50/Bpath50.
    ''' </summary>
    Public Structure Utilfil
        <VBFixedString(1)> Dim EmgNum0 As String
        <VBFixedString(15)> Dim serialNum0 As String
        <VBFixedString(2)> Dim ComputerNum0 As String
        <VBFixedString(1)> Dim CompanyNum0 As String
        <VBFixedString(1)> Dim windowsXP0 As String
        <VBFixedString(25)> Dim Bname10 As String
        <VBFixedString(100)> Dim Bpath10 As String
        <VBFixedString(25)> Dim Bname20 As String
        <VBFixedString(100)> Dim Bpath20 As String
        <VBFixedString(25)> Dim Bname30 As String
        <VBFixedString(100)> Dim Bpath30 As String
        <VBFixedString(25)> Dim Bname40 As String
        <VBFixedString(100)> Dim Bpath40 As String
        <VBFixedString(25)> Dim Bname50 As String
        <VBFixedString(100)> Dim Bpath50 As String
    End Structure
    Public utln As Integer = 704
    'struct and records for pin setup
    Public pinSetup0 As pinSetup
    Public Structure pinSetup
        ''' <summary>
        ''' Thirteen 4-character pin fields (52), two 40-character email fields, then 1, 2, 1 and a
        ''' 114-character spare total 250, the value of pinsetupln.
        ''' </summary>
        <VBFixedString(4)> Dim pinMaster0 As String
        <VBFixedString(4)> Dim pinBackup0 As String
        <VBFixedString(4)> Dim pinUNins0 As String
        <VBFixedString(4)> Dim pinPhone0 As String
        <VBFixedString(4)> Dim pinDiary0 As String
        <VBFixedString(4)> Dim pinPrice0 As String
        <VBFixedString(4)> Dim pinOrder0 As String
        <VBFixedString(4)> Dim pinCredit0 As String
        <VBFixedString(4)> Dim pinPoint0 As String
        <VBFixedString(4)> Dim pinLedger0 As String
        <VBFixedString(4)> Dim pinInvoice0 As String
        <VBFixedString(4)> Dim pinChange0 As String
        <VBFixedString(4)> Dim pinRemote0 As String
        <VBFixedString(40)> Dim EmailSMTP0 As String
        <VBFixedString(40)> Dim EmailAdd0 As String
        <VBFixedString(1)> Dim useOutlook0 As String
        <VBFixedString(2)> Dim user0 As String
        <VBFixedString(1)> Dim catsort0 As String
        <VBFixedString(114)> Dim spare0 As String
    End Structure
    Public pinsetupln As Integer = 250
    'UnInstall fileS & Starup Files
    Public Structure oldhead
        ''' <summary>
        ''' oldhead is partly binary. In a record its 120 text characters are followed by three
        ''' Shorts of 2 bytes each and four Singles of 4 bytes each, 142 bytes in all.
        ''' </summary>
        <VBFixedString(80)> Dim textdata0 As String
        <VBFixedString(40)> Dim fontname0 As String
        Dim boldtype0 As Short
        Dim ittype0 As Short
        Dim sizenum0 As Single
        Dim toppos0 As Single
        Dim leftpos0 As Single
        Dim colortext0 As Single
        Dim underline0 As Short
    End Structure
    ''' <summary>
    ''' Bounds 0 to 10 give eleven oldhead entries.
    ''' </summary>
    Public OldHEAD0(10) As oldhead  'this srores the header text and information data
    ''' <summary>
    ''' Bounds 0 to 21 give twenty-two entries.
    ''' </summary>
    <VBFixedString(15)> Public start0(21) As String 'uninstall data store
    'End UnInstall fileS & Starup Files

    Public Function BCaseF(ByVal textdata As String, ByVal lower As Integer) As String 'this funtion will converts one word
        Dim I As Integer
        If lower = 1 Then textdata = LCase(textdata)
        ' The length test uses the trimmed text, but the untrimmed text is returned. So "" gives "
        ' ", "x" gives "X ", and "b " gives "B  " with two trailing spaces.
        If Len(Trim(textdata)) < 2 Then 'IF ITEM IS BLANK OR ONE CHAR 
            textdata = UCase(textdata + Chr(32))
            Return textdata
        End If
        ' The Mid statement overwrites characters of the local copy in place, and the caller's
        ' string is untouched because it was passed ByVal. Position 1 always exists here because
        ' the trimmed length is at least 2.
        Mid(textdata, 1, 1) = UCase(Mid(textdata, 1, 1))
        For I = 2 To Len(textdata)
            ' Only the previous character is checked. So "o'neil" keeps its lower-case n, because
            ' an apostrophe is not one of the three separators.
            If Mid(textdata, I - 1, 1) = " " Or Mid(textdata, I - 1, 1) = "." Or Mid(textdata, I - 1, 1) = "," Then
                Mid(textdata, I, 1) = UCase(Mid(textdata, I, 1))
            End If
        Next
        ' Both return paths end in a space, so every result of BCaseF carries one trailing space.
        Return textdata + " " 'ADD THE SPACE CHAR AGAIN FOR THE COMPAR
    End Function
    ''' <summary>
    ''' Works out taxyear as the calendar year in which the current financial year ends, based on
    ''' the month typed in and today's month.
    ''' </summary>
    Sub TaxYearSet()
        ' Builds two-digit month text. For March, Str gives " 3", LTrim gives "3", and Right("03",
        ' 2) gives "03". For November, "011" becomes "11".
        Dim mon = Right("0" & LTrim(Str(Month(Now))), 2)
        ' Str puts a leading space before a positive number, so taking from position 2 keeps just
        ' the four year digits.
        Dim yr = Mid(Str(Year(Now)), 2, 4)
        ' Val returns 0 for an empty answer, a cancelled box or non-numeric text, and the range
        ' check below catches that.
        firstmonth = Val(InputBox("Input the number of the first Month" & Chr(13) & "of your financial year?", "Year Start", "7"))
        ' Any value outside 1 to 12 falls back to 7, the same as the box's default.
        If firstmonth < 1 Or firstmonth > 12 Then firstmonth = 7
        ' lastmonth is the month before firstmonth. A firstmonth of 1 gives 0, which wraps to 12.
        lastmonth = firstmonth - 1
        If lastmonth = 0 Then lastmonth = 12
        ' With firstmonth 7, lastmonth is 6. In months 7 to 12 the year is advanced by one, and in
        ' months 1 to 6 the current year is kept. With firstmonth 1, lastmonth is 12 and no month
        ' exceeds it, so taxyear is always the current year.
        If Val(mon) > lastmonth Then
            taxyear = Trim(Str(Val(yr) + 1))
        Else : taxyear = Trim(yr)
        End If
    End Sub

End Module
