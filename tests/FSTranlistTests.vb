''' <summary>
''' The screen, opened as the menu opens it, on branches 1 and 2 with the login branch 1: a sale S1
''' (IT01 netamnt 115, staxamnt 15, cost 70; IT02 netamnt 57.50, staxamnt 7.50, cost 40) and a
''' return R1 (IT01 netamnt 23, staxamnt 3, cost 14) in January 2026.
''' </summary>
Public Class FSTranlistTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own screen, opened in the
    ''' constructor and disposed in Dispose.
    ''' </summary>
    Private f As FSTranlist
    Private ReadOnly sDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "fstranlist-test")

    Public Sub New()
        Reset()
        ' Sale lines carry drcrsign -1 and the return +1; S1 has iscancel 0 and R1 null, and both
        ' are reported.
        Exec("insert into adbranches values(1,'Main',0),(2,'North',0);" &
             "insert into icitembrands values(1,'Acme'),(2,'Zenith');" &
             "insert into icitems values('IT01','Kettle','PCS',1),('IT02','Toaster','PCS',2);" &
             "insert into glaccts(brancode,acctcode,acctdesc,acctgroup) values(1,'CUST01','Ali Traders','ASSETS'),(1,'SP01','Sara','ASSETS');" &
             "insert into glprofctrs values('PC1','Retail',0);" &
             "insert into glmast values(1,'SLS','S1','2026-01-10','CUST01','SP01',0),(1,'SRT','R1','2026-01-12','CUST01','SP01',null);" &
             "insert into ictran values(1,'SLS','S1','IT01',5,115,15,70,-1,'Retail'),(1,'SLS','S1','IT02',1,57.5,7.5,40,-1,'Retail')," &
             "(1,'SRT','R1','IT01',1,23,3,14,1,'Retail')")
        ' Deleting the folder first drops any range saved by an earlier run, which Load would
        ' otherwise restore.
        If IO.Directory.Exists(sDir) Then IO.Directory.Delete(sDir, True)
        IO.Directory.CreateDirectory(IO.Path.Combine(sDir, "parameters"))
        ' The parameters folder is made under sStartupPath, as the menu does, while sComponentPath
        ' stays the folder of the screen's assembly.
        sStartupPath = sDir
        sComponentPath = IO.Path.GetDirectoryName(GetType(FSTranlist).Assembly.Location)
        sMenudesc = "P/L"
        sCompName = "Co"
        scompnameprint = "Co Print"
        sUserId = "U1"
        sAccess = "1111111"
        sBranCode = 1
        sReportLimitDays = 0
        dtbranches = getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from adbranches order by brancode")
        snoofbranches = 2
        ' Load shows this range unless a saved one exists; the save test overwrites both to tell
        ' the two apart.
        mdatefm = #1/1/2026#
        mdateto = #1/31/2026#
        f = Open()
    End Sub

    Private Function Open() As FSTranlist
        Dim oForm As New FSTranlist
        ' Show, not ShowDialog, so Load runs as it does from the menu without blocking the test.
        oForm.Show()
        Return oForm
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Clicks inside CloseDialogs, so any message box is closed and its text returned; an empty
    ''' list means none appeared.
    ''' </summary>
    Private Function Show() As List(Of String)
        Return CloseDialogs(Sub() f.cmdShowReport.PerformClick())
    End Function

    Private Function Cell(ByVal nRow As Integer, ByVal sColumn As String) As Object
        Return f.DataGridView1.Rows(nRow).Cells(sColumn).Value
    End Function

    ''' <summary>
    ''' Raises the field's LostFocus handlers without moving the focus.
    ''' </summary>
    Private Sub LeaveField(ByVal oField As Control)
        CallHidden(oField, GetType(Control), "OnLostFocus", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub Load_SetsTitleDatesBranchesAndProfitCentres()
        Assert.Equal("P/L @ Co (U1) Rel. 1.0.0.0", f.Text)
        Assert.Equal(#1/1/2026#, f.datefm.Value.Date)
        Assert.Equal({"1 - Main", "2 - North"}, f.BranchList.Items.Cast(Of Object).Select(Function(o) o.ToString()))
        ' Only the login branch sBranCode starts checked.
        Assert.Equal({"1 - Main"}, f.BranchList.CheckedItems.Cast(Of Object).Select(Function(o) o.ToString()))
        Assert.True(f.BranchList.Visible)
        Assert.Equal(1, f.pctrdesc.Items.Count)
    End Sub

    <Fact>
    Public Sub Show_GivesRowsSignsAndTotalsForAllSalesAndReturns()
        Assert.Empty(Show())
        Assert.Equal(3, f.DataGridView1.Rows.Count)
        Assert.Equal({1, 2, 3}, Enumerable.Range(0, 3).Select(Function(i) CInt(Cell(i, "rowid"))))
        ' Net 115 less tax 15 gives a sales value of 100; less cost 70 gives 30.
        Assert.Equal(100D, CDec(Cell(0, "salesvalue")))
        Assert.Equal(30D, CDec(Cell(0, "profloss")))
        ' The return is signed negative: 23 - 3 = 20 shown as -20, quantity -1.
        Assert.Equal(-20D, CDec(Cell(2, "salesvalue")))
        Assert.Equal(-1D, CDec(Cell(2, "qty")))
        ' 100 + 50 - 20 = 130, 70 + 40 - 14 = 96, and 130 - 96 = 34.
        Assert.Equal({130.0, 96.0, 34.0}, {Val(f.tsales.Text), Val(f.tcost.Text), Val(f.profloss.Text)})

        f.RadioButton2.Checked = True
        Show()
        Assert.Equal(2, f.DataGridView1.Rows.Count)
        Assert.Equal(150.0, Val(f.tsales.Text))

        f.RadioButton3.Checked = True
        Show()
        Assert.Equal("R1", Cell(0, "vochno"))
        ' Returns only: sales -20, cost -14, profit -6.
        Assert.Equal({-20.0, -14.0, -6.0}, {Val(f.tsales.Text), Val(f.tcost.Text), Val(f.profloss.Text)})
    End Sub

    <Fact>
    Public Sub Show_FiltersByItem()
        f.itemcode.Text = "IT02"
        Show()
        Assert.Equal(1, f.DataGridView1.Rows.Count)
        Assert.Equal("Toaster", Cell(0, "itemdesc"))
        ' 57.50 - 7.50 - 40 = 10 for the toaster alone.
        Assert.Equal(10.0, Val(f.profloss.Text))
    End Sub

    <Fact>
    Public Sub Show_RefusesNoBranchAndNoRowsLeavingTheGrid()
        ' A first run fills the grid so the refusals below can be seen to leave it.
        Show()
        f.BranchList.SetItemChecked(0, False)
        Assert.Equal({"Invalid Branch Selection!"}, Show())
        f.BranchList.SetItemChecked(1, True)
        ' Branch 2 has no rows; the grid and totals keep the branch 1 result.
        Assert.Equal({"Data not exist for selected criteria"}, Show())
        Assert.Equal(3, f.DataGridView1.Rows.Count)
        Assert.Equal(130.0, Val(f.tsales.Text))
    End Sub

    <Fact>
    Public Sub Show_ReplacesAFromDateBeyondTheLimitAndDoesNotRun()
        sReportLimitDays = 30
        f.datefm.Value = Today.AddDays(-60)
        Dim said As List(Of String) = Show()
        Assert.StartsWith("Please dont use date beyond", Assert.Single(said))
        ' The screen puts in today less 29 days and tomorrow, and runs no query.
        Assert.Equal(Today.AddDays(-29), f.datefm.Value.Date)
        Assert.Equal(Today.AddDays(1), f.dateto.Value.Date)
        Assert.Equal(0, f.DataGridView1.Rows.Count)
        ' The substituted range passes the check when Show is pressed again.
        Assert.Equal({"Data not exist for selected criteria"}, Show())
    End Sub

    <Fact>
    Public Sub Show_SavesTheRangeThatTheNextLoadRestores()
        f.datefm.Value = #1/5/2026#
        f.dateto.Value = #1/20/2026#
        ' Show stores the range, and the next screen's Load restores it even though mdatefm and
        ' mdateto now hold other values.
        Show()
        mdatefm = #1/1/2020#
        mdateto = #1/1/2020#
        Using oNext As FSTranlist = Open()
            Assert.Equal(#1/5/2026#, oNext.datefm.Value.Date)
            Assert.Equal(#1/20/2026#, oNext.dateto.Value.Date)
        End Using
    End Sub

    <Fact>
    Public Sub CodeFields_ShowTheDescriptionOrTheMessageForAnUnknownCode()
        f.itemcode.Text = "NOPE"
        Assert.Equal({"Invalid Item Code, Please re-enter correct one!"}, CloseDialogs(Sub() LeaveField(f.itemcode)))
        Assert.Equal("", f.itemdesc.Text)
        f.itemcode.Text = "IT01"
        Assert.Empty(CloseDialogs(Sub() LeaveField(f.itemcode)))
        Assert.Equal("Kettle", f.itemdesc.Text)
        f.spercode.Text = "SP01"
        LeaveField(f.spercode)
        Assert.Equal("Sara", f.sperdesc.Text)
    End Sub

    <Fact>
    Public Sub Lookup_EnterPutsThePickedCodeAndEscKeepsTheText()
        Dim oPick As Action(Of Form) =
            Sub(oList)
                Dim oGrid As DataGridView = oList.Controls.OfType(Of DataGridView).Single()
                ' Row index 1 is IT02, since the list is ordered by item code.
                oGrid.CurrentCell = oGrid.Rows(1).Cells(0)
                ' Enter goes through HelpList's ProcessCmdKey, so Pick sets OK and the code.
                CallHidden(oList, GetType(Form), "ProcessCmdKey", New Message(), Keys.Enter)
            End Sub
        CloseDialogs(Sub() f.h_itemcode.PerformClick(), oPick)
        Assert.Equal("IT02", f.itemcode.Text)

        f.vochno.Text = "X9"
        ' F2 in vochno opens a list; Esc cancels it, so the field keeps X9.
        Dim said As List(Of String) = CloseDialogs(Sub() CallHidden(f.vochno, GetType(Control), "OnKeyDown", New KeyEventArgs(Keys.F2)),
            Sub(oList) CallHidden(oList, GetType(Form), "ProcessCmdKey", New Message(), Keys.Escape))
        Assert.Single(said)
        Assert.Equal("X9", f.vochno.Text)
    End Sub

    <Fact>
    Public Sub BranchButtons_SelectAllThenOnlyTheLoginBranch()
        ' BranAll checks both; BranDefault then leaves only the login branch.
        f.BranAll.PerformClick()
        Assert.Equal(2, f.BranchList.CheckedItems.Count)
        f.BranDefault.PerformClick()
        Assert.Equal({"1 - Main"}, f.BranchList.CheckedItems.Cast(Of Object).Select(Function(o) o.ToString()))
    End Sub

    <Fact>
    Public Sub Branches_CodesOfTwoDigitsAreTakenWhole()
        Exec("insert into adbranches values(12,'East',0)")
        dtbranches = getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from adbranches order by brancode")
        ' Reopened so Load lists the new branch 12.
        f.Dispose()
        f = Open()
        f.BranAll.PerformClick()
        f.BranDefault.PerformClick()
        ' Branch 12 begins with the digit 1 but stays unchecked for login branch 1.
        Assert.Equal({"1 - Main"}, f.BranchList.CheckedItems.Cast(Of Object).Select(Function(o) o.ToString()))
        f.BranchList.SetItemChecked(0, False)
        f.BranchList.SetItemChecked(2, True)
        ' Only branch 12 is checked and it has no rows, so branch 1's data is not picked up
        ' through the shared leading digit.
        Assert.Equal({"Data not exist for selected criteria"}, Show())
    End Sub

    <Fact>
    Public Sub Preview_ShowsThePageOfVisibleRowsAndTotals()
        Show()
        Assert.Equal({"ShowHTMLRpt"}, CloseDialogs(Sub() f.cmdPrvw.PerformClick()))
        ' The page text comes from calling ConvertToHtmlFile directly, after the preview window
        ' was closed.
        Dim sPage As String = CStr(CallHidden(f, GetType(FSTranlist), "ConvertToHtmlFile"))
        Assert.Contains("Co Print", sPage)
        ' Totals print with two decimals; 34 is matched as a whole cell between tags.
        For Each sText As String In {"S1", "R1", "Toaster", "130.00", "96.00", ">34<"}
            Assert.Contains(sText, sPage)
        Next
        ' The salesperson code and the profit centre are not on the page.
        Assert.DoesNotContain("SP01", sPage)
        Assert.DoesNotContain("Retail", sPage)
    End Sub

    <Fact>
    Public Sub Close_ClosesTheScreen()
        f.cmdExt.PerformClick()
        ' cmdExt closes the form, which disposes it because it was shown non-modal.
        Assert.True(f.IsDisposed)
    End Sub

    ' SendKeys reaches no window under Xvfb without a window manager, so this checks which controls
    ' take Enter as Tab; the move itself was seen on the screen.
    <Fact>
    Public Sub Enter_IsTakenAsTabInTextBoxesOnly()
        ' &H100 is WM_KEYDOWN; the message carries Enter to the screen's handle.
        Dim oMsg As Message = Message.Create(f.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
        f.ActiveControl = f.brandcode
        ' True means the key was handled, here as Tab, in the text box.
        Assert.True(CBool(CallHidden(f, GetType(FSTranlist), "ProcessCmdKey", oMsg, Keys.Enter)))
        f.ActiveControl = f.BranchList
        ' The branch list gets False, so Enter passes on to it.
        Assert.False(CBool(CallHidden(f, GetType(FSTranlist), "ProcessCmdKey", oMsg, Keys.Enter)))
    End Sub
End Class
