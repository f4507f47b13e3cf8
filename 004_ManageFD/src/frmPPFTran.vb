''' <summary>
''' Lets the user enter, edit or delete one PPF deposit or withdrawal for a depositor. Loading fills
''' the depositor list, and the transaction lookup loads a chosen non-interest entry and records its
''' id in mlPPFId, which SavePPFTran passes on with the entry. Key presses and depositor selection
''' set mbChangesMade; saving or loading an entry clears it, and closing checks it to offer a save.
''' mbDataLoading stops change tracking while the combo is bound, and every save runs ValidData
''' first.
''' </summary>
Public Class frmPPFTran

    Private mocGlobalGen As New BradeVik.cGlobalGen
    ''' <summary>
    ''' True only inside FillCombo, so SelectedIndexChanged events raised by binding the combo do
    ''' not mark the form as changed.
    ''' </summary>
    Private mbDataLoading As Boolean = False
    Private mocException As New BradeVik.cException

    ''' <summary>
    ''' Zero means no existing entry is selected. It is set from the lookup and reset by ClearScreen
    ''' and after a delete, and mnuDelete acts only when it is above zero.
    ''' </summary>
    Private mlPPFId As Long
    Private mbChangesMade As Boolean

    Private Sub frmPPFTran_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim ans As DialogResult
        Dim lsMessage As String = ""

        Try

            lsMessage = "Do you want to save the changes?"

            ' Yes saves and keeps the form open if the save fails, which includes a failed
            ' validation. No closes and discards the changes, and Cancel keeps the form open.
            If mbChangesMade = True Then

                ans = MessageBox.Show(lsMessage, mGlobal.gsMessageBox_Title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If ans = Windows.Forms.DialogResult.Yes Then
                    If SavePPFTran() = True Then
                        'Everything saved
                    Else
                        e.Cancel = True
                    End If
                ElseIf ans = Windows.Forms.DialogResult.No Then

                ElseIf ans = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            Else
                'No Changes to be saved.
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub frmPPFTran_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Escape is checked before the flag is set, so closing with Escape alone does not count as
        ' a change; any other key marks the form changed.
        If e.KeyChar = Chr(Keys.Escape) Then
            Me.Close()
            Exit Sub
        End If
        mbChangesMade = True
    End Sub

    Private Sub frmPPFTran_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        FillDepositor()

        Me.BackColor = frmMain.BackColor
        Me.Icon = frmMain.Icon

    End Sub

    Private Sub FillDepositor()
        Dim ocDepositor As New cDepositor
        Dim odt As New Data.DataTable
        Dim odtAccountType As New Data.DataTable

        Try

            If ocDepositor.GetDepositors(True) = True Then

                odt = ocDepositor.Datatable_Depositors

                ' The depositor table's first column supplies the combo values and its second the
                ' displayed names, as FillCombo expects.
                FillCombo(cmbFirstHolder, odt)

            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ocDepositor = Nothing
        End Try

    End Sub

    Private Sub FillCombo(ByRef oComboBox As System.Windows.Forms.ComboBox, ByVal oDatatable As System.Data.DataTable)
        Try
            mbDataLoading = True

            If oDatatable IsNot Nothing Then

                ' A table with fewer than two columns makes the column lookups throw, and the
                ' exception goes to HandleException.
                oComboBox.DataSource = oDatatable
                oComboBox.DisplayMember = oDatatable.Columns(1).ColumnName
                oComboBox.ValueMember = oDatatable.Columns(0).ColumnName
                oComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                ' Starts with no depositor chosen, so ValidData rejects a save until the user
                ' picks one.
                oComboBox.SelectedIndex = -1

            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' Runs even after an exception, so change tracking is never left switched off.
            mbDataLoading = False
            oDatatable = Nothing
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' The result is ignored here; ValidData and the save report problems themselves.
        SavePPFTran()
    End Sub

    Private Function ValidData() As Boolean
        Dim bDataValid As Boolean
        Dim ocDepositor As cDepositor
        Dim ocPPF As cPPF

        bDataValid = True

        ' Each later check runs only while bDataValid is still True, so only the first failure is
        ' shown; no depositor with amount 0 shows just "Select Depositor".
        If cmbFirstHolder.SelectedIndex < 0 Then
            MsgBox("Select Depositor")
            bDataValid = False
        End If


        If bDataValid = True And mocGlobalGen.CLng1(txtDepositAmount.Text) <= 0 Then
            MsgBox("Transaction Amount should be > 0")
            bDataValid = False
        End If


        If bDataValid = True Then

            ocDepositor = New cDepositor

            ocDepositor.DepositorIdToGet = cmbFirstHolder.SelectedValue
            If ocDepositor.GetDepositors(False) = True Then

                ' A null or empty opening balance date skips this check. Otherwise the transaction
                ' date must be strictly later, so a transaction dated the same day as the opening
                ' balance is rejected.
                If ocDepositor.Datatable_Depositors.Rows(0)("PPFOpeningBalDate") IsNot Nothing Then
                    If ocDepositor.Datatable_Depositors.Rows(0)("PPFOpeningBalDate").ToString <> "" Then
                        If ocDepositor.Datatable_Depositors.Rows(0)("PPFOpeningBalDate") >= dtTransactionDate.Value Then
                            MsgBox("Trans Date should be > Op Bal Date")
                            bDataValid = False
                        End If
                    End If
                End If

            End If

            ocDepositor = Nothing

        End If


        If bDataValid = True Then

            ocPPF = New cPPF

            ' A rate of 0 is taken to mean that no rate covers the transaction date.
            If ocPPF.GetPPFRate(dtTransactionDate.Value) = 0 Then
                MsgBox("PPF Rate not defined for specified date")
                bDataValid = False
            End If

            ocPPF = Nothing
        End If


        ValidData = bDataValid

    End Function

    Private Function SavePPFTran() As Boolean
        Dim ocPPF As New cPPF
        Dim bSaved As Boolean = False

        Try

            If Me.ValidData() = False Then
                Exit Function
            End If

            ' Both id properties get mlPPFId, which is 0 when no entry was loaded from the lookup.
            ocPPF.PPFIdToGet = mlPPFId
            ocPPF.PPFId = mlPPFId

            ocPPF.DepositorId = cmbFirstHolder.SelectedValue
            ocPPF.DepositorIdToGet = cmbFirstHolder.SelectedValue
            ocPPF.TranAmount = txtDepositAmount.Text

            ' Withdraw is the only other option, so anything not marked Deposit is stored as "W".
            If optDeposit.Checked = True Then
                ocPPF.TranType = "D"
            Else
                ocPPF.TranType = "W"
            End If

            ocPPF.TranDate = dtTransactionDate.Value

            bSaved = ocPPF.SavePPFEntry()

            ' After a successful save, Save stays disabled until the depositor selection changes
            ' or an entry is loaded again.
            If bSaved = True Then
                btnSelectTransaction.Enabled = True
                btnSave.Enabled = False
                mbChangesMade = False
            End If


        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

        Return bSaved

    End Function

    Private Sub btnSelectTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectTransaction.Click
        Dim ocPPF As cPPF
        Dim ochkLookup As BradeVik.cLookup = New BradeVik.cLookup
        Dim ods As New DataSet
        Dim odt As New DataTable

        Try

            ocPPF = New cPPF
            ' The lookup list is fetched with ExcludeInterest set, and the chosen entry is then
            ' read again by id on the same object.
            ocPPF.ExcludeInterest = True
            ocPPF.GetPPFEntries(True)
            odt = ocPPF.Datatable_PPF

            ods.Tables.Add(odt)

            ochkLookup.Caption = "Select PPF Transaction"
            ochkLookup.AllowMultiSelect = False
            ' These columns are hidden from the user but stay in the selected row, so PPFId can
            ' still be read below.
            ochkLookup.HiddenColumnName(0) = "PPFId"
            ochkLookup.HiddenColumnName(1) = "DepositorId"
            ochkLookup.HiddenColumnName(2) = "PPFOpeningBalance"
            ochkLookup.HiddenColumnName(3) = "PPFOpeningBalDate"
            ochkLookup.HiddenColumnName(4) = "ClosingBalance"
            ochkLookup.DataSet = ods

            If ochkLookup.ShowLookup = True Then

                If ochkLookup.SelectedDataSet IsNot Nothing Then
                    ' Prefixing "" turns a DBNull value into a string before CLng1 converts it.
                    mlPPFId = mocGlobalGen.CLng1("" & ochkLookup.SelectedDataSet.Tables(0).Rows(0)("ppfid"))

                    ocPPF.PPFIdToGet = mlPPFId
                    ocPPF.GetPPFEntries(False)
                    odt = ocPPF.Datatable_PPF

                    txtDepositAmount.Text = odt.Rows(0)("Amount")

                    If odt.Rows(0)("TransType") = "D" Then
                        optDeposit.Checked = True
                    Else
                        optWithdraw.Checked = True
                    End If

                    dtTransactionDate.Text = odt.Rows(0)("TransDate")
                    ' Setting SelectedValue raises SelectedIndexChanged, which sets mbChangesMade
                    ' because mbDataLoading is False. The flag is therefore reset only after every
                    ' field has been filled.
                    cmbFirstHolder.SelectedValue = mocGlobalGen.CLng1("" & odt.Rows(0)("DepositorId"))

                    btnSave.Enabled = True
                    mnuDelete.Enabled = True
                    mbChangesMade = False
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        Me.ClearScreen()
    End Sub

    Private Sub cmbFirstHolder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFirstHolder.SelectedIndexChanged
        ' Clearing the selection, as ClearScreen does, neither enables Save nor marks the form
        ' changed.
        If cmbFirstHolder.SelectedIndex < 0 Then
        Else
            If mbDataLoading = True Then
            Else
                btnSave.Enabled = True
                mbChangesMade = True
            End If
        End If
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim ocPPF As cPPF

        If mlPPFId > 0 Then

            ' The entry is deleted only after the user confirms.
            If MsgBox("Are you sure you want to delete entry. If you delete entry you should recalculate PPF Interest.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                ocPPF = New cPPF

                ocPPF.DeletePPFEntry(mlPPFId)

                ' After a delete the id is cleared, so a later save cannot point at the deleted
                ' entry.
                mlPPFId = 0
                Me.ClearScreen()

                ocPPF = Nothing
            End If
        End If
    End Sub

    Private Sub ClearScreen()

        ' A new or cancelled entry must not save over the one selected before.
        mlPPFId = 0
        txtDepositAmount.Text = ""
        ' Resets the date to today with no time part.
        dtTransactionDate.Value = Now.Date
        cmbFirstHolder.SelectedIndex = -1

        optDeposit.Checked = True

        btnSave.Enabled = False
        mnuDelete.Enabled = False

    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.ClearScreen()
        ' Cancel also makes the lookup available again, for example after a save has just enabled
        ' it.
        btnSelectTransaction.Enabled = True
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

    End Sub
End Class
