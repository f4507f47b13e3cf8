Imports System.IO
Imports System.Reflection
Imports ManageFD

Public Class DepositTests

    ''' <summary>
    ''' The shared setup is 10000 at 12% from 15 April 2024, compounded quarterly, with the term
    ''' given in months and the payout frequency passed in.
    ''' </summary>
    Private Shared Function NewDeposit(ByVal sPayable As String, ByVal iMonths As Integer) As cDeposit
        Dim oDeposit As New cDeposit
        oDeposit.AnnualInterestRate = 12
        oDeposit.DepositMonths = iMonths
        oDeposit.DepositStartDate = New Date(2024, 4, 15)
        oDeposit.DepositAmount = 10000
        oDeposit.InterestPayableFrequency = sPayable
        oDeposit.InterestCompoundingFrequency = "Q"
        Return oDeposit
    End Function

    <Fact>
    Public Sub DailyPayoutsForATermInMonths()
        Dim oDeposit As cDeposit = NewDeposit("D", 1)
        oDeposit.AutoCalcIntPayableDates = "A"
        oDeposit.MakeInterestEntries()
        ' Daily payout over one month, from 15 April to 15 May, gives one row for each of its 30
        ' days.
        Assert.Equal(30, oDeposit.InterestEntries_DataTable.Rows.Count)
    End Sub

    <Fact>
    Public Sub MonthEndScheduleEndsOnTheTermsEndDate()
        Dim oDeposit As cDeposit = NewDeposit("Q", 7)
        oDeposit.AutoCalcIntPayableDates = "M"
        oDeposit.MakeInterestEntries()
        Dim oRows As DataRowCollection = oDeposit.InterestEntries_DataTable.Rows
        ' With month-end dates and quarterly payout, the first date is 30 June, but the last is
        ' the term's end, 15 November 2024 (7 months on), not a month end.
        Assert.Equal(New Date(2024, 6, 30), oRows(0)("InterestDate"))
        Assert.Equal(New Date(2024, 11, 15), oRows(oRows.Count - 1)("InterestDate"))
    End Sub

    <Fact>
    Public Sub DepositInDaysGetsNetInterest()
        Dim oDeposit As cDeposit = NewDeposit("C", 0)
        oDeposit.DepositDays = 200
        oDeposit.AutoCalcIntPayableDates = "A"
        oDeposit.MakeInterestEntries()
        Dim oRow As DataRow = oDeposit.InterestEntries_DataTable.Rows(0)
        ' A 200 day term is expected to earn between 600 and 700, near 10000 × 12% × 200 / 365 ≈
        ' 657.5. With TDS never turned on, net equals gross.
        Assert.InRange(CDbl(oRow("GrossInterestAmount")), 600.0, 700.0)
        Assert.Equal(CDbl(oRow("GrossInterestAmount")), CDbl(oRow("NetInterestAmount")), 2)
    End Sub

    <Fact>
    Public Sub CumulativeTermByEndDateOrFractionalYears()
        Dim oDeposit As cDeposit = NewDeposit("C", 0)
        ' A term given by an end date one year out yields the same ≈1255 as a one-year term.
        oDeposit.DepositEndDate = New Date(2025, 4, 15)
        oDeposit.AutoCalcIntPayableDates = "A"
        oDeposit.MakeInterestEntries()
        Assert.InRange(CDbl(oDeposit.InterestEntries_DataTable.Rows(0)("GrossInterestAmount")), 1254.0, 1256.0)

        oDeposit = NewDeposit("C", 0)
        oDeposit.DepositYears = 1.5
        oDeposit.AutoCalcIntPayableDates = "A"
        oDeposit.MakeInterestEntries()
        ' A 1.5 year term from 15 April 2024 matures on 14 October 2025.
        Assert.Equal(New Date(2025, 10, 14), oDeposit.InterestEntries_DataTable.Rows(0)("InterestDate"))
    End Sub

    Private Shared Function FieldOf(ByVal oForm As Form, ByVal sName As String) As FieldInfo
        ' The lookup uses the form's runtime type, so it finds private fields declared on that
        ' form.
        Return oForm.GetType().GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    <Fact>
    Public Sub NewPpfEntryForgetsTheEntrySelectedBefore()
        UiThread.Run(
            Sub()
                gsDataBasePath = Path.Combine(Path.GetTempPath(), "nodb", "managefd.mdb")
                Using oCloser As New FormCloser(Nothing)
                    Using oForm As New frmPPFTran
                        oForm.Show()
                        ' Setting 7 mimics an entry that was selected before, and New must reset
                        ' the id to 0.
                        FieldOf(oForm, "mlPPFId").SetValue(oForm, 7L)
                        oForm.mnuNew.PerformClick()
                        Assert.Equal(0L, FieldOf(oForm, "mlPPFId").GetValue(oForm))
                    End Using
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ReopenKeepsTheMaturityTabAndOpensTheDeposit()
        UiThread.Run(
            Sub()
                gsDataBasePath = Path.Combine(Path.GetTempPath(), "nodb", "managefd.mdb")
                Using oCloser As New FormCloser(Nothing)
                    Using oForm As New frmFixedDeposit
                        ' The mode is set before Show. In ReopenFD mode the maturity tab stays and
                        ' the interest calculation tab is removed.
                        oForm.FdFormMode = FDMode_UI.ReopenFD
                        oForm.Show()
                        Assert.Contains(oForm.tabMaturity, oForm.TabControl1.TabPages.Cast(Of TabPage)())
                        Assert.DoesNotContain(oForm.tabCalcIntDetails, oForm.TabControl1.TabPages.Cast(Of TabPage)())
                        ' With renewal chosen, ticking close sets the status to "R", and unticking
                        ' it brings back "O".
                        oForm.optRenewFD.Checked = True
                        oForm.chkCloseFD.Checked = True
                        Assert.Equal("R", oForm.txtFdStatus.Text)
                        oForm.chkCloseFD.Checked = False
                        Assert.Equal("O", oForm.txtFdStatus.Text)
                    End Using
                End Using
            End Sub)
    End Sub
End Class
