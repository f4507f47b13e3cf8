' Builds one of several reports, chosen by a mode that must be set before the form loads: interest
' entries, maturities, combined interest and maturity totals, fixed deposit details, PPF entries,
' or an editable interest reconciliation grid. On load the form fills the depositor, company and
' bank lists and arranges its controls for the mode. ShowData then turns the filter controls into
' criteria, asks the deposit or PPF objects for a table, stores it in moReportDataTable and binds
' it to the grid, and the export and chart buttons work from that same table. Changing any filter
' unbinds the grid, so results never sit next to criteria that did not produce them. In reconcile
' mode, edited rows are flagged in a hidden RowStatus column and written back by
' SaveReconcileData, either from the Save button or when the form closes.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports BradeVik

Public Class frmRptInterest
    ''' <summary>
    ''' Result of the most recent ShowData run. ShowData sets it to Nothing before each run, and the
    ''' grid, the Excel export and the chart all read from this one table.
    ''' </summary>
    Dim moReportDataTable As DataTable
    'variable holding the handler of cException class
    Dim mocException As New cException
    'variable holding the handler of cGlobalGen class
    Dim mocGlobalGen As New cGlobalGen
    
    'Flag used to check the state of the combo box population
    Dim mbDataLoading As Boolean
    ''' <summary>
    ''' Selects which report the form builds. It defaults to Interest and is read by Load, ShowData,
    ''' export, save and closing, so it has to be set through ReportMode before the form is shown.
    ''' </summary>
    Dim miReportMode As ReportMode_Opt = ReportMode_Opt.Interest
    'Display positions of the reconcile columns in the grid
    Dim miColRecon_Date As Integer = 1
    Dim miColRecon_Amount As Integer = 2
    Dim miColRecon_Cheque As Integer = 3
    Dim miColRecon_Warrant As Integer = 4

    ''' <summary>
    ''' Write-only setter for the report mode. Load and HandleReportModeUI act on the mode only
    ''' once, so changing it after the form has loaded changes later ShowData runs but does not
    ''' rearrange the controls.
    ''' </summary>
    Public WriteOnly Property ReportMode() As ReportMode_Opt
        Set(ByVal value As ReportMode_Opt)
            miReportMode = value
        End Set
    End Property

    Private Sub btnShowData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowData.Click
        ShowData()
    End Sub

    ''' <summary>
    ''' Validates the list selections, runs the handler or handlers for the current mode to fill
    ''' moReportDataTable, and adds any derived columns the mode needs. It then binds the grid,
    ''' formats its columns and decides whether the chart button is offered. Any exception goes to
    ''' the shared exception handler, and whatever was bound before the failure stays in the grid.
    ''' </summary>
    Private Sub ShowData()
        Dim oTotalInterestDatatable As New DataTable()

        Try
            ' Leaves before touching the previous result when a "selected" option has no checked
            ' items.
            If ValidData() = False Then Exit Sub
            ' Cleared so that a handler that fails leaves Nothing here rather than the previous
            ' report's table.
            moReportDataTable = Nothing

            If miReportMode = ReportMode_Opt.Interest Or miReportMode = ReportMode_Opt.Reconcile Or _
            miReportMode = ReportMode_Opt.Interest_And_Maturity Then
                ' In combined mode the interest result is set aside here, because
                ' HandleMaurityReport below replaces moReportDataTable with its own table.
                HandleInterestReport()
                If miReportMode = ReportMode_Opt.Interest_And_Maturity Then
                    oTotalInterestDatatable = moReportDataTable
                End If
            End If

            ' Combined mode runs both handlers: interest first, then maturity. The maturity table
            ' becomes the base that the interest totals are merged into.
            If miReportMode = ReportMode_Opt.Maturity Or miReportMode = ReportMode_Opt.Interest_And_Maturity _
            Or miReportMode = ReportMode_Opt.Maturity_Weekly Or miReportMode = ReportMode_Opt.Maturity_Monthly Then
                HandleMaurityReport()

                If miReportMode = ReportMode_Opt.Interest_And_Maturity Then
                    ' The two Double columns are appended last, so they are always at Count - 2
                    ' and Count - 1, the positions the merge loop below writes to by index.
                    Dim columnTotalInterest As New DataColumn()
                    columnTotalInterest.ColumnName = "TotalInterest"
                    columnTotalInterest.DataType = System.Type.GetType("System.Double")
                    moReportDataTable.Columns.Add(columnTotalInterest)

                    Dim ColumnTotalInterestAndMaturity As New DataColumn()
                    ColumnTotalInterestAndMaturity.ColumnName = "TotalInterestAndMaturity"
                    ColumnTotalInterestAndMaturity.DataType = System.Type.GetType("System.Double")
                    moReportDataTable.Columns.Add(ColumnTotalInterestAndMaturity)
                    Dim SFilter As String
                    Dim odr As Object
                    Dim oDrArray() As DataRow
                    Dim ordNew As DataRow
                    ' Rows are matched on their second column: the maturity table's column name at
                    ' position 1 against the interest row's value at position 1. Both grouped
                    ' results must carry their grouping key in that position and their amount in
                    ' column 0.
                    Dim sCriteria As String = moReportDataTable.Columns.Item(1).ColumnName
                    For Each odr In oTotalInterestDatatable.Rows
                        ' Builds a DataTable.Select expression of the form key column name =
                        ' value, where the interest row's key is passed through QuotedString
                        ' before it goes into the expression.
                        SFilter = sCriteria & "=" & mocGlobalGen.QuotedString(CStr(odr(1)), False) & ""
                        oDrArray = moReportDataTable.Select(SFilter)
                        ' Worked example: an interest row (250, K) and a maturity row (10000, K)
                        ' give TotalInterest 250 and TotalInterestAndMaturity 10250 on the
                        ' maturity row. Only the first matching maturity row is updated.
                        If oDrArray.Length > 0 Then
                            'TotalInterest column
                            oDrArray(0)(moReportDataTable.Columns.Count - 2) = mocGlobalGen.CDbl1("" & odr.item(0))
                            'ColumnTotalInterestAndMaturity
                            oDrArray(0)(moReportDataTable.Columns.Count - 1) = mocGlobalGen.CDbl1("" & odr.item(0)) + _
                            mocGlobalGen.CDbl1("" & oDrArray(0).Item(0))
                        Else
                            ' A key that has interest but no maturity gets a new row holding just
                            ' the key and the interest. Its column 0 is still empty when the sum
                            ' is computed, so the combined total rests on how CDbl1 converts an
                            ' empty string.
                            ordNew = moReportDataTable.NewRow()
                            'TotalInterest column
                            ordNew(moReportDataTable.Columns.Count - 2) = mocGlobalGen.CDbl1("" & odr.item(0))
                            'ColumnTotalInterestAndMaturity
                            ordNew(moReportDataTable.Columns.Count - 1) = mocGlobalGen.CDbl1("" & odr.item(0)) + _
                            mocGlobalGen.CDbl1("" & ordNew(0))
                            ' Copies the key so the added row lines up with the other rows in the
                            ' grid and the chart.
                            ordNew(1) = odr(1)
                            moReportDataTable.Rows.Add(ordNew)
                        End If
                    Next
                    ' Commits the added and edited rows, so the table starts with no pending
                    ' changes.
                    moReportDataTable.AcceptChanges()

                End If
            End If

            If miReportMode = ReportMode_Opt.FDDetails Then
                HandlFDDetailsReport()
            End If

            If miReportMode = ReportMode_Opt.PPF Then
                HandlePPFReport()
            End If
            If miReportMode = ReportMode_Opt.Reconcile Then
                ' CellValueChanged marks edited rows with C in this hidden RowStatus column, and
                ' SaveReconcileData looks for those marks. The column is added before binding so
                ' the grid creates a column for it.
                Dim columnReconStatus As New DataColumn()
                columnReconStatus.ColumnName = "RowStatus"
                columnReconStatus.DataType = System.Type.GetType("System.String")
                moReportDataTable.Columns.Add(columnReconStatus)
                ' A freshly loaded reconcile grid has nothing to save. Keeping Save disabled also
                ' keeps the closing prompt from appearing until a cell is edited.
                btnSave.Enabled = False
            End If
            ' Binding creates the grid columns from the table, so every lookup of a column by name
            ' below depends on this line having run.
            grdReport.DataSource = moReportDataTable
            If moReportDataTable.Rows.Count = 0 Then
                MsgBox("No data not found")
            End If

            'format data
            If miReportMode = ReportMode_Opt.Interest Then
                ' With no grouping the result has one row per entry, including a DepositId column
                ' that is hidden from view.
                If optGroupNone.Checked = True Then grdReport.Columns("DepositId").Visible = False
                If grdReport.Columns.Count > 0 Then
                    If optGroupNone.Checked Then

                        grdReport.Columns("GrossInterestAmount").DefaultCellStyle.Format = "#0.00"
                        grdReport.Columns("GrossInterestAmount").DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.TopRight

                        grdReport.Columns("NetInterestAmount").DefaultCellStyle.Format = "#0.00"
                        grdReport.Columns("NetInterestAmount").DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.TopRight
                    Else
                        ' When grouped, the first column is formatted and relabelled as the
                        ' interest total for each group.
                        grdReport.Columns(0).DefaultCellStyle.Format = "#.00"
                        grdReport.Columns(0).HeaderText = "Total Interest"
                        grdReport.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                    End If
                End If
            ElseIf miReportMode = ReportMode_Opt.Maturity Or miReportMode = ReportMode_Opt.Maturity_Monthly _
            Or miReportMode = ReportMode_Opt.Maturity_Weekly Then

                If grdReport.Columns.Count > 0 Then
                    If optGroupNone.Checked Then
                        grdReport.Columns("MaturityAmount").DefaultCellStyle.Format = "#0.00"
                        grdReport.Columns("MaturityAmount").HeaderText = "Total Maturity Amount"
                        grdReport.Columns("MaturityAmount").DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.TopRight
                    Else
                        ' Grouped maturity results are handled the same way: the first column is
                        ' formatted and labelled as the maturity total.
                        grdReport.Columns(0).DefaultCellStyle.Format = "#0.00"
                        grdReport.Columns(0).HeaderText = "Total Maturity Amount"
                        grdReport.Columns(0).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.TopRight
                    End If
                End If
            ElseIf miReportMode = ReportMode_Opt.PPF Then
                ' The id and opening-balance columns are hidden. HandlePPFReport uses the
                ' opening-balance values to build its opening rows.
                grdReport.Columns("PPFId").Visible = False
                grdReport.Columns("DepositorId").Visible = False
                grdReport.Columns("PPFOpeningBalDate").Visible = False
                grdReport.Columns("PPFOpeningBalance").Visible = False
                grdReport.Columns("Amount").DefaultCellStyle.Format = "#0.00"
                grdReport.Columns("Amount").DefaultCellStyle.Alignment = _
                DataGridViewContentAlignment.TopRight
                lblStatus.Visible = True

            ElseIf miReportMode = ReportMode_Opt.Reconcile Then

                ' Every column except the four reconciliation columns is locked. Only date,
                ' amount, cheque and warrant can be edited, so RowStatus flags come only from
                ' reconciliation changes.
                grdReport.Columns("DepositId").Visible = False
                grdReport.Columns("CompanyName").ReadOnly = True
                grdReport.Columns("DepositorName").ReadOnly = True
                grdReport.Columns("BankName").ReadOnly = True
                grdReport.Columns("DepositAmount").ReadOnly = True
                grdReport.Columns("InterestRate").ReadOnly = True
                grdReport.Columns("CompanyDepositReceiptNo").ReadOnly = True
                grdReport.Columns("OurFDNo").ReadOnly = True
                grdReport.Columns("InterestDate").ReadOnly = True
                grdReport.Columns("GrossInterestAmount").ReadOnly = True
                grdReport.Columns("NetInterestAmount").ReadOnly = True
                grdReport.Columns("TDSRate").ReadOnly = True
                grdReport.Columns("TDsAmount").ReadOnly = True

                ' Moves the editable columns to fixed display positions. Interest date and net
                ' amount follow at positions 5 and 6, beside the values they are reconciled
                ' against.
                grdReport.Columns("IntReconcileDate").DisplayIndex = miColRecon_Date
                grdReport.Columns("IntReconcileAmt").DisplayIndex = miColRecon_Amount
                grdReport.Columns("ChequeNo").DisplayIndex = miColRecon_Cheque
                grdReport.Columns("WarrantNo").DisplayIndex = miColRecon_Warrant


                grdReport.Columns("RowStatus").Visible = False

                grdReport.Columns("InterestDate").DisplayIndex = 5
                grdReport.Columns("NetInterestAmount").DisplayIndex = 6

                ' Column reordering is turned off so users cannot move columns away from these
                ' positions.
                grdReport.AllowUserToOrderColumns = False
                grdReport.Columns("GrossInterestAmount").DefaultCellStyle.Format = "#0.00"
                grdReport.Columns("GrossInterestAmount").DefaultCellStyle.Alignment = _
                            DataGridViewContentAlignment.TopRight

                grdReport.Columns("NetInterestAmount").DefaultCellStyle.Format = "#0.00"
                grdReport.Columns("NetInterestAmount").DefaultCellStyle.Alignment = _
                            DataGridViewContentAlignment.TopRight


            ElseIf miReportMode = ReportMode_Opt.Interest_And_Maturity Then
                grdReport.Columns("TotalInterest").DefaultCellStyle.Format = "#0.00"
                grdReport.Columns("TotalInterest").DefaultCellStyle.Alignment = _
                DataGridViewContentAlignment.TopRight
                grdReport.Columns("TotalInterestAndMaturity").DefaultCellStyle.Format = "#0.00"
                grdReport.Columns("TotalInterestAndMaturity").DefaultCellStyle.Alignment = _
                DataGridViewContentAlignment.TopRight
            End If
            ' The chart is offered only when gbIsDemoVersion is False, the grid has rows, results
            ' are grouped monthly, quarterly or annually, and none of the bank, company or
            ' depositor grouping boxes is checked.
            If gbIsDemoVersion = False Then
                If grdReport.Rows.Count > 0 Then
                    If optGrpMonthly.Checked Or optGroupAnnually.Checked Or optGroupQuarterly.Checked Then
                        If chkGroupBank.Checked Or chkGroupCompany.Checked Or chkGroupDepositor.Checked = True Then
                            cmdShowChart.Visible = False
                        Else
                            cmdShowChart.Visible = True
                        End If
                    Else
                        cmdShowChart.Visible = False
                    End If
                Else
                    cmdShowChart.Visible = False
                End If
            Else
                cmdShowChart.Visible = False
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub


    'Purpose: Handles PPF report functionality
    'Input : None
    'Output: None
    Private Sub HandlePPFReport()
        ' Builds a PPF statement for the selected depositors, up to the to-date when one is
        ' checked. One opening-balance row with TransType O is inserted before each depositor's
        ' entries.
        Dim ocPPF As cPPF = New cPPF()
        Dim sLastDepositor As String = ""
        Dim oRowExtra As System.Data.DataRow

        Try
            If dtToDate.Checked = True Then
                ' The from-date is not used here; HandleReportModeUI hides it in PPF mode.
                ocPPF.PPFEndDateToget = dtToDate.Value.ToShortDateString()
            End If
            ocPPF.DepositorsToGet = GetSelectedDepositors()
            If ocPPF.GetPPFEntries(True) Then
                ' Copy and then Clear keep the source table's columns with no rows, so the opening
                ' rows and the imported rows share one column layout.
                moReportDataTable = ocPPF.Datatable_PPF.Copy
                moReportDataTable.Clear()
                For Each row As Object In ocPPF.Datatable_PPF.Rows
                    ' An opening row is inserted whenever the depositor name differs from the
                    ' previous row's name. Source rows must therefore come grouped by depositor;
                    ' otherwise a depositor gets another opening row each time its name reappears.
                    If sLastDepositor <> row("DepositorName") Then
                        sLastDepositor = row("DepositorName")
                        oRowExtra = moReportDataTable.NewRow
                        oRowExtra("TransType") = "O"
                        oRowExtra("DepositorName") = sLastDepositor
                        ' When there is no opening balance date, the opening row carries only the
                        ' type and the depositor name.
                        If row("PPFOpeningBalDate").ToString = "" Then
                        Else
                            oRowExtra("TransDate") = "" & row("PPFOpeningBalDate")
                            oRowExtra("Amount") = "" & row("PPFOpeningBalance")
                        End If
                        moReportDataTable.Rows.Add(oRowExtra)
                    End If
                    ' ImportRow copies the source row and its values into the report table, after
                    ' any opening row added for that depositor.
                    moReportDataTable.ImportRow(row)
                Next
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    'Purpose: Handles FD details report functionality
    'Input : None
    'Output: None
    Private Sub HandlFDDetailsReport()
        ' Fetches FD details filtered by the checked dates, companies and depositors. No bank
        ' selection is passed in this mode, and HandleReportModeUI hides the bank panel.
        Dim ocDeposit As cDeposit = New cDeposit()
        Try
            ' An unchecked date picker leaves that date property on cDeposit unset.
            If dtFromDate.Checked = True Then
                ocDeposit.FromDateToGet = dtFromDate.Value.ToShortDateString()
            End If
            If dtToDate.Checked = True Then
                ocDeposit.ToDateToGet = dtToDate.Value.ToShortDateString()
            End If
            ocDeposit.CompaniesToGet = GetSelectedCompanies()
            ocDeposit.DepositorsToGet = GetSelectedDepositors()

            moReportDataTable = ocDeposit.GetAllFDDetails
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub
    'Purpose: Handles maturity report functionality
    'Input : None
    'Output: None
    Private Sub HandleMaurityReport()
        ' Collects the same date, list and grouping criteria as HandleInterestReport and asks
        ' cDeposit for maturities.
        Dim ocDeposit As cDeposit = New cDeposit()
        Dim sGroupDataBy As String
        Try
            If dtFromDate.Checked = True Then
                ocDeposit.FromDateToGet = dtFromDate.Value.ToShortDateString()
            End If
            If dtToDate.Checked = True Then
                ocDeposit.ToDateToGet = dtToDate.Value.ToShortDateString()
            End If
            ocDeposit.CompaniesToGet = GetSelectedCompanies()
            ocDeposit.DepositorsToGet = GetSelectedDepositors()
            ocDeposit.BanksToGet = GetSelectedBanks()
            ' N is the period code when no period option matches. Otherwise the first checked
            ' option, tested in the order annual, daily, quarterly, monthly, gives A, D, Q or M.
            ocDeposit.GroupInterestBy = "N"

            If optGroupAnnually.Checked Then
                ocDeposit.GroupInterestBy = "A"
            ElseIf optGroupDaily.Checked Then
                ocDeposit.GroupInterestBy = "D"
            ElseIf optGroupQuarterly.Checked = True Then
                ocDeposit.GroupInterestBy = "Q"
            ElseIf optGrpMonthly.Checked = True Then
                ocDeposit.GroupInterestBy = "M"
            End If

            ' GroupDataBy is a three-character string with one Y or N for bank, company and
            ' depositor grouping, in that order. For example, only company checked gives NYN, and
            ' bank plus depositor checked gives YNY.
            sGroupDataBy = "N"
            If chkGroupBank.Checked Then sGroupDataBy = "Y"
            If chkGroupCompany.Checked Then sGroupDataBy = sGroupDataBy & "" & "Y" Else sGroupDataBy = sGroupDataBy & "" & "N"
            If chkGroupDepositor.Checked Then sGroupDataBy = sGroupDataBy & "" & "Y" Else sGroupDataBy = sGroupDataBy & "" & "N"
            ocDeposit.GroupDataBy = sGroupDataBy

            moReportDataTable = ocDeposit.GetAllMaturities
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub
    'Purpose: To get the selected companies
    'Input: None
    'Output: Concatenated string of the selected companies
    Private Function GetSelectedCompanies() As String
        ' Returns an empty string when any company is allowed. Otherwise it joins the checked
        ' companies with commas, each value passed through QuotedString, so two checked items give
        ' QuotedString(A) & "," & QuotedString(B).
        Dim sSelectedCompanies As String = ""
        Dim lsteachCompany As Object

        If optSelectedCompanies.Checked = False Then
            Return sSelectedCompanies
        End If

        ' Each checked item is a bound row. Index 1 is the column FillCheckedListBox uses as
        ' DisplayMember, so the displayed text is what goes into the list, not the ValueMember in
        ' column 0.
        For Each lsteachCompany In lstCompanies.CheckedItems
            If sSelectedCompanies = "" Then
                sSelectedCompanies = mocGlobalGen.QuotedString(lsteachCompany(1), False)
            Else
                sSelectedCompanies = sSelectedCompanies & "," & mocGlobalGen.QuotedString(lsteachCompany(1), False)
            End If
        Next
        Return sSelectedCompanies
    End Function
    'Purpose: To get the selected depositors
    'Input: None
    'Output: Concatenated string of the selected depositors
    Private Function GetSelectedDepositors() As String
        ' Follows the same rule as GetSelectedCompanies: empty when any depositor is allowed,
        ' otherwise the quoted column-1 values of the checked rows joined with commas.
        Dim sSelectedDepositors As String = ""
        Dim lsteachDepositor As Object

        If optSelectedDepositors.Checked = False Then
            Return sSelectedDepositors
        End If

        For Each lsteachDepositor In lstDepositors.CheckedItems
            If sSelectedDepositors = "" Then
                sSelectedDepositors = mocGlobalGen.QuotedString(lsteachDepositor(1), False)
            Else
                sSelectedDepositors = sSelectedDepositors & "," & mocGlobalGen.QuotedString(lsteachDepositor(1), False)
            End If
        Next
        Return sSelectedDepositors
    End Function
    'Purpose: Get selected banks
    'Input: None
    'Output: selected banks as a concatenated string
    Private Function GetSelectedBanks() As String
        ' Empty when any bank is allowed, otherwise the checked banks' column-1 values, each
        ' quoted and joined with commas.
        Dim sSelectedBanks As String = ""
        Dim lsteachBank As Object

        If optInterestInSelectedBanks.Checked = False Then
            Return sSelectedBanks
        End If

        For Each lsteachBank In lstBanks.CheckedItems
            If sSelectedBanks = "" Then
                sSelectedBanks = mocGlobalGen.QuotedString(lsteachBank(1), False)
            Else
                sSelectedBanks = sSelectedBanks & "," & mocGlobalGen.QuotedString(lsteachBank(1), False)
            End If
        Next
        Return sSelectedBanks
    End Function
    'Purpose: Handles interest report functionality
    'Input : None
    'Output: None
    Private Sub HandleInterestReport()
        ' Fetches interest entries using the date, company, depositor and bank filters together
        ' with the period and data grouping codes, built exactly as in HandleMaurityReport.
        Dim ocDeposit As cDeposit = New cDeposit()
        Dim sGroupDataBy As String

        Try
            If dtFromDate.Checked = True Then
                ocDeposit.FromDateToGet = dtFromDate.Value.ToShortDateString()
            End If
            If dtToDate.Checked = True Then
                ocDeposit.ToDateToGet = dtToDate.Value.ToShortDateString()
            End If
            ocDeposit.CompaniesToGet = GetSelectedCompanies()
            ocDeposit.DepositorsToGet = GetSelectedDepositors()
            ocDeposit.BanksToGet = GetSelectedBanks()

            ocDeposit.GroupInterestBy = "N"

            If optGroupAnnually.Checked Then
                ocDeposit.GroupInterestBy = "A"
            ElseIf optGroupDaily.Checked Then
                ocDeposit.GroupInterestBy = "D"
            ElseIf optGroupQuarterly.Checked = True Then
                ocDeposit.GroupInterestBy = "Q"
            ElseIf optGrpMonthly.Checked = True Then
                ocDeposit.GroupInterestBy = "M"
            End If

            sGroupDataBy = "N"
            If chkGroupBank.Checked Then sGroupDataBy = "Y"
            If chkGroupCompany.Checked Then sGroupDataBy = sGroupDataBy & "" & "Y" Else sGroupDataBy = sGroupDataBy & "" & "N"
            If chkGroupDepositor.Checked Then sGroupDataBy = sGroupDataBy & "" & "Y" Else sGroupDataBy = sGroupDataBy & "" & "N"
            ocDeposit.GroupDataBy = sGroupDataBy
            ' Only in combined mode does this flag ask cDeposit to leave out the interest entries
            ' of cumulative FDs before the totals are merged with maturities.
            If miReportMode = ReportMode_Opt.Interest_And_Maturity Then
                ocDeposit.DoNotIncludeIntEntriesOfCumulativeFD = True
            End If
            moReportDataTable = ocDeposit.GetAllInterestEntries
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current result to an .XLS file in the application folder, named after the mode,
    ''' after removing internal columns. Nothing happens when the grid has no rows.
    ''' </summary>
    Private Sub btnExportData_Click(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles btnExportData.Click
        Dim sFileName As String
        Dim oExcelClass As cExcelClass
        Dim oExportTable As DataTable
        Try
            If grdReport.Rows.Count > 0 Then
                oExcelClass = New cExcelClass()
                ' Outside reconcile mode the export table is the same object the grid is bound to,
                ' so the column removals below also remove those columns from the grid.
                oExportTable = moReportDataTable
                If miReportMode = ReportMode_Opt.Interest Then
                    sFileName = Application.StartupPath & "\InterestDetails.XLS"
                    If optGroupNone.Checked Then moReportDataTable.Columns.Remove("DepositId")
                ElseIf miReportMode = ReportMode_Opt.Maturity Then
                    sFileName = Application.StartupPath & "\MaturityDetails.XLS"
                ElseIf miReportMode = ReportMode_Opt.PPF Then
                    moReportDataTable.Columns.Remove("PPFId")
                    moReportDataTable.Columns.Remove("DepositorId")
                    moReportDataTable.Columns.Remove("PPFOpeningBalDate")
                    moReportDataTable.Columns.Remove("PPFOpeningBalance")
                    sFileName = Application.StartupPath & "\PPFDetails.XLS"
                ElseIf miReportMode = ReportMode_Opt.Reconcile Then
                    sFileName = Application.StartupPath & "\ReconcileDetails.XLS"
                    ' Reconcile rows stay editable, so their save columns leave only a copy.
                    oExportTable = moReportDataTable.Copy()
                    oExportTable.Columns.Remove("DepositId")
                    oExportTable.Columns.Remove("RowStatus")
                ElseIf miReportMode = ReportMode_Opt.FDDetails Then
                    sFileName = Application.StartupPath & "\FDDetails.XLS"
                ElseIf miReportMode = ReportMode_Opt.Interest_And_Maturity Then
                    sFileName = Application.StartupPath & "\InterestMaturityDetails.XLS"
                End If

                Try
                    ' Deletes any earlier export with the same name. Any failure, such as the file
                    ' not existing, is ignored.
                    Kill(sFileName)
                Catch
                End Try
                ' Commits pending row changes in the report table before the export runs.
                moReportDataTable.AcceptChanges()
                oExcelClass.FastExport(sFileName, oExportTable, 0)
                oExcelClass = Nothing
                MsgBox("Created " & sFileName)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' In reconcile mode with unsaved edits (Save enabled), asks whether to save. Yes saves and
    ''' keeps the form open if saving fails, Cancel keeps it open, and No closes without saving.
    ''' </summary>
    Private Sub frmRptInterest_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sMessage As String = ""
        Dim eResponse As MsgBoxResult
        Try
            If miReportMode = ReportMode_Opt.Reconcile Then
                If btnSave.Enabled = True Then

                    sMessage = "Do you want to save the changes?"
                    eResponse = MsgBox(sMessage, MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Question + _
                    MsgBoxStyle.YesNoCancel)
                    If eResponse = MsgBoxResult.Yes Then
                        If SaveReconcileData() = True Then
                        Else
                            e.Cancel = True
                        End If
                    ElseIf eResponse = MsgBoxResult.Cancel Then
                        e.Cancel = True
                    Else
                    End If
                Else
                End If
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    Private Sub frmRptInterest_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Escape closes the form, which still goes through the unsaved-changes prompt in
        ' FormClosing.
        If e.KeyChar = Chr(Keys.Escape) Then Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the depositor list for every mode and the company and bank lists only for the modes
    ''' that use them, sets the title, then arranges the controls. The lists are filled first
    ''' because HandleReportModeUI calls ShowData straight away in the weekly and monthly modes.
    ''' </summary>
    Private Sub frmRptInterest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FillDepositor()
        Me.BackColor = frmMain.BackColor
        Me.Icon = frmMain.Icon

        If miReportMode = ReportMode_Opt.Interest Then
            FillCompanies()
            FillIntPayableToBanks()
            Me.Text = "Show Interest Details"
        ElseIf miReportMode = ReportMode_Opt.Maturity Then
            FillCompanies()
            Me.Text = "Show Maturity Details"
        ElseIf miReportMode = ReportMode_Opt.PPF Then
            Me.Text = "Show PPF Details"

        ElseIf miReportMode = ReportMode_Opt.Reconcile Then
            FillCompanies()
            FillIntPayableToBanks()
            Me.Text = "Reconcile Interest"
        ElseIf miReportMode = ReportMode_Opt.FDDetails Then
            FillCompanies()
            Me.Text = "Fixed Deposit Details"
        ElseIf miReportMode = ReportMode_Opt.Maturity_Weekly Then
            Me.Text = "Maturities in a week from Today"
        ElseIf miReportMode = ReportMode_Opt.Maturity_Monthly Then
            Me.Text = "Maturities in a Month from Today"
        ElseIf miReportMode = ReportMode_Opt.Interest_And_Maturity Then
            Me.Text = "Combine interest and maturity"
            FillCompanies()
            FillIntPayableToBanks()
        End If
        HandleReportModeUI()
    End Sub
    'Purpose: For specific options and cases turns off the uneccessary controls
    'Inputs: None
    'Output: None
    Private Sub HandleReportModeUI()
        ' Read-only is the default; only reconcile mode unlocks the grid for editing.
        grdReport.ReadOnly = True
        Select Case miReportMode
            Case ReportMode_Opt.PPF
                grpInterestBy.Visible = False
                grpData.Visible = False
                pnlBank.Visible = False
                pnlCompany.Visible = False

                ' PPF mode keeps only the depositor list and a to-date. The to-date label and
                ' picker move into the from-date's place, and the form and grid shrink to match.
                grpDate.Left = 150
                pnlDepositor.Left = 100
                btnClose.Left = 550
                btnExportData.Left = 250
                btnShowData.Left = 130
                Me.Width = 600
                grdReport.Width = 570

                lblFromDate.Visible = False
                dtFromDate.Visible = False
                Label1.Left = lblFromDate.Left
                dtToDate.Left = dtFromDate.Left
                grpDate.Width = 200

            Case ReportMode_Opt.Reconcile
                grpInterestBy.Visible = False
                grpData.Visible = False
                btnSave.Visible = True
                btnExportData.Left = 500
                btnShowData.Left = 400
                grdReport.ReadOnly = False
                grdReport.ReadOnly = False
            Case ReportMode_Opt.Maturity
                grpInterestBy.Text = "Group Maturity"
            Case ReportMode_Opt.Interest_And_Maturity
                grpInterestBy.Text = "Group Maturity And Interest"
                ' Hiding None and checking Annually means combined mode always runs with a period
                ' grouping.
                optGroupNone.Visible = False
                optGroupAnnually.Checked = True
                grpData.Visible = False
            Case ReportMode_Opt.FDDetails
                pnlBank.Visible = False
                grpInterestBy.Visible = False
                grpData.Visible = False
                btnExportData.Left = 400
                btnShowData.Left = 250
                grpDate.Left = 100
                grdReport.Width = 780
                Me.Width = 800
                btnClose.Left = 750
            Case ReportMode_Opt.Maturity_Weekly, ReportMode_Opt.Maturity_Monthly
                ' These modes show only the grid and Close. The grid moves to the top and Close
                ' sits just below it.
                grpDate.Visible = False
                pnlDepositor.Visible = False
                pnlCompany.Visible = False
                pnlBank.Visible = False
                grpInterestBy.Visible = False
                grpData.Visible = False
                btnShowData.Visible = False
                btnExportData.Visible = False

                grdReport.Top = 10
                btnClose.Top = grdReport.Top + grdReport.Height + 10
                Me.Height = 400
                ' Both dates are checked so both bounds are passed, running from today to seven
                ' days ahead (weekly) or one month ahead (monthly).
                dtFromDate.Checked = True
                dtToDate.Checked = True
                dtFromDate.Value = Now.Date
                If miReportMode = ReportMode_Opt.Maturity_Weekly Then
                    dtToDate.Value = Now.Date.AddDays(7)
                Else
                    dtToDate.Value = Now.Date.AddMonths(1)
                End If

                ' Runs during Load, so the hidden filter controls keep their initial states when
                ' ShowData reads them.
                ShowData()
        End Select


        Me.CenterToScreen()
    End Sub

    ''' <summary>
    ''' Loads depositors through cDepositor and binds them to the depositor list; when GetDepositors
    ''' returns False the list is not bound.
    ''' </summary>
    Private Sub FillDepositor()
        'Declare local variables here
        Dim ocDepositors As New cDepositor()
        Dim ocDatatable As DataTable = New DataTable()
        Dim ocDummyDatatable As DataTable = New DataTable()

        Try
            If ocDepositors.GetDepositors(True) Then
                ocDatatable = ocDepositors.Datatable_Depositors
                FillCheckedListBox(lstDepositors, ocDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ocDepositors = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Loads banks through cBank into the bank list; when GetBanks returns False the list is not
    ''' bound.
    ''' </summary>
    Private Sub FillIntPayableToBanks()
        'Declare local variables here
        Dim ocBanks As New cBank()
        Dim ocDatatable As DataTable = Nothing

        Try
            If ocBanks.GetBanks(True) Then
                ocDatatable = New DataTable()
                ocDatatable = ocBanks.Datatable_Banks
                FillCheckedListBox(lstBanks, ocDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ocBanks = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Loads companies through cCompany into the company list; when GetCompanies returns False the
    ''' list is not bound.
    ''' </summary>
    Private Sub FillCompanies()
        'Declare local variables here
        Dim ocCompanies As New cCompany()
        Dim ocDatatable As DataTable
        Try
            If ocCompanies.GetCompanies(True) Then
                ocDatatable = New DataTable()
                ocDatatable = ocCompanies.Datatable_Companies

                FillCheckedListBox(lstCompanies, ocDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ocCompanies = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Fills the given checked list box with the data table given
    ''' </summary>
    ''' <param name="oComboBox"></param>
    ''' <param name="oDatatable"></param>
    Private Sub FillCheckedListBox(ByRef oComboBox As CheckedListBox, _
    ByVal oDatatable As DataTable)
        ' Binds the table with column 1 as the shown text and column 0 as the value, so every
        ' source table must have those two columns first. mbDataLoading is True only while binding
        ' runs.
        Try
            mbDataLoading = True
            If Not oDatatable Is Nothing Then

                oComboBox.DataSource = oDatatable
                oComboBox.DisplayMember = oDatatable.Columns(1).ColumnName
                oComboBox.ValueMember = oDatatable.Columns(0).ColumnName

            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            mbDataLoading = False
            oDatatable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Choosing any depositor disables the list, clears its selection and calls ClearCheckedItems
    ''' on it. The grid is unbound so results from the old criteria disappear.
    ''' </summary>
    Private Sub optAnyDepositor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAnyDepositor.CheckedChanged
        If optAnyDepositor.Checked Then
            lstDepositors.Enabled = False
            lstDepositors.ClearSelected()
            ClearCheckedItems(lstDepositors)
        Else
            lstDepositors.Enabled = True
        End If
        grdReport.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for companies: the list is disabled and cleared when any company is allowed,
    ''' and the grid is unbound.
    ''' </summary>
    Private Sub optAnyCompany_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAnyCompany.CheckedChanged
        If optAnyCompany.Checked Then
            lstCompanies.Enabled = False
            lstCompanies.ClearSelected()
            ClearCheckedItems(lstCompanies)
        Else
            lstCompanies.Enabled = True
        End If
        grdReport.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for banks: the list is disabled and cleared when any bank is allowed, and the
    ''' grid is unbound.
    ''' </summary>
    Private Sub optInterestInAnyBank_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optInterestInAnyBank.CheckedChanged
        If optInterestInAnyBank.Checked = True Then
            lstBanks.Enabled = False
            lstBanks.ClearSelected()
            ClearCheckedItems(lstBanks)
        Else
            lstBanks.Enabled = True
        End If
        grdReport.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Choosing no period grouping disables and unchecks the bank, company and depositor grouping
    ''' boxes, so GroupDataBy is NNN whenever None is selected.
    ''' </summary>
    Private Sub optCompoundingNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGroupNone.CheckedChanged
        If optGroupNone.Checked Then
            grpData.Enabled = False
            chkGroupBank.Checked = False
            chkGroupCompany.Checked = False
            chkGroupDepositor.Checked = False
        Else
            grpData.Enabled = True
        End If
        grdReport.DataSource = Nothing
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveReconcileData()
    End Sub
    'Purpose: To save the reconcile data
    'Input : None
    'Output: Reconcile details for each of the FDs are updated 
    Private Function SaveReconcileData() As Boolean
        ' Validates every row flagged C in a first pass and stops at the first bad one, so nothing
        ' is written unless every changed row passes. A second pass then deletes or saves each
        ' flagged row and clears its flag. Returns False on any validation failure or exception,
        ' which keeps the form open when called from FormClosing.
        Dim i As Integer
        Dim dReconDt As Date
        Dim ocDeposit As cDeposit = New cDeposit()
        SaveReconcileData = True
        Try
            If miReportMode = ReportMode_Opt.Reconcile Then
                For i = 0 To grdReport.Rows.Count - 1
                    ' Only rows edited since the last save carry C in RowStatus.
                    If "" & grdReport.Item("RowStatus", i).Value = "C" Then
                        If "" & grdReport.Item("IntReconcileDate", i).Value = "" Then
                            ' An empty date becomes CDate(Nothing), the default date, whose OLE
                            ' value is 0.
                            dReconDt = CDate(Nothing)
                        Else
                            dReconDt = CDate(grdReport.Item("IntReconcileDate", i).Value)
                        End If
                        'Dates should be validated here
                        If ("" & grdReport.Item("IntReconcileDate", i).Value = "" And _
                        "" & grdReport.Item("ChequeNo", i).Value = "" And _
                        "" & grdReport.Item("WarrantNo", i).Value = "") And _
                        "" & grdReport.Item("IntReconcileAmt", i).Value = "" Then
                        ElseIf (dReconDt.ToOADate = 0 And "" & grdReport.Item("ChequeNo", i).Value.ToString = "" And _
                        "" & grdReport.Item("WarrantNo", i).Value.ToString = "") And "" & grdReport.Item("IntReconcileAmt", i).Value = "" Then
                            ' A row whose date converts to OLE date 0 and whose other three fields
                            ' are empty is skipped without further checks.
                            Continue For
                        Else
                            ' A missing date or amount clears the date, cheque and warrant cells,
                            ' shows a message and fails. The sign check fails only for a negative
                            ' amount, so zero passes.
                            If "" & grdReport.Item("IntReconcileDate", i).Value = "" Then
                                grdReport.Item("ChequeNo", i).Value = ""
                                grdReport.Item("WarrantNo", i).Value = ""
                                grdReport.Item("IntReconcileDate", i).Value = ""
                                MsgBox("Reconcilation Date  should be specified.")
                                SaveReconcileData = False
                            ElseIf "" & grdReport.Item("IntReconcileAmt", i).Value = "" Then
                                grdReport.Item("ChequeNo", i).Value = ""
                                grdReport.Item("WarrantNo", i).Value = ""
                                grdReport.Item("IntReconcileDate", i).Value = ""
                                MsgBox("Reconcilation Amount  should be > 0.")
                                SaveReconcileData = False
                            ElseIf mocGlobalGen.CSng1("" & grdReport.Item("IntReconcileAmt", i).Value) < 0 Then
                                MsgBox("Reconcilation Amount  should be > 0.")
                                SaveReconcileData = False
                            End If

                            If SaveReconcileData = True Then
                                If "" & grdReport.Item("IntReconcileDate", i).Value = "" Then
                                    MsgBox("Reconcilation date should not be blank.")
                                    SaveReconcileData = False
                                    GoTo ExitFunction
                                ElseIf Not IsDate(grdReport.Item("IntReconcileDate", i).Value) Then
                                    MsgBox("Not Valid Reconcilation Date.")
                                    SaveReconcileData = False
                                End If
                            End If

                            If SaveReconcileData = True Then
                                ' The reconcile date may not be earlier than the row's interest
                                ' date. The two cell values are compared late-bound, since Option
                                ' Strict is off.
                                If grdReport.Item("IntReconcileDate", i).Value < grdReport.Item("InterestDate", i).Value Then
                                    MsgBox("Reconcilation Date Should be >= Interest Date")
                                    SaveReconcileData = False
                                End If
                            End If
                        End If
                    End If
                    If SaveReconcileData = False Then
                        GoTo ExitFunction
                    End If
                Next i


                'Checking finished here and now new date will be stored.
                If SaveReconcileData = True Then
                    ' This pass runs only after every flagged row has passed validation.
                    For i = 0 To grdReport.Rows.Count - 1
                        If "" & grdReport.Item("RowStatus", i).Value = "C" Then
                            ' A flagged row with all four fields blank removes its reconciliation
                            ' record, identified by DepositId and InterestDate.
                            If "" & grdReport.Item("IntReconcileDate", i).Value = "" And _
                            "" & grdReport.Item("ChequeNo", i).Value = "" And _
                            "" & grdReport.Item("WarrantNo", i).Value = "" And _
                            "" & grdReport.Item("IntReconcileAmt", i).Value = "" Then
                                ocDeposit.DeleteInterestReconcilationInfo( _
                                CLng(grdReport.Item("DepositId", i).Value), _
                                CDate(grdReport.Item("InterestDate", i).Value))

                            Else
                                ' A blank amount is sent as 0 and a blank date as the default
                                ' date. Cheque and warrant are sent as text, empty when blank.
                                If "" & grdReport.Item("IntReconcileAmt", i).Value <> "" Then
                                    ocDeposit.Reconcile_Amount = CDbl(grdReport.Item("IntReconcileAmt", i).Value)
                                Else
                                    ocDeposit.Reconcile_Amount = 0
                                End If
                                If "" & grdReport.Item("IntReconcileDate", i).Value <> "" Then
                                    ocDeposit.Reconcile_Date = CDate(grdReport.Item("IntReconcileDate", i).Value)
                                Else
                                    ocDeposit.Reconcile_Date = CDate(Nothing)
                                End If
                                ocDeposit.Reconcile_cheque = "" & grdReport.Item("ChequeNo", i).Value
                                ocDeposit.Reconcile_Warrant = "" & grdReport.Item("WarrantNo", i).Value

                                ocDeposit.SaveInterestReconcilationInfo( _
                                CLng(grdReport.Item("DepositId", i).Value), _
                                CDate(grdReport.Item("InterestDate", i).Value))
                            End If
                            ' Clearing the flag means the row is not saved again by the next Save.
                            grdReport.Item("RowStatus", i).Value = ""
                        End If
                    Next i
                    ' Disabled only after the loop, because each flag reset above raises
                    ' CellValueChanged, which enables the button again.
                    btnSave.Enabled = False
                End If
            End If
ExitFunction:
        Catch ex As Exception
            mocException.HandleException(ex)
            SaveReconcileData = False
        End Try
    End Function

    Private Sub grdReport_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdReport.CellEndEdit

    End Sub

    Private Sub grdReport_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdReport.CellValidating


    End Sub

    ''' <summary>
    ''' Changing the period grouping unbinds the grid and hides the chart button until ShowData
    ''' decides again.
    ''' </summary>
    Private Sub optGrpMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGrpMonthly.CheckedChanged
        grdReport.DataSource = Nothing
        cmdShowChart.Visible = False
    End Sub

    Private Sub optGroupQuarterly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGroupQuarterly.CheckedChanged
        grdReport.DataSource = Nothing
        cmdShowChart.Visible = False
    End Sub

    Private Sub optGroupAnnually_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGroupAnnually.CheckedChanged
        grdReport.DataSource = Nothing
        cmdShowChart.Visible = False
    End Sub

    Private Sub optGroupDaily_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGroupDaily.CheckedChanged
        grdReport.DataSource = Nothing
        cmdShowChart.Visible = False
    End Sub

    ''' <summary>
    ''' Changing a data grouping box also unbinds the grid and hides the chart button, since these
    ''' boxes decide whether the chart is offered.
    ''' </summary>
    Private Sub chkGroupCompany_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGroupCompany.CheckedChanged
        grdReport.DataSource = Nothing
        cmdShowChart.Visible = False
    End Sub

    Private Sub chkGroupDepositor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGroupDepositor.CheckedChanged
        grdReport.DataSource = Nothing
        cmdShowChart.Visible = False
    End Sub

    Private Sub chkGroupBank_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGroupBank.CheckedChanged
        grdReport.DataSource = Nothing
        cmdShowChart.Visible = False
    End Sub

    'Purpose: Validates the data entered by the user
    'Input : None
    'Output: True for valid data, False for invalid
    Private Function ValidData() As Boolean
        ' Checks depositors, then companies, then banks. It shows one message for the first
        ' "selected" option with nothing checked and skips the later checks.
        ValidData = True

        If optSelectedDepositors.Checked = True Then
            If lstDepositors.CheckedItems.Count = 0 Then
                MsgBox("You should select atleast 1 depositor")
                ValidData = False
            End If
        End If

        If ValidData = True Then
            If optSelectedCompanies.Checked = True Then
                If lstCompanies.CheckedItems.Count = 0 Then
                    MsgBox("You should select atleast 1 Company")
                    ValidData = False
                End If
            End If
        End If

        If ValidData = True Then
            If optInterestInSelectedBanks.Checked = True Then
                If lstBanks.CheckedItems.Count = 0 Then
                    MsgBox("You should select atleast 1 Bank")
                    ValidData = False
                End If
            End If
        End If


    End Function

    ''' <summary>
    ''' Handling this event, even with an empty body, stops the grid from showing its default error
    ''' dialog for bad cell values.
    ''' </summary>
    Private Sub grdReport_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grdReport.DataError
        Try
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    Private Sub grdReport_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdReport.CellContentClick

    End Sub

    ''' <summary>
    ''' Any cell edit flags the current row with C and enables Save. When the RowStatus column or
    ''' current row is missing, the lookup throws and Save is still enabled.
    ''' </summary>
    Private Sub grdReport_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdReport.CellValueChanged
        Try
            grdReport.CurrentRow.Cells("RowStatus").Value = "C"
            btnSave.Enabled = True
        Catch ex As Exception
            btnSave.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Series names depend on the mode: one series for interest or maturity, three for combined
    ''' mode. The shared report table is passed as chart data, and the chart opens modally.
    ''' </summary>
    Private Sub cmdShowChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShowChart.Click
        If miReportMode = ReportMode_Opt.Interest_And_Maturity Then
            frmShowChart.SeriesName = "Maturity "
            frmShowChart.SeriesName1 = "Interest "
            frmShowChart.SeriesName2 = "Interest + Maturity "
        ElseIf miReportMode = ReportMode_Opt.Interest Then
            frmShowChart.SeriesName = "Interest "
        ElseIf miReportMode = ReportMode_Opt.Maturity Then
            frmShowChart.SeriesName = "Maturity "

        End If
        frmShowChart.ChartData = moReportDataTable
        frmShowChart.ShowDialog()
        ' Setting the default instance to Nothing makes the next chart request start with a new
        ' form.
        frmShowChart = Nothing
    End Sub
End Class
