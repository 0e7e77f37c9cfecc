''' <summary>
''' Runs an item-wise sales profit/loss report. Load sets the caption and the permission flags,
''' restores the last date range from files under sStartupPath, and fills the branch checklist and
''' the profit-centre combo. Each code field is checked on LostFocus against its table, and its
''' button or F2 fills it through HelpShow. Show builds one SQL string from every filter in the
''' shared mQuery, writes the dates back to the parameter files, binds the result to the grid and
''' fills the totals. Preview reads only the grid and those totals, so it has data only after Show
''' has filled them.
''' </summary>
Public Class FSTranlist

	Dim misErrors As VariantType
	''' <summary>
	''' Every lookup and Show overwrite this before they use it, so no value carries over from one
	''' handler to the next.
	''' </summary>
	Dim mQuery As String
	Dim AlowAdd, AlowEdt, AlowDel, AlowPrnt, AlowExport, AlowEmail As Boolean


	''' <summary>
	''' Enter on a TextBox, ComboBox or DateTimePicker is sent as Tab, so focus moves on, and
	''' returning True ends Enter's processing. The key comes from WParam, which holds no modifier
	''' bits, so Shift+Enter is treated the same way. The test uses the exact class name, so
	''' controls derived from these types keep the default Enter handling.
	''' </summary>
	Protected Overrides Function ProcessCmdKey(ByRef msg As Message, _
	 ByVal keyData As Keys) As Boolean

		Dim keyPressed As Keys = CType(msg.WParam.ToInt32(), Keys)
		Select Case keyPressed
			Case Keys.Enter
				Dim ctlName As String = Me.ActiveControl.GetType().Name.Trim().ToUpper()
				If ctlName = "TextBox".ToUpper Then
					SendKeys.Send("{tab}")
					Return True
				ElseIf ctlName = "ComboBox".ToUpper Then
					SendKeys.Send("{tab}")
					Return True
				ElseIf ctlName = "DateTimePicker".ToUpper Then
					SendKeys.Send("{tab}")
					Return True
				Else : Return MyBase.ProcessCmdKey(msg, keyData)

				End If

			Case Else
				Return MyBase.ProcessCmdKey(msg, keyData)
		End Select
	End Function
	Private Sub FSTranList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim sFileName As String = ""
		Dim sVersion As String = ""
		Dim i As Integer

		' The version comes from a dll named after this assembly in sComponentPath; if that file
		' is absent, sVersion stays empty and the caption ends in "Rel. ".
		sFileName = Me.GetType().Assembly.GetName().Name
		sFileName = sFileName & ".dll"

		If System.IO.File.Exists(sComponentPath & "\" & sFileName) Then

			Dim FileVersionInfo As Object = System.Diagnostics.FileVersionInfo.GetVersionInfo(sComponentPath & "\" & sFileName)
			sVersion = FileVersionInfo.FileVersion.ToString
		End If
		Me.Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ") Rel. " & sVersion

		' A flag is True only when its position in sAccess is "1"; position 5 is not read. Mid
		' past the end returns "", so "110100" gives add, edit and print only, and email is False.
		AlowAdd = Mid(sAccess, 1, 1) = "1"
		AlowEdt = Mid(sAccess, 2, 1) = "1"
		AlowDel = Mid(sAccess, 3, 1) = "1"
		AlowPrnt = Mid(sAccess, 4, 1) = "1"
		AlowExport = Mid(sAccess, 6, 1) = "1"
		AlowEmail = Mid(sAccess, 7, 1) = "1"

		' A missing or unparsable date file leaves mdatefm or mdateto at its earlier value; GoTo 0
		' then makes later errors raise again.
		On Error Resume Next
		If System.IO.File.Exists(sStartupPath & "\parameters\datefm.txt") Then
			mdatefm = CDate(System.IO.File.ReadAllText(sStartupPath & "\parameters\datefm.txt"))
		End If
		If System.IO.File.Exists(sStartupPath & "\parameters\dateto.txt") Then
			mdateto = CDate(System.IO.File.ReadAllText(sStartupPath & "\parameters\dateto.txt"))
		End If
		On Error GoTo 0
		datefm.Value = mdatefm
		dateto.Value = mdateto

		BranchList.Enabled = True
		BranchList.Items.Clear()

		' The list was just cleared and gets one item per row in order, so item index i is row i.
		' SetItemCheckState(i) therefore checks the entry of the logged-in branch.
		For i = 0 To dtbranches.Rows.Count - 1
			BranchList.Items.Add(dtbranches.Rows(i).Item("brancode") & " - " & dtbranches.Rows(i).Item("brandesc"))
			If dtbranches.Rows(i).Item("brancode") = sBranCode Then
				BranchList.SetItemCheckState(i, System.Windows.Forms.CheckState.Checked)
			End If
		Next i
		' Hiding these controls with a single branch keeps any check set above, and Show still
		' reads it from CheckedItems.
		BranchList.Visible = snoofbranches > 1
		BranAll.Visible = snoofbranches > 1
		BranDefault.Visible = snoofbranches > 1
		BindProfCtrs()
		lblpctrdesc.Visible = True
		pctrdesc.Visible = True
	End Sub
	''' <summary>
	''' Loads profit centres whose iscancel is null or at most 0, sorted by description, with the
	''' code as the value. Blanking Text leaves nothing chosen, so Show adds no profit-centre filter
	''' until the user picks one, and that filter matches on the description text, not the code.
	''' </summary>
	Private Sub BindProfCtrs()
		Dim dtLookup As DataTable
		dtLookup = getdata(dsnCompType, dsnCompStr, "select pctrcode,pctrdesc from glprofctrs where isnull(iscancel,0)<=0 order by pctrdesc")
		pctrdesc.DisplayMember = "pctrdesc"
		pctrdesc.ValueMember = "pctrcode"
		pctrdesc.DataSource = dtLookup.DefaultView
		pctrdesc.Text = ""

	End Sub
	Private Sub FSTranlist_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
		Me.Cursor = Cursors.Default
	End Sub

	''' <summary>
	''' The button and F2 make the same HelpShow call, put its result in the field and return focus
	''' to it; the brand, account, salesperson and voucher fields follow the same pattern.
	''' </summary>
	Private Sub h_itemcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_itemcode.Click
		itemcode.Text = HelpShow("itemCODE", Me.Name, itemcode.Text, "itemcode", sBranCode, "")
		itemcode.Focus()
	End Sub

	Private Sub itemcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles itemcode.KeyDown
		If e.KeyCode = Keys.F2 Then
			itemcode.Text = HelpShow("itemcode", Me.Name, itemcode.Text, "itemcode", sBranCode, "")
			itemcode.Focus()
		End If
	End Sub

	''' <summary>
	''' The description is cleared first, so a blank or rejected code never keeps an old one. Single
	''' quotes are doubled so a code such as O'B stays one SQL literal. A blank code is not checked
	''' at all.
	''' </summary>
	Private Sub itemcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles itemcode.LostFocus
		itemdesc.Text = ""
		If Len(Trim(itemcode.Text)) <> 0 Then
			Dim dtItem As DataTable
			mQuery = "Select itemdesc from icitems" & sYearTag & " where itemcode='" & Replace(itemcode.Text, "'", "''") & "' "
			dtItem = getdata(dsnCompType, dsnCompStr, mQuery)

			If dtItem.Rows.Count >= 1 Then
				itemdesc.Text = IIf(IsDBNull(dtItem.Rows(0).Item("itemdesc")), "", dtItem.Rows(0).Item("itemdesc"))
			Else
				' An unknown code shows a message and puts focus back on the field. The typed text
				' stays, and Show would still filter on it.
				MsgBox("Invalid Item Code, Please re-enter correct one!")
				itemcode.Focus()
			End If
		Else
		End If
	End Sub

	Private Sub h_brandcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_brandcode.Click
		brandcode.Text = HelpShow("itembrand", Me.Name, brandcode.Text, "brandcode", sBranCode, "")
		brandcode.Focus()
	End Sub

	Private Sub brandcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles brandcode.KeyDown
		If e.KeyCode = Keys.F2 Then
			brandcode.Text = HelpShow("itembrand", Me.Name, brandcode.Text, "brandcode", sBranCode, "")
			brandcode.Focus()
		End If
	End Sub

	Private Sub brandcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles brandcode.LostFocus
		branddesc.Text = ""
		If Len(Trim(brandcode.Text)) <> 0 Then
			Dim dtBrand As DataTable
			' Val turns the text into a number, so "12A" looks up brand 12 and text with no
			' leading digits looks up 0.
			mQuery = "Select branddesc from icitembrands where brandcode=" & Val(brandcode.Text) & " "
			dtBrand = getdata(dsnCompType, dsnCompStr, mQuery)

			If dtBrand.Rows.Count >= 1 Then
				branddesc.Text = IIf(IsDBNull(dtBrand.Rows(0).Item("branddesc")), "", dtBrand.Rows(0).Item("branddesc"))
			Else
				MsgBox("Invalid Code, Please re-enter correct one!")
				brandcode.Focus()
			End If
		Else
		End If
	End Sub

	Private Sub h_acctcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_acctcode.Click
		acctcode.Text = HelpShow("acctcode", Me.Name, acctcode.Text, "acctcode", sBranCode, "")
		acctcode.Focus()
	End Sub

	Private Sub acctcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles acctcode.KeyDown
		If e.KeyCode = Keys.F2 Then
			acctcode.Text = HelpShow("acctcode", Me.Name, acctcode.Text, "acctcode", sBranCode, "")
			acctcode.Focus()
		End If
	End Sub

	Private Sub acctcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles acctcode.LostFocus
		acctdesc.Text = ""
		If Len(Trim(acctcode.Text)) <> 0 Then
			Dim dtAcct As DataTable
			' The lookup is limited to the logged-in branch, so an account that exists only in
			' another branch is rejected here.
			mQuery = "Select acctdesc from glaccts" & sYearTag & " where acctcode='" & Replace(acctcode.Text, "'", "''") & "' and brancode=" & sBranCode & " "
			dtAcct = getdata(dsnCompType, dsnCompStr, mQuery)

			If dtAcct.Rows.Count >= 1 Then
				acctdesc.Text = IIf(IsDBNull(dtAcct.Rows(0).Item("acctdesc")), "", dtAcct.Rows(0).Item("acctdesc"))
			Else
				MsgBox("Invalid G/L Code, Please re-enter correct one!")
				acctcode.Focus()
			End If
		Else
		End If
	End Sub

	Private Sub h_spercode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_spercode.Click
		' The salesperson help returns an account-code field, and LostFocus checks salesperson
		' codes against glaccts, the same table used for the party account.
		spercode.Text = HelpShow("spercode", Me.Name, spercode.Text, "acctcode", sBranCode, "")
		spercode.Focus()
	End Sub

	Private Sub spercode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spercode.KeyDown
		If e.KeyCode = Keys.F2 Then
			spercode.Text = HelpShow("spercode", Me.Name, spercode.Text, "acctcode", sBranCode, "")
			spercode.Focus()
		End If
	End Sub

	Private Sub spercode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles spercode.LostFocus
		sperdesc.Text = ""
		If Len(Trim(spercode.Text)) <> 0 Then
			Dim dtAcct As DataTable
			mQuery = "Select acctdesc from glaccts" & sYearTag & " where acctcode='" & Replace(spercode.Text, "'", "''") & "' and brancode=" & sBranCode & " "
			dtAcct = getdata(dsnCompType, dsnCompStr, mQuery)

			If dtAcct.Rows.Count >= 1 Then
				sperdesc.Text = IIf(IsDBNull(dtAcct.Rows(0).Item("acctdesc")), "", dtAcct.Rows(0).Item("acctdesc"))
			Else
				MsgBox("Invalid G/L Code, Please re-enter correct one!")
				spercode.Focus()
			End If
		Else
		End If
	End Sub
	Private Sub h_vochno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_vochno.Click
		' Unlike the other code fields, the voucher number has no LostFocus check in this class,
		' so Show uses whatever text is typed.
		vochno.Text = HelpShow("SALES_REFNO", Me.Name, vochno.Text, "refno", sBranCode, "")
		vochno.Focus()
	End Sub
	Private Sub vochno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles vochno.KeyDown
		If e.KeyCode = Keys.F2 Then
			vochno.Text = HelpShow("SALES_REFNO", Me.Name, vochno.Text, "refno", sBranCode, "")
			vochno.Focus()
		End If
	End Sub
	Private Sub cmdShowReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowReport.Click
		' sbranlist is not declared in this class and is rebuilt from the checked entries on every
		' Show.
		sbranlist = ""
		Dim vtItem As Object
		For Each vtItem In BranchList.CheckedItems
			If Len(Trim(sbranlist)) <> 0 Then
				sbranlist = sbranlist & ","
			End If
			' The text before " - " of each checked entry is taken as its branch code; entries
			' "1 - Main" and "12 - East" give 1,12.
			sbranlist = sbranlist & Split(UCase(vtItem.ToString), " - ")(0)
		Next
		If Not Len(Trim(sbranlist)) > 0 Then
			MsgBox("Invalid Branch Selection!")
			Return
		End If

		misErrors = Nothing
		If misErrors > 0 Then Exit Sub
		Dim dtReport As DataTable
		' The dates are written before the age check, so a range that the check rejects is still
		' the one Load restores next time. They are written with sDtQuery and read back with
		' CDate.
		mdatefm = datefm.Value
		mdateto = dateto.Value
		On Error Resume Next
		System.IO.File.WriteAllText(sStartupPath & "\parameters\datefm.txt", Format(mdatefm, sDtQuery))
		System.IO.File.WriteAllText(sStartupPath & "\parameters\dateto.txt", Format(mdateto, sDtQuery))
		On Error GoTo 0

		If sReportLimitDays <> 0 Then
			Dim recAge As Integer = 0
			' The age counts both ends. With a limit of 90, a from-date 90 days ago gives 90+1 =
			' 91 and is rejected, while 89 days ago gives 90 and passes. A limit of 0 skips the
			' check.
			recAge = DateDiff(DateInterval.Day, mdatefm, Now)
			recAge = recAge + 1
			If recAge > sReportLimitDays Then
				' A rejected range is replaced by a 30-day window starting at the earliest from-date
				' that the check accepts, and the report does not run until Show is pressed again.
				mdatefm = Now.AddDays((sReportLimitDays - 1) * -1)
				mdateto = mdatefm.AddDays(30)
				MsgBox("Please dont use date beyond { " & Format(mdatefm, sDTDefaultFMT) & " } ")
				datefm.Value = mdatefm
				dateto.Value = mdateto
				Exit Sub
			End If
		End If

		Me.Cursor = Cursors.AppStarting
		' Each amount takes its absolute value times drcrsign times -1. For qty -5 with drcrsign
		' -1 this gives 5, and for a return line with drcrsign +1 it gives -5, so returns reduce
		' the totals. With net 118, tax 18 and cost 70 on a sale, SalesValue is 100, CostAmnt 70
		' and Profloss 30. A null costamnt has no isnull, so it makes CostAmnt and Profloss null.
		mQuery = "select a.brancode,a.vochdate,a.vochtype,a.vochno,"
		mQuery = mQuery & "c.acctdesc as PrtyName,a.spercode,e.acctdesc as sperdesc,b.pctrdesc,"
		mQuery = mQuery & "f.branddesc,b.itemcode,d.itemdesc,d.pkngunit,"
		mQuery = mQuery & "(abs(b.qty)*b.drcrsign)*-1 as qty,"
		mQuery = mQuery & "(abs(isnull(b.netamnt,0)-isnull(b.staxamnt,0))*b.drcrsign)*-1 as SalesValue,"
		mQuery = mQuery & "(abs(b.costamnt)*b.drcrsign)*-1 as CostAmnt,"
		mQuery = mQuery & "((abs(isnull(b.netamnt,0)-isnull(b.staxamnt,0))*b.drcrsign)*-1)-((abs(b.costamnt)*b.drcrsign)*-1) as Profloss "
		' glmast is the voucher header and the joins fetch its ictran lines, party and salesperson
		' names from glaccts in the same branch, and the item and its brand. The joins are left
		' joins, but the WHERE tests on b columns (profit centre, item) drop headers that have no
		' matching line.
		mQuery = mQuery & "from (((((glmast" & sYearTag & " a "
		mQuery = mQuery & "left join ictran" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno) "
		mQuery = mQuery & "left join glaccts" & sYearTag & " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
		mQuery = mQuery & "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
		mQuery = mQuery & "left join glaccts" & sYearTag & " e on e.acctcode=a.spercode and e.brancode=a.brancode) "
		mQuery = mQuery & "left join icitembrands f on f.brandcode=d.brandcode) "
		' Vouchers are kept only when iscancel is null or at most 0.
		mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
		If Len(Trim(pctrdesc.Text)) > 0 Then
			mQuery = mQuery & "and isnull(b.pctrdesc,'')='" & Replace(Trim(pctrdesc.Text), "'", "''") & "' "
		End If
		' RadioButton2 limits the report to CSL and SLS, RadioButton3 to SRT and CSR, and
		' otherwise all four types are included.
		If RadioButton2.Checked = True Then
			mQuery = mQuery & "and (a.vochtype in('CSL','SLS')) "
		Else
			If RadioButton3.Checked = True Then
				mQuery = mQuery & "and (a.vochtype in('SRT','CSR')) "
			Else
				mQuery = mQuery & "and (a.vochtype in('CSL','SLS','SRT','CSR')) "
			End If
		End If
		' BETWEEN includes both dates, written as quoted strings in the sDtQuery format.
		mQuery = mQuery & "and a.vochdate between '" & Format(mdatefm, sDtQuery) & "' and '" & Format(mdateto, sDtQuery) & "' "
		If Len(Trim(brandcode.Text)) <> 0 Then
			mQuery = mQuery & "and (d.brandcode=" & Val(brandcode.Text) & ") "
		End If
		If Len(Trim(itemcode.Text)) <> 0 Then
			mQuery = mQuery & "and (b.itemcode='" & Replace(itemcode.Text, "'", "''") & "') "
		End If
		If Len(Trim(acctcode.Text)) <> 0 Then
			mQuery = mQuery & "and (a.corrcode='" & Replace(acctcode.Text, "'", "''") & "') "
		End If
		If Len(Trim(spercode.Text)) <> 0 Then
			mQuery = mQuery & "and (a.spercode='" & Replace(spercode.Text, "'", "''") & "') "
		End If
		If Len(Trim(vochno.Text)) <> 0 Then
			mQuery = mQuery & "and (a.vochno='" & Replace(vochno.Text, "'", "''") & "') "
		End If

		' The check at the start of Show makes this list non-empty. Codes go in unquoted, so they
		' are compared as numbers.
		If Len(Trim(sbranlist)) > 0 Then
			mQuery = mQuery & "and a.brancode in(" & sbranlist & ") "
		End If

		mQuery = mQuery & "order by a.brancode,a.vochdate,a.vochtype,a.vochno,f.branddesc,b.itemcode "

		' This first run only tests for rows. When rows exist, the same text runs again through
		' getdataseq and that table is bound, since the layout below needs a "rowid" column.
		dtReport = getdata(dsnCompType, dsnCompStr, mQuery)
		If Not dtReport.Rows.Count > 0 Then
			Me.Cursor = Cursors.Default
			MsgBox("Data not exist for selected criteria")
			Exit Sub
		End If

		dtReport = getdataseq(dsnCompType, dsnCompStr, mQuery)

		DataGridView1.DataSource = dtReport.DefaultView
		With DataGridView1
			.ReadOnly = True
			.AllowUserToAddRows = False
			.AllowUserToDeleteRows = False
			.AllowUserToResizeColumns = True
			.ColumnHeadersVisible = True
			.DefaultCellStyle.WrapMode = DataGridViewTriState.True
			.SelectionMode = DataGridViewSelectionMode.CellSelect
			.MultiSelect = True
		End With
		With DataGridView1
			' Columns are found by the aliases in the query, so renaming an alias there means
			' changing it here too, or the indexer fails.
			.Columns("rowid").Width = 35
			.Columns("brancode").Width = 35
			.Columns("vochtype").Width = 35
			.Columns("vochno").Width = 75
			.Columns("vochdate").Width = 75
			.Columns("prtyname").Width = 200
			.Columns("spercode").Width = 100
			' Hidden columns are also left out of the HTML preview, which outputs only visible
			' columns.
			.Columns("spercode").Visible = False
			.Columns("sperdesc").Width = 150
			.Columns("sperdesc").HeaderText = "SalesPerson"
			.Columns("pctrdesc").Width = 100
			.Columns("pctrdesc").HeaderText = "ProfitCenter"
			.Columns("pctrdesc").Visible = False
			.Columns("branddesc").Width = 100
			.Columns("branddesc").Visible = True
			.Columns("itemcode").Width = 70
			.Columns("itemdesc").Width = 250
			.Columns("qty").Width = 45
			.Columns("qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("salesvalue").Width = 65
			.Columns("salesvalue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("costamnt").Width = 65
			.Columns("costamnt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("profloss").Width = 65
			.Columns("profloss").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

		End With
		Me.Cursor = Cursors.Default
		' If a sum fails, the totals keep their previous text. The profit total is the difference
		' of the two boxes, for example 1500 - 1200 = 300.
		On Error Resume Next
		tsales.Text = dtReport.Compute("sum(SalesValue)", "")
		tcost.Text = dtReport.Compute("sum(costamnt)", "")
		profloss.Text = Val(tsales.Text) - Val(tcost.Text)
		On Error GoTo 0
		Me.Cursor = Cursors.Default
	End Sub
	Private Sub itemcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub
	Private Sub vochno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub


	Private Sub ExitToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem2.Click
		Me.Close()
	End Sub

	Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
		Me.Close()
	End Sub

	Private Sub BranAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BranAll.Click
		' ClearSelected only removes the highlight; the loop then checks every entry.
		BranchList.ClearSelected()
		Dim i As Integer
		For i = 0 To BranchList.Items.Count - 1
			BranchList.SetItemCheckState(i, System.Windows.Forms.CheckState.Checked)
		Next
	End Sub

	''' <summary>
	''' Leaves only the logged-in branch checked and unchecks all others, whatever was checked
	''' before.
	''' </summary>
	Private Sub BranDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BranDefault.Click

		BranchList.ClearSelected()

		Dim i As Integer
		For i = 0 To BranchList.Items.Count - 1
			BranchList.SelectedItem = i
			' The text before " - " of the entry is compared with sBranCode, the same rule Show
			' uses to build its branch list.
			If Val(Split(UCase(BranchList.Items.Item(i).ToString), " - ")(0)) = sBranCode Then
				BranchList.SetItemCheckState(i, System.Windows.Forms.CheckState.Checked)
			Else
				BranchList.SetItemCheckState(i, System.Windows.Forms.CheckState.Unchecked)
			End If
		Next
	End Sub

	''' <summary>
	''' The HTML comes from the grid as it now stands. Before any Show it holds only the headings
	''' and the totals row. The dialog is modal and is disposed once it closes.
	''' </summary>
	Private Sub cmdPrvw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrvw.Click

		Me.Cursor = Cursors.Default

		Dim Adialog As ShowHTMLRpt
		Dim FileContent As String = ""
		FileContent = ConvertToHtmlFile()
		Me.Cursor = Cursors.Default
		Adialog = New ShowHTMLRpt
		With Adialog
			.WebBrowser1.DocumentText = FileContent
			.ShowDialog()
			.Dispose()
		End With
	End Sub
	''' <summary>
	''' Visible grid columns, in grid order, become the table header and cells. The period heading
	''' is read from the date pickers, not from mdatefm and mdateto, so changing the pickers after
	''' Show changes the heading but not the rows.
	''' </summary>
	Private Function ConvertToHtmlFile() As String
		Dim sb As New System.Text.StringBuilder()
		sb.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
		sb.Append("<head>")
		sb.Append("<title>")
		sb.Append("</title>")

		sb.Append("<style>")
		sb.Append("p.ex1 {")
		sb.Append("padding-bottom: 25px;")
		sb.Append("}")
		sb.Append("</style>")

		sb.Append("</head>")
		sb.Append("<body>")
		sb.Append("<br />")
		sb.Append("<center><h1>" & scompnameprint & "</center></h1>")
		sb.Append("<center><h3>Item wise Profit / Loss</center></h3>")
		sb.Append("<center><h3>For the Period : " & Format(datefm.Value, sDTDefaultFMT) & " - " & Format(dateto.Value, sDTDefaultFMT) & "</center></h3>")
		sb.Append("<br />")
		Dim NumColumn As String = ""
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		' The test below is a substring search on this joined string, so a column is right-aligned
		' if its upper-cased name appears anywhere in it, for example "SALESVALUE" or a shorter
		' name such as "STAX".
		NumColumn = "ROWID,TRANNO,QTY,RATE,AMOUNT,DISCPCT,DISCAMNT,STAXPCT,STAXAMNT,SALESVALUE,COSTAMNT,PROFLOSS"
		sb.Append("<p class='ex1'>")
		sb.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
		sb.Append("style='border: solid 1px blue; font-size: x-small;'>")
		sb.Append("<tr align='center' valign='top'>")
		For i = 0 To DataGridView1.Columns.Count - 1
			If DataGridView1.Columns(i).Visible = True Then
				sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
				sb.Append(DataGridView1.Columns(i).HeaderText)
				sb.Append("</td>")
			End If

		Next
		sb.Append("</tr>")
		For j = 0 To DataGridView1.Rows.Count - 1
			sb.Append("<tr align='left' valign='top'>")
			For k = 0 To DataGridView1.Columns.Count - 1
				If DataGridView1.Columns(k).Visible = True Then
					If NumColumn.Contains(DataGridView1.Columns(k).Name.ToUpper) Then
						sb.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")

						' A null or blank cell gets a non-breaking space, so the cell is not left
						' empty; other values are appended as they are.
						If IsDBNull(DataGridView1.Rows(j).Cells(k).Value) = True Then
							sb.Append("&nbsp")
						ElseIf Len(Trim(DataGridView1.Rows(j).Cells(k).Value)) <= 0 Then
							sb.Append("&nbsp")
						Else
							sb.Append(DataGridView1.Rows(j).Cells(k).Value)
						End If

						sb.Append("</td>")
					Else


						sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
						If IsDBNull(DataGridView1.Rows(j).Cells(k).Value) = True Then
							sb.Append("&nbsp")
						ElseIf Len(Trim(DataGridView1.Rows(j).Cells(k).Value)) <= 0 Then
							sb.Append("&nbsp")
						Else
							sb.Append(DataGridView1.Rows(j).Cells(k).Value)
						End If
						sb.Append("</td>")
					End If
				End If
			Next
			sb.Append("</tr>")

		Next
		' The totals row has a fixed eleven cells, whatever the number of grid columns, and holds
		' the totals text boxes as last filled by Show.
		sb.Append("<tr align='center' valign='top'>")
		sb.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
		sb.Append("</td>")

		sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
		sb.Append("</td>")
		sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
		sb.Append("</td>")
		sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
		sb.Append("</td>")
		sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
		sb.Append("</td>")
		sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
		sb.Append("Total Sales : ")
		sb.Append("</td>")
		sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
		sb.Append(tsales.Text)
		sb.Append("</td>")
		sb.Append("<td align='center' valign='top' style='border: solid 1px black;'>")
		sb.Append("Total Cost : ")
		sb.Append("</td>")
		sb.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
		sb.Append(tcost.Text)
		sb.Append("</td>")
		sb.Append("<td align='center' valign='top' style='border: solid 1px black;'>")
		sb.Append("Profit / Loss : ")
		sb.Append("</td>")
		sb.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
		sb.Append(profloss.Text)
		sb.Append("</td>")

		sb.Append("</tr>")
		sb.Append("</table>")
		sb.Append("</p>")
		sb.Append("</body>")
		sb.Append("</html>")
		Return sb.ToString
	End Function

	Private Sub cmdExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
		Me.Close()
	End Sub

End Class
