' Runs one of two interest calculations for a depositor picked from a combo box, up to 31 March of
' the chosen date's year. The mode comes from CalcMode: "P" runs the PPF calculation and "A" runs
' the accrued-interest calculation. Load fills the depositor list and resizes the form for mode
' "A". Save runs the chosen calculation, and in mode "A" it shows the result in the grid. Export
' writes the accrued-interest table held by mocDeposit to an XLS file.
Imports BradeVik

Public Class frmCalcInterest
    Private mocGlobalGen As New BradeVik.cGlobalGen()
    Private mbDataLoading As Boolean = False
    Private mocException As New BradeVik.cException()
    ''' <summary>
    ''' Save only acts on "P" or "A"; any other value runs no calculation but still shows the
    ''' completion message.
    ''' </summary>
    Private msCalcMode As String
    ''' <summary>
    ''' Keeps the object from the last accrued calculation so export can read the same table again.
    ''' </summary>
    Private mocDeposit As cDeposit

    ''' <summary>
    ''' Must be set before the form loads, because Load reads it to pick the title and height.
    ''' </summary>
    Public WriteOnly Property CalcMode() As String
        Set(ByVal value As String)
            msCalcMode = value
        End Set
    End Property


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim ocPPF As New cPPF()
        If cmbFirstHolder.SelectedIndex >= 0 Then
            Dim dCalcDate As Date = dtTransactionDate.Value()
            ' The end date is always 31 March of the chosen date's calendar year: 15 Aug 2023
            ' gives 31 Mar 2023, and 10 Feb 2024 gives 31 Mar 2024.
            Dim dCalcUpto As Date = New Date(dCalcDate.Year, 3, 31)
            If msCalcMode = "P" Then
                ' A rate of 0 counts as no rate, so nothing is calculated.
                If ocPPF.GetPPFRate(dCalcUpto) = 0 Then
                    MsgBox("PPF Rate not defined for specified date. Cannot calculate.")
                    Return
                End If
                ' The depositor id has to be assigned before CalculatePPFInterest is called.
                ocPPF.DepositorIdToGet = cmbFirstHolder.SelectedValue
                ocPPF.CalculatePPFInterest(dCalcUpto)
            ElseIf msCalcMode = "A" Then
                mocDeposit = New cDeposit()
                ' The grid is replaced only when the calculation returns True; the four formatted
                ' columns must exist in the returned table.
                If mocDeposit.CalculateAccruedInterest(dCalcUpto, cmbFirstHolder.SelectedValue) Then
                    grdReport.DataSource = mocDeposit.AccruedInterest_DataTable()
                    grdReport.Columns("NetInterestAmount").DefaultCellStyle.Format = "#0.00"
                    grdReport.Columns("NetInterestAmount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                    grdReport.Columns("DepositAmount").DefaultCellStyle.Format = "#0.00"
                    grdReport.Columns("DepositAmount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                    grdReport.Columns("TDSAmount").DefaultCellStyle.Format = "#0.00"
                    grdReport.Columns("TDSAmount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                    grdReport.Columns("InterestRate").DefaultCellStyle.Format = "#0.00"
                    grdReport.Columns("InterestRate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                End If

            End If

            ' Shown after either mode, even when the accrued calculation returned False.
            MsgBox("Caclulation complete")

        End If
    End Sub

    Private Sub frmPPFInterest_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Asc(e.KeyChar) = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmPPFInterest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FillDepositor()

        ' Only mode "A" changes the size and title; mode "P" keeps the designer defaults.
        If msCalcMode = "A" Then
            Me.Height = 472
            Me.Text = "Compute Accrued Interest"
        End If
        Me.CenterToScreen()
        ' The colour and icon are copied from the main form so both windows look alike.
        Me.BackColor = frmMain.BackColor
        Me.Icon = frmMain.Icon
    End Sub

    Private Sub FillDepositor()
        Dim oDepositor As New cDepositor()
        Dim dtDp As New DataTable()
        Dim dtTemp As New DataTable
        Try
            ' The combo is bound only when GetDepositors reports success; exceptions go to the
            ' shared handler.
            If oDepositor.GetDepositors(True) Then
                dtDp = oDepositor.Datatable_Depositors()
                Me.FillCombo(cmbFirstHolder, dtDp)
            End If
        Catch ex As Exception
            Me.mocException.HandleException(ex)
        Finally
            oDepositor = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Fill Depositor list in combo.
    ''' </summary>
    ''' <param name="oComboBox"></param>
    ''' <param name="oDatatable"></param>
    ''' <remarks></remarks>
    Private Sub FillCombo(ByRef oComboBox As ComboBox, ByVal oDatatable As DataTable)
        Try
            ' The flag stays set while the combo is bound, and Finally clears it even if binding
            ' throws.
            Me.mbDataLoading = True
            If Not oDatatable Is Nothing Then
                oComboBox.DataSource = oDatatable
                ' Column 1 is shown and column 0 is the value, so the table needs at least two
                ' columns in that order.
                oComboBox.DisplayMember = oDatatable.Columns(1).ColumnName
                oComboBox.ValueMember = oDatatable.Columns(0).ColumnName
                oComboBox.DropDownStyle = ComboBoxStyle.DropDownList
                ' No depositor starts selected, so Save does nothing until the user picks one.
                oComboBox.SelectedIndex = -1
            End If
        Catch ex As Exception
            Me.mocException.HandleException(ex)
        Finally
            Me.mbDataLoading = False
            oDatatable = Nothing
        End Try
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    Private Sub cmbFirstHolder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFirstHolder.SelectedIndexChanged

    End Sub

    Private Sub lblTranDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTranDate.Click

    End Sub

    Private Sub dtTransactionDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtTransactionDate.ValueChanged

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

    End Sub
    Private Sub btnExportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportData.Click
        Try
            If grdReport.Rows.Count > 0 Then
                Dim ocExcel As New BradeVik.cExcelClass()
                ' A fixed name in the startup folder; Kill deletes the earlier file, and its error
                ' is ignored so a missing file does not stop the export.
                Dim sFileName As String = Application.StartupPath & "\" & "AccruedInterest.XLS"
                Try
                    Kill(sFileName)
                Catch
                End Try

                ' Exports the table from the last accrued calculation, not the grid's cells.
                ocExcel.FastExport(sFileName, mocDeposit.AccruedInterest_DataTable(), 0)

                ocExcel = Nothing
                MsgBox("Created " & sFileName)
            End If
        Catch ex As Exception
            Me.mocException.HandleException(ex)
        End Try
    End Sub
End Class
