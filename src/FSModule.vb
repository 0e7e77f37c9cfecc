''' <summary>
''' Builds SQL text for branch-level income-statement and balance-sheet figures and runs each
''' statement through DBFunctions.getdata on the company connection, returning the rows as a
''' DataTable. Every public function first passes the comma-separated branch list through
''' FormatBranList. It then writes a fresh statement into the shared mQuery field: a UNION ALL of a
''' zero row per active branch, opening amounts from glaccts, and signed postings from gltran and
''' from both sides of gltranlink, which an outer query groups and sums. Income-statement functions
''' limit postings to the vochdate range, while GetAssets, GetCapital and GetLiabs take every
''' posting up to the end date. GetGrsProfit and GetNetPNL stack block sets like those of the
''' narrower functions in one statement, and GetExpsDetail first reads the branch list so it can
''' pivot expense accounts into one column per branch.
''' </summary>
Module FSModule
    ''' <summary>
    ''' Holds the SQL text being assembled. Each public function starts it with a plain assignment,
    ''' so nothing from an earlier call carries into the next statement, and GetExpsDetail reuses it
    ''' for two statements in turn.
    ''' </summary>
    Private mQuery As String

    ''' <summary>
    ''' Turns a typed, comma-separated branch list into the body of a SQL IN list. Each entry is
    ''' trimmed, then written one of three ways: already-quoted text is re-quoted, a plain number
    ''' goes out bare, and anything else is wrapped in single quotes. Example: the input 12, A1
    ''' ,'O''Neil' becomes 12,'A1','O''Neil'.
    ''' </summary>
    Private Function FormatBranList(ByVal m_branlist As String) As String
        ' A blank list, or Nothing, which Trim turns into an empty string, comes back as it was.
        ' Every caller then sees a zero trimmed length and adds no branch filter, so all branches
        ' are reported.
        If Len(Trim(m_branlist)) = 0 Then Return m_branlist
        Dim items As New System.Collections.Generic.List(Of String)
        ' Splitting happens before quotes are examined, so a comma inside a quoted code still
        ' splits it. Empty pieces are kept: A,,B yields three items, and the empty middle one
        ' becomes '' in the output, giving 'A','','B'.
        For Each part As String In m_branlist.Split(","c)
            Dim item As String = Trim(part)
            Dim num As Decimal
            ' An item counts as already quoted only when it is at least two characters long and
            ' both starts and ends with a quote. A lone ' is one character, so it falls through to
            ' the last branch and becomes ''''.
            If item.Length >= 2 AndAlso item.StartsWith("'") AndAlso item.EndsWith("'") Then
                ' Strips the outer quotes, collapses doubled quotes to single ones, then doubles
                ' every quote again, so escaped and unescaped input end the same: 'O''Neil' and
                ' 'O'Neil' both become 'O''Neil'.
                items.Add("'" & item.Substring(1, item.Length - 2).Replace("''", "'").Replace("'", "''") & "'")
            ElseIf Decimal.TryParse(item, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, num) Then
                ' Only an optional leading sign and a decimal point are allowed, read in invariant
                ' culture, with no spaces, thousands separators or exponent. So 5, -3.5 and +7 go
                ' out bare while 1e3 is quoted, and a code such as 01 also parses and is written
                ' unquoted as 01.
                items.Add(item)
            Else
                ' Any other text, the empty item included, is quoted with its own quotes doubled,
                ' so O'Neil becomes 'O''Neil'.
                items.Add("'" & item.Replace("'", "''") & "'")
            End If
        Next
        ' Items are joined with bare commas, and callers splice the result as is between the
        ' parentheses after IN.
        Return String.Join(",", items.ToArray())
    End Function

    ''' <summary>
    ''' Returns one row per branch with brancode and closbal. The total is opening amounts plus
    ''' postings dated from m_datefm to m_dateto on every account whose code appears as a salecode
    ''' in icitemctrl. Debits count positive and credits negative, so a branch whose sales accounts
    ''' were only credited 1,000 in the period, with no opening amount, shows -1,000.
    ''' </summary>
    Public Function GetSales(ByVal m_branlist As String,
                             ByVal m_pctrdesc As String,
                             ByVal m_datefm As Date,
                             ByVal m_dateto As Date) As DataTable
        'SALES
        m_branlist = FormatBranList(m_branlist)
        ' The outer select adds the five unioned sub-results into one total per branch.
        mQuery = "select dt.brancode,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        ' Seeds a zero row for each active branch, so a branch with no matching accounts or
        ' postings still appears with closbal 0 instead of dropping out of the result.
        mQuery = mQuery + "select a.brancode,0000000000.00 as closbal from adbranches a "
        ' Active means iscancel is null, zero or negative; only a positive value excludes a row.
        ' The same test is applied to accounts and transactions in the blocks below.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        ' The branch filter is added only when FormatBranList left something non-blank. The same
        ' list is repeated in every block, so each source is cut to the same branches.
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        ' Opening amounts come from the account master with no date or pctrdesc test, so the
        ' profit-center filter never narrows them.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        ' The IN subquery matches an acctcode listed as a salecode on any icitemctrl row and does
        ' not look at the branch. Null salecodes simply match nothing here.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.salecode from icitemctrl x) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        ' Journal postings carry their own sign in drcrsign, so amount 500 with drcrsign -1
        ' contributes -500.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        ' Nothing from b is tested in this block, so the left join keeps every posting even when
        ' its account has no glaccts row in the same branch.
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.salecode from icitemctrl x) "
        ' Between includes both end dates. Both dates are formatted with sDtQuery and quoted as
        ' text for the database to convert.
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            ' The profit-center value is compared untrimmed after its quotes are doubled, though
            ' the emptiness test above trims it. Isnull makes postings with no pctrdesc compare as
            ' an empty string, which a non-blank filter never equals.
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        ' Each gltranlink row has a debit side and a credit side. This block takes the debit side,
        ' counted positive, when the debit account is a sales code.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.dracctcode in(select distinct x.salecode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        ' Credit side of the same link rows, negated. A link of 200 from cash to a sales account
        ' adds only -200 here, because the debit block above skipped cash as not a sales code.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.cracctcode in(select distinct x.salecode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        ' Sorting by the first column orders rows by branch code. When no branch list is given,
        ' postings whose branch is absent from adbranches still get their own row, since only the
        ' seed block reads adbranches.
        mQuery = mQuery + ") dt group by dt.BranCode order by 1 "

        ' The finished statement goes to DBFunctions.getdata with the company connection settings,
        ' and its table is returned unchanged.
        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Same five-block shape as GetSales, but the account set is the conscode column of icitemctrl.
    ''' It totals, per branch, the opening amounts and dated postings of consumed-stock accounts, so
    ''' stock consumed through debits of 600 shows +600.
    ''' </summary>
    Public Function GetCOGS(ByVal m_branlist As String,
                            ByVal m_pctrdesc As String,
                            ByVal m_datefm As Date,
                            ByVal m_dateto As Date) As DataTable
        'CONSUMED STOCKS
        m_branlist = FormatBranList(m_branlist)
        mQuery = "select dt.brancode,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        mQuery = mQuery + "select a.brancode,0000000000.00 as closbal from adbranches a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        ' Only the subquery column differs from GetSales. A change to this block structure has to
        ' be mirrored in GetGrsProfit and GetNetPNL, which carry copies of these conscode blocks.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.conscode from icitemctrl x) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        ' Journal postings match conscode through acctcode, while the link blocks below match
        ' dracctcode and cracctcode each on its own side.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.dracctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.cracctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        ' Result columns are brancode and closbal, one row per branch, in branch-code order.
        mQuery = mQuery + ") dt group by dt.BranCode order by 1 "

        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Sums the sales blocks and the consumed-stock blocks in one statement, so each branch gets a
    ''' single signed figure. Example: sales credited 1,000 give -1,000 and stock debited 600 gives
    ''' +600, so the branch shows -400; a negative total means sales credits outweigh consumed
    ''' stock. An account code listed both as a salecode and as a conscode is added twice, once by
    ''' each half.
    ''' </summary>
    Public Function GetGrsProfit(ByVal m_branlist As String,
                                 ByVal m_pctrdesc As String,
                                 ByVal m_datefm As Date,
                                 ByVal m_dateto As Date) As DataTable
        'GROSS PROFIT
        m_branlist = FormatBranList(m_branlist)
        mQuery = "select dt.brancode,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        ' One zero seed row per branch; the nine blocks that follow add to it, so a branch with no
        ' activity still yields 0.
        mQuery = mQuery + "select a.brancode,0000000000.00 as closbal from adbranches a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.salecode from icitemctrl x) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.salecode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.dracctcode in(select distinct x.salecode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.cracctcode in(select distinct x.salecode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        ' From here the blocks switch to the conscode account set. They carry the same branch,
        ' date and pctrdesc filters as the sales half, so both halves cover the same slice.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.conscode from icitemctrl x) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.dracctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.cracctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        ' The outer sum merges both halves into one figure per branch.
        mQuery = mQuery + ") dt group by dt.BranCode order by 1 "

        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Totals, per branch, the accounts whose glaccts acctgroup is EXPENSES: opening amounts plus
    ''' postings in the date range, debits positive. The set is chosen by group, not by icitemctrl,
    ''' so consumed-stock codes are included whenever they sit in the EXPENSES group.
    ''' </summary>
    Public Function GetExpenses(ByVal m_branlist As String,
                                ByVal m_pctrdesc As String,
                                ByVal m_datefm As Date,
                                ByVal m_dateto As Date) As DataTable
        'EXPENSES
        m_branlist = FormatBranList(m_branlist)
        mQuery = "select dt.brancode,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        mQuery = mQuery + "select a.brancode,0000000000.00 as closbal from adbranches a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        ' The opening block tests the group on the account row itself, a.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctgroup='EXPENSES' "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        ' Here the group comes from the joined glaccts row b. A posting with no account row in its
        ' own branch gets a null acctgroup and fails the test, so the left join behaves like an
        ' inner join in this block.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        ' Matched through dracctcode, so a link row counts here only when its debit account is an
        ' expense in the link row's own branch.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        ' Credit side, negated: reversing 80 out of an expense through a credit gives -80.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        ' Same brancode and closbal shape as the other totals, in branch order.
        mQuery = mQuery + ") dt group by dt.BranCode order by 1 "

        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Totals, per branch, REVENUE-group accounts that are neither a salecode nor a conscode in
    ''' icitemctrl, so income already reported by GetSales is left out. Amounts follow the
    ''' debit-positive rule, so 50 of credited interest shows as -50.
    ''' </summary>
    Public Function GetOtherIncome(ByVal m_branlist As String,
                                   ByVal m_pctrdesc As String,
                                   ByVal m_datefm As Date,
                                   ByVal m_dateto As Date) As DataTable
        'OTHER INCOME
        m_branlist = FormatBranList(m_branlist)
        mQuery = "select dt.brancode,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        mQuery = mQuery + "select a.brancode,0000000000.00 as closbal from adbranches a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctgroup='REVENUE' "
        ' NOT IN yields no rows at all if its subquery returns a null. The is not null guard keeps
        ' icitemctrl rows without a salecode from emptying this block.
        mQuery = mQuery + "and a.acctcode not in(select distinct x.salecode from icitemctrl x where x.salecode is not null) "
        ' Same guard for conscode; an account must pass both exclusions to count.
        mQuery = mQuery + "and a.acctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        ' The group test is on the joined account row b, so a posting needs a glaccts row in its
        ' own branch to be counted.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='REVENUE' "
        mQuery = mQuery + "and a.acctcode not in(select distinct x.salecode from icitemctrl x where x.salecode is not null) "
        mQuery = mQuery + "and a.acctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='REVENUE' "
        ' The exclusions follow the side being summed: dracctcode here, cracctcode in the next
        ' block.
        mQuery = mQuery + "and a.dracctcode not in(select distinct x.salecode from icitemctrl x where x.salecode is not null) "
        mQuery = mQuery + "and a.dracctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='REVENUE' "
        mQuery = mQuery + "and a.cracctcode not in(select distinct x.salecode from icitemctrl x where x.salecode is not null) "
        mQuery = mQuery + "and a.cracctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + ") dt group by dt.BranCode order by 1 "

        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Computes one net profit-or-loss figure per branch by summing, in a single statement, the
    ''' sales blocks, the consumed-stock blocks, the expense blocks without consumed-stock codes and
    ''' the other-income blocks. Example with debit-positive amounts: sales -1,000, consumed stock
    ''' +600, expenses +250 and other income -50 give -200; a negative figure means income exceeds
    ''' cost.
    ''' </summary>
    Public Function GetNetPNL(ByVal m_branlist As String,
                              ByVal m_pctrdesc As String,
                              ByVal m_datefm As Date,
                              ByVal m_dateto As Date) As DataTable
        'NET PROFIT/LOSS
        m_branlist = FormatBranList(m_branlist)
        mQuery = "select dt.brancode,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        ' The zero seed row per branch keeps branches with no postings in the result.
        mQuery = mQuery + "select a.brancode,0000000000.00 as closbal from adbranches a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        ' Sales blocks, matching those of GetSales.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.salecode from icitemctrl x) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.salecode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.dracctcode in(select distinct x.salecode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.cracctcode in(select distinct x.salecode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        '--------------------------------------------------------------------------------------------------
        mQuery = mQuery + "union all "
        ' Consumed-stock blocks, matching GetCOGS.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.conscode from icitemctrl x) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.dracctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.cracctcode in(select distinct x.conscode from icitemctrl x) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        ' Expense block, repeating GetExpenses without the consumed-stock codes, which the block
        ' above already counts. It selects by acctgroup, so postings need a glaccts row in their
        ' own branch.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctgroup='EXPENSES' "
        ' The null guard matters here as well: without it, a single icitemctrl row lacking a
        ' conscode would remove every expense account from the total.
        mQuery = mQuery + "and a.acctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' "
        mQuery = mQuery + "and a.acctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' "
        mQuery = mQuery + "and a.dracctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' "
        mQuery = mQuery + "and a.cracctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        ' Other-income blocks, matching GetOtherIncome. Excluding both icitemctrl code sets keeps
        ' a sales or consumed-stock account in the REVENUE group from being counted a second time
        ' here.
        mQuery = mQuery + "select a.brancode,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctgroup='REVENUE' "
        mQuery = mQuery + "and a.acctcode not in(select distinct x.salecode from icitemctrl x where x.salecode is not null) "
        mQuery = mQuery + "and a.acctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='REVENUE' "
        mQuery = mQuery + "and a.acctcode not in(select distinct x.salecode from icitemctrl x where x.salecode is not null) "
        mQuery = mQuery + "and a.acctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='REVENUE' "
        mQuery = mQuery + "and a.dracctcode not in(select distinct x.salecode from icitemctrl x where x.salecode is not null) "
        mQuery = mQuery + "and a.dracctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='REVENUE' "
        mQuery = mQuery + "and a.cracctcode not in(select distinct x.salecode from icitemctrl x where x.salecode is not null) "
        mQuery = mQuery + "and a.cracctcode not in(select distinct y.conscode from icitemctrl y where y.conscode is not null) "
        mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode "
        '---------------------------------------------------------------------------------------

        mQuery = mQuery + ") dt group by dt.BranCode order by 1 "

        ' The total comes back as brancode and closbal per branch, the same two-column shape as
        ' the narrower totals.
        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Builds an expense matrix with one row per account description, one Branch_&lt;code&gt;
    ''' column per selected branch and a tamount row total. It first reads the active branches to
    ''' learn the columns. It then emits four sub-selects for each branch, which put that branch's
    ''' figure in its own column and zero in all others, and grouping by description lines these up.
    ''' Example with branches 01 and 02: the block for 02 writes 0 as Branch_01 and its sum as both
    ''' Branch_02 and TAmount.
    ''' </summary>
    Public Function GetExpsDetail(ByVal m_branlist As String,
                                  ByVal m_pctrdesc As String,
                                  ByVal m_datefm As Date,
                                  ByVal m_dateto As Date) As DataTable
        ' Holds the active branches, filtered by the list and ordered by code; their rows fix the
        ' column set and column order of the second statement.
        Dim aBranMain As DataTable
        m_branlist = FormatBranList(m_branlist)

        mQuery = "select a.brancode,a.brandesc from adbranches a where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "order by a.brancode "
        ' This first round trip has to complete before the pivot can be written, since the column
        ' list comes from its rows.
        aBranMain = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)

        ' Cleared before the pivot statement so the branch query text is not carried into it.
        mQuery = ""
        mQuery = mQuery + "select dt.AcctDesc,"
        For x As Integer = 0 To aBranMain.Rows.Count - 1
            ' Column aliases use the trimmed branch code, so code 01 becomes Branch_01. The same
            ' trimmed text names the column in every sub-select, and the outer sums rely on that.
            mQuery = mQuery + "sum(isnull(dt.Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ",0)) as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
        Next
        ' tamount sums the TAmount each sub-select computes, which equals that row's only non-zero
        ' branch figure.
        mQuery = mQuery + "sum(isnull(dt.tamount,0)) as tamount "
        mQuery = mQuery + "from ("
        ' Seed rows come from adbranches, one per active branch, all with the same blank code and
        ' description, so the outer grouping folds them into a single all-zero row.
        mQuery = mQuery + "select '          ' as AcctCode,'                                  ' as AcctDesc,"
        For x As Integer = 0 To aBranMain.Rows.Count - 1
            mQuery = mQuery + "0000000000.00 as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
        Next
        mQuery = mQuery + "0000000000.00 as TAmount  "
        mQuery = mQuery + "from adbranches a where (a.iscancel is null or a.iscancel<=0) "
        ' The branch list filters the seed but is not repeated in the loop below, because each
        ' loop block is pinned to one branch drawn from this same filtered list.
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        ' Emits four sub-selects per branch, each listing every branch column, so n branches give
        ' 4n sub-selects of n columns: three branches make twelve sub-selects with 36 branch
        ' expressions. With no branches the loops add nothing, and the seed reads the same
        ' filtered adbranches, so the result is empty.
        For y As Integer = 0 To aBranMain.Rows.Count - 1
            mQuery = mQuery + "union all "
            ' Opening amounts of EXPENSES accounts in branch y, grouped by code and description.
            mQuery = mQuery + "select a.acctcode,a.acctdesc,"
            For x As Integer = 0 To aBranMain.Rows.Count - 1
                ' Branches are matched by their trimmed code, the same text that names the column.
                If Trim(aBranMain.Rows(x)("brancode")) = Trim(aBranMain.Rows(y)("brancode")) Then
                    mQuery = mQuery + "sum(isnull(a.openamnt,0)) as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
                Else
                    mQuery = mQuery + "0000000000.00 as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
                End If
            Next
            ' TAmount repeats the branch figure, since only one branch column per sub-select is
            ' non-zero.
            mQuery = mQuery + "sum(isnull(a.openamnt,0)) as TAmount from glaccts a "
            ' The branch code is written as quoted text, so "01" and "1" stay apart and a code such
            ' as "A1" is not read as 0.
            mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctgroup='EXPENSES' and a.brancode='" & Replace(Trim(aBranMain.Rows(y)("brancode")), "'", "''") & "' "
            ' Each sub-select groups by code and description, but the outer query groups by
            ' description alone, so two accounts sharing a description merge into one output row.
            mQuery = mQuery + "group by a.acctcode,a.acctdesc "
            mQuery = mQuery + "union all "
            ' Journal postings of branch y inside the date range; the description comes from the
            ' joined account row, whose group has to be EXPENSES.
            mQuery = mQuery + "select a.acctcode,b.acctdesc,"
            For x As Integer = 0 To aBranMain.Rows.Count - 1
                If Trim(aBranMain.Rows(x)("brancode")) = Trim(aBranMain.Rows(y)("brancode")) Then
                    mQuery = mQuery + "sum(isnull(a.amount,0)*a.drcrsign) as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
                Else
                    mQuery = mQuery + "0000000000.00 as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
                End If
            Next
            mQuery = mQuery + "sum(isnull(a.amount,0)*a.drcrsign) as TAmount from (gltran a "
            mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
            mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' and a.brancode='" & Replace(Trim(aBranMain.Rows(y)("brancode")), "'", "''") & "' "
            ' Only the dated blocks take the date and pctrdesc filters; the opening block above
            ' takes neither.
            mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
            If Len(Trim(m_pctrdesc)) > 0 Then
                mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
            End If
            mQuery = mQuery + "group by a.acctcode,b.acctdesc "
            mQuery = mQuery + "union all "
            ' Debit sides of link rows, keyed by dracctcode. The branch column sums dramount
            ' directly while TAmount multiplies it by 1, so both give the same value.
            mQuery = mQuery + "select a.dracctcode,b.acctdesc,"
            For x As Integer = 0 To aBranMain.Rows.Count - 1
                If Trim(aBranMain.Rows(x)("brancode")) = Trim(aBranMain.Rows(y)("brancode")) Then
                    mQuery = mQuery + "sum(isnull(a.dramount,0)) as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
                Else
                    mQuery = mQuery + "0000000000.00 as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
                End If
            Next
            mQuery = mQuery + "sum(isnull(a.dramount,0)*1) as TAmount from (gltranlink a "
            mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
            mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' and a.brancode='" & Replace(Trim(aBranMain.Rows(y)("brancode")), "'", "''") & "' "
            mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
            If Len(Trim(m_pctrdesc)) > 0 Then
                mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
            End If
            mQuery = mQuery + "group by a.dracctcode,b.acctdesc "
            mQuery = mQuery + "union all "
            ' Credit sides are negated in both the branch column and TAmount, so a credit of 40
            ' lowers the account's row by 40.
            mQuery = mQuery + "select a.cracctcode,b.acctdesc,"
            For x As Integer = 0 To aBranMain.Rows.Count - 1
                If Trim(aBranMain.Rows(x)("brancode")) = Trim(aBranMain.Rows(y)("brancode")) Then
                    mQuery = mQuery + "sum(isnull(a.cramount,0)*-1) as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
                Else
                    mQuery = mQuery + "0000000000.00 as Branch_" & Trim(aBranMain.Rows(x)("brancode")) & ","
                End If
            Next
            mQuery = mQuery + "sum(isnull(a.cramount,0)*-1) as TAmount from (gltranlink a "
            mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
            mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='EXPENSES' and a.brancode='" & Replace(Trim(aBranMain.Rows(y)("brancode")), "'", "''") & "' "
            mQuery = mQuery + "and a.vochdate between '" & Format(m_datefm, sDtQuery) & "' and '" & Format(m_dateto, sDtQuery) & "' "
            If Len(Trim(m_pctrdesc)) > 0 Then
                mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
            End If
            mQuery = mQuery + "group by a.cracctcode,b.acctdesc "
        Next
        ' The outer grouping is by AcctDesc alone and rows sort by it; AcctCode is carried in the
        ' sub-selects but not returned.
        mQuery = mQuery + ") dt group by dt.acctdesc order by 1 "

        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Lists, per branch and account, the closing balance of ASSETS-group accounts. The balance is
    ''' the opening amount plus every posting dated on or before m_dateto, with no lower date bound,
    ''' so the figure is a running balance rather than a period movement. Columns are brancode,
    ''' acctcode, acctdesc and closbal, sorted by branch then account.
    ''' </summary>
    Public Function GetAssets(ByVal m_branlist As String,
                              ByVal m_pctrdesc As String,
                              ByVal m_datefm As Date,
                              ByVal m_dateto As Date) As DataTable
        'ASSETS
        m_branlist = FormatBranList(m_branlist)
        mQuery = "select dt.brancode,dt.acctcode,dt.acctdesc,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        ' The seed gives each active branch a row with blank code and description and a zero
        ' balance. That row stays separate from the real accounts, so every branch appears even
        ' when it has no asset accounts.
        mQuery = mQuery + "select a.brancode,'           ' as acctcode,'                                           ' as acctdesc,0000000000.00 as closbal from adbranches a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        ' Opening amounts, grouped per branch and account, with no date or pctrdesc test.
        mQuery = mQuery + "select a.brancode,a.acctcode,a.acctdesc,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctgroup='ASSETS' "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.acctcode,a.acctdesc "
        mQuery = mQuery + "union all "
        ' The description is taken from the joined glaccts row b, found by the same branch and
        ' account key as the opening block. That lets the outer grouping on brancode, acctcode and
        ' acctdesc merge posting totals with the account's opening row.
        mQuery = mQuery + "select a.brancode,a.acctcode,b.acctdesc,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='ASSETS' "
        ' Only an upper bound applies: a posting dated on m_dateto counts, and one dated a day
        ' later does not.
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.acctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        ' Debit sides of links are grouped under dracctcode, which lands in the acctcode column of
        ' the union by position.
        mQuery = mQuery + "select a.brancode,a.dracctcode,b.acctdesc,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='ASSETS' "
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.dracctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        ' Credit sides are grouped under cracctcode and negated, so a link of 300 between two
        ' asset accounts adds +300 to the debit account and -300 to the credit account.
        mQuery = mQuery + "select a.brancode,a.cracctcode,b.acctdesc,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='ASSETS' "
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.cracctcode,b.acctdesc "
        ' Final grouping per branch, account and description, ordered by branch and then by
        ' account code.
        mQuery = mQuery + ") dt group by dt.BranCode,dt.AcctCode,dt.Acctdesc order by 1,2 "

        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Same running-balance query as GetAssets, applied to the CAPITAL group: opening amounts plus
    ''' all postings up to m_dateto per branch and account, debits positive. A capital account
    ''' credited 10,000 with no other entries therefore shows -10,000.
    ''' </summary>
    Public Function GetCapital(ByVal m_branlist As String,
                               ByVal m_pctrdesc As String,
                               ByVal m_datefm As Date,
                               ByVal m_dateto As Date) As DataTable
        'CAPITAL
        m_branlist = FormatBranList(m_branlist)
        mQuery = "select dt.brancode,dt.acctcode,dt.acctdesc,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        ' Blank-account zero row per branch, as in GetAssets.
        mQuery = mQuery + "select a.brancode,'           ' as acctcode,'                                           ' as acctdesc,0000000000.00 as closbal from adbranches a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,a.acctcode,a.acctdesc,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctgroup='CAPITAL' "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.acctcode,a.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,a.acctcode,b.acctdesc,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='CAPITAL' "
        ' Upper bound only, so the balance includes every earlier period.
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.acctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,a.dracctcode,b.acctdesc,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        ' The group test on b means the debit account needs a glaccts row in the link's own
        ' branch.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='CAPITAL' "
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.dracctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,a.cracctcode,b.acctdesc,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='CAPITAL' "
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.cracctcode,b.acctdesc "
        ' Rows come back per branch, account and description, in branch-then-account order.
        mQuery = mQuery + ") dt group by dt.BranCode,dt.AcctCode,dt.Acctdesc order by 1,2 "

        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

    ''' <summary>
    ''' Running balances of LIABILITIES-group accounts per branch and account, built like GetAssets
    ''' and GetCapital: opening amount plus every posting up to m_dateto, debits positive. A loan
    ''' credited 5,000 and repaid 1,000 therefore shows -4,000.
    ''' </summary>
    Public Function GetLiabs(ByVal m_branlist As String,
                             ByVal m_pctrdesc As String,
                             ByVal m_datefm As Date,
                             ByVal m_dateto As Date) As DataTable
        'LIABILITIES
        m_branlist = FormatBranList(m_branlist)
        mQuery = "select dt.brancode,dt.acctcode,dt.acctdesc,sum(isnull(dt.closbal,0)) as closbal "
        mQuery = mQuery + "from ("

        mQuery = mQuery + "select a.brancode,'           ' as acctcode,'                                           ' as acctdesc,0000000000.00 as closbal from adbranches a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,a.acctcode,a.acctdesc,sum(isnull(a.openamnt,0)) as closbal from glaccts a "
        ' Opening amounts ignore pctrdesc while the posting blocks below apply it when given, so a
        ' filtered report still starts from the unfiltered opening amount.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.acctgroup='LIABILITIES' "
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.acctcode,a.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,a.acctcode,b.acctdesc,sum(isnull(a.amount,0)*a.drcrsign) as closbal from (gltran a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        ' The account has to be in LIABILITIES on the glaccts row of the posting's own branch.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='LIABILITIES' "
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.acctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.brancode,a.dracctcode,b.acctdesc,sum(isnull(a.dramount,0)*1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='LIABILITIES' "
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.dracctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        ' Credit sides are negated, so a credit to a liability moves its balance further negative.
        mQuery = mQuery + "select a.brancode,a.cracctcode,b.acctdesc,sum(isnull(a.cramount,0)*-1) as closbal from (gltranlink a "
        mQuery = mQuery + "left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and b.acctgroup='LIABILITIES' "
        mQuery = mQuery + "and a.vochdate<='" & Format(m_dateto, sDtQuery) & "' "
        If Len(Trim(m_pctrdesc)) > 0 Then
            mQuery = mQuery + "and isnull(a.pctrdesc,'')='" & Replace(m_pctrdesc, "'", "''") & "' "
        End If
        If Len(Trim(m_branlist)) > 0 Then
            mQuery = mQuery + "and a.brancode in(" & m_branlist & ") "
        End If
        mQuery = mQuery + "group by a.brancode,a.cracctcode,b.acctdesc "
        mQuery = mQuery + ") dt group by dt.BranCode,dt.AcctCode,dt.Acctdesc order by 1,2 "

        ' Returned as fetched by DBFunctions.getdata, in the four-column shape shared with
        ' GetAssets and GetCapital.
        Return DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
    End Function

End Module
