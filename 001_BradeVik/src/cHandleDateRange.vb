''' <summary>
''' Computes a from/to date pair for a named period counted from the current date. Setting
''' SelectedDateRange stores the choice and at once recalculates FromDate and ToDate through
''' SetDates, which uses a helper chain to find the current quarter's first month. The
''' financial-year bounds are copied at selection time, so FinancialYearStart and FinancialYearEnd
''' must be set before FinacialYear is selected. Exceptions are passed to a cException instance
''' rather than raised to the caller.
''' </summary>
Public Class cHandleDateRange
	Public Sub New()
		mbIsWebApplication = False
	End Sub
	''' <summary>
	''' Values start at 1, so a SelectedDateRange never set stays 0, which matches no member.
	''' </summary>
	Public Enum DateRanges
		Today = 1
		ThisWeek = 2
		ThisMonth = 3
		ThisQuarter = 4
		ThisYear = 5
		NextWeek = 6
		LastWeek = 7
		LastMonth = 8
		LastQuarter = 9
		LastYear = 10
		FinacialYear = 11
		DateRange = 12
		Yesterday = 13
	End Enum

#Region "Data Members"
	Private mbIsWebApplication As Boolean
	Private mdtFromDate As DateTime
	Private mdtToDate As DateTime
	''' <summary>
	''' Read only by the FinacialYear case, so later changes take effect only on the next selection.
	''' </summary>
	Private mdtFinYrStart As DateTime
	Private mdtFinYrEnd As DateTime
	Private muaDateRanges As DateRanges
	Private msErrorMessage As String
	Private moException As New cException

#End Region

#Region "Properties"
	Public Property IsWebApplication() As Boolean
		Get
			Return mbIsWebApplication
		End Get
		Set(ByVal Value As Boolean)
			mbIsWebApplication = Value
		End Set

	End Property

	Public ReadOnly Property FromDate() As DateTime
		Get
			Return mdtFromDate
		End Get
	End Property

	Public ReadOnly Property ToDate() As DateTime
		Get
			Return mdtToDate
		End Get
	End Property

	Public Property FinancialYearStart() As DateTime
		Get
			Return mdtFinYrStart
		End Get
		Set(ByVal Value As DateTime)
			mdtFinYrStart = Value
		End Set
	End Property
	Public Property FinancialYearEnd() As DateTime
		Get
			Return mdtFinYrEnd
		End Get
		Set(ByVal Value As DateTime)
			mdtFinYrEnd = Value
		End Set
	End Property

	Public WriteOnly Property SelectedDateRange() As DateRanges
		Set(ByVal Value As DateRanges)
			muaDateRanges = Value
			' Dates are recalculated only here, so FromDate and ToDate hold whatever the last
			' selection produced.
			SetDates()
		End Set
	End Property
#End Region

#Region "Methods"
	''' <summary>
	''' Sets FromDate and ToDate for the selected range, counted from today. Weeks run from Sunday
	''' to Saturday; FinacialYear takes FinancialYearStart and FinancialYearEnd; DateRange leaves both
	''' dates as they are.
	''' </summary>
	Private Sub SetDates()
		Dim dtToday As DateTime = DateTime.Today
		' DayOfWeek counts Sunday as 0, so a Wednesday (3) steps back three days to the Sunday
		' starting its week.
		Dim dtWeekStart As DateTime = dtToday.AddDays(-CInt(dtToday.DayOfWeek))
		Dim dtMonthStart As New DateTime(dtToday.Year, dtToday.Month, 1)
		' A date in May gives start month 4, so April 1 of the current year.
		Dim dtQuarterStart As New DateTime(dtToday.Year, GetCurrentQuarterStartMonth(dtToday.Month), 1)
		Try
			Select Case muaDateRanges
				Case DateRanges.Today
					mdtFromDate = dtToday
					mdtToDate = dtToday
				Case DateRanges.Yesterday
					mdtFromDate = dtToday.AddDays(-1)
					mdtToDate = mdtFromDate
				Case DateRanges.ThisWeek
					mdtFromDate = dtWeekStart
					mdtToDate = dtWeekStart.AddDays(6)
				Case DateRanges.NextWeek
					mdtFromDate = dtWeekStart.AddDays(7)
					mdtToDate = dtWeekStart.AddDays(13)
				Case DateRanges.LastWeek
					mdtFromDate = dtWeekStart.AddDays(-7)
					mdtToDate = dtWeekStart.AddDays(-1)
				Case DateRanges.ThisMonth
					mdtFromDate = dtMonthStart
					' The first of next month minus one day yields the month's last day whatever
					' its length; in February this gives the 28th or 29th.
					mdtToDate = dtMonthStart.AddMonths(1).AddDays(-1)
				Case DateRanges.LastMonth
					mdtFromDate = dtMonthStart.AddMonths(-1)
					' The day before this month's first day is the last day of the previous month,
					' even across a year boundary.
					mdtToDate = dtMonthStart.AddDays(-1)
				Case DateRanges.ThisQuarter
					mdtFromDate = dtQuarterStart
					mdtToDate = dtQuarterStart.AddMonths(3).AddDays(-1)
				Case DateRanges.LastQuarter
					' In January the quarter starts January 1, so this gives October 1 of the
					' previous year and ToDate December 31.
					mdtFromDate = dtQuarterStart.AddMonths(-3)
					mdtToDate = dtQuarterStart.AddDays(-1)
				Case DateRanges.ThisYear
					mdtFromDate = New DateTime(dtToday.Year, 1, 1)
					mdtToDate = New DateTime(dtToday.Year, 12, 31)
				Case DateRanges.LastYear
					mdtFromDate = New DateTime(dtToday.Year - 1, 1, 1)
					mdtToDate = New DateTime(dtToday.Year - 1, 12, 31)
				Case DateRanges.FinacialYear
					mdtFromDate = mdtFinYrStart
					mdtToDate = mdtFinYrEnd
			End Select
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub
	''' <summary>
	''' Returns 1 to 4 for months 1 to 12.
	''' </summary>
	Private Function GetQuarterOfTheMonth(ByVal nMonth As Int32) As Int32
		Dim iQuarter As Int32 = 0
		Try
			' Integer division maps months 1-3 to 0, 4-6 to 1 and so on; month 5 gives 4 \ 3 =
			' 1, so quarter 2.
			iQuarter = (nMonth - 1) \ 3
			iQuarter = iQuarter + 1
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
		Return iQuarter
	End Function
	Private Function GetCurrentQuarterStartMonth(ByVal iCurMonth As Int32) As Int32
		Dim iQuarter As Int32 = 0
		Dim StartMonth As Int32 = 0
		Try
			' Month 5 is in quarter 2, whose start month is 1 + (2 - 1) * 3 = 4.
			iQuarter = GetQuarterOfTheMonth(iCurMonth)
			'Add 1 to represent the month number
			StartMonth = 1 + ((iQuarter - 1) * 3)
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
		Return StartMonth
	End Function
#End Region


End Class
