''' <summary>
''' Computes the interest earned on a deposit and returns it as a Double. It also writes gross
''' interest, tax deducted at source and net interest into columns of a caller's DataRow. A caller
''' sets the amount, percentage rate, start date, term, compounding period and the two "Yes"/"No"
''' flags through the properties, then calls one of two methods. CalculatedInterestAmount takes the
''' term from years, months and days together. CalculateDaysbasedInterest uses the day count alone
''' and accrues interest day by day. Most paths add onto totals already in the row, and both methods
''' turn the stored rate into a fraction in place, so the rate must be set again as a percentage
''' before each call.
''' </summary>
Public Class cCalcInterest

    Dim mnPrincipalAmount As Double
    Dim mnAnnualInterestRate As Double
    ''' <summary>
    ''' Selects the calculation. 0 gives simple interest over the whole term, 12 gives yearly
    ''' compounding, and any other value is the number of months in each compounding period.
    ''' </summary>
    Dim mnCompoundAfterMonths As Double = 0
    Dim miNoOfDays As Integer
    Dim miNoOfMonths As Integer
    Dim mnNoOfYears As Double
    ''' <summary>
    ''' Only the exact string "Yes" makes the deposit recurring, so that each compounding period
    ''' adds another instalment of the principal. Any other value means a single deposit.
    ''' </summary>
    Dim msIsRecurring As String = "No"
    Dim mdtDepositStartDate As Date
    ''' <summary>
    ''' Only the exact string "Yes" makes the methods compute TDS and write TDSAmount and TDSRate
    ''' into the row.
    ''' </summary>
    Dim msIsTDSDeducted As String = "No"
    ''' <summary>
    ''' Used to read the row's running totals back as numbers before adding to them.
    ''' </summary>
    Dim moGlobalGen As New BradeVik.cGlobalGen

    Public Property DepositStartDate() As Date
        Get
            Return mdtDepositStartDate
        End Get
        Set(ByVal Value As Date)
            mdtDepositStartDate = Value
        End Set
    End Property

    Public Property PrincipalAmount() As Double
        Get
            Return mnPrincipalAmount
        End Get
        Set(ByVal Value As Double)
            mnPrincipalAmount = Value
        End Set
    End Property

    Public Property AnnualInterestRate() As Double
        Get
            Return mnAnnualInterestRate
        End Get
        Set(ByVal Value As Double)
            mnAnnualInterestRate = Value
        End Set
    End Property

    Public Property CompoundAfterMonths() As Double
        Get
            Return mnCompoundAfterMonths
        End Get
        Set(ByVal Value As Double)
            mnCompoundAfterMonths = Value
        End Set
    End Property

    ''' <summary>
    ''' CalculateDaysbasedInterest reads this count alone. CalculatedInterestAmount adds it to the
    ''' years and months as a fraction of 365.
    ''' </summary>
    Public Property DepositDays() As Integer
        Get
            Return miNoOfDays
        End Get
        Set(ByVal Value As Integer)
            miNoOfDays = Value
        End Set
    End Property

    Public Property DepositMonths() As Integer
        Get
            Return miNoOfMonths
        End Get
        Set(ByVal Value As Integer)
            miNoOfMonths = Value
        End Set
    End Property

    Public Property DepositYears() As Double
        Get
            Return mnNoOfYears
        End Get
        Set(ByVal Value As Double)
            mnNoOfYears = Value
        End Set
    End Property

    Public Property IsRecurring() As String
        Get
            Return msIsRecurring
        End Get
        Set(ByVal Value As String)
            msIsRecurring = Value
        End Set
    End Property

    Public Property IsTDSDeducted() As String
        Get
            Return msIsTDSDeducted
        End Get
        Set(ByVal Value As String)
            msIsTDSDeducted = Value
        End Set
    End Property

    Public Function CalculatedInterestAmount(ByRef orow As DataRow) _
                                              As Double

        Dim tmpPrincipalAmount As Double
        Dim Principal_Amount As Double
        Dim tmpDeposit_Start_Date As Date
        Dim tmpCompounding_Date As Date
        Dim tmpNoOfDays As Integer
        Dim lnCompounding_Days As Double
        Dim No_Of_Days As Integer
        Dim temp_principalAmount As Double
        Dim Deposit_year As Double
        Dim tmplnInterestsAmount As Double
        Dim lnInterestAmount As Double = 0
        Dim lnNoOfMonths As Integer = 1
        Dim PerdayInerest As Double
        Dim totalInterest As Double
        Dim TDSAmount As Double
        Dim RecurAmount As Double
        Dim GrossInterest As Double
        Dim NetInterest As Double
        Dim lnTemp As Integer
        Dim tmpTDSRate As Double

        '-------------- Set values and initialize variables --------------------

        Principal_Amount = mnPrincipalAmount
        ' Term in years from all three parts. For example, 1 year, 6 months and 73 days gives 1 +
        ' 0.5 + 0.2 = 1.7.
        Deposit_year = mnNoOfYears + (miNoOfMonths) / 12
        Deposit_year = Deposit_year + (miNoOfDays) / 365
        tmpDeposit_Start_Date = mdtDepositStartDate
        ' Interest pertains to Bank deposits and not Loan dposits
        mnAnnualInterestRate = mnAnnualInterestRate / 100

        '--------------- Calculate Interest ---------------------------------

        If Deposit_year <> 0 Then
            ' With no compounding period the interest is simple. For example, 10000 at 8% for 1.5
            ' years gives 10000 × 0.08 × 1.5 = 1200, written as both gross and net.
            If mnCompoundAfterMonths = 0 Then '--Quarterly Interest
                lnInterestAmount = mnPrincipalAmount * mnAnnualInterestRate * Deposit_year
                Principal_Amount = Principal_Amount + lnInterestAmount

                orow("GrossInterestAmount") = lnInterestAmount

                orow("NetInterestAmount") = lnInterestAmount

                If msIsTDSDeducted = "Yes" Then
                    tmpTDSRate = mGlobal.GetTDSRate(tmpDeposit_Start_Date)
                    tmplnInterestsAmount = lnInterestAmount * tmpTDSRate / 100
                    orow("TDSAmount") = moGlobalGen.CSng1(orow("TDSAmount")) + tmplnInterestsAmount
                    orow("TDSRate") = tmpTDSRate
                    ' Net is reduced by the whole TDSAmount column, which includes any amount the
                    ' row held before this call.
                    orow("NetInterestAmount") = (orow("NetInterestAmount") - orow("TDSAmount"))
                End If

            ElseIf mnCompoundAfterMonths = 12 Then '--Yearly Interest
                ' A part year left at the end earns its part of a year's interest, so a term of
                ' 2.5 runs three times, the last for half a year.
                For i As Double = 1 To Math.Ceiling(Deposit_year)
                    ' Each pass earns on the balance left after the earlier years. For example,
                    ' 10000 at 8% for 2 years without TDS earns 800, then 864, leaving 11664.
                    lnInterestAmount = Principal_Amount * mnAnnualInterestRate * Math.Min(1, Deposit_year - i + 1)
                    Principal_Amount = Principal_Amount + lnInterestAmount
                    orow("GrossInterestAmount") = lnInterestAmount + moGlobalGen.CSng1(orow("GrossInterestAmount"))
                    If msIsTDSDeducted = "Yes" Then
                        tmpTDSRate = mGlobal.GetTDSRate(tmpDeposit_Start_Date)
                        tmplnInterestsAmount = lnInterestAmount * tmpTDSRate / 100
                        orow("TDSAmount") = moGlobalGen.CSng1(orow("TDSAmount")) + tmplnInterestsAmount
                        orow("TDSRate") = tmpTDSRate
                        orow("NetInterestAmount") = moGlobalGen.CSng1(orow("NetInterestAmount")) + lnInterestAmount - tmplnInterestsAmount
                        ' With TDS the tax leaves the balance, so the next year earns only on the
                        ' net amount.
                        Principal_Amount = Principal_Amount - tmplnInterestsAmount
                    Else
                        ' Without TDS the net total simply mirrors the running gross total.
                        orow("NetInterestAmount") = orow("GrossInterestAmount")
                    End If
                Next
                ' The result is the balance's growth over the whole term.
                lnInterestAmount = Principal_Amount - mnPrincipalAmount
            Else                      '--Monthly Interest
                ' Whole compounding periods run while more than one period's length of the term
                ' remains. The last, possibly short, stretch is left to the simple-interest step
                ' after the loop. With 3-month periods and a 1-year term, the loop runs three
                ' times and leaves 0.25 of a year.
                While Deposit_year > (mnCompoundAfterMonths / 12)
                    tmpCompounding_Date = tmpDeposit_Start_Date.AddMonths(mnCompoundAfterMonths)
                    ' A term with no whole years but some days uses the actual calendar days in
                    ' the period, each at 1/365 of the yearly interest. For example, 1 January to
                    ' 1 April in a non-leap year is 90 days. Otherwise each period earns a flat
                    ' share, such as 10000 × 0.08 / 12 × 3 = 200.
                    If mnNoOfYears = 0 And miNoOfDays > 0 Then
                        tmpNoOfDays = tmpCompounding_Date.ToOADate - tmpDeposit_Start_Date.ToOADate
                        totalInterest = mGlobal.Round_Amount(Principal_Amount * mnAnnualInterestRate, 5)
                        PerdayInerest = totalInterest / 365
                        lnInterestAmount = PerdayInerest * tmpNoOfDays
                        lnInterestAmount = mGlobal.Round_Amount(lnInterestAmount, 6) 'mdelta1255
                        lnInterestAmount = lnInterestAmount
                    Else
                        lnInterestAmount = Principal_Amount * mnAnnualInterestRate / 12 * mnCompoundAfterMonths
                    End If
                    '==delta1255
                    Deposit_year = Deposit_year - (mnCompoundAfterMonths / 12)   'Nos of years
                    ' The start date moves forward one period, so the next pass's day count and
                    ' TDS rate date refer to the following period.
                    tmpDeposit_Start_Date = tmpDeposit_Start_Date.AddMonths(mnCompoundAfterMonths)

                    If msIsTDSDeducted = "Yes" Then
                        tmpTDSRate = mGlobal.GetTDSRate(tmpDeposit_Start_Date)
                        tmplnInterestsAmount = lnInterestAmount * tmpTDSRate / 100
                        orow("TDSAmount") = moGlobalGen.CSng1(orow("TDSAmount")) + tmplnInterestsAmount
                        orow("GrossInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) + lnInterestAmount
                        ' TDS is removed before the interest joins the balance, so later periods
                        ' compound only on net interest.
                        lnInterestAmount = lnInterestAmount - tmplnInterestsAmount
                        orow("TDSRate") = tmpTDSRate
                        orow("NetInterestAmount") = moGlobalGen.CSng1(orow("NetInterestAmount")) + lnInterestAmount
                    Else
                        orow("GrossInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) + lnInterestAmount
                        orow("NetInterestAmount") = orow("GrossInterestAmount")
                    End If
                    Principal_Amount = Principal_Amount + lnInterestAmount
                    ' Each period adds a further principal instalment. lnNoOfMonths counts
                    ' instalments, starting at 1 for the first deposit.
                    If msIsRecurring = "Yes" Then
                        Principal_Amount = Principal_Amount + mnPrincipalAmount
                    End If
                    Principal_Amount = mGlobal.Round_Amount(Principal_Amount, 0)
                    lnNoOfMonths = lnNoOfMonths + 1
                End While
                ' The remaining fraction of a year, at most one period long, earns simple interest
                ' on the compounded balance.
                lnInterestAmount = Principal_Amount * mnAnnualInterestRate * Deposit_year
                lnInterestAmount = mGlobal.Round_Amount(lnInterestAmount, 2)
                If msIsTDSDeducted = "Yes" Then
                    ' The TDS rate for this tail is looked up one period past the last date the
                    ' loop reached.
                    tmpDeposit_Start_Date = tmpDeposit_Start_Date.AddMonths(mnCompoundAfterMonths)
                    tmpTDSRate = mGlobal.GetTDSRate(tmpDeposit_Start_Date)
                    tmplnInterestsAmount = lnInterestAmount * tmpTDSRate / 100
                    orow("TDSAmount") = moGlobalGen.CSng1(orow("TDSAmount")) + tmplnInterestsAmount
                    orow("GrossInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) + lnInterestAmount
                    lnInterestAmount = lnInterestAmount - tmplnInterestsAmount
                    orow("TDSRate") = tmpTDSRate
                    ' The balance is formatted to three decimals, and the string is converted back
                    ' into the Double.
                    Principal_Amount = Format(Principal_Amount + lnInterestAmount, "#0.000")
                    orow("NetInterestAmount") = moGlobalGen.CSng1(orow("NetInterestAmount")) + lnInterestAmount
                Else
                    Principal_Amount = Principal_Amount + lnInterestAmount
                    orow("GrossInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) + lnInterestAmount
                    orow("NetInterestAmount") = orow("GrossInterestAmount")
                End If
                ' The result is the balance's growth over the whole term. For recurring deposits
                ' this is replaced below.
                lnInterestAmount = Principal_Amount - mnPrincipalAmount
            End If
        End If

        ' Recurring deposits subtract every instalment instead. For example, 1000 per period with
        ' four loop passes gives lnNoOfMonths of 5, so 5000 comes off the final balance. A zero
        ' term leaves the row untouched and returns 0 either way.
        If msIsRecurring = "Yes" Then
            CalculatedInterestAmount = Principal_Amount - (mnPrincipalAmount * lnNoOfMonths)
        Else
            CalculatedInterestAmount = lnInterestAmount
        End If
    End Function

    '--"On Days" Calculation
    Public Function CalculateDaysbasedInterest(ByRef orow As DataRow) As Double
        ' Works from DepositDays alone and accrues each compounding period's interest one day at a
        ' time on the balance at that period's start.
        Dim tmpPrincipalAmount As Double
        Dim Principal_Amount As Double
        Dim tmplnDepositStartDate As Date
        Dim tmpEndDate As Date
        Dim End_Date As Date
        Dim FinYear_EndDate As Date
        Dim tmpProcessingDate As Date
        Dim No_of_Days As Integer
        Dim tmpNoOfDays As Integer
        Dim lnCompounding_Days As Double
        Dim tmpnInterestAmount As Double
        Dim lnInterestRate As Double
        Dim tmplnInterestRate As Double
        Dim lnYearly_Interest As Double
        Dim lnYearlyNewInterestAmount As Double
        Dim lnInterestAmount As Double = 0
        Dim lnCtr As Integer = 1
        Dim tmpTDSRate As Double
        Dim lnMonthlyInt As Double
        Dim tmpDeductedTDS As Double
        Dim lnTDSAmount As Double
        '-------------- Set values and initialize variables --------------------

        Principal_Amount = mnPrincipalAmount
        mnAnnualInterestRate = mnAnnualInterestRate / 100
        tmplnDepositStartDate = mdtDepositStartDate
        ' The end date is the start plus the day count. For example, 100 days from 1 January in a
        ' non-leap year ends on 11 April.
        tmpEndDate = tmplnDepositStartDate.AddDays(miNoOfDays)
        tmpNoOfDays = miNoOfDays
        FinYear_EndDate = mGlobal.GetFinanicialYearEndDate(tmplnDepositStartDate)
        tmpProcessingDate = tmplnDepositStartDate
        '--------------- Calculate Interest ---------------------------------

        If miNoOfDays <> 0 Then
            ' Without a compounding period the result is simple interest over days/365, and the
            ' row is not written.
            If mnCompoundAfterMonths = 0 Then '--Quarterly Interest
                lnInterestAmount = mnPrincipalAmount * mnAnnualInterestRate * (miNoOfDays / 365)
            Else
                ' Walks the term one compounding period at a time. A period that would run past
                ' the end date accrues nothing here, but the start date still moves to its end,
                ' which ends the loop. In the 100-day example with 1-month periods, January,
                ' February and March (31 + 28 + 31 = 90 days) are processed, and 1 April to 1 May
                ' is skipped.
                While (tmplnDepositStartDate < tmpEndDate)
                    End_Date = tmplnDepositStartDate.AddMonths(mnCompoundAfterMonths)
                    If End_Date <= tmpEndDate Then
                        No_of_Days = End_Date.ToOADate - tmplnDepositStartDate.ToOADate
                        lnMonthlyInt = 0
                        lnInterestAmount = 0
                        ' One TDS rate, taken at the period's end date, applies to every day in
                        ' the period.
                        tmplnInterestRate = mGlobal.GetTDSRate(End_Date)
                        tmpDeductedTDS = 0
                        ' Each day's interest is rounded before it is summed. The period total can
                        ' therefore differ from one calculation over the whole period.
                        For i As Integer = 1 To No_of_Days
                            lnMonthlyInt = Principal_Amount * mnAnnualInterestRate * (1 / 365)
                            lnMonthlyInt = mGlobal.Round_Amount(lnMonthlyInt, 1)
                            lnInterestAmount = lnInterestAmount + lnMonthlyInt
                            If msIsTDSDeducted = "Yes" Then
                                lnTDSAmount = lnMonthlyInt * tmplnInterestRate / 100
                                orow("TDSAmount") = moGlobalGen.CSng1(orow("TDSAmount")) + lnTDSAmount
                                orow("GrossInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) + lnMonthlyInt
                                orow("TDSRate") = tmplnInterestRate
                                tmpDeductedTDS = lnTDSAmount + tmpDeductedTDS
                            Else
                                orow("GrossInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) + lnMonthlyInt
                            End If
                            tmpProcessingDate = tmpProcessingDate.AddDays(1)
                        Next
                        ' The period's interest, formatted to two decimals, joins the balance less
                        ' the TDS deducted, so the next period earns on the net figure.
                        ' tmpNoOfDays keeps the days not yet covered.
                        Principal_Amount = Principal_Amount + Format(lnInterestAmount, ".00") - tmpDeductedTDS
                        tmpNoOfDays = tmpNoOfDays - No_of_Days
                    End If
                    tmplnDepositStartDate = End_Date
                    FinYear_EndDate = mGlobal.GetFinanicialYearEndDate(tmplnDepositStartDate)
                End While
                ' Days left after the last whole period, 10 in the example, earn simple interest
                ' on the compounded balance.
                If tmpNoOfDays > 0 Then
                    lnInterestAmount = Principal_Amount * mnAnnualInterestRate * (tmpNoOfDays / 365)
                    lnInterestAmount = mGlobal.Round_Amount(lnInterestAmount, 1)

                    If msIsTDSDeducted = "Yes" Then
                        ' End_Date here is the end of the skipped period, which lies past the
                        ' deposit's end date.
                        tmplnInterestRate = mGlobal.GetTDSRate(End_Date)
                        lnTDSAmount = lnInterestAmount * tmplnInterestRate / 100
                        orow("TDSAmount") = moGlobalGen.CSng1(orow("TDSAmount")) + lnTDSAmount
                        orow("GrossInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) + lnInterestAmount
                        orow("TDSRate") = tmplnInterestRate
                    Else
                        orow("GrossInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) + lnInterestAmount
                    End If
                    ' lnTDSAmount is only assigned when TDS is deducted, so without TDS nothing is
                    ' subtracted.
                    Principal_Amount = Principal_Amount + lnInterestAmount - lnTDSAmount
                End If
                ' Net is recomputed from the row's gross and TDS totals, so it also reflects
                ' amounts the row held before the call.
                orow("NetInterestAmount") = moGlobalGen.CSng1(orow("GrossInterestAmount")) - moGlobalGen.CSng1(orow("TDSAmount"))

                lnInterestAmount = Principal_Amount - mnPrincipalAmount
            End If
        End If
        ' A zero day count skips every branch, so the result is 0 and the row is untouched.
        CalculateDaysbasedInterest = lnInterestAmount
    End Function

End Class
