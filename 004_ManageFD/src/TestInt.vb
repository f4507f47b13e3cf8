''' <summary>
''' Windows form for trying out the deposit interest calculation and the amount-rounding routine.
''' Button1 runs a fixed case, and Button2 builds one from the text boxes and shows the generated
''' entries in the grid. Each click creates its own cDeposit, so no deposit state carries between
''' clicks. The load handler fills the rounding list, and Button3 maps the selected text to a format
''' code for mGlobal.Round_Amount.
''' </summary>
Public Class TestInt

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim objFD As New cDeposit
        objFD.AnnualInterestRate = 9D
        objFD.DepositMonths = 60
        objFD.DepositStartDate = Date.Now
        objFD.DepositAmount = 10000
        objFD.InterestPayableFrequency = "C"
        objFD.InterestCompoundingFrequency = "A"
        ' The entries are computed but nothing here displays them.
        objFD.MakeInterestEntries()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim objFD As New cDeposit
        ' Rate and amount have no blank guard, so empty or non-numeric text makes CDbl throw.
        ' Blank months, years or days become 0 instead.
        objFD.AnnualInterestRate = CDbl(txtInterestRate.Text)
        objFD.DepositMonths = CInt(IIf(txtMonths.Text.Trim <> "", txtMonths.Text, 0))
        objFD.DepositYears = CDbl(IIf(txtYears.Text.Trim <> "", txtYears.Text, 0))
        objFD.DepositDays = CInt(IIf(txtDays.Text.Trim <> "", txtDays.Text, 0))
        objFD.DepositStartDate = CDate(dtFDStartDate.Text)
        objFD.DepositAmount = CDbl(txtDepositAmount.Text)
        objFD.InterestPayableFrequency = txtIntPayable.Text
        objFD.InterestCompoundingFrequency = txtCompounding.Text

        objFD.AutoCalcIntPayableDates = "A"
        ' Every input property is set before MakeInterestEntries runs, and the grid reads
        ' InterestEntries_DataTable only after the call.
        objFD.MakeInterestEntries()

        DataGridView1.DataSource = objFD.InterestEntries_DataTable

    End Sub

    Private Sub TestInt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbFormat.Items.Add("Default - No Rounding")
        cmbFormat.Items.Add("Ignore Decimals")
        cmbFormat.Items.Add("Up/Down Nearest 5 Paise")
        cmbFormat.Items.Add("Up/Down Nearest 50 paise")
        cmbFormat.Items.Add("Up/Down Nearest 10 Rupees")
        cmbFormat.Items.Add("Up/Down Nearest 5 Rupees")
    End Sub

    Private Sub cmbFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFormat.SelectedIndexChanged

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim rFormat As Integer
        ' With no selection SelectedItem is Nothing, which converts to an empty string and
        ' leaves rFormat at 0. Each Case string must match the text added in TestInt_Load exactly,
        ' including the lowercase "paise", or rFormat stays 0.
        Select Case Convert.ToString(cmbFormat.SelectedItem)
            Case "Default - No Rounding"
                rFormat = 0
            Case "Ignore Decimals"
                rFormat = 1
            Case "Up/Down Nearest 5 Paise"
                rFormat = 2
            Case "Up/Down Nearest 50 paise"
                rFormat = 3
            Case "Up/Down Nearest 10 Rupees"
                rFormat = 4
            Case "Up/Down Nearest 5 Rupees"
                rFormat = 5
        End Select

        ' Empty or non-numeric TextBox1 text makes CDbl throw before rounding.
        lblroundresult.Text = mGlobal.Round_Amount(CDbl(TextBox1.Text), rFormat)


    End Sub
End Class
