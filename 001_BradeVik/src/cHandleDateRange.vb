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
	Private mdtFinYrStart As DateTime
	Private mdtFinYrEnd As DateTime
	Private muaDateRanges As DateRanges
	Private msErrorMessage As String
	Private moException As cException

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
		End Set
	End Property
#End Region

#Region "Methods"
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
