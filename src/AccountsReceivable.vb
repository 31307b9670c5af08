' Builds an accounts-receivable aging screen. Populate runs one UNION ALL query that sums open
' insurance balances per insurer into day ranges, counted from each claim's filed date, and folds
' the result into one fgInsPastDue row per insurer. When patient balances are shown it adds a Cash
' row from patient balances aged by payment date, and UpdateInsuranceTotals then appends a Totals
' row. Every option checkbox and the insurance-level combo re-run Populate, reading the controls
' fresh each time. Double-clicking a summary cell sends that row's insurer and the column's range
' code to CreateDetails, which opens a new tab with a per-patient grid built the same way.
' Clicking a detail grid stores it in _CurrentGrid for pbOpenPatient, and pbPrint previews
' whichever grid sits on the selected tab.
Imports melralin.solutions
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.swdbhelper

Partial Public Class AccountsReceivable

    ''' <summary>
    ''' Last detail grid the user clicked. Only fgDetailGridClick sets it, and pbOpenPatient_Click
    ''' reads its current row. It stays Nothing until some detail tab's grid has been clicked, which
    ''' is the case that handler guards against.
    ''' </summary>
    Private _CurrentGrid As C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Sets up the tab strip and the two date pickers once; the grids are filled later, through
    ''' LoadComplete and the option handlers.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MainTab.CloseBox = C1.Win.C1Command.CloseBoxPositionEnum.OnPageCaption
        ' Each tab caption gets a close box, but closing starts off. MainTab_SelectedIndexChanging
        ' turns it on for every tab except the one captioned Main, so the summary tab stays open
        ' while detail tabs can be closed.
        MainTab.CanCloseTabs = False

        ' Setting these values to True since the user is NOT entering the Date via a keyboard, we do NOT need to
        ' Validate the date relative to the 1 Jan 1800 checks
        Me.dtpFromDate.bSkipValueChangedFormating = True
        ' Both pickers share the same setting, so neither reformats its value on change.
        ' cbUseDates alone decides whether their values reach the queries.
        Me.dtpToDate.bSkipValueChangedFormating = True
    End Sub

    ''' <summary>
    ''' Lays out the two fixed header rows of fgInsPastDue and then selects the first insurance
    ''' level. When that changes the combo's selection it raises SelectedIndexChanged, whose handler
    ''' runs Populate for the first fill. The function returns True on every path.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        ' Only fixed cells may merge at all. Row 0 is then opted in, so equal neighbouring
        ' captions in that row join into one banner cell.
        fgInsPastDue.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
        fgInsPastDue.Rows(0).AllowMerging = True
        ' Columns 4 to 10 of row 0 all receive the same text. With row merging on, they show as a
        ' single Days Past Due banner over the range columns, while row 1 below carries each
        ' range's own caption.
        Dim myRange As C1.Win.C1FlexGrid.CellRange = fgInsPastDue.GetCellRange(0, 4, 0, 10)
        myRange.Data = "Days Past Due"
        ' Each range column is named after the upper end of its range, so col60 holds balances 31
        ' to 60 days old. Populate fills col30 from the Current0_30 label, col60 from Past31_60,
        ' and so on up to col365Plus from Past365.
        fgInsPastDue(1, "col30") = "0 - 30"
        fgInsPastDue(1, "col60") = "31 - 60"
        fgInsPastDue(1, "col90") = "61 - 90"
        fgInsPastDue(1, "col120") = "91 - 120"
        fgInsPastDue(1, "col150") = "121 - 150"
        fgInsPastDue(1, "col150Plus") = "150+"
        ' col365Plus is captioned here for every load, but it is shown only while cbInclude365Days
        ' is checked. Populate toggles its visibility and relabels col150Plus to match.
        fgInsPastDue(1, "col365Plus") = "365+"
        fgInsPastDue(1, "colTotal") = "Total"
        fgInsPastDue(1, "colPatBal") = "Pat Bal"
        ' Columns 2 and 3 may merge vertically, so the same text written into rows 0 and 1 below
        ' becomes one tall header cell.
        fgInsPastDue.Cols(2).AllowMerging = True
        fgInsPastDue.Cols(3).AllowMerging = True
        ' Column 3 is headed Insurance across both fixed rows. UpdateInsuranceTotals sets the tree
        ' column to this same index, so the grand-total caption Totals appears in this column. The
        ' double-click handler later reads it back from colInsurance.
        myRange = fgInsPastDue.GetCellRange(0, 3, 1, 3)
        myRange.Data = "Insurance"
        ' Column 2's header is emptied across both fixed rows, so it shows as one blank merged
        ' cell.
        myRange = fgInsPastDue.GetCellRange(0, 2, 1, 2)
        myRange.Data = ""
        ' Centers every fixed caption, including the merged banner and the merged Insurance
        ' header.
        fgInsPastDue.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        fgInsPastDue.Styles.EmptyArea.BackColor = Color.White

        ' Truncated cell text is shown in a pop-up label, which matters for long insurer names
        ' when the Insurance column is narrowed.
        fgInsPastDue.ShowCellLabels = True

        ' Set the defaults
        cmbInsLevel.SelectedIndex = 0

        Return True
    End Function
    ''' <summary>
    ''' Rebuilds the summary grid from scratch. It first turns the checkboxes into SQL fragments and
    ''' column layout. It then builds one select per age bucket, plus PatBal, into a single UNION
    ''' ALL ordered by insurer name, and folds the returned rows into one grid row per insurer. A
    ''' second query fills the Cash row when patient balances are shown. Finally the Totals row is
    ''' appended. Every call reads the controls anew, so each handler only has to call this.
    ''' </summary>
    Private Sub Populate()

        Dim sSql As String = ""
        Dim dr As System.Data.SqlClient.SqlDataReader = Nothing
        Dim cmdTemp As New System.Data.SqlClient.SqlCommand
        Dim sWhere As String = ""
        Dim sOrderBy As String = ""
        Dim sAccountNumber As String = ""
        Dim Row As C1.Win.C1FlexGrid.Row
        ' These are the running sums for the insurer being folded. Their names sit one range
        ' behind the columns: decPast30 holds the 31-60 bucket and goes to col60, and decPast150
        ' holds 121-150. decPast150Plus holds everything over 150 days, or only 151-364 when the
        ' 365 option is on.
        Dim decCurrent As Decimal = 0.0
        Dim decPast30 As Decimal = 0.0
        Dim decPast60 As Decimal = 0.0
        Dim decPast90 As Decimal = 0.0
        Dim decPast150 As Decimal = 0.0
        Dim decPast150Plus As Decimal = 0.0
        Dim decPast365 As Decimal = 0.0
        Dim decPatBal As Decimal = 0.0
        Dim decTotal As Decimal = 0.0
        Dim sInsuranceName As String = ""
        ' Set by the first reader row. Without it, the flush after the loop would add an empty
        ' insurer row when the query returns nothing.
        Dim bHadResults As Boolean = False
        Dim sIncludeInactive As String = ""
        Dim sDateSql As String = ""
        Dim sFiledSql As String = ""
        ' Insurer id of the last row read. It travels with sAccountNumber, so a flushed grid row
        ' keeps the id that the double-click handler passes to CreateDetails.
        Dim iInsuranceId As Integer
        Dim iOfficeId As Integer

        ' Alias p names the patient table only in the cash selects. As a result, patient status,
        ' like the payment date range, filters the Cash row but not the insurance rows. When
        ' inactive patients are included the string is cleared, so every status passes.
        sIncludeInactive = " and (p.status = 'Active' or p.status is null) "
        If cbIncludeInactivePatients.Checked Then
            sIncludeInactive = ""
        End If

        ' ToString("u") gives the universal sortable form, whose first ten characters are
        ' year-month-day. This makes the date literal independent of culture. The end day is
        ' extended to 23:59 so that activity on that day still falls inside BETWEEN.
        If cbUseDates.Checked Then
            sDateSql = " and a.payment_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
            ' Limits claims by filed date with the same bounds. It is spliced into every insurance
            ' and PatBal select. When dates are off it stays empty, so no filed-date limit
            ' applies.
            sFiledSql = " and a.filed_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
        End If

        ' Only the insurance part runs inside this Try. A failure here shows the exception text in
        ' a message box. The Cash part below still runs afterwards, and the totals are still
        ' rebuilt.
        Try
            ' Rows 0 and 1 are the fixed headers from LoadComplete. Everything from row 2 on is
            ' removed, including the previous Totals node row, so UpdateInsuranceTotals never sums
            ' an old total. With only the headers present, the count is 0 and nothing is removed.
            fgInsPastDue.Rows.RemoveRange(2, fgInsPastDue.Rows.Count - 2)

            ' Widths are set in two passes, and the 365 block below overrides this one when
            ' checked. With neither option the widths are 300 and 85. Balance only, or 365 only,
            ' gives 280 and 80. Both give 190 for the insurer column, through the check after the
            ' 365 block.
            If cbShowPatientBalance.Checked Then
                fgInsPastDue.Cols("colPatBal").Visible = True
                fgInsPastDue.Cols("colInsurance").Width = 280
                fgInsPastDue.Cols("col30").Width = 80
                fgInsPastDue.Cols("col60").Width = 80
                fgInsPastDue.Cols("col90").Width = 80
                fgInsPastDue.Cols("col120").Width = 80
                fgInsPastDue.Cols("col150").Width = 80
                fgInsPastDue.Cols("col150Plus").Width = 80
                fgInsPastDue.Cols("colPatBal").Width = 80
            Else
                fgInsPastDue.Cols("colPatBal").Visible = False
                fgInsPastDue.Cols("colInsurance").Width = 300
                fgInsPastDue.Cols("col30").Width = 85
                fgInsPastDue.Cols("col60").Width = 85
                fgInsPastDue.Cols("col90").Width = 85
                fgInsPastDue.Cols("col120").Width = 85
                fgInsPastDue.Cols("col150").Width = 85
                fgInsPastDue.Cols("col150Plus").Width = 85
            End If

            If cbInclude365Days.Checked Then
                fgInsPastDue.Cols("col365Plus").Visible = True
                fgInsPastDue.Cols("colInsurance").Width = 280
                fgInsPastDue.Cols("col30").Width = 80
                fgInsPastDue.Cols("col60").Width = 80
                fgInsPastDue.Cols("col90").Width = 80
                fgInsPastDue.Cols("col120").Width = 80
                fgInsPastDue.Cols("col150").Width = 80
                fgInsPastDue.Cols("col150Plus").Width = 80
                fgInsPastDue.Cols("col365Plus").Width = 80
                fgInsPastDue.Cols("colPatBal").Width = 80
                ' col150Plus is relabelled because the Past151 select gains an upper bound of 364
                ' whenever the separate 365+ bucket exists. Without the option it keeps every
                ' claim older than 150 days and shows 150+.
                fgInsPastDue(1, "col150Plus") = "150 - 364"
            Else
                fgInsPastDue.Cols("col365Plus").Visible = False
                fgInsPastDue(1, "col150Plus") = "150+"
            End If
            ' With both extra columns visible, the insurer column shrinks again to make room for
            ' the two additional 80-wide columns.
            If cbInclude365Days.Checked And cbShowPatientBalance.Checked Then
                fgInsPastDue.Cols("colInsurance").Width = 190
            End If

            ' Calculate the current 0-30
            sSql = "select " & _
                    "'Current0_30', " & _
                    "b.insurance_id, " & _
                    "b.name, " & _
                    "sum(e.ins_balance) " & _
                    " from patient_claims a, " & _
                    "insurance b, " & _
                    "patient_claims_payments c, " & _
                    "patient_payment d, " & _
                    "patient_payment_detail e " & _
                    "where a.insurance_id = b.insurance_id " & _
                    "and a.claim_id = c.claim_id " & _
                    "and d.reversed is null " & _
                    "and c.payment_id = d.payment_id " & _
                    "and d.payment_id = e.payment_id " & _
                    sFiledSql
            ' Each insurance select joins claim to insurer, claim to its payment links, and
            ' payment to detail. It skips reversed payments and sums positive ins_balance per
            ' insurer. Age is the DATEDIFF in days from filed_dt to the date dbo.offsetdate
            ' returns for gTimeOffset. A null filed_dt makes the comparison unknown, so unfiled
            ' claims fall in no bucket unless this option adds them to 0-30.
            If cbIncludeNonFiled.Checked Then
                sSql &= "and ((DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) <= 30) "
                sSql &= "or (filed_dt is null)) and e.ins_balance > 0 "
            Else
                ' Example: a claim filed 20 days before the offset date gives a DATEDIFF of 20.
                ' That passes <= 30, so its positive ins_balance counts toward Current0_30 and
                ' shows under col30.
                sSql &= "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) <= 30 and e.ins_balance > 0 "
            End If

            ' Primary keeps only level P. Any other combo text keeps the non-P levels and drops
            ' rows with no level at all. The same rule is repeated in every select, so all the
            ' buckets cover the same set of claims.
            If cmbInsLevel.Text = "Primary" Then
                sSql &= " and a.insurance_level='P' "
            Else
                sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
            End If

            ' The office restriction is appended only for a positive iOfficeId. At zero, payments
            ' from every office count.
            If iOfficeId > 0 Then
                sSql &= " and d.office_id = " & iOfficeId.ToString
            End If

            ' Grouping on both id and name gives at most one row per insurer for this label. The
            ' trailing space separates it from the union all appended next.
            sSql &= "group by b.insurance_id,b.name "


            ' Calculate the past 31-60 Days
            sSql &= "union all " & _
                   "select " & _
                           "'Past31_60', " & _
                           "b.insurance_id, " & _
                           "b.name, " & _
                           "sum(e.ins_balance) " & _
                           " from patient_claims a, " & _
                           "insurance b, " & _
                           "patient_claims_payments c, " & _
                           "patient_payment d, " & _
                           "patient_payment_detail e " & _
                           "where a.insurance_id = b.insurance_id " & _
                           "and a.claim_id = c.claim_id " & _
                           "and d.reversed is null " & _
                           "and c.payment_id = d.payment_id " & _
                           "and d.payment_id = e.payment_id " & _
                           sFiledSql & _
                           "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 30 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=60 and e.ins_balance > 0 "

            ' Past31_60 takes ages 31 to 60. A claim filed 45 days ago gives 45, which is > 30 and
            ' <= 60, so it adds to decPast30 and shows under col60. There is no unfiled option in
            ' this bucket, so null filed dates never reach it.
            If cmbInsLevel.Text = "Primary" Then
                sSql &= " and a.insurance_level='P' "
            Else
                sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
            End If

            If iOfficeId > 0 Then
                sSql &= " and d.office_id = " & iOfficeId.ToString
            End If

            sSql &= "group by b.insurance_id,b.name "

            ' Calculate the past 61-90 Days
            sSql &= "union all " & _
                               "select " & _
                                       "'Past61_90', " & _
                                       "b.insurance_id, " & _
                                       "b.name, " & _
                                       "sum(e.ins_balance) " & _
                                       " from patient_claims a, " & _
                                       "insurance b, " & _
                                       "patient_claims_payments c, " & _
                                       "patient_payment d, " & _
                                       "patient_payment_detail e " & _
                                       "where a.insurance_id = b.insurance_id " & _
                                       "and a.claim_id = c.claim_id " & _
                                       "and d.reversed is null " & _
                                       "and c.payment_id = d.payment_id " & _
                                       "and d.payment_id = e.payment_id " & _
                                       sFiledSql & _
                                       "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 60 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=90 and e.ins_balance > 0 "

            ' Past61_90 repeats the same joins, filters and grouping with the range 61 to 90, and
            ' its sum shows under col90.
            If cmbInsLevel.Text = "Primary" Then
                sSql &= " and a.insurance_level='P' "
            Else
                sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
            End If

            If iOfficeId > 0 Then
                sSql &= " and d.office_id = " & iOfficeId.ToString
            End If

            sSql &= "group by b.insurance_id,b.name "

            ' Calculate the past 91-120 Days
            sSql &= "union all " & _
                                       "select " & _
                                               "'Past91_120', " & _
                                               "b.insurance_id, " & _
                                               "b.name, " & _
                                               "sum(e.ins_balance) " & _
                                               " from patient_claims a, " & _
                                               "insurance b, " & _
                                               "patient_claims_payments c, " & _
                                               "patient_payment d, " & _
                                               "patient_payment_detail e " & _
                                               "where a.insurance_id = b.insurance_id " & _
                                               "and a.claim_id = c.claim_id " & _
                                               "and d.reversed is null " & _
                                               "and c.payment_id = d.payment_id " & _
                                               "and d.payment_id = e.payment_id " & _
                                               sFiledSql & _
                                               "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 90 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=120 and e.ins_balance > 0 "

            ' Past91_120 feeds col120. The boundaries are exclusive below and inclusive above, so
            ' an age of exactly 90 stays in Past61_90 and never counts twice.
            If cmbInsLevel.Text = "Primary" Then
                sSql &= " and a.insurance_level='P' "
            Else
                sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
            End If

            If iOfficeId > 0 Then
                sSql &= " and d.office_id = " & iOfficeId.ToString
            End If

            sSql &= "group by b.insurance_id,b.name "

            ' Calculate the past 121-150 Days
            sSql &= "union all " & _
                                       "select " & _
                                               "'Past121_150', " & _
                                               "b.insurance_id, " & _
                                               "b.name, " & _
                                               "sum(e.ins_balance) " & _
                                               " from patient_claims a, " & _
                                               "insurance b, " & _
                                               "patient_claims_payments c, " & _
                                               "patient_payment d, " & _
                                               "patient_payment_detail e " & _
                                               "where a.insurance_id = b.insurance_id " & _
                                               "and a.claim_id = c.claim_id " & _
                                               "and d.reversed is null " & _
                                               "and c.payment_id = d.payment_id " & _
                                               "and d.payment_id = e.payment_id " & _
                                               sFiledSql & _
                                               "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 120 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=150 and e.ins_balance > 0 "

            ' Past121_150 feeds col150 with the same filters as the other buckets.
            If cmbInsLevel.Text = "Primary" Then
                sSql &= " and a.insurance_level='P' "
            Else
                sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
            End If

            If iOfficeId > 0 Then
                sSql &= " and d.office_id = " & iOfficeId.ToString
            End If

            sSql &= "group by b.insurance_id,b.name "
            ' Calculate the past 151-364 Days
            sSql &= "union all " & _
                                       "select " & _
                                               "'Past151', " & _
                                               "b.insurance_id, " & _
                                               "b.name, " & _
                                               "sum(e.ins_balance) " & _
                                               " from patient_claims a, " & _
                                               "insurance b, " & _
                                               "patient_claims_payments c, " & _
                                               "patient_payment d, " & _
                                               "patient_payment_detail e " & _
                                               "where a.insurance_id = b.insurance_id " & _
                                               "and a.claim_id = c.claim_id " & _
                                               "and d.reversed is null " & _
                                               "and c.payment_id = d.payment_id " & _
                                               "and d.payment_id = e.payment_id " & _
                                               sFiledSql
            ' With the 365 option, Past151 is capped at 364 so it cannot overlap Past365. Without
            ' the option there is no upper bound and every older claim lands here. Example: an age
            ' of 400 goes to Past151 when the box is unchecked, and to Past365 when it is checked.
            If cbInclude365Days.Checked Then
                sSql &= " and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 150 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=364 and e.ins_balance > 0 "
            Else
                sSql &= " and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 150 and e.ins_balance > 0 "
            End If

            If cmbInsLevel.Text = "Primary" Then
                sSql &= " and a.insurance_level='P' "
            Else
                sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
            End If

            If iOfficeId > 0 Then
                sSql &= " and d.office_id = " & iOfficeId.ToString
            End If

            sSql &= "group by b.insurance_id,b.name "
            ' Calculate the past 365+ Days
            If cbInclude365Days.Checked Then
                ' The 365+ select exists only while its column is visible. > 364 means 365 days
                ' and older, which continues exactly where the capped Past151 select stops.
                sSql &= "union all " & _
                                           "select " & _
                                                   "'Past365', " & _
                                                   "b.insurance_id, " & _
                                                   "b.name, " & _
                                                   "sum(e.ins_balance) " & _
                                                   " from patient_claims a, " & _
                                                   "insurance b, " & _
                                                   "patient_claims_payments c, " & _
                                                   "patient_payment d, " & _
                                                   "patient_payment_detail e " & _
                                                   "where a.insurance_id = b.insurance_id " & _
                                                   "and a.claim_id = c.claim_id " & _
                                                   "and d.reversed is null " & _
                                                   "and c.payment_id = d.payment_id " & _
                                                   "and d.payment_id = e.payment_id " & _
                                                   sFiledSql
                sSql &= " and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 364 and e.ins_balance > 0 "

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level !='P' and a.insurance_level is not null "
                End If

                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by b.insurance_id,b.name "

            End If

            ' Calculate Patient Balance
            If cbShowPatientBalance.Checked Then
                ' PatBal sums pat_balance instead of ins_balance and has no age range, so it is
                ' the patient share on that insurer's claims at any age. It is still limited by
                ' sFiledSql, the insurance level and the office. Its amount also adds into
                ' colTotal during the fold.
                sSql &= "union all " & _
                                   "select " & _
                                           "'PatBal', " & _
                                           "b.insurance_id, " & _
                                           "b.name, " & _
                                           "sum(e.pat_balance) " & _
                                           " from patient_claims a, " & _
                                           "insurance b, " & _
                                           "patient_claims_payments c, " & _
                                           "patient_payment d, " & _
                                           "patient_payment_detail e " & _
                                           "where a.insurance_id = b.insurance_id " & _
                                           "and a.claim_id = c.claim_id " & _
                                           "and c.payment_id = d.payment_id " & _
                                           "and d.payment_id = e.payment_id " & _
                                           sFiledSql & _
                                           "and e.pat_balance > 0 " & _
                                           "and d.reversed is null "

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                End If

                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by b.insurance_id,b.name "

            End If

            ' Column 3 is b.name, so the rows for one insurer arrive together whatever their
            ' label. The fold loop depends on this ordering, because it starts a new grid row
            ' whenever the name changes.
            sOrderBy = " order by 3 ASC"
            sSql &= sOrderBy
            ' dbHelper.ExecuteReader runs the text on gDBConnection1. The reader is read forward
            ' once and closed right after the loop.
            dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)

            ' Folds the sorted rows. Each row's label chooses which running sum receives its
            ' amount, and each amount also adds to decTotal. When a row carries a different name
            ' than the previous one, the previous insurer's sums are written as a grid row and
            ' reset before the new amount is applied.
            While dr.Read()
                bHadResults = True
                sInsuranceName = sNullToEmpty(dr("name"))
                ' sAccountNumber holds the name from the previous row. It is empty only before the
                ' first row, so the first row never triggers a flush.
                If Not String.Compare(sAccountNumber, "") = 0 Then
                    If Not sInsuranceName = sAccountNumber Then
                        Row = fgInsPastDue.Rows.Add
                        Row("InsuranceId") = iInsuranceId
                        Row("colInsurance") = sAccountNumber
                        Row("col30") = decCurrent
                        Row("col60") = decPast30
                        Row("col90") = decPast60
                        Row("col120") = decPast90
                        Row("col150") = decPast150
                        Row("col150Plus") = decPast150Plus
                        Row("col365Plus") = decPast365
                        Row("colTotal") = decTotal
                        Row("colPatBal") = decPatBal
                        sInsuranceName = ""
                        ' Zeroing keeps one insurer's figures out of the next. Any bucket the next
                        ' insurer has no row for stays 0 instead of carrying over.
                        decCurrent = 0.0
                        decPast30 = 0.0
                        decPast60 = 0.0
                        decPast90 = 0.0
                        decPast150 = 0.0
                        decPast150Plus = 0.0
                        decPast365 = 0.0
                        decTotal = 0.0
                        decPatBal = 0.0
                    End If
                End If

                ' Each label assigns its sum rather than adding to it, because the grouping
                ' returns one row per label for each insurer.
                If sNullToEmpty(dr(0)) = "Current0_30" Then
                    decCurrent = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past31_60" Then
                    decPast30 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past61_90" Then
                    decPast60 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past91_120" Then
                    decPast90 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past121_150" Then
                    decPast150 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past151" Then
                    decPast150Plus = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past365" Then
                    decPast365 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "PatBal" Then
                    decPatBal = decNullToZero(dr(3))
                End If

                ' The total adds every label, PatBal included. Example: Current0_30 100, Past31_60
                ' 50 and PatBal 20 give col30 100, col60 50, colPatBal 20 and colTotal 170.
                decTotal = decTotal + decNullToZero(dr(3))
                ' Saved after the amounts are applied, so the next row's name is compared with
                ' this one.
                sAccountNumber = sNullToEmpty(dr.Item("name"))
                iInsuranceId = intNullToEmpty(dr.Item("insurance_id"))

            End While
            dr.Close()

            ' Flushes the last insurer, which the loop never writes because no later name change
            ' follows it. When the query returned no rows, nothing is added.
            If bHadResults Then
                Row = fgInsPastDue.Rows.Add
                Row("InsuranceId") = iInsuranceId
                Row("colInsurance") = sAccountNumber
                Row("col30") = decCurrent
                Row("col60") = decPast30
                Row("col90") = decPast60
                Row("col120") = decPast90
                Row("col150") = decPast150
                Row("col150Plus") = decPast150Plus
                Row("col365Plus") = decPast365
                Row("colTotal") = decTotal
                Row("colPatBal") = decPatBal

            End If

        Catch e As Exception
            MessageBox.Show(e.ToString)
        End Try
        ' The Cash row is built only while patient balances are shown. Its selects have no GROUP
        ' BY, so each returns exactly one row even when nothing matches, with a null sum that
        ' decNullToZero turns into 0. The Cash row therefore always appears here, even if every
        ' figure is zero.
        If cbShowPatientBalance.Checked Then
            ' Calculate The Patient Cash
            sInsuranceName = ""
            ' The insurance fold leaves its last insurer's sums in these variables, so they must
            ' be zeroed before the cash amounts are collected.
            decCurrent = 0.0
            decPast30 = 0.0
            decPast60 = 0.0
            decPast90 = 0.0
            decPast150 = 0.0
            decPast150Plus = 0.0
            decPast365 = 0.0
            decTotal = 0.0
            decPatBal = 0.0
            ' Cash balances are aged by payment_dt, not by a filed date. Only payments with a
            ' positive patient_id, no link in patient_claims_payments, and a case whose
            ' insurance_id is null are counted. A payment linked to any claim therefore never
            ' appears in the Cash row.
            sSql = "select " & _
                    "'Current0_30', " & _
                    "0, " & _
                    "'Cash', " & _
                    "sum(b.pat_balance) " & _
                    " from patient_payment a, " & _
                    "patient_payment_detail b, cases c, patient p " & _
                    "where a.payment_id = b.payment_id " & _
                    "and a.patient_id > 0 " & _
                    "and reversed is null "
            ' Example: a payment 10 days before the offset date gives a DATEDIFF of 10 and lands
            ' in Current0_30, shown under col30 of the Cash row.
            sSql &= "and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) <= 30 and b.pat_balance > 0 "
            sSql &= "and not exists (select * from patient_claims_payments c where a.payment_id = c.payment_id )"
            sSql &= " and a.patient_id = c.patient_id and a.case_id = c.case_id and c.insurance_id is null "
            ' The status filter through alias p and the payment-date filter through a.payment_dt
            ' apply here. In the outer query alias c names cases, while the NOT EXISTS subquery
            ' binds its own c to patient_claims_payments.
            sSql &= " and a.patient_id = p.patient_id " & sIncludeInactive & sDateSql

            ' Calculate the past 31-60 Days
            sSql &= " union all " & _
                    "select " & _
                    "'Past31_60', " & _
                    "0, " & _
                    "'Cash', " & _
                    "sum(b.pat_balance) " & _
                    " from patient_payment a, " & _
                    "patient_payment_detail b, cases c, patient p   " & _
                    "where a.payment_id = b.payment_id " & _
                    "and a.patient_id > 0 " & _
                    "and reversed is null  " & _
                    "and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 30 and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) <=60 and b.pat_balance > 0 "
            ' Same cash conditions as the 0-30 select with the range 31 to 60. A payment 45 days
            ' old adds only here.
            sSql &= "and not exists (select * from patient_claims_payments c where a.payment_id = c.payment_id )"
            sSql &= " and a.patient_id = c.patient_id and a.case_id = c.case_id and c.insurance_id is null "
            sSql &= " and a.patient_id = p.patient_id " & sIncludeInactive & sDateSql

            ' Calculate the past 61-90 Days
            sSql &= " union all " & _
                "select " & _
                "'Past61_90', " & _
                "0, " & _
                "'Cash', " & _
                "sum(b.pat_balance) " & _
                " from patient_payment a, " & _
                "patient_payment_detail b, cases c, patient p   " & _
                "where a.payment_id = b.payment_id " & _
                "and a.patient_id > 0 " & _
                "and reversed is null " & _
                "and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 60 and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) <=90 and b.pat_balance > 0 "
            ' Same cash conditions with the range 61 to 90.
            sSql &= "and not exists (select * from patient_claims_payments c where a.payment_id = c.payment_id )"
            sSql &= " and a.patient_id = c.patient_id and a.case_id = c.case_id and c.insurance_id is null "
            sSql &= " and a.patient_id = p.patient_id " & sIncludeInactive & sDateSql

            ' Calculate the past 91-120 Days
            sSql &= " union all " & _
                "select " & _
                "'Past91_120', " & _
                "0, " & _
                "'Cash', " & _
                "sum(b.pat_balance) " & _
                " from patient_payment a, " & _
                "patient_payment_detail b, cases c, patient p   " & _
                "where a.payment_id = b.payment_id " & _
                "and a.patient_id > 0 " & _
                "and reversed is null " & _
                "and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 90 and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=120 and b.pat_balance > 0 "
            ' Same cash conditions with the range 91 to 120.
            sSql &= "and not exists (select * from patient_claims_payments c where a.payment_id = c.payment_id )"
            sSql &= " and a.patient_id = c.patient_id and a.case_id = c.case_id and c.insurance_id is null "
            sSql &= " and a.patient_id = p.patient_id " & sIncludeInactive & sDateSql

            ' Calculate the past 121-150 Days
            sSql &= " union all " & _
                "select " & _
                "'Past121_150', " & _
                "0, " & _
                "'Cash', " & _
                "sum(b.pat_balance) " & _
                " from patient_payment a, " & _
                "patient_payment_detail b, cases c, patient p   " & _
                "where a.payment_id = b.payment_id " & _
                "and a.patient_id > 0 " & _
                "and reversed is null  " & _
                "and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 120 and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=150 and b.pat_balance > 0 "
            ' Same cash conditions with the range 121 to 150.
            sSql &= "and not exists (select * from patient_claims_payments c where a.payment_id = c.payment_id )"
            sSql &= " and a.patient_id = c.patient_id and a.case_id = c.case_id and c.insurance_id is null "
            sSql &= " and a.patient_id = p.patient_id " & sIncludeInactive & sDateSql


            ' Calculate the past 151-364 Days
            sSql &= " union all " & _
                "select " & _
                "'Past151', " & _
                "0, " & _
                "'Cash', " & _
                "sum(b.pat_balance) " & _
                " from patient_payment a, " & _
                "patient_payment_detail b, cases c, patient p   " & _
                "where a.payment_id = b.payment_id " & _
                "and a.patient_id > 0 " & _
                "and reversed is null  "
            ' Uses the same 150/364 split as the insurance Past151 select, so the cash buckets
            ' line up with the visible columns.
            If cbInclude365Days.Checked Then
                sSql &= " and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 150 and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=364 and b.pat_balance > 0 "
            Else
                sSql &= " and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 150 and b.pat_balance > 0 "
            End If
            sSql &= " and not exists (select * from patient_claims_payments c where a.payment_id = c.payment_id )"
            sSql &= " and a.patient_id = c.patient_id and a.case_id = c.case_id and c.insurance_id is null "
            sSql &= " and a.patient_id = p.patient_id " & sIncludeInactive & sDateSql

            ' Calculate the past 365+ Days
            If cbInclude365Days.Checked Then
                ' Added only with the 365 option, matching the insurance query's buckets. Ages of
                ' 365 days and over count here.
                sSql &= " union all " & _
                    "select " & _
                    "'Past365', " & _
                    "0, " & _
                    "'Cash', " & _
                    "sum(b.pat_balance) " & _
                    " from patient_payment a, " & _
                    "patient_payment_detail b, cases c, patient p   " & _
                    "where a.payment_id = b.payment_id " & _
                    "and a.patient_id > 0 " & _
                    "and reversed is null  "
                sSql &= " and DATEDIFF(day,a.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 364 and b.pat_balance > 0 "
                sSql &= " and not exists (select * from patient_claims_payments c where a.payment_id = c.payment_id )"
                sSql &= " and a.patient_id = c.patient_id and a.case_id = c.case_id and c.insurance_id is null "
                sSql &= " and a.patient_id = p.patient_id " & sIncludeInactive & sDateSql
            End If

            ' The sort column is the constant Cash. It has no effect on the result, because every
            ' row is assigned by its label.
            sSql &= sOrderBy

            dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)

            ' Same label dispatch as the insurance loop, but every row belongs to Cash, so nothing
            ' is flushed inside the loop. No cash select here carries the PatBal label, so
            ' decPatBal stays 0 and the Cash row's Pat Bal shows 0.
            While dr.Read()
                bHadResults = True
                If sNullToEmpty(dr(0)) = "Current0_30" Then
                    decCurrent = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past31_60" Then
                    decPast30 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past61_90" Then
                    decPast60 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past91_120" Then
                    decPast90 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past121_150" Then
                    decPast150 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past151" Then
                    decPast150Plus = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "Past365" Then
                    decPast365 = decNullToZero(dr(3))
                End If
                If sNullToEmpty(dr(0)) = "PatBal" Then
                    decPatBal = decNullToZero(dr(3))
                End If
                decTotal = decTotal + decNullToZero(dr(3))

            End While
            dr.Close()

            ' Added with id 0 once the loop finishes. The double-click handler passes that 0 to
            ' CreateDetails, which then builds only the cash selects.
            Row = fgInsPastDue.Rows.Add
            Row("InsuranceId") = 0
            Row("colInsurance") = "Cash"
            Row("col30") = decCurrent
            Row("col60") = decPast30
            Row("col90") = decPast60
            Row("col120") = decPast90
            Row("col150") = decPast150
            Row("col150Plus") = decPast150Plus
            Row("col365Plus") = decPast365
            Row("colTotal") = decTotal
            Row("colPatBal") = decPatBal
        End If

        ' Runs after every fill, on every path, so the Totals row sums exactly the rows just
        ' added, the Cash row included.
        UpdateInsuranceTotals(fgInsPastDue)

    End Sub
    ''' <summary>
    ''' Changing between Primary and the other level rebuilds the summary with the new
    ''' insurance_level filter in every select.
    ''' </summary>
    Private Sub cmbInsLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInsLevel.SelectedIndexChanged
        Populate()
    End Sub
    ''' <summary>
    ''' Despite its name, this handles DoubleClick. It reads the current row's insurer id and name,
    ''' turns the current column into the range code CreateDetails expects, and then shows the tab
    ''' that CreateDetails just added.
    ''' </summary>
    Private Sub fgInsPastDue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgInsPastDue.DoubleClick
        Dim iInsuranceId As Integer
        Dim sInsuranceName As String
        Dim sDaysPastDue As String

        ' The Totals row gets no InsuranceId from this form, and converting an empty cell to
        ' Integer gives 0. Its colInsurance text Totals is the value CreateDetails looks for.
        iInsuranceId = CType(fgInsPastDue(fgInsPastDue.Row, "InsuranceId"), Integer)
        sInsuranceName = CType(fgInsPastDue(fgInsPastDue.Row, "colInsurance"), String)
        Select Case fgInsPastDue.Cols(fgInsPastDue.Col).Name
            Case "col30"
                sDaysPastDue = "30"
            Case "col60"
                sDaysPastDue = "60"
            Case "col90"
                sDaysPastDue = "90"
            Case "col120"
                sDaysPastDue = "120"
            Case "col150"
                sDaysPastDue = "150"
            Case "colPatBal"
                sDaysPastDue = "PatBal"
            Case "col150Plus"
                sDaysPastDue = "150Plus"
            Case "col365Plus"
                sDaysPastDue = "365Plus"
            ' The Insurance, Total and other non-range columns give an empty code, which
            ' CreateDetails reads as every range at once.
            Case Else
                sDaysPastDue = ""

        End Select

        CreateDetails(iInsuranceId, sInsuranceName, sDaysPastDue)
        ' CreateDetails adds its tab before it can exit early, so the last tab is always the new
        ' one, even when it stays empty.
        MainTab.SelectedIndex = MainTab.TabPages.Count - 1

    End Sub
    ''' <summary>
    ''' Builds a new tab with a per-patient breakdown for one insurer and range. An InsuranceId
    ''' above 0 selects that insurer's claims, 0 selects cash, and the name Totals selects both with
    ''' no insurer filter. DaysPastDue is one of the codes set in fgInsPastDue_Click; an empty code
    ''' takes every range. If none of these cases applies, no select is built and the tab is left
    ''' empty.
    ''' </summary>
    Private Sub CreateDetails(ByVal InsuranceId As Integer, ByVal InsuranceName As String, ByVal DaysPastDue As String)
        Dim sSql As String = ""
        Dim sOrderBy As String
        Dim dr As SqlClient.SqlDataReader = Nothing
        ' Patient id of the current reader row, turned into text for comparison with
        ' sLastPatientId.
        Dim iPatientId As Integer
        Dim sPatientId As String = ""
        Dim sPatientName As String = ""
        Dim sPatientFName As String = ""
        Dim row As C1.Win.C1FlexGrid.Row
        Dim fgDetail As New C1.Win.C1FlexGrid.C1FlexGrid
        Dim col As C1.Win.C1FlexGrid.Column
        ' Patient id of the previous reader row, empty before the first row. A change in id
        ' triggers writing the previous patient's grid row.
        Dim sLastPatientId As String = ""
        Dim page As C1.Win.C1Command.C1DockingTabPage
        ' Running sums for the patient being folded. They are offset one range like Populate's:
        ' lPast30 holds 31-60 for col60, and lCurrent30 holds 0-30 for col30.
        Dim lTotal As Decimal = 0.0
        Dim lPast30 As Decimal = 0.0
        Dim lPast60 As Decimal = 0.0
        Dim lPast90 As Decimal = 0.0
        Dim lPast150 As Decimal = 0.0
        Dim lPast150Plus As Decimal = 0.0
        Dim lCurrent30 As Decimal = 0.0
        Dim lPast365 As Decimal = 0.0
        Dim sDateSql As String = ""
        Dim bHadResults As Boolean = False
        Dim excludedCategories As String = ""
        Dim sFiledSql As String = ""
        Dim sDaysPastDueLiteral As String = ""
        Dim sIncludeInactive As String = ""
        ' Despite its name, this is loaded from each row's patient_id and written to the PatientId
        ' column. pbOpenPatient_Click reads that column back as the patient to open.
        Dim iInsuranceId As Integer
        Dim iOfficeId As Integer


        ' Alias a names the patient table in this method's cash selects, so status filters cash
        ' rows only. The claim selects reuse a for patient_claims and do not append this string.
        sIncludeInactive = " and (a.status = 'Active' or a.status is null) "
        If cbIncludeInactivePatients.Checked Then
            sIncludeInactive = ""
        End If

        ' Same day-bounded ranges as Populate, with aliases matching this method's selects: b is
        ' patient_payment in the cash selects, and a is patient_claims in the claim selects.
        If cbUseDates.Checked Then
            sDateSql = " and b.payment_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
            sFiledSql = " and a.filed_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
        End If

        page = New C1.Win.C1Command.C1DockingTabPage

        ' The page joins the tab strip before any query runs, so every call leaves a new tab, even
        ' one that stays empty.
        MainTab.TabPages.Add(page)

        ' The tab title pairs the insurer name with the range in words, for example the insurer's
        ' name, a dash and 31 to 60 for a col60 click. The 150Plus and empty codes check the 365
        ' option so the title matches the buckets built below.
        If DaysPastDue = "30" Then
            sDaysPastDueLiteral = "0 to 30"
        ElseIf DaysPastDue = "60" Then
            sDaysPastDueLiteral = "31 to 60"
        ElseIf DaysPastDue = "90" Then
            sDaysPastDueLiteral = "61 to 90"
        ElseIf DaysPastDue = "120" Then
            sDaysPastDueLiteral = "91 to 120"
        ElseIf DaysPastDue = "150" Then
            sDaysPastDueLiteral = "121 to 150"
        ElseIf DaysPastDue = "150Plus" Then
            If cbInclude365Days.Checked Then
                sDaysPastDueLiteral = "151 to 364"
            Else
                sDaysPastDueLiteral = "Over 150"
            End If
        ElseIf DaysPastDue = "365Plus" Then
            sDaysPastDueLiteral = "Over 365"
        ElseIf DaysPastDue = "" Then
            If cbInclude365Days.Checked Then
                sDaysPastDueLiteral = "0 to Over 365"
            Else
                sDaysPastDueLiteral = "0 to Over 150"
            End If
        End If

        page.Text = InsuranceName & " - " & sDaysPastDueLiteral
        ' One fixed header row and no fixed columns. The grid is read-only, cannot be rearranged
        ' by dragging, and fills the tab. Its columns are added below, one by one.
        fgDetail.Rows.Count = 1
        fgDetail.Cols.Count = 0
        fgDetail.Rows.Fixed = 1
        fgDetail.Cols.Fixed = 0
        fgDetail.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        fgDetail.AllowEditing = False
        fgDetail.Dock = DockStyle.Fill
        fgDetail.ExtendLastCol = True
        fgDetail.BackColor = Color.White

        ' fgDetailGridClick records this grid in _CurrentGrid, so pbOpenPatient can open the row
        ' picked here.
        AddHandler fgDetail.Click, AddressOf fgDetailGridClick


        ' PatientId must stay the first column and PatientName the second, because
        ' pbOpenPatient_Click reads indexes 0 and 1. The id column is hidden but still holds the
        ' value.
        col = fgDetail.Cols.Add
        col.Name = "PatientId"
        col.Caption = "Patient Id"
        col.Visible = False

        col = fgDetail.Cols.Add
        col.Name = "PatientName"
        col.Caption = "Patient Name"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
        col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        col.Width = 300


        ' The range columns reuse the summary grid's names and captions, so the same
        ' label-to-column mapping applies to the fold below.
        col = fgDetail.Cols.Add
        col.Name = "col30"
        col.Caption = "0 - 30"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        col.DataType = GetType(Decimal)
        col.Format = "#,##0.00"
        col.Width = 85

        col = fgDetail.Cols.Add
        col.Name = "col60"
        col.Caption = "31 - 60"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        col.DataType = GetType(Decimal)
        col.Format = "#,##0.00"
        col.Width = 85

        col = fgDetail.Cols.Add
        col.Name = "col90"
        col.Caption = "61 - 90"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        col.DataType = GetType(Decimal)
        col.Format = "#,##0.00"
        col.Width = 85

        col = fgDetail.Cols.Add
        col.Name = "col120"
        col.Caption = "91 - 120"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        col.DataType = GetType(Decimal)
        col.Format = "#,##0.00"
        col.Width = 85

        col = fgDetail.Cols.Add
        col.Name = "col150"
        col.Caption = "121 - 150"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        col.DataType = GetType(Decimal)
        col.Format = "#,##0.00"
        col.Width = 85

        col = fgDetail.Cols.Add
        col.Name = "col150Plus"
        col.Caption = "150+"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        col.DataType = GetType(Decimal)
        col.Format = "#,##0.00"
        col.Width = 85

        col = fgDetail.Cols.Add
        col.Name = "col365Plus"
        col.Caption = "365+"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        col.DataType = GetType(Decimal)
        col.Format = "#,##0.00"
        col.Width = 85
        ' col365Plus starts hidden. Only with the 365 option is it shown and col150Plus
        ' relabelled, and the name column narrows to 220 to make room.
        col.Visible = False

        If cbInclude365Days.Checked Then
            col.Visible = True
            fgDetail.Cols("col150Plus").Caption = "151 - 364"
            fgDetail.Cols("PatientName").Width = 220
        End If

        ' colTotal is the last column, so ExtendLastCol stretches it to the right edge of the tab.
        col = fgDetail.Cols.Add
        col.Name = "colTotal"
        col.Caption = "Total"
        col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        col.DataType = GetType(Decimal)
        col.Format = "#,##0.00"
        col.Width = 85
        fgDetail.BackColor = Color.White
        ' The newly added page is the last tab, so the grid lands on the page created above.
        MainTab.TabPages(MainTab.TabPages.Count - 1).Controls.Add(fgDetail)

        ' Calculate the current 0-30
        If InsuranceId > 0 Or InsuranceName = "Totals" Then
            ' Each enabled bucket adds one select grouped per patient. An empty code enables them
            ' all, and any other code enables exactly one.
            If DaysPastDue = "30" Or DaysPastDue = "" Then
                sSql = "select " & _
                            "'Current0_30', " & _
                            "a.patient_id, " & _
                            "b.first_name, " & _
                            "b.last_name, " & _
                            "b.middle_initial, " & _
                            "b.nick_name, " & _
                            "sum(e.ins_balance) " & _
                            " from patient_claims a, " & _
                            "patient b, " & _
                            "patient_claims_payments c, " & _
                            "patient_payment d, " & _
                            "patient_payment_detail e " & _
                            "where a.patient_id = b.patient_id " & _
                            "and a.claim_id = c.claim_id " & _
                            "and d.reversed is null " & _
                            "and c.payment_id = d.payment_id " & _
                            "and d.payment_id = e.payment_id " & _
                            sFiledSql
                ' For Totals the id is not positive, so no insurer filter is added and every
                ' insurer's claims count toward each patient.
                If InsuranceId > 0 Then
                    sSql &= "and a.insurance_id = " & InsuranceId.ToString
                End If
                ' Same unfiled rule as the summary: only the 0-30 bucket can take claims with no
                ' filed date, and only when the option is checked.
                If cbIncludeNonFiled.Checked Then
                    sSql &= "and ((DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) <= 30) "
                    sSql &= "or (filed_dt is null)) and e.ins_balance > 0 "
                Else
                    sSql &= "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) <= 30 and e.ins_balance > 0 "
                End If

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                End If

                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by  a.patient_id,b.first_name, b.last_name, b.middle_initial, b.nick_name "
            End If


            ' Calculate the past 31-60 Days
            If DaysPastDue = "60" Or DaysPastDue = "" Then
                ' union all goes only between selects. The first enabled select starts the text,
                ' since any subset of the buckets may be on.
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                        "'Past31_60', " & _
                        " a.patient_id, " & _
                        "b.first_name, " & _
                        "b.last_name, " & _
                        "b.middle_initial, " & _
                        "b.nick_name, " & _
                        "sum(e.ins_balance) " & _
                        " from patient_claims a, " & _
                        "patient b, " & _
                        "patient_claims_payments c, " & _
                        "patient_payment d, " & _
                        "patient_payment_detail e " & _
                        "where a.patient_id = b.patient_id " & _
                        "and a.claim_id = c.claim_id " & _
                        "and d.reversed is null " & _
                        "and c.payment_id = d.payment_id " & _
                        "and d.payment_id = e.payment_id " & _
                        sFiledSql & _
                        "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 30 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=60 and e.ins_balance > 0 "
                ' Example: a claim filed 50 days ago for this insurer adds its positive
                ' ins_balance to the patient's Past31_60 row, shown under col60.
                If InsuranceId > 0 Then
                    sSql &= "and a.insurance_id = " & InsuranceId.ToString
                End If

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                End If

                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by  a.patient_id,b.first_name, b.last_name, b.middle_initial, b.nick_name "

            End If

            ' Calculate the past 61-90 Days
            If DaysPastDue = "90" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                        "'Past61_90', " & _
                        " a.patient_id, " & _
                        "b.first_name, " & _
                        "b.last_name, " & _
                        "b.middle_initial, " & _
                        "b.nick_name, " & _
                        "sum(e.ins_balance) " & _
                        " from patient_claims a, " & _
                        "patient b, " & _
                        "patient_claims_payments c, " & _
                        "patient_payment d, " & _
                        "patient_payment_detail e " & _
                        "where a.patient_id = b.patient_id " & _
                        "and a.claim_id = c.claim_id " & _
                        "and d.reversed is null " & _
                        "and c.payment_id = d.payment_id " & _
                        "and d.payment_id = e.payment_id " & _
                        sFiledSql & _
                        "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 60 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=90 and e.ins_balance > 0 "
                ' Each claim bucket repeats the insurer, level and office filters so that the
                ' detail matches the summary cell it came from.
                If InsuranceId > 0 Then
                    sSql &= "and a.insurance_id = " & InsuranceId.ToString
                End If

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                End If

                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by  a.patient_id,b.first_name, b.last_name, b.middle_initial, b.nick_name "
            End If

            ' Calculate the past 91-120 Days
            If DaysPastDue = "120" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                        "'Past91_120', " & _
                        " a.patient_id, " & _
                        "b.first_name, " & _
                        "b.last_name, " & _
                        "b.middle_initial, " & _
                        "b.nick_name, " & _
                        "sum(e.ins_balance) " & _
                        " from patient_claims a, " & _
                        "patient b, " & _
                        "patient_claims_payments c, " & _
                        "patient_payment d, " & _
                        "patient_payment_detail e " & _
                        "where a.patient_id = b.patient_id " & _
                        "and a.claim_id = c.claim_id " & _
                        "and d.reversed is null " & _
                        "and c.payment_id = d.payment_id " & _
                        "and d.payment_id = e.payment_id " & _
                        sFiledSql & _
                        "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 90 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=120 and e.ins_balance > 0 "
                ' Past91_120 uses the same exclusive lower and inclusive upper bounds as the
                ' summary, so a claim exactly 90 days old is not counted here.
                If InsuranceId > 0 Then
                    sSql &= "and a.insurance_id = " & InsuranceId.ToString
                End If

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                End If


                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by  a.patient_id,b.first_name, b.last_name, b.middle_initial, b.nick_name "
            End If
            ' Calculate the past 121-150 Days
            If DaysPastDue = "150" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                        "'Past121_150', " & _
                        "a.patient_id, " & _
                        "b.first_name, " & _
                        "b.last_name, " & _
                        "b.middle_initial, " & _
                        "b.nick_name, " & _
                        "sum(e.ins_balance) " & _
                        " from patient_claims a, " & _
                        "patient b, " & _
                        "patient_claims_payments c, " & _
                        "patient_payment d, " & _
                        "patient_payment_detail e " & _
                        "where a.patient_id = b.patient_id " & _
                        "and a.claim_id = c.claim_id " & _
                        "and d.reversed is null " & _
                        "and c.payment_id = d.payment_id " & _
                        "and d.payment_id = e.payment_id " & _
                        sFiledSql & _
                        "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 120 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=150 and e.ins_balance > 0 "
                If InsuranceId > 0 Then
                    sSql &= "and a.insurance_id = " & InsuranceId.ToString
                End If

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                End If

                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by  a.patient_id,b.first_name, b.last_name, b.middle_initial, b.nick_name "
            End If

            ' Calculate the past 151-364 Days
            If DaysPastDue = "150Plus" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                        "'Past151', " & _
                        " a.patient_id, " & _
                        "b.first_name, " & _
                        "b.last_name, " & _
                        "b.middle_initial, " & _
                        "b.nick_name, " & _
                        "sum(e.ins_balance) " & _
                        " from patient_claims a, " & _
                        "patient b, " & _
                        "patient_claims_payments c, " & _
                        "patient_payment d, " & _
                        "patient_payment_detail e " & _
                        "where a.patient_id = b.patient_id " & _
                        "and a.claim_id = c.claim_id " & _
                        "and d.reversed is null " & _
                        "and c.payment_id = d.payment_id " & _
                        "and d.payment_id = e.payment_id " & _
                        sFiledSql
                ' Same 150/364 split as the summary. With the option off, every claim older than
                ' 150 days lands in this bucket.
                If cbInclude365Days.Checked Then
                    sSql &= " and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 150 and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=364 and e.ins_balance > 0 "
                Else
                    sSql &= " and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 150 and e.ins_balance > 0 "
                End If
                If InsuranceId > 0 Then
                    sSql &= "and a.insurance_id = " & InsuranceId.ToString
                End If

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                End If

                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by  a.patient_id,b.first_name, b.last_name, b.middle_initial, b.nick_name "
            End If

            ' Calculate the past 365+ Days
            If cbInclude365Days.Checked Then
                ' The 365+ select needs both the option and a matching code. A 365Plus code with
                ' the option off therefore builds nothing here.
                If DaysPastDue = "365Plus" Or DaysPastDue = "" Then
                    If Not sSql = "" Then
                        sSql &= " union all "
                    End If
                    sSql &= "select " & _
                            "'Past365', " & _
                            " a.patient_id, " & _
                            "b.first_name, " & _
                            "b.last_name, " & _
                            "b.middle_initial, " & _
                            "b.nick_name, " & _
                            "sum(e.ins_balance) " & _
                            " from patient_claims a, " & _
                            "patient b, " & _
                            "patient_claims_payments c, " & _
                            "patient_payment d, " & _
                            "patient_payment_detail e " & _
                            "where a.patient_id = b.patient_id " & _
                            "and a.claim_id = c.claim_id " & _
                            "and d.reversed is null " & _
                            "and c.payment_id = d.payment_id " & _
                            "and d.payment_id = e.payment_id " & _
                            sFiledSql & _
                            "and DATEDIFF(day,a.filed_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 364 and e.ins_balance > 0 "
                    If InsuranceId > 0 Then
                        sSql &= "and a.insurance_id = " & InsuranceId.ToString
                    End If

                    If cmbInsLevel.Text = "Primary" Then
                        sSql &= " and a.insurance_level='P' "
                    Else
                        sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                    End If


                    If iOfficeId > 0 Then
                        sSql &= " and d.office_id = " & iOfficeId.ToString
                    End If

                    sSql &= "group by  a.patient_id,b.first_name, b.last_name, b.middle_initial, b.nick_name "
                End If
            End If

            ' Calculate Patient Balance
            If DaysPastDue = "PatBal" Or DaysPastDue = "" And cbShowPatientBalance.Checked Then
                ' In the condition above, And binds tighter than Or. The PatBal select is built
                ' for a PatBal click regardless of the checkbox, and for the empty code only when
                ' patient balances are shown.
                If Not sSql = "" Then
                    sSql &= " union all "
                End If

                sSql &= "select " & _
                        "'PatBal', " & _
                        " a.patient_id, " & _
                        "b.first_name, " & _
                        "b.last_name, " & _
                        "b.middle_initial, " & _
                        "b.nick_name, " & _
                        "sum(e.pat_balance) " & _
                        " from patient_claims a, " & _
                        "patient b, " & _
                        "patient_claims_payments c, " & _
                        "patient_payment d, " & _
                        "patient_payment_detail e " & _
                        "where a.patient_id = b.patient_id " & _
                        "and a.claim_id = c.claim_id " & _
                        "and c.payment_id = d.payment_id " & _
                        "and d.payment_id = e.payment_id " & _
                        sFiledSql & _
                        "and e.pat_balance > 0 " & _
                        "and d.reversed is null "
                ' PatBal sums each patient's pat_balance on the chosen insurer's claims at any
                ' age. There is no DATEDIFF condition here.
                If InsuranceId > 0 Then
                    sSql &= "and a.insurance_id = " & InsuranceId.ToString
                End If

                If cmbInsLevel.Text = "Primary" Then
                    sSql &= " and a.insurance_level='P' "
                Else
                    sSql &= " and a.insurance_level!='P' and a.insurance_level is not null "
                End If

                If iOfficeId > 0 Then
                    sSql &= " and d.office_id = " & iOfficeId.ToString
                End If

                sSql &= "group by  a.patient_id,b.first_name, b.last_name, b.middle_initial, b.nick_name "

            End If
        End If
        ' Cash selects mirror Populate's cash selects but group per patient. Payments tied to any
        ' claim, or to a case that has an insurer, are left out.
        If InsuranceId = 0 Or InsuranceName = "Totals" Then


            ' Calculate Cash Payments
            If DaysPastDue = "30" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                ' Inside the NOT EXISTS, d names patient_claims_payments and shadows the outer
                ' cases alias d. The subquery therefore tests whether the payment has any claim
                ' link.
                sSql &= " select " & _
                        "'Current0_30', " & _
                        "a.patient_id, " & _
                        "a.first_name, " & _
                        "a.last_name, " & _
                        "a.middle_initial, " & _
                        "a.nick_name, " & _
                        "sum(c.pat_balance)  " & _
                        "from patient a, " & _
                        "patient_payment b, " & _
                        "patient_payment_detail c, " & _
                        "cases d " & _
                        "where a.patient_id = b.patient_id " & _
                        "and b.payment_id = c.payment_id " & _
                        "and reversed is null " & _
                        "and not exists (select * from patient_claims_payments d where b.payment_id = d.payment_id )"
                sSql &= "and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) <= 30 and c.pat_balance > 0 "
                ' Status and payment-date filters apply to each cash select. The case join
                ' requires a matching case with no insurer.
                sSql &= " and b.patient_id = d.patient_id and b.case_id = d.case_id and d.insurance_id is null " & sIncludeInactive & sDateSql
                sSql &= "group by  a.patient_id,a.first_name, a.last_name, a.middle_initial, a.nick_name "
            End If

            ' Calculate the past 31-60 Days
            If DaysPastDue = "60" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                "'Past31_60', " & _
                "a.patient_id, " & _
                "a.first_name, " & _
                "a.last_name, " & _
                "a.middle_initial, " & _
                "a.nick_name, " & _
                "sum(c.pat_balance)  " & _
                "from patient a, " & _
                "patient_payment b, " & _
                "patient_payment_detail c, " & _
                "cases d " & _
                "where a.patient_id = b.patient_id " & _
                "and b.payment_id = c.payment_id " & _
                "and reversed is null " & _
                "and not exists (select * from patient_claims_payments d where b.payment_id = d.payment_id )"
                sSql &= "and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 30 and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=60 and c.pat_balance > 0 "
                sSql &= " and b.patient_id = d.patient_id and b.case_id = d.case_id and d.insurance_id is null " & sIncludeInactive & sDateSql
                sSql &= "group by  a.patient_id,a.first_name, a.last_name, a.middle_initial, a.nick_name "
            End If

            ' Calculate the past 61-90 Days
            If DaysPastDue = "90" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                "'Past61_90', " & _
                "a.patient_id, " & _
                "a.first_name, " & _
                "a.last_name, " & _
                "a.middle_initial, " & _
                "a.nick_name, " & _
                "sum(c.pat_balance)  " & _
                "from patient a, " & _
                "patient_payment b, " & _
                "patient_payment_detail c, " & _
                "cases d " & _
                "where a.patient_id = b.patient_id " & _
                "and b.payment_id = c.payment_id " & _
                "and reversed is null " & _
                "and not exists (select * from patient_claims_payments d where b.payment_id = d.payment_id )"
                ' Example: a payment 75 days before the offset date gives 75, so it appears only
                ' in this Past61_90 select and shows under col90.
                sSql &= "and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 60 and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=90 and c.pat_balance > 0 "
                sSql &= " and b.patient_id = d.patient_id and b.case_id = d.case_id and d.insurance_id is null " & sIncludeInactive & sDateSql
                sSql &= "group by  a.patient_id,a.first_name, a.last_name, a.middle_initial, a.nick_name "
            End If

            ' Calculate the past 91-120 Days
            If DaysPastDue = "120" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                "'Past91_120', " & _
                "a.patient_id, " & _
                "a.first_name, " & _
                "a.last_name, " & _
                "a.middle_initial, " & _
                "a.nick_name, " & _
                "sum(c.pat_balance)  " & _
                "from patient a, " & _
                "patient_payment b, " & _
                "patient_payment_detail c, " & _
                "cases d " & _
                "where a.patient_id = b.patient_id " & _
                "and b.payment_id = c.payment_id " & _
                "and reversed is null " & _
                "and not exists (select * from patient_claims_payments d where b.payment_id = d.payment_id )"
                sSql &= "and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 90 and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=120 and c.pat_balance > 0 "
                sSql &= " and b.patient_id = d.patient_id and b.case_id = d.case_id and d.insurance_id is null " & sIncludeInactive & sDateSql
                sSql &= "group by  a.patient_id,a.first_name, a.last_name, a.middle_initial, a.nick_name "
            End If

            ' Calculate the past 121-150 Days
            If DaysPastDue = "150" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                "'Past121_150', " & _
                "a.patient_id, " & _
                "a.first_name, " & _
                "a.last_name, " & _
                "a.middle_initial, " & _
                "a.nick_name, " & _
                "sum(c.pat_balance)  " & _
                "from patient a, " & _
                "patient_payment b, " & _
                "patient_payment_detail c, " & _
                "cases d " & _
                "where a.patient_id = b.patient_id " & _
                "and b.payment_id = c.payment_id " & _
                "and reversed is null " & _
                "and not exists (select * from patient_claims_payments d where b.payment_id = d.payment_id )"
                sSql &= "and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 120 and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=150 and c.pat_balance > 0 "
                sSql &= " and b.patient_id = d.patient_id and b.case_id = d.case_id and d.insurance_id is null " & sIncludeInactive & sDateSql
                sSql &= "group by  a.patient_id,a.first_name, a.last_name, a.middle_initial, a.nick_name "
            End If

            ' Calculate the past 151-364 Days
            If DaysPastDue = "150Plus" Or DaysPastDue = "" Then
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                "'Past151', " & _
                "a.patient_id, " & _
                "a.first_name, " & _
                "a.last_name, " & _
                "a.middle_initial, " & _
                "a.nick_name, " & _
                "sum(c.pat_balance)  " & _
                "from patient a, " & _
                "patient_payment b, " & _
                "patient_payment_detail c, " & _
                "cases d " & _
                "where a.patient_id = b.patient_id " & _
                "and b.payment_id = c.payment_id " & _
                "and reversed is null " & _
                "and not exists (select * from patient_claims_payments d where b.payment_id = d.payment_id )"
                ' Same 150/364 split for cash payments, so cash and claim rows use the same
                ' columns.
                If cbInclude365Days.Checked Then
                    sSql &= "and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 150 and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & "))<=364 and c.pat_balance > 0 "
                Else
                    sSql &= "and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 150 and c.pat_balance > 0 "
                End If
                sSql &= " and b.patient_id = d.patient_id and b.case_id = d.case_id and d.insurance_id is null " & sIncludeInactive & sDateSql
                sSql &= "group by  a.patient_id,a.first_name, a.last_name, a.middle_initial, a.nick_name "
            End If

            ' Calculate the past 365+ Days
            If cbInclude365Days.Checked And (DaysPastDue = "365Plus" Or DaysPastDue = "") Then
                ' Added only with the 365 option and a 365Plus or empty code, matching the claim
                ' side.
                If Not sSql = "" Then
                    sSql &= " union all "
                End If
                sSql &= "select " & _
                "'Past365', " & _
                "a.patient_id, " & _
                "a.first_name, " & _
                "a.last_name, " & _
                "a.middle_initial, " & _
                "a.nick_name, " & _
                "sum(c.pat_balance)  " & _
                "from patient a, " & _
                "patient_payment b, " & _
                "patient_payment_detail c, " & _
                "cases d " & _
                "where a.patient_id = b.patient_id " & _
                "and b.payment_id = c.payment_id " & _
                "and reversed is null " & _
                "and not exists (select * from patient_claims_payments d where b.payment_id = d.payment_id )"
                ' A payment 365 days or older counts here.
                sSql &= "and DATEDIFF(day,b.payment_dt,dbo.offsetdate(" & gTimeOffset.ToString & ")) > 364 and c.pat_balance > 0 "
                sSql &= " and b.patient_id = d.patient_id and b.case_id = d.case_id and d.insurance_id is null " & sIncludeInactive & sDateSql
                sSql &= "group by  a.patient_id,a.first_name, a.last_name, a.middle_initial, a.nick_name "
            End If

        End If
        ' No cash select has a PatBal label, so the Cash row's Pat Bal builds no select: the tab stays empty.
        If sSql = "" Then Exit Sub
        ' Column 4 is last_name and column 2 is patient_id. A patient's rows are therefore
        ' adjacent across all labels and across claim and cash selects, which lets the loop fold
        ' them into one grid row. Patients sharing a last name stay apart by id.
        sOrderBy = " order by 4,2 ASC"
        sSql &= sOrderBy
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        ' Folds rows per patient the way Populate folds per insurer, keyed by patient id. The
        ' amount is in column 6.
        While dr.Read
            bHadResults = True
            iPatientId = intNullToEmpty(dr.Item("patient_id"))
            sPatientId = iPatientId.ToString
            ' Before the first row sLastPatientId is empty, so no row is written for a patient not
            ' yet read.
            If Not sLastPatientId = "" Then
                If Not sPatientId = sLastPatientId Then
                    row = fgDetail.Rows.Add
                    ' At this point iInsuranceId and sPatientName still hold the previous row's
                    ' patient, so the flushed row belongs to that patient and not to the new one.
                    row("PatientId") = iInsuranceId
                    row("PatientName") = sPatientName
                    row("col30") = lCurrent30
                    row("col60") = lPast30
                    row("col90") = lPast60
                    row("col120") = lPast90
                    row("col150") = lPast150
                    row("col150Plus") = lPast150Plus
                    row("col365Plus") = lPast365
                    row("colTotal") = lTotal
                    InsuranceName = ""
                    lCurrent30 = 0.0
                    lPast30 = 0.0
                    lPast60 = 0.0
                    lPast90 = 0.0
                    lPast150 = 0.0
                    lPast150Plus = 0.0
                    lPast365 = 0.0
                    lTotal = 0.0
                End If
            End If

            ' Each label sets its own column. PatBal has no column in this grid, so its amount
            ' reaches only lTotal.
            If sNullToEmpty(dr(0)) = "Current0_30" Then
                lCurrent30 = decNullToZero(dr(6))
            End If
            If sNullToEmpty(dr(0)) = "Past31_60" Then
                lPast30 = decNullToZero(dr(6))
            End If
            If sNullToEmpty(dr(0)) = "Past61_90" Then
                lPast60 = decNullToZero(dr(6))
            End If
            If sNullToEmpty(dr(0)) = "Past91_120" Then
                lPast90 = decNullToZero(dr(6))
            End If
            If sNullToEmpty(dr(0)) = "Past121_150" Then
                lPast150 = decNullToZero(dr(6))
            End If
            If sNullToEmpty(dr(0)) = "Past151" Then
                lPast150Plus = decNullToZero(dr(6))
            End If
            If sNullToEmpty(dr(0)) = "Past365" Then
                lPast365 = decNullToZero(dr(6))
            End If

            ' Example: Current0_30 40 and Past151 60 for one patient give col30 40, col150Plus 60
            ' and colTotal 100.
            lTotal = lTotal + decNullToZero(dr(6))
            iPatientId = intNullToEmpty(dr.Item("patient_id"))
            sLastPatientId = iPatientId.ToString
            iInsuranceId = intNullToEmpty(dr.Item("patient_id"))

            ' The display name is Last, First. Under the Replace rule the nickname takes the first
            ' name's place; under Combine it follows the first name in double quotes. The middle
            ' initial is appended after that. Example with Combine: first F, nickname N, initial M
            ' and last L give L, F "N" M.
            sPatientFName = sNullToEmpty(dr.Item("first_name"))

            If Not sNullToEmpty(dr.Item("nick_name")) = "" Then
                If gNickNameRule = "Replace" Then
                    sPatientFName = sNullToEmpty(dr.Item("nick_name"))
                ElseIf gNickNameRule = "Combine" Then
                    sPatientFName = sPatientFName & " """ & sNullToEmpty(dr.Item("nick_name")) & """"
                End If
            End If

            If Not sNullToEmpty(dr.Item("middle_initial")) = "" Then
                sPatientFName = sPatientFName & " " & sNullToEmpty(dr.Item("middle_initial"))
            End If

            ' Recomputed on every row, but the patient change is checked before this runs, so a
            ' flush always uses the previous patient's name.
            sPatientName = sNullToEmpty(dr.Item("last_name")) & ", " & sPatientFName

        End While
        dr.Close()

        ' Writes the last patient, which the loop never flushes. When no rows were returned, the
        ' grid keeps only its header.
        If bHadResults Then
            row = fgDetail.Rows.Add
            row("PatientId") = iInsuranceId
            row("PatientName") = sPatientName
            row("col30") = lCurrent30
            row("col60") = lPast30
            row("col90") = lPast60
            row("col120") = lPast90
            row("col150") = lPast150
            row("col150Plus") = lPast150Plus
            row("col365Plus") = lPast365
            row("colTotal") = lTotal

        End If


        ' The Totals row is added after all patient rows, so it sums exactly what this tab shows.
        UpdateDetailTotals(fgDetail)

    End Sub
    ''' <summary>
    ''' Appends a grand-total row below the data. Each Subtotal call with group -1 sums one column
    ''' over all data rows into a node row captioned Totals in tree column 3. That caption is the
    ''' name the double-click handler passes on.
    ''' </summary>
    Private Sub UpdateInsuranceTotals(ByRef _ChildItemsGrid As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim i As Integer

        ' Update the passed in grid with SubTotal Information
        _ChildItemsGrid.SubtotalPosition = C1.Win.C1FlexGrid.SubtotalPositionEnum.BelowData
        _ChildItemsGrid.Tree.Column = 3

        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col30").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col60").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col90").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col120").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col150").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col150Plus").SafeIndex, "Totals")
        ' col365Plus and colPatBal are summed even while hidden. Their cells hold 0 unless their
        ' options are on, so the hidden totals are 0.
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col365Plus").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("colPatBal").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("colTotal").SafeIndex, "Totals")

        ' Now set the styles for the total rows (Set Background to White and Foreground to Blue)
        For i = 0 To _ChildItemsGrid.Rows.Count - 1
            ' The GrandTotal style belongs to the whole grid, not to one row. Any node row found
            ' applies the white background and blue text to every grand-total row.
            If _ChildItemsGrid.Rows(i).IsNode Then
                With _ChildItemsGrid.Styles(C1.Win.C1FlexGrid.CellStyleEnum.GrandTotal)
                    .BackColor = Color.White
                    .ForeColor = Color.Blue
                End With
            End If
        Next

    End Sub
    ''' <summary>
    ''' Gives a detail grid the same grand total, with the Totals caption in column 1, PatientName.
    ''' col365Plus is summed only with the 365 option, and this grid has no colPatBal.
    ''' </summary>
    Private Sub UpdateDetailTotals(ByRef _ChildItemsGrid As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim i As Integer

        ' Update the passed in grid with SubTotal Information
        _ChildItemsGrid.SubtotalPosition = C1.Win.C1FlexGrid.SubtotalPositionEnum.BelowData
        _ChildItemsGrid.Tree.Column = 1

        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col30").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col60").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col90").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col120").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col150").SafeIndex, "Totals")
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col150Plus").SafeIndex, "Totals")
        If cbInclude365Days.Checked Then
            _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("col365Plus").SafeIndex, "Totals")
        End If
        _ChildItemsGrid.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, _ChildItemsGrid.Cols("colTotal").SafeIndex, "Totals")


        ' Now set the styles for the total rows (Set Background to White and Foreground to Blue)
        For i = 0 To _ChildItemsGrid.Rows.Count - 1
            If _ChildItemsGrid.Rows(i).IsNode Then
                With _ChildItemsGrid.Styles(C1.Win.C1FlexGrid.CellStyleEnum.GrandTotal)
                    .BackColor = Color.White
                    .ForeColor = Color.Blue
                End With
            End If
        Next

    End Sub
    Private Sub fgDetailGridClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Remember the detail grid that was clicked so the selected patient can be opened

        Dim myFG As C1.Win.C1FlexGrid.C1FlexGrid = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
        Dim iRow, iCol As Integer

        iRow = myFG.Row
        iCol = myFG.Col
        ' The row opened later is whichever row of this grid is current when Open Patient is
        ' pressed, not necessarily the row clicked here.
        _CurrentGrid = myFG
    End Sub
    ''' <summary>
    ''' Opens the fee history for the current row of the last clicked detail grid. Column 0 holds
    ''' the patient id and column 1 the display name, both written by CreateDetails.
    ''' </summary>
    Private Sub pbOpenPatient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbOpenPatient.Click
        Dim pfh As chirowrite.patient.PatientFeeHistory

        Dim pid As Integer
        Dim strPatientName As String

        ' Without a prior click on a detail grid there is no row to read, so the user is told to
        ' select one.
        If _CurrentGrid Is Nothing Then
            MessageBox.Show("Please select a row before trying to Open a patient")
            Exit Sub
        End If

        ' CInt on the PatientId cell gives the id that CreateDetails stored from patient_id.
        pid = CInt(_CurrentGrid(_CurrentGrid.Row, 0))
        strPatientName = CStr(_CurrentGrid(_CurrentGrid.Row, 1))


        ' The id and 0 go to PatientFeeHistory, and AddNewTabPage gets the new view, its title and
        ' the id.
        pfh = New chirowrite.patient.PatientFeeHistory(pid, 0)

        SchedulerGlobals.globals.AddNewTabPage(pfh, strPatientName, pid, False)
    End Sub
    ''' <summary>
    ''' Runs before the switch and looks at the incoming tab. Closing is allowed on every tab except
    ''' the one captioned exactly Main.
    ''' </summary>
    Private Sub MainTab_SelectedIndexChanging(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.SelectedIndexChangingEventArgs) Handles MainTab.SelectedIndexChanging
        If MainTab.TabPages(e.NewIndex).Text = "Main" Then
            MainTab.CanCloseTabs = False
        Else
            MainTab.CanCloseTabs = True
        End If

    End Sub
    ''' <summary>
    ''' Previews the grid on the selected tab in landscape, scaled to fit one page width.
    ''' </summary>
    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click
        Dim myChildGrid As C1.Win.C1FlexGrid.C1FlexGrid = Nothing
        Dim page As C1.Win.C1Command.C1DockingTabPage = New C1.Win.C1Command.C1DockingTabPage
        Dim strHeader As String
        Dim c As Control
        Dim myEnum As IEnumerator

        page = MainTab.TabPages(MainTab.SelectedIndex)
        ' The tab caption plus Days becomes the header: Main Days on the summary tab, or the
        ' insurer name, a dash and the range followed by Days on a detail tab.
        strHeader = page.Text & " Days"

        myEnum = page.Controls.GetEnumerator
        ' If a page holds several grids, the last one enumerated is printed. A page with none gets
        ' the message below instead.
        While myEnum.MoveNext
            c = CType(myEnum.Current, Control)
            If TypeOf (c) Is C1.Win.C1FlexGrid.C1FlexGrid Then myChildGrid = CType(c, C1.Win.C1FlexGrid.C1FlexGrid)
        End While

        If myChildGrid Is Nothing Then
            MessageBox.Show("Could not find data to print")
            Exit Sub
        End If


        myChildGrid.PrintParameters.PrintDocument.DefaultPageSettings.Landscape = True
        ' Tab characters split the header into left, center and right parts, placing the title in
        ' the center and today's short date on the right. In the footer, {0} and {1} become the
        ' page number and the page count.
        myChildGrid.PrintParameters.Header = Chr(9) & strHeader & Chr(9) & Now.ToShortDateString
        myChildGrid.PrintParameters.Footer = Chr(9) & "Page {0} of {1}"
        myChildGrid.PrintParameters.PrintGridFlags = C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth

        ' The print document's name is taken from gnCurrentPatientName.
        myChildGrid.PrintParameters.PrintDocument.DocumentName = gnCurrentPatientName

        ' The preview hides navigation, text search, the status bar and several toolbar tools
        ' before it is shown modally.
        Dim PrintPreviewDialog As New C1.Win.C1Preview.C1PrintPreviewDialog
        PrintPreviewDialog.Document = myChildGrid.PrintParameters.PrintDocument
        PrintPreviewDialog.PrintPreviewControl.NavigationPanelVisible = False
        PrintPreviewDialog.PrintPreviewControl.PreviewTextSearchPanel.Visible = False
        PrintPreviewDialog.PrintPreviewControl.StatusBarVisible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.File.Open.Visible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.File.Reflow.Visible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.Navigation.HistoryPrev.Visible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.Navigation.HistoryNext.Visible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.Page.ToolStrip.Visible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.Text.ToolStrip.Visible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.Zoom.DropZoomFactor.Visible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.Zoom.ZoomFactor.Visible = False
        PrintPreviewDialog.PrintPreviewControl.ToolBars.Zoom.ZoomTool.Visible = False
        PrintPreviewDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each option change reruns Populate so the summary reflects it. Detail tabs already open keep
    ''' the figures they were built with.
    ''' </summary>
    Private Sub cbIncludeNonFiled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludeNonFiled.CheckedChanged
        Populate()

    End Sub

    ''' <summary>
    ''' Toggling patient balances also changes column layout and whether the Cash row is built.
    ''' </summary>
    Private Sub cbShowPatientBalance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShowPatientBalance.CheckedChanged
        Populate()
    End Sub

    ''' <summary>
    ''' Including inactive patients affects only the cash selects, where the patient status filter
    ''' applies.
    ''' </summary>
    Private Sub cbIncludeInactivePatients_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludeInactivePatients.CheckedChanged
        Populate()
    End Sub

    ''' <summary>
    ''' Turning dates on or off adds or removes both the filed-date and payment-date limits.
    ''' </summary>
    Private Sub cbUseDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUseDates.CheckedChanged
        Populate()
    End Sub

    ''' <summary>
    ''' Toggling the 365 option re-splits the over-150 bucket and shows or hides col365Plus.
    ''' </summary>
    Private Sub cbInclude365Days_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInclude365Days.CheckedChanged
        Populate()
    End Sub
End Class
