''' <summary>
''' The ten queries of FSModule on rows that each test inserts, for January 2026.
''' Branches 1 and 2 are active and 3 is cancelled; S1 is the sales code and C1 the consumed-stock
''' code of icitemctrl.
''' </summary>
Public Class FSModuleTests
    ''' <summary>
    ''' Every query runs over this one-month range; Post and Link dates outside it check its ends.
    ''' </summary>
    Private ReadOnly dFm As Date = #1/1/2026#
    Private ReadOnly dTo As Date = #1/31/2026#

    Public Sub New()
        Reset()
        ' Branch 1 has iscancel 0 and branch 2 null, both active; branch 3 has 1 and must yield no
        ' rows.
        Exec("insert into adbranches values(1,'Main',0),(2,'North',null),(3,'Closed',1); insert into icitemctrl values('S1','C1')")
        For Each nBran As Integer In {1, 2}
            Exec("insert into glaccts(brancode,acctcode,acctdesc,acctgroup,openamnt) values(@p0,'S1','Sales','REVENUE',0)," &
                 "(@p0,'C1','Stock consumed','COGS',0),(@p0,'E1','Rent','EXPENSES',0),(@p0,'O1','Discount received','REVENUE',0)," &
                 "(@p0,'A1','Cash','ASSETS',0),(@p0,'K1','Capital','CAPITAL',0),(@p0,'L1','Payables','LIABILITIES',0)", nBran)
        Next
    End Sub

    Private Sub Link(ByVal sDr As String, ByVal sCr As String, ByVal nAmount As Decimal, Optional ByVal nBran As Integer = 1)
        Exec("insert into gltranlink(brancode,vochdate,dracctcode,dramount,cracctcode,cramount) values(@p0,'2026-01-20',@p1,@p2,@p3,@p2)", nBran, sDr, nAmount, sCr)
    End Sub

    ''' <summary>
    ''' Sales credit 10000, consumed stock debit 6000, rent debit 2500, other revenue credit 500;
    ''' the gross and net figures below follow from these.
    ''' </summary>
    Private Sub PostTrading()
        Post("S1", 10000, -1)
        Post("C1", 6000, 1)
        Post("E1", 2500, 1)
        Post("O1", 500, -1)
    End Sub

    <Fact>
    Public Sub GetSales_CreditsComeOutNegativeAndSalesLinksNetToZero()
        Post("S1", 10000, -1)
        ' A debit and credit on the same sales account cancel, so branch 1 stays at -10000.
        Link("S1", "S1", 500)
        Dim r As DataTable = GetSales("", "", dFm, dTo)
        Assert.Equal(-10000D, Bal(r, 1))
        ' Branch 2 has no postings yet still gets a row, with zero.
        Assert.Equal(0D, Bal(r, 2))
        Assert.Equal(2, r.Rows.Count)
    End Sub

    <Fact>
    Public Sub GetCOGS_ConsumedStockComesOutPositive()
        Post("C1", 6000, 1)
        Assert.Equal(6000D, Bal(GetCOGS("", "", dFm, dTo), 1))
    End Sub

    <Fact>
    Public Sub GetGrsProfit_AddsSalesAndConsumedStock()
        PostTrading()
        ' -10000 sales plus 6000 consumed stock gives -4000.
        Assert.Equal(-4000D, Bal(GetGrsProfit("", "", dFm, dTo), 1))
    End Sub

    <Fact>
    Public Sub GetExpenses_SumsTheExpenseGroup()
        PostTrading()
        Link("E1", "A1", 100)
        ' 2500 posted plus the link's 100 debit to E1 gives 2600.
        Assert.Equal(2600D, Bal(GetExpenses("", "", dFm, dTo), 1))
    End Sub

    <Fact>
    Public Sub GetOtherIncome_LeavesOutSalesAndConsumedStockCodes()
        ' C1 is put in the revenue group so only its icitemctrl entry keeps its 6000 out, leaving
        ' O1's -500.
        Exec("update glaccts set acctgroup='REVENUE' where acctcode='C1'")
        PostTrading()
        Assert.Equal(-500D, Bal(GetOtherIncome("", "", dFm, dTo), 1))
        ' A control row with no sales or consumed-stock code excludes nothing.
        Exec("insert into icitemctrl values('S2',null),(null,'C2')")
        Assert.Equal(-500D, Bal(GetOtherIncome("", "", dFm, dTo), 1))
    End Sub

    <Fact>
    Public Sub GetNetPNL_AddsTheFourBlocks()
        PostTrading()
        ' -10000 + 6000 + 2500 - 500 = -2000.
        Assert.Equal(-2000D, Bal(GetNetPNL("", "", dFm, dTo), 1))
        ' A consumed-stock account in the expense group counts once; a control row with a null
        ' code leaves the other income in.
        Exec("update glaccts set acctgroup='EXPENSES' where acctcode='C1'; insert into icitemctrl values('S2',null)")
        ' Still -2000, so C1's 6000 is not counted again through the expense group.
        Assert.Equal(-2000D, Bal(GetNetPNL("", "", dFm, dTo), 1))
    End Sub

    <Fact>
    Public Sub GetExpsDetail_GivesOneColumnPerSelectedBranchAndTheirSum()
        Post("E1", 300, 1, 1)
        Post("E1", 200, 1, 2)
        Link("E1", "A1", 50, 2)
        Dim r As DataTable = GetExpsDetail("", "", dFm, dTo)
        Dim rent As DataRow = r.Select("acctdesc='Rent'")(0)
        Assert.Equal(300D, CDec(rent("Branch_1")))
        ' Branch 2's 200 posting plus its 50 link debit; the sum column adds branch 1's 300 for
        ' 550.
        Assert.Equal(250D, CDec(rent("Branch_2")))
        Assert.Equal(550D, CDec(rent("tamount")))
        Assert.False(r.Columns.Contains("Branch_3"))

        r = GetExpsDetail("2", "", dFm, dTo)
        Assert.False(r.Columns.Contains("Branch_1"))
        Assert.Equal(250D, CDec(r.Select("acctdesc='Rent'")(0)("tamount")))
    End Sub

    <Fact>
    Public Sub GetAssets_CountsEveryPostingUpToTheEndDate()
        ' Opening 100, the earlier posting of 1000 and the in-range 200, less the link's 50 credit
        ' to A1, give 1250; the 70 posted after the range is left out.
        Exec("update glaccts set openamnt=100 where acctcode='A1' and brancode=1")
        Post("A1", 1000, 1, dDate:="2025-06-01")
        Post("A1", 200, 1)
        Post("A1", 70, 1, dDate:="2026-02-10")
        Link("E1", "A1", 50)
        Dim r As DataTable = GetAssets("", "", dFm, dTo)
        Assert.Equal(1250D, Bal(r, 1, "A1"))
        ' Branch 2's zero row carries a blank acctcode.
        Assert.Equal(0D, Bal(r, 2, "           "))
    End Sub

    <Fact>
    Public Sub GetCapital_CreditBalanceComesOutNegative()
        Post("K1", 5000, -1, dDate:="2025-04-01")
        ' A credit posted before the range still counts toward the balance.
        Assert.Equal(-5000D, Bal(GetCapital("", "", dFm, dTo), 1, "K1"))
    End Sub

    <Fact>
    Public Sub GetLiabs_LinkDebitReducesTheCreditBalance()
        Post("L1", 700, -1, dDate:="2025-12-31")
        Link("L1", "A1", 200)
        ' The 700 credit less the link's 200 debit leaves -500.
        Assert.Equal(-500D, Bal(GetLiabs("", "", dFm, dTo), 1, "L1"))
    End Sub

    <Fact>
    Public Sub CancelledAndOutOfRangeRowsAreLeftOut()
        Post("S1", 100, -1)
        Post("S1", 999, -1, nCancel:=1)
        Post("S1", 50, -1, dDate:="2026-02-01")
        Post("S1", 30, -1, dDate:="2025-12-31")
        ' A cancelled link row is left out like a cancelled posting.
        Exec("insert into gltranlink(brancode,vochdate,dracctcode,dramount,iscancel) values(1,'2026-01-10','S1',400,1)")
        Dim r As DataTable = GetSales("", "", dFm, dTo)
        ' Only the 100 posted inside the range and not cancelled remains.
        Assert.Equal(-100D, Bal(r, 1))
        Assert.Empty(r.Select("brancode=3"))
    End Sub

    <Fact>
    Public Sub BranchListFiltersEveryPart()
        Post("S1", 100, -1, 1)
        Post("S1", 200, -1, 2)
        Assert.Equal(1, GetSales("1", "", dFm, dTo).Rows.Count)
        ' Spaces and quotes around the items are accepted: both branches come back.
        Dim r As DataTable = GetSales(" 1, '2'", "", dFm, dTo)
        Assert.Equal(-200D, Bal(r, 2))
        Assert.Equal(2, r.Rows.Count)
        ' An empty list takes every active branch.
        Assert.Equal(2, GetSales("", "", dFm, dTo).Rows.Count)
        ' A quoted item reaches the database as one value, its quote intact.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() GetSales("1,'O''K'", "", dFm, dTo))
        ' The doubled quote in 'O''K' is read as one literal quote, and the database error quotes
        ' the whole value.
        Assert.Contains("""O'K""", ex.Message)
    End Sub

    <Fact>
    Public Sub ProfitCentreFilterMatchesTheDescription()
        Post("S1", 100, -1, sPctr:="Shop")
        Post("S1", 40, -1, sPctr:="Online")
        Post("S1", 7, -1)
        Assert.Equal(-100D, Bal(GetSales("", "Shop", dFm, dTo), 1))
        ' Without a filter the posting with no profit centre counts too: -100 - 40 - 7 = -147.
        Assert.Equal(-147D, Bal(GetSales("", "", dFm, dTo), 1))
    End Sub
End Class
