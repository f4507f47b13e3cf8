Imports ManageFD

Public Class CalculationTests

    <Fact>
    Public Sub RoundingModes()
        ' Traced on 1234.5678: mode 0 leaves it as is, 1 drops the fraction (toward zero, so
        ' -1234.9 gives -1234), 2 gives a multiple of 0.05 (1234.55), 3 a multiple of 0.5
        ' (1234.5), 4 a multiple of 10 (1230, with 1235 going up to 1240), and 5 gives 1235.
        Assert.Equal(1234.5678, Round_Amount(1234.5678, 0))
        Assert.Equal(1234.0, Round_Amount(1234.5678, 1))
        Assert.Equal(1234.55, Round_Amount(1234.5678, 2), 6)
        Assert.Equal(1234.5, Round_Amount(1234.5678, 3))
        Assert.Equal(1230.0, Round_Amount(1234.5678, 4))
        Assert.Equal(1235.0, Round_Amount(1234.5678, 5))
        Assert.Equal(1240.0, Round_Amount(1235.0, 4))
        Assert.Equal(-1234.0, Round_Amount(-1234.9, 1))
    End Sub

    <Fact>
    Public Sub DatesAcrossMonthAndYearEnds()
        ' The financial year ends on 31 March: 31 March itself stays in that year, 1 April moves
        ' to the next March, and January belongs to the same year's March.
        Assert.Equal(New Date(2024, 3, 31), GetFinanicialYearEndDate(New Date(2024, 3, 31)))
        Assert.Equal(New Date(2025, 3, 31), GetFinanicialYearEndDate(New Date(2024, 4, 1)))
        Assert.Equal(New Date(2025, 3, 31), GetFinanicialYearEndDate(New Date(2025, 1, 15)))
        ' Month ends follow leap years, giving 29 February in 2024 and 28 February in 2023.
        Assert.Equal(New Date(2024, 2, 29), GetLastDate(2024, 2))
        Assert.Equal(New Date(2023, 2, 28), GetLastDate(2023, 2))
        Assert.Equal(New Date(2024, 12, 31), GetLastDate(2024, 12))
        ' From 30 November to 28 February counts as 3 months even though the days differ, and
        ' equal dates count as 0.
        Assert.Equal(3, GetNoOfMonths(New Date(2024, 11, 30), New Date(2025, 2, 28)))
        Assert.Equal(0, GetNoOfMonths(New Date(2024, 1, 31), New Date(2024, 1, 31)))
    End Sub

    <Fact>
    Public Sub QuartersAndBalanceDays()
        ' iDays starts at -1, so the asserts show the call writes it back.
        Dim iDays As Integer = -1
        ' From 15 April 2024 to 15 April 2025 is 4 whole quarters with 0 days left. From 1 January
        ' to 10 August is 2 quarters, up to 1 July, plus 30 + 10 = 40 days. From 1 January to 1
        ' February is no quarter and 31 days.
        Assert.Equal(4, GetNumberofQuartersAndBalanceDays(New Date(2024, 4, 15), New Date(2025, 4, 15), iDays))
        Assert.Equal(0, iDays)
        Assert.Equal(2, GetNumberofQuartersAndBalanceDays(New Date(2024, 1, 1), New Date(2024, 8, 10), iDays))
        Assert.Equal(40, iDays)
        Assert.Equal(0, GetNumberofQuartersAndBalanceDays(New Date(2024, 1, 1), New Date(2024, 2, 1), iDays))
        Assert.Equal(31, iDays)
    End Sub

    <Fact>
    Public Sub KeyFilters()
        Dim bPressed As Boolean
        ' Letters are refused. Arrow keys are allowed without setting the flag, Delete is allowed
        ' and sets it, and Ctrl+V and F5 are refused.
        Assert.False(IsKeyAllowed(New KeyEventArgs(Keys.A), bPressed))
        Assert.False(bPressed)
        Assert.True(IsKeyAllowed(New KeyEventArgs(Keys.Left), bPressed))
        Assert.False(bPressed)
        Assert.True(IsKeyAllowed(New KeyEventArgs(Keys.Delete), bPressed))
        Assert.True(bPressed)
        Assert.False(IsKeyAllowed(New KeyEventArgs(Keys.V Or Keys.Control), bPressed))
        Assert.False(IsKeyAllowed(New KeyEventArgs(Keys.F5), bPressed))
        ' The check gives True only for a "." typed into text that has no point yet; a second
        ' point, or a key other than ".", gives False.
        Assert.True(CheckSecondDecimalPoint("12", New KeyPressEventArgs("."c)))
        Assert.False(CheckSecondDecimalPoint("12.5", New KeyPressEventArgs("."c)))
        Assert.False(CheckSecondDecimalPoint("12", New KeyPressEventArgs("5"c)))
    End Sub

    ''' <summary>
    ''' The row carries the four Double columns that CalculatedInterestAmount fills in.
    ''' </summary>
    Private Shared Function NewInterestRow() As DataRow
        Dim dt As New DataTable
        For Each sColumn As String In New String() {"GrossInterestAmount", "NetInterestAmount", "TDSAmount", "TDSRate"}
            dt.Columns.Add(sColumn, GetType(Double))
        Next
        Return dt.NewRow()
    End Function

    ''' <summary>
    ''' The base case is 10000 at 8% from 1 April 2024; CompoundAfterMonths 0 is the simple interest
    ''' case traced below.
    ''' </summary>
    Private Shared Function NewCalculation(ByVal nCompoundAfterMonths As Double) As cCalcInterest
        Dim oCalc As New cCalcInterest
        oCalc.DepositStartDate = New Date(2024, 4, 1)
        oCalc.PrincipalAmount = 10000
        oCalc.AnnualInterestRate = 8
        oCalc.CompoundAfterMonths = nCompoundAfterMonths
        Return oCalc
    End Function

    <Fact>
    Public Sub InterestForPayableCompoundedAndRecurringDeposits()
        Dim oRow As DataRow = NewInterestRow()
        Dim oPayable As cCalcInterest = NewCalculation(0)
        oPayable.DepositYears = 1
        oPayable.DepositMonths = 6
        ' Simple interest for 1 year and 6 months is 10000 × 8% × 1.5 = 1200, and net equals gross
        ' since no TDS applies.
        Assert.Equal(1200.0, oPayable.CalculatedInterestAmount(oRow), 6)
        Assert.Equal(1200.0, CDbl(oRow("NetInterestAmount")), 6)
        oRow = NewInterestRow()
        oPayable = NewCalculation(0)
        oPayable.DepositYears = 1
        oPayable.IsRecurring = "Yes"
        ' With compounding at 0, a recurring deposit of 1 year gives the same 10000 × 8% = 800.
        Assert.Equal(800.0, oPayable.CalculatedInterestAmount(oRow), 6)

        oRow = NewInterestRow()
        Dim oYearly As cCalcInterest = NewCalculation(12)
        oYearly.DepositYears = 2
        ' Compounding yearly over 2 years gives 10000 × 1.08² − 10000 = 1664. For 18 months it
        ' gives 800 for the first year plus 10800 × 4% = 432 for the half year, a total of 1232.
        Assert.Equal(1664.0, oYearly.CalculatedInterestAmount(oRow), 2)
        Assert.Equal(1664.0, CDbl(oRow("GrossInterestAmount")), 2)
        oRow = NewInterestRow()
        oYearly = NewCalculation(12)
        oYearly.DepositMonths = 18
        Assert.Equal(1232.0, oYearly.CalculatedInterestAmount(oRow), 2)

        oRow = NewInterestRow()
        Dim oRecurring As cCalcInterest = NewCalculation(3)
        oRecurring.PrincipalAmount = 1000
        oRecurring.AnnualInterestRate = 12
        oRecurring.DepositMonths = 6
        oRecurring.IsRecurring = "Yes"
        ' A monthly 1000 at 12% for 6 months, compounded every 3 months, is expected to total
        ' 90.9.
        Assert.Equal(90.9, oRecurring.CalculatedInterestAmount(oRow), 6)
    End Sub

    <Fact>
    Public Sub TdsWithoutARateInForceTakesNothing()
        Dim oRow As DataRow = NewInterestRow()
        ' The database path points at a file that does not exist, so no TDS rate can be read; with
        ' TDS turned on, nothing is deducted and net stays 800.
        gsDataBasePath = IO.Path.Combine(IO.Path.GetTempPath(), "nodb", "managefd.mdb")
        Dim oCalc As cCalcInterest = NewCalculation(0)
        oCalc.DepositYears = 1
        oCalc.IsTDSDeducted = "Yes"
        Assert.Equal(800.0, oCalc.CalculatedInterestAmount(oRow), 6)
        Assert.Equal(0.0, CDbl(oRow("TDSAmount")))
        Assert.Equal(800.0, CDbl(oRow("NetInterestAmount")), 6)
    End Sub

    ''' <summary>
    ''' The schedule is 10000 at 12% for one year from 15 April 2024, compounded quarterly, with
    ''' payable dates worked out automatically ("A").
    ''' </summary>
    Private Shared Function Schedule(ByVal sPayable As String) As DataTable
        Dim oDeposit As New cDeposit
        oDeposit.AnnualInterestRate = 12
        oDeposit.DepositYears = 1
        oDeposit.DepositStartDate = New Date(2024, 4, 15)
        oDeposit.DepositAmount = 10000
        oDeposit.InterestPayableFrequency = sPayable
        oDeposit.InterestCompoundingFrequency = "Q"
        oDeposit.AutoCalcIntPayableDates = "A"
        oDeposit.MakeInterestEntries()
        Return oDeposit.InterestEntries_DataTable
    End Function

    <Fact>
    Public Sub InterestScheduleForMonthlyQuarterlyAndCumulativeDeposits()
        Dim dtMonthly As DataTable = Schedule("M")
        ' Monthly payout gives 12 rows of 10000 × 12% / 12 = 100, from 15 May 2024 to 15 April
        ' 2025.
        Assert.Equal(12, dtMonthly.Rows.Count)
        Assert.Equal(New Date(2024, 5, 15), dtMonthly.Rows(0)("InterestDate"))
        Assert.Equal(100.0, CDbl(dtMonthly.Rows(0)("GrossInterestAmount")), 2)
        Assert.Equal(New Date(2025, 4, 15), dtMonthly.Rows(11)("InterestDate"))

        Dim dtQuarterly As DataTable = Schedule("Q")
        Assert.Equal(4, dtQuarterly.Rows.Count)
        ' Quarterly payout gives 4 rows of 300, each starting where the previous one ended.
        For i As Integer = 0 To 3
            Assert.Equal(New Date(2024, 4, 15).AddMonths(3 * (i + 1)), dtQuarterly.Rows(i)("InterestDate"))
            Assert.Equal(New Date(2024, 4, 15).AddMonths(3 * i), dtQuarterly.Rows(i)("InterestStartDate"))
            Assert.Equal(300.0, CDbl(dtQuarterly.Rows(i)("GrossInterestAmount")), 2)
        Next

        Dim dtCumulative As DataTable = Schedule("C")
        Assert.Equal(1, dtCumulative.Rows.Count)
        Assert.Equal(New Date(2025, 4, 15), dtCumulative.Rows(0)("InterestDate"))
        ' Cumulative payout gives one row at maturity, close to 10000 × (1.03⁴ − 1) ≈ 1255.09.
        Assert.InRange(CDbl(dtCumulative.Rows(0)("GrossInterestAmount")), 1254.0, 1256.0)
    End Sub
End Class
