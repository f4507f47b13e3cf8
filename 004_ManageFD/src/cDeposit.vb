Imports BradeVik
Public Class cDeposit

    Private mnDepositAmount As Double
    Private msOurFDNo As String
    Private mnAnnualInterestRate As Double
    ''' <summary>
    ''' MakeInterestEntries takes its compounding period from msInterestCompoundingFrequency, not
    ''' from this field. This field is only exposed through CompoundAfterMonths and reset by
    ''' InitValues.
    ''' </summary>
    Private mnCompoundAfterMonths As Integer = 0
    ''' <summary>
    ''' Term parts in days, months and years. The years may be fractional. When all three are zero,
    ''' MakeInterestEntries takes maturity from mdtDepositEndDate instead.
    ''' </summary>
    Private miNoOfDays As Integer
    Private miNoOfMonths As Integer
    Private mnNoOfYears As Double
    Private mlDepositId As Long
    Private miCompanyBranchId As Integer
    Private msCompanyDepositReceiptNo As String = ""
    Private mdtDepositStartDate As Date
    Private mdtDepositEndDate As Date
    ''' <summary>
    ''' The letters Q, D, M, A, S and C set how often interest entries fall; "C" makes one entry at
    ''' the end of the term.
    ''' </summary>
    Private msInterestPayableFrequency As String
    ''' <summary>
    ''' "A" steps entries from the start date and trims the last to maturity, while "M" dates them
    ''' at calendar period ends from GetAllMonthEndDates.
    ''' </summary>
    Private msAutoCalcIntPayableDates As String = "A"
    Private miIntPayableToBranchId As Integer
    ''' <summary>
    ''' GetAllFDDetails shows "Cash" only for "C". Any other value, including the "N" default, is
    ''' looked up as a bank branch through DepositAmountBranchId.
    ''' </summary>
    Private msDepositPaidBy As String = "N"
    Private miDepositAmountBranchId As Integer
    Private msDepositChequeNo As String = ""
    Private miAgentId As Integer
    Private mnCommissionPercentage As Double
    ''' <summary>
    ''' The flag fields hold "Yes"/"No" text. SaveDeposit stores True only for "Yes", and GetDeposit
    ''' maps stored booleans back to the same two words.
    ''' </summary>
    Private msIsTDSDeducted As String = "No"
    Private msIsPreMatureWithdrawal As String = "No"
    Private mdtPreMatureWithdrawalDate As Date
    Private mlRenewedDepositId As Long = 0
    ''' <summary>
    ''' The "No" default matches no compounding letter, so the interest run passes 0 to the
    ''' calculator.
    ''' </summary>
    Private msInterestCompoundingFrequency As String = "No"
    ''' <summary>
    ''' Status letters A, C, O, P and R, matching the modes GetDepositNos filters on.
    ''' </summary>
    Private msFDStatus As String
    Private miDepositAmountReceivedBranchId As Integer
    Private miFirst_DepositorId As Integer
    Private miSecond_DepositorId As Integer
    Private miThird_DepositorId As Integer
    Private msDepositPayableTo As String
    Private msIsIntOnApplicatioApplicable As String = "No"
    Private mdtApplicationDate As Date
    Private mnIntPercentOnApplication As Double = 0
    Private msNominee As String
    Private msGuardian As String
    Private msWitness As String
    Private msComments As String
    ''' <summary>
    ''' The four interest and four compounding dates are stored and loaded only; the interest run
    ''' does not read them.
    ''' </summary>
    Private mdtInterestDate1 As Date
    Private mdtInterestDate2 As Date
    Private mdtInterestDate3 As Date
    Private mdtInterestDate4 As Date
    Private mdtCompoundInterestDate1 As Date
    Private mdtCompoundInterestDate2 As Date
    Private mdtCompoundInterestDate3 As Date
    Private mdtCompoundInterestDate4 As Date
    Private msAutoCalcIntCompoundingDate As String = "No"
    ''' <summary>
    ''' Holds the one-row table loaded by SaveDeposit or GetDeposit; SaveDeposit writes its changes
    ''' back through the same SELECT.
    ''' </summary>
    Private moDepositDataTable As DataTable
    Private msisCommisionReceived As String = "No"
    Private msFDImageFilename As String = ""
    Private mocException As New cException

    ''' <summary>
    ''' Lookup key for GetDeposit and DeleteDeposit. When not empty, it also narrows
    ''' GetAllInterestEntries to one deposit.
    ''' </summary>
    Private msOurFDNoToGet As String
    Private moGlobalGen As New cGlobalGen

    Private mtblInterestEntries As DataTable
    Private msFDDataModeToGet As GetFDData_CLS
    ''' <summary>
    ''' Date filters for the listing queries. A value left at its default converts to 0 through
    ''' ToOADate and adds no condition.
    ''' </summary>
    Private mdtFromDateToGet As Date
    Private mdtToDateToGet As Date
    ''' <summary>
    ''' Company, depositor and bank filters are raw SQL fragments placed inside IN( ), so each must
    ''' already be a quoted, comma-separated list.
    ''' </summary>
    Private msCompaniesToGet As String
    Private msDepositorsToGet As String
    Private msBanksToGet As String
    ''' <summary>
    ''' Maturity as computed by MakeInterestEntries. GetAllMonthEndDates reads it, so it must be set
    ''' before that call.
    ''' </summary>
    Private mdtCalc_DepositEndDate As Date
    Private msCompanyDepositReceiptNoToGet As String

    Private msGroupInterestBy As String
    ''' <summary>
    ''' Three Y/N characters read by position when a summary is grouped: first BankName, second
    ''' CompanyName, third DepositorName.
    ''' </summary>
    Private msGroupDataBy As String
    Private mnPrematureWithdrawlAmt As Double
    ''' <summary>
    ''' Set True here and not changed by any member of this class, so MakeInterestEntries saves its
    ''' rows after each run.
    ''' </summary>
    Private mbSaveInterestEntriesToDB As Boolean = True
    Private mtblAccruedInterestTable As DataTable

    Private mdtReconcile_Date As Date
    Private mnReconcile_Amt As Double
    Private msReconcile_cheque As String
    Private msReconcile_Warrant As String
    Private mtblFDDetails As DataTable
    ''' <summary>
    ''' True means SaveInterestEntries deletes and re-inserts all entries. False means it updates
    ''' stored entries in place, and GetDepositNos adds an IsTDSDeducted condition. Only
    ''' RecalculateInterest sets it to False.
    ''' </summary>
    Private mbDeleteInterestDetails As Boolean = True
    ''' <summary>
    ''' Saved as True only for "Yes"; InitValues resets it to "N", which is stored as False.
    ''' </summary>
    Private msIsRecurring As String = "No"
    Private mbDoNotIncludeIntEntriesOfCumulativeFD As Boolean

    ''' <summary>
    ''' The four Reconcile_ properties carry the values SaveInterestReconcilationInfo writes onto
    ''' one interest entry, so they must be set before that call.
    ''' </summary>
    Public Property Reconcile_Warrant() As String
        Get
            Reconcile_Warrant = msReconcile_Warrant
        End Get
        Set(ByVal Value As String)
            msReconcile_Warrant = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, GetAllInterestEntries leaves out entries of deposits whose payable frequency is
    ''' "C". An FD-number lookup replaces the WHERE clause and ignores it.
    ''' </summary>
    Public WriteOnly Property DoNotIncludeIntEntriesOfCumulativeFD() As Boolean
        Set(ByVal Value As Boolean)
            mbDoNotIncludeIntEntriesOfCumulativeFD = Value
        End Set
    End Property

    Public Property Reconcile_cheque() As String
        Get
            Reconcile_cheque = msReconcile_cheque
        End Get
        Set(ByVal Value As String)
            msReconcile_cheque = Value
        End Set
    End Property

    Public Property Reconcile_Date() As Date
        Get
            Reconcile_Date = mdtReconcile_Date
        End Get
        Set(ByVal Value As Date)
            mdtReconcile_Date = Value
        End Set
    End Property

    Public Property Reconcile_Amount() As Double
        Get
            Reconcile_Amount = mnReconcile_Amt
        End Get
        Set(ByVal Value As Double)
            mnReconcile_Amt = Value
        End Set
    End Property

    ''' <summary>
    ''' Three Y/N characters, bank, company and depositor, used only by the period summaries. Fewer
    ''' than three characters makes those queries throw.
    ''' </summary>
    Public WriteOnly Property GroupDataBy() As String
        Set(ByVal Value As String)
            msGroupDataBy = Value
        End Set
    End Property

    ''' <summary>
    ''' One letter shared by GetAllInterestEntries and GetAllMaturities: "N" for detail rows, "M",
    ''' "Q", "A" or "D" for sums per period.
    ''' </summary>
    Public WriteOnly Property GroupInterestBy() As String
        Set(ByVal Value As String)
            msGroupInterestBy = Value
        End Set
    End Property
    ''' <summary>
    ''' Chooses which FDStatus letter GetDepositNos lists; All stands for the closed, reinvested and
    ''' prematurely withdrawn statuses together.
    ''' </summary>
    Public WriteOnly Property FDDataModeToGet() As GetFDData_CLS
        Set(ByVal Value As GetFDData_CLS)
            msFDDataModeToGet = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled by MakeInterestEntries and Nothing before its first run; each run replaces the table
    ''' object.
    ''' </summary>
    Public ReadOnly Property InterestEntries_DataTable() As DataTable
        Get
            InterestEntries_DataTable = mtblInterestEntries
        End Get
    End Property

    ''' <summary>
    ''' Filled by CalculateAccruedInterest with one row per deposit, and replaced on every call.
    ''' </summary>
    Public ReadOnly Property AccruedInterest_DataTable() As DataTable
        Get
            AccruedInterest_DataTable = mtblAccruedInterestTable
        End Get
    End Property

    Public WriteOnly Property OurFDNoToGet() As String
        Set(ByVal Value As String)
            msOurFDNoToGet = Value
        End Set
    End Property
    ''' <summary>
    ''' GetDeposit uses this only when OurFDNoToGet is empty.
    ''' </summary>
    Public WriteOnly Property CompanyDepositReceiptNoToGet() As String
        Set(ByVal Value As String)
            msCompanyDepositReceiptNoToGet = Value
        End Set
    End Property

    Public Property FDImageFileName() As String
        Get
            FDImageFileName = msFDImageFilename
        End Get
        Set(ByVal Value As String)
            msFDImageFilename = Value
        End Set
    End Property

    Public Property OurFDNo() As String
        Get
            OurFDNo = msOurFDNo
        End Get
        Set(ByVal Value As String)
            msOurFDNo = Value
        End Set
    End Property

    Public Property AnnualInterestRate() As Double
        Get
            AnnualInterestRate = mnAnnualInterestRate
        End Get
        Set(ByVal Value As Double)
            mnAnnualInterestRate = Value
        End Set
    End Property

    Public Property DepositAmount() As Double
        Get
            DepositAmount = mnDepositAmount
        End Get
        Set(ByVal Value As Double)
            mnDepositAmount = Value
        End Set
    End Property

    Public Property CompoundAfterMonths() As Integer
        Get
            CompoundAfterMonths = mnCompoundAfterMonths
        End Get
        Set(ByVal Value As Integer)
            mnCompoundAfterMonths = Value
        End Set
    End Property

    Public Property DepositDays() As Integer
        Get
            DepositDays = miNoOfDays
        End Get
        Set(ByVal Value As Integer)
            miNoOfDays = Value
        End Set
    End Property

    Public Property DepositMonths() As Integer
        Get
            DepositMonths = miNoOfMonths
        End Get
        Set(ByVal Value As Integer)
            miNoOfMonths = Value
        End Set
    End Property
    ''' <summary>
    ''' May be fractional; MakeInterestEntries turns the fraction into days on a 365-day basis, so
    ''' 0.5 adds 183 days.
    ''' </summary>
    Public Property DepositYears() As Double
        Get
            DepositYears = mnNoOfYears
        End Get
        Set(ByVal Value As Double)
            mnNoOfYears = Value
        End Set
    End Property
    Public Property DepositId() As Long
        Get
            DepositId = mlDepositId
        End Get
        Set(ByVal Value As Long)
            mlDepositId = Value
        End Set
    End Property

    Public Property CompanyBranchID() As Integer
        Get
            CompanyBranchID = miCompanyBranchId
        End Get
        Set(ByVal Value As Integer)
            miCompanyBranchId = Value
        End Set
    End Property

    Public Property CompanyDepositReceiptNo() As String
        Get
            CompanyDepositReceiptNo = msCompanyDepositReceiptNo
        End Get
        Set(ByVal Value As String)
            msCompanyDepositReceiptNo = Value
        End Set
    End Property

    Public Property DepositStartDate() As Date
        Get
            DepositStartDate = mdtDepositStartDate
        End Get
        Set(ByVal Value As Date)
            mdtDepositStartDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The interest run uses this only when days, months and years are all zero; SaveDeposit skips
    ''' it while it is at its default.
    ''' </summary>
    Public Property DepositEndDate() As Date
        Get
            DepositEndDate = mdtDepositEndDate
        End Get
        Set(ByVal Value As Date)
            mdtDepositEndDate = Value
        End Set
    End Property

    Public Property InterestPayableFrequency() As String
        Get
            InterestPayableFrequency = msInterestPayableFrequency
        End Get
        Set(ByVal Value As String)
            msInterestPayableFrequency = Value
        End Set
    End Property

    ''' <summary>
    ''' "A" or "M" in practice. The default "A" is also what InitValues restores.
    ''' </summary>
    Public Property AutoCalcIntPayableDates() As String
        Get
            AutoCalcIntPayableDates = msAutoCalcIntPayableDates
        End Get
        Set(ByVal Value As String)
            msAutoCalcIntPayableDates = Value
        End Set
    End Property

    Public Property AutoCalcIntCompoundingDate() As String
        Get
            AutoCalcIntCompoundingDate = msAutoCalcIntCompoundingDate
        End Get
        Set(ByVal Value As String)
            msAutoCalcIntCompoundingDate = Value
        End Set
    End Property

    Public Property IntPayableToBranchId() As Integer
        Get
            IntPayableToBranchId = miIntPayableToBranchId
        End Get
        Set(ByVal Value As Integer)
            miIntPayableToBranchId = Value
        End Set
    End Property

    ''' <summary>
    ''' The value "C" marks a cash payment in GetAllFDDetails; other values point at a bank branch.
    ''' </summary>
    Public Property DepositPaidBy() As String
        Get
            DepositPaidBy = msDepositPaidBy
        End Get
        Set(ByVal Value As String)
            msDepositPaidBy = Value
        End Set
    End Property

    Public Property DepositAmountBranchId() As Integer
        Get
            DepositAmountBranchId = miDepositAmountBranchId
        End Get
        Set(ByVal Value As Integer)
            miDepositAmountBranchId = Value
        End Set
    End Property

    Public Property DepositChequeNo() As String
        Get
            DepositChequeNo = msDepositChequeNo
        End Get
        Set(ByVal Value As String)
            msDepositChequeNo = Value
        End Set
    End Property

    Public Property AgentId() As Integer
        Get
            AgentId = miAgentId
        End Get
        Set(ByVal Value As Integer)
            miAgentId = Value
        End Set
    End Property

    Public Property CommissionPercentage() As Double
        Get
            CommissionPercentage = mnCommissionPercentage
        End Get
        Set(ByVal Value As Double)
            mnCommissionPercentage = Value
        End Set
    End Property

    Public Property IsTDSDeducted() As String
        Get
            IsTDSDeducted = msIsTDSDeducted
        End Get
        Set(ByVal Value As String)
            msIsTDSDeducted = Value
        End Set
    End Property
    Public Property IsCommisionReceived() As String
        Get
            IsCommisionReceived = msisCommisionReceived
        End Get
        Set(ByVal Value As String)
            msisCommisionReceived = Value
        End Set
    End Property
    Public Property IsRecurring() As String
        Get
            IsRecurring = msIsRecurring
        End Get
        Set(ByVal Value As String)
            msIsRecurring = Value
        End Set
    End Property
    Public Property IsPreMatureWithdrawal() As String
        Get
            IsPreMatureWithdrawal = msIsPreMatureWithdrawal
        End Get
        Set(ByVal Value As String)
            msIsPreMatureWithdrawal = Value
        End Set
    End Property

    Public Property PreMatureWithdrawalDate() As Date
        Get
            PreMatureWithdrawalDate = mdtPreMatureWithdrawalDate
        End Get
        Set(ByVal Value As Date)
            mdtPreMatureWithdrawalDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored and loaded with the deposit; the interest run does not use it.
    ''' </summary>
    Public Property PreMatureWithdrawalAmount() As Double
        Get
            PreMatureWithdrawalAmount = mnPrematureWithdrawlAmt
        End Get
        Set(ByVal Value As Double)
            mnPrematureWithdrawlAmt = Value
        End Set
    End Property

    Public Property RenewedDepositId() As Long
        Get
            RenewedDepositId = mlRenewedDepositId
        End Get
        Set(ByVal Value As Long)
            mlRenewedDepositId = Value
        End Set
    End Property

    Public Property InterestCompoundingFrequency() As String
        Get
            InterestCompoundingFrequency = msInterestCompoundingFrequency
        End Get
        Set(ByVal Value As String)
            msInterestCompoundingFrequency = Value
        End Set
    End Property

    ''' <summary>
    ''' GetDepositNos filters on these letters, and RecalculateInterest works only on "O".
    ''' </summary>
    Public Property FDStatus() As String
        Get
            FDStatus = msFDStatus
        End Get
        Set(ByVal Value As String)
            msFDStatus = Value
        End Set
    End Property

    Public Property DepositAmountReceivedBranchId() As Integer
        Get
            DepositAmountReceivedBranchId = miDepositAmountReceivedBranchId
        End Get
        Set(ByVal Value As Integer)
            miDepositAmountReceivedBranchId = Value
        End Set
    End Property

    Public Property First_DepositorId() As Integer
        Get
            First_DepositorId = miFirst_DepositorId
        End Get
        Set(ByVal Value As Integer)
            miFirst_DepositorId = Value
        End Set
    End Property

    Public Property Second_DepositorId() As Integer
        Get
            Second_DepositorId = miSecond_DepositorId
        End Get
        Set(ByVal Value As Integer)
            miSecond_DepositorId = Value
        End Set
    End Property

    Public Property Third_DepositorId() As Integer
        Get
            Third_DepositorId = miThird_DepositorId
        End Get
        Set(ByVal Value As Integer)
            miThird_DepositorId = Value
        End Set
    End Property

    Public Property DepositPayableTo() As String
        Get
            DepositPayableTo = msDepositPayableTo
        End Get
        Set(ByVal Value As String)
            msDepositPayableTo = Value
        End Set
    End Property

    ''' <summary>
    ''' A "Yes"/"No" text flag like the others; SaveDeposit stores True only for "Yes".
    ''' </summary>
    Public Property IsIntOnApplicatioApplicable() As String
        Get
            IsIntOnApplicatioApplicable = msIsIntOnApplicatioApplicable
        End Get
        Set(ByVal Value As String)
            msIsIntOnApplicatioApplicable = Value
        End Set
    End Property

    Public Property ApplicationDate() As Date
        Get
            ApplicationDate = mdtApplicationDate
        End Get
        Set(ByVal Value As Date)
            mdtApplicationDate = Value
        End Set
    End Property

    Public Property IntPercentOnApplication() As Double
        Get
            IntPercentOnApplication = mnIntPercentOnApplication
        End Get
        Set(ByVal Value As Double)
            mnIntPercentOnApplication = Value
        End Set
    End Property

    Public Property Nominee() As String
        Get
            Nominee = msNominee
        End Get
        Set(ByVal Value As String)
            msNominee = Value
        End Set
    End Property

    Public Property Guardian() As String
        Get
            Guardian = msGuardian
        End Get
        Set(ByVal Value As String)
            msGuardian = Value
        End Set
    End Property

    Public Property Witness() As String
        Get
            Witness = msWitness
        End Get
        Set(ByVal Value As String)
            msWitness = Value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Comments = msComments
        End Get
        Set(ByVal Value As String)
            msComments = Value
        End Set
    End Property

    Public Property InterestDate1() As Date
        Get
            InterestDate1 = mdtInterestDate1
        End Get
        Set(ByVal Value As Date)
            mdtInterestDate1 = Value
        End Set
    End Property

    Public Property InterestDate2() As Date
        Get
            InterestDate2 = mdtInterestDate2
        End Get
        Set(ByVal Value As Date)
            mdtInterestDate2 = Value
        End Set
    End Property

    Public Property InterestDate3() As Date
        Get
            InterestDate3 = mdtInterestDate3
        End Get
        Set(ByVal Value As Date)
            mdtInterestDate3 = Value
        End Set
    End Property

    Public Property InterestDate4() As Date
        Get
            InterestDate4 = mdtInterestDate4
        End Get
        Set(ByVal Value As Date)
            mdtInterestDate4 = Value
        End Set
    End Property

    Public Property CompoundInterestDate1() As Date
        Get
            CompoundInterestDate1 = mdtCompoundInterestDate1
        End Get
        Set(ByVal Value As Date)
            mdtCompoundInterestDate1 = Value
        End Set
    End Property

    Public Property CompoundInterestDate2() As Date
        Get
            CompoundInterestDate2 = mdtCompoundInterestDate2
        End Get
        Set(ByVal Value As Date)
            mdtCompoundInterestDate2 = Value
        End Set
    End Property

    Public Property CompoundInterestDate3() As Date
        Get
            CompoundInterestDate3 = mdtCompoundInterestDate3
        End Get
        Set(ByVal Value As Date)
            mdtCompoundInterestDate3 = Value
        End Set
    End Property

    Public Property CompoundInterestDate4() As Date
        Get
            CompoundInterestDate4 = mdtCompoundInterestDate4
        End Get
        Set(ByVal Value As Date)
            mdtCompoundInterestDate4 = Value
        End Set
    End Property

    ''' <summary>
    ''' A date at its default means no lower bound; the column compared depends on the query method.
    ''' </summary>
    Public WriteOnly Property FromDateToGet() As Date
        Set(ByVal Value As Date)
            mdtFromDateToGet = Value
        End Set
    End Property

    Public WriteOnly Property ToDateToGet() As Date
        Set(ByVal Value As Date)
            mdtToDateToGet = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be a ready SQL list such as quoted names separated by commas, since it goes verbatim
    ''' inside IN( ).
    ''' </summary>
    Public WriteOnly Property CompaniesToGet() As String
        Set(ByVal Value As String)
            msCompaniesToGet = Value
        End Set
    End Property

    Public WriteOnly Property DepositorsToGet() As String
        Set(ByVal Value As String)
            msDepositorsToGet = Value
        End Set
    End Property

    Public WriteOnly Property BanksToGet() As String
        Set(ByVal Value As String)
            msBanksToGet = Value
        End Set
    End Property

    Public Function SaveDeposit() As Boolean

        Dim blnSaved As Boolean
        Dim bOpenDbConnection As Boolean
        Dim orowData As DataRow
        Dim ocDatabase As cDatabase

        bOpenDbConnection = False

        ' The same SELECT is later passed to Save_To_Database, so the row set loaded here is the
        ' one written back. A new deposit still has mlDepositId 0, so this query finds no row.
        Dim sLoadSQL As String = "SELECT * FROM trn_deposit WHERE DepositId = " & _
                                mlDepositId

        ' InitializaDatabase sets ocDatabase through its argument; a failed OpenConnection skips
        ' everything below, and the function returns False without writing.
        InitializaDatabase(ocDatabase)

        If (ocDatabase.OpenConnection() = True) Then
            bOpenDbConnection = True
            Try
                moDepositDataTable = ocDatabase.GetDataTableUsingDataReader(sLoadSQL, "DepositDataTable")

                ' No stored row means a new deposit. Its id becomes one more than the value
                ' GetMaxID gives for DepositId, and the field is updated, so a caller can read
                ' DepositId after the save to learn the new key.
                If moDepositDataTable.Rows.Count = 0 Then
                    orowData = moDepositDataTable.NewRow
                    mlDepositId = GetMaxID("trn_deposit", "DepositId") + 1
                Else
                    orowData = moDepositDataTable.Rows(0)
                End If

                ' Every column is written for new and existing rows alike, so any field still at
                ' its InitValues default overwrites what was stored before.
                orowData.Item("OurFDNo") = msOurFDNo
                orowData.Item("DepositID") = mlDepositId
                orowData.Item("CompanyBranchId") = miCompanyBranchId
                orowData.Item("CompanyDepositReceiptNo") = msCompanyDepositReceiptNo
                orowData.Item("DepositStartDate") = mdtDepositStartDate


                ' A Date left at its default converts to 0 through ToOADate. In that case the
                ' column is left as it was, or empty for a new row, instead of receiving the
                ' minimum date.
                If mdtDepositEndDate.ToOADate <> 0 Then
                    orowData.Item("DepositEndDate") = mdtDepositEndDate
                End If

                orowData.Item("DepositInYears") = mnNoOfYears
                orowData.Item("DepositInMonths") = miNoOfMonths
                orowData.Item("DepositInDays") = miNoOfDays
                orowData.Item("DepositPayableTo") = msDepositPayableTo
                orowData.Item("DepositAmount") = mnDepositAmount
                orowData.Item("InterestPayableFrequency") = msInterestPayableFrequency
                orowData.Item("InterestRate") = mnAnnualInterestRate
                orowData.Item("AutoCalcIntPayableDates") = msAutoCalcIntPayableDates
                orowData.Item("IntPayableToBranchId") = miIntPayableToBranchId
                orowData.Item("DepositPaidBy") = msDepositPaidBy
                orowData.Item("DepositAmountBranchId") = miDepositAmountBranchId
                orowData.Item("DepositChequeNo") = msDepositChequeNo
                orowData.Item("AgentId") = miAgentId
                orowData.Item("CommissionPercentage") = mnCommissionPercentage
                ' The flag fields hold "Yes"/"No" text while the table stores booleans. Only the
                ' exact text "Yes" becomes True; "No", "N", "" or Nothing are all stored as False.
                orowData.Item("IsTDSDeducted") = IIf(msIsTDSDeducted = "Yes", True, False)
                orowData.Item("IsCommisionReceived") = IIf(msisCommisionReceived = "Yes", True, False)
                orowData.Item("IsPreMatureWithdrawal") = IIf(msIsPreMatureWithdrawal = "Yes", True, False)
                orowData.Item("PreMatureWithdrawalDate") = mdtPreMatureWithdrawalDate
                orowData.Item("PrematureWithdrawlAmt") = mnPrematureWithdrawlAmt
                orowData.Item("RenewedDepositId") = mlRenewedDepositId
                orowData.Item("IntCompoundingFrequency") = msInterestCompoundingFrequency
                orowData.Item("AutoCalcIntCompundingDates") = IIf(msAutoCalcIntCompoundingDate = "Yes", True, False)
                orowData.Item("FDStatus") = msFDStatus
                orowData.Item("DepositAmountReceivedBranchId") = miDepositAmountReceivedBranchId
                orowData.Item("First_DepositorId") = miFirst_DepositorId
                orowData.Item("Second_DepositorId") = miSecond_DepositorId
                orowData.Item("Third_DepositorId") = miThird_DepositorId
                orowData.Item("IsIntOnApplicatioApplicable") = IIf(msIsIntOnApplicatioApplicable = "Yes", True, False)
                orowData.Item("ApplicationDate") = mdtApplicationDate
                orowData.Item("IntPercentOnApplication") = mnIntPercentOnApplication
                ' IntAndMaturityBranchId gets the same value as IntPayableToBranchId. GetDeposit
                ' reads this column last into that same field, so a save followed by a load
                ' returns the value unchanged.
                orowData.Item("IntAndMaturityBranchId") = miIntPayableToBranchId
                orowData.Item("Nominee") = msNominee
                orowData.Item("Guardian") = msGuardian
                orowData.Item("Witness") = msWitness
                orowData.Item("Comments") = msComments
                orowData.Item("InterestDate1") = mdtInterestDate1
                orowData.Item("InterestDate2") = mdtInterestDate2
                orowData.Item("InterestDate3") = mdtInterestDate3
                orowData.Item("InterestDate4") = mdtInterestDate4
                orowData.Item("FDImageFileName") = msFDImageFilename
                orowData.Item("InterestCompoundingDate1") = mdtCompoundInterestDate1
                orowData.Item("InterestCompoundingDate2") = mdtCompoundInterestDate2
                orowData.Item("InterestCompoundingDate3") = mdtCompoundInterestDate3
                orowData.Item("InterestCompoundingDate4") = mdtCompoundInterestDate4
                orowData.Item("IsRecurring") = IIf(msIsRecurring = "Yes", True, False)

                ' A new row has to join the table before the save so it is inserted. A loaded row
                ' is already in the table and is saved as a change.
                If moDepositDataTable.Rows.Count = 0 Then
                    moDepositDataTable.Rows.Add(orowData)
                End If

                ' Save_To_Database's result is the return value; an exception before this point
                ' leaves it False after HandleException.
                SaveDeposit = ocDatabase.Save_To_Database(moDepositDataTable, sLoadSQL)

            Catch ex As Exception
                mocException.HandleException(ex)
            Finally

                ' The flag makes the close happen once, on the success path or after a handled
                ' exception.
                If bOpenDbConnection = True Then
                    bOpenDbConnection = False
                    ocDatabase.CloseConnection()
                End If

            End Try
        End If

    End Function

    ''' <summary>
    ''' Builds a display table of deposits from the vComp_Depositor_FD_Details view, filtered by the
    ''' date, company and depositor fields. Bank branch, depositor and agent ids are turned into
    ''' names. BanksToGet is not applied here. The table is rebuilt on every call, kept in
    ''' mtblFDDetails and returned.
    ''' </summary>
    Public Function GetAllFDDetails() As DataTable
        Dim sFromSQL As String
        Dim ocDatabase As cDatabase
        Dim otblDeposit As DataTable
        Dim otblBanks As DataTable
        Dim orowData As DataRow
        Dim osSQL As String
        Dim sSearchString As String
        Dim oAgent As cAgent
        Dim oDepositor As cDepositor
        sFromSQL = ""
        ocDatabase = Nothing

        Try
            ' The schema is made before any query, so a filter that matches nothing still returns
            ' a table with all its columns and no rows.
            MakeFDDetailsTable()

            ' The lower bound compares DepositStartDate and the upper bound DepositEndDate. With
            ' both set, only deposits that start and mature inside the range are listed. A date at
            ' its default (ToOADate 0) adds no condition.
            If mdtFromDateToGet.ToOADate <> 0 Then
                sFromSQL = " WHERE " & _
                                 "DepositStartDate >= " & GetSQLDate(mdtFromDateToGet.Date)
            End If

            If mdtToDateToGet.ToOADate <> 0 Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "DepositEndDate <= " & GetSQLDate(mdtToDateToGet.Date)
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "DepositEndDate <= " & GetSQLDate(mdtToDateToGet.Date)
                End If
            End If

            ' The list is inserted inside IN( ) as given. It must already be a quoted,
            ' comma-separated list of names, for example two names each in quotes with a comma
            ' between. An empty string skips the condition.
            If msCompaniesToGet <> "" Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "CompanyName IN(" & msCompaniesToGet & ")"
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "CompanyName IN(" & msCompaniesToGet & ")"
                End If
            End If

            ' Depositor names follow the same rule as companies, and each condition joins with AND
            ' once the WHERE has been started.
            If msDepositorsToGet <> "" Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "DepositorName IN(" & msDepositorsToGet & ")"
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "DepositorName IN(" & msDepositorsToGet & ")"
                End If
            End If

            InitializaDatabase(ocDatabase)
            If ocDatabase.OpenConnection = True Then

                osSQL = "SELECT * FROM vComp_Depositor_FD_Details"
                osSQL = osSQL & sFromSQL
                otblDeposit = ocDatabase.GetDataTableUsingDataReader(osSQL, _
                                            "DepositDataTable")
                ' Retreive all records from deposit table. Dont filter for interest payable to branch
                If otblDeposit.Rows.Count > 0 Then
                    'There are FDs for the above filter
                    osSQL = "SELECT mst_Bank.BankName, mst_BankBranch.*"
                    osSQL = osSQL & " FROM mst_Bank INNER JOIN mst_BankBranch ON mst_Bank.BankId = mst_BankBranch.BankId"
                    osSQL = osSQL & " ORDER BY mst_Bank.bankid, branchid"

                    ' All bank branches are read once, together with their bank names, ordered by
                    ' bank and branch id. Each deposit's branch is then found in memory with
                    ' DataTable.Select, instead of one query per row.
                    otblBanks = ocDatabase.GetDataTableUsingDataReader(osSQL, _
                                        "BankBranches")

                    ' GetDepositors(True) and GetAgents(True) fill the lookup tables once per
                    ' call; the loop searches them by id.
                    oDepositor = New cDepositor
                    oDepositor.GetDepositors(True)

                    oAgent = New cAgent
                    oAgent.GetAgents(True) ' Get for AgentId vs AGentName mapping

                    ' One display row is built per deposit row, in the order the view returns
                    ' them.
                    For Each orowRecord As Object In otblDeposit.Rows
                        orowData = mtblFDDetails.NewRow

                        'Now start creating the reocrds
                        orowData("CompanyName") = orowRecord("CompanyName") & "-" & orowRecord("BranchName")

                        ' The "" prefix turns a DBNull into empty text before the comparison. A
                        ' null DepositPaidBy therefore counts as not cash and goes to the bank
                        ' lookup; only "C" is shown as "Cash".
                        If "" & orowRecord("DepositPaidBy") <> "C" Then
                            sSearchString = "BranchId = " & orowRecord("DepositAmountBranchId")
                            ' Select returns an empty array when no branch has this id. Indexing
                            ' it then throws, and the whole call ends in HandleException and
                            ' returns Nothing. The depositor and agent lookups below behave the
                            ' same way, so every referenced id must exist in its lookup table.
                            Dim orows() As DataRow = otblBanks.Select(sSearchString)
                            orowData("DepositThruBank") = orows(0).Item("BankName") & "-" & orows(0).Item("BranchName")

                        Else
                            orowData("DepositThruBank") = "Cash"
                        End If
                        ' All three depositor slots are looked up by their stored ids, so the
                        ' second and third ids also need matching entries in Datatable_Depositors.
                        sSearchString = "DepositorId = " & orowRecord("First_DepositorId")
                        Dim odrows() As DataRow = oDepositor.Datatable_Depositors.Select(sSearchString)
                        orowData("FirstDepositor") = odrows(0).Item("DepositorName")

                        sSearchString = "DepositorId = " & orowRecord("Second_DepositorId")
                        odrows = oDepositor.Datatable_Depositors.Select(sSearchString)
                        orowData("SecondDepositor") = odrows(0).Item("DepositorName")

                        sSearchString = "DepositorId = " & orowRecord("Third_DepositorId")
                        odrows = oDepositor.Datatable_Depositors.Select(sSearchString)
                        orowData("ThirdDepositor") = odrows(0).Item("DepositorName")

                        ' Dates and most numbers go into String-typed columns of
                        ' MakeFDDetailsTable. They are held as text, so any sorting on those
                        ' columns is textual.
                        orowData("DepositStartDate") = orowRecord("DepositStartDate")
                        orowData("DepositEndDate") = orowRecord("DepositEndDate")
                        orowData("DepositInYears") = orowRecord("DepositInYears")
                        orowData("DepositInMonths") = orowRecord("DepositInMonths")
                        orowData("DepositInDays") = orowRecord("DepositInDays")
                        orowData("DepositAmount") = orowRecord("DepositAmount")
                        orowData("InterestPayableFrequency") = orowRecord("InterestPayableFrequency")
                        orowData("InterestRate") = orowRecord("InterestRate")
                        orowData("DepositChequeNo") = orowRecord("DepositChequeNo")

                        ' The agent id is matched in Datatable_Agents from GetAgents, giving the
                        ' AgentName shown instead of the id.
                        sSearchString = "AgentID = " & orowRecord("AgentID")
                        odrows = oAgent.Datatable_Agents.Select(sSearchString)
                        orowData("AgentName") = odrows(0).Item("AgentName")

                        orowData("CommissionPercentage") = orowRecord("CommissionPercentage")
                        orowData("ISCommisionReceived") = orowRecord("ISCommisionReceived")
                        orowData("ISTDSDeducted") = orowRecord("ISTDSDeducted")
                        orowData("PreMatureWithdrawalDate") = orowRecord("PreMatureWithdrawalDate")
                        orowData("PrematureWithdrawlAmt") = orowRecord("PrematureWithdrawlAmt")
                        orowData("IntCompoundingFrequency") = orowRecord("IntCompoundingFrequency")
                        orowData("FDStatus") = orowRecord("FDStatus")
                        orowData("DepositPayableTo") = orowRecord("DepositPayableTo")
                        orowData("ApplicationDate") = orowRecord("ApplicationDate")
                        orowData("IntPercentOnApplication") = orowRecord("IntPercentOnApplication")
                        orowData("Nominee") = orowRecord("Nominee")
                        orowData("Guardian") = orowRecord("Guardian")
                        orowData("Comments") = orowRecord("Comments")
                        orowData("isrecurring") = orowRecord("isrecurring")
                        ' The "" prefix turns a null receipt number or FD number into empty text
                        ' instead of DBNull.
                        orowData("CompanyDepositReceiptNo") = "" & orowRecord("CompanyDepositReceiptNo")
                        orowData("OurFDNo") = "" & orowRecord("OurFDNo")
                        ' The view's calcdepositamt value feeds the CalcDepositAmount column.
                        ' DataRow lookups by name ignore case, so the lowercase names used here
                        ' still match the schema.
                        orowData("calcdepositamount") = orowRecord("calcdepositamt")
                        mtblFDDetails.Rows.Add(orowData)

                    Next orowRecord
                End If
                ocDatabase.CloseConnection()
            End If

            ' The same table object stays in mtblFDDetails until the next call replaces it.
            GetAllFDDetails = mtblFDDetails

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Function
    ''' <summary>
    ''' Replaces mtblFDDetails with an empty table, discarding earlier rows. Every name
    ''' GetAllFDDetails writes must exist here, or the assignment throws. Only DepositAmount,
    ''' CalcDepositAmount and InterestRate are Single; all other columns are String.
    ''' </summary>
    Private Sub MakeFDDetailsTable()

        mtblFDDetails = Nothing
        mtblFDDetails = New DataTable

        Dim ocColumn As DataColumn

        ocColumn = New DataColumn
        ocColumn.ColumnName = "CompanyName"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "FirstDepositor"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "SecondDepositor"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "ThirdDepositor"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "OurFDNo"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "CompanyDepositReceiptNo"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositStartDate"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositEndDate"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositInYears"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)


        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositInMonths"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositInDays"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositAmount"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "CalcDepositAmount"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "InterestPayableFrequency"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "InterestRate"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositThruBank"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositChequeNo"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "AgentName"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "CommissionPercentage"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "ISTDSDeducted"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "ISCommisionReceived"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "PreMatureWithdrawalDate"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "PrematureWithdrawlAmt"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "IntCompoundingFrequency"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "FDStatus"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositPayableTo"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "ApplicationDate"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "IntPercentOnApplication"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "Nominee"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "Guardian"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "Comments"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "ISRecurring"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblFDDetails.Columns.Add(ocColumn)
    End Sub
    ''' <summary>
    ''' Reads interest entries from the vComp_Depositor_Int_Details view. It returns either detail
    ''' rows ordered by date or sums per period, with the filter fields applied. It returns Nothing
    ''' when the connection can't be opened or an exception is handled.
    ''' </summary>
    Public Function GetAllInterestEntries() As DataTable

        Dim sFromSQL As String
        Dim ocDatabase As cDatabase
        Dim otblInterest As DataTable
        Dim sSeclectFields As String
        Dim sSeclectFields_Grouped As String
        Dim sOSSQL As String

        sFromSQL = ""
        ocDatabase = Nothing
        sSeclectFields = ""
        sSeclectFields_Grouped = ""

        Try
            ' The letter chooses the result shape. "N" selects every column. "M", "Q", "A" and "D"
            ' sum grossinterestamount, formatted to two decimals, and group on InterestDate
            ' formatted with the pattern shown, under an alias naming the period. The GROUP BY
            ' repeats the exact Format expression of the select list, so both must be changed
            ' together.
            Select Case msGroupInterestBy
                Case "N" ' Not grouped
                    sSeclectFields = "*"

                Case "M"
                    sSeclectFields = " FORMAT(SUM([grossinterestamount]),""#0.00"") AS TotalInterest, Format([InterestDate],""yyyy-mm"") AS IntGroupedMonthly"
                    sSeclectFields_Grouped = " GROUP BY Format([InterestDate],""yyyy-mm"")"

                Case "Q"
                    sSeclectFields = " FORMAT(SUM([grossinterestamount]),""#0.00"") AS TotalInterest, Format([InterestDate],""yyyy-q"") AS IntGroupedQuarterly"
                    sSeclectFields_Grouped = " GROUP BY Format([InterestDate],""yyyy-q"")"

                Case "A"
                    sSeclectFields = " FORMAT(SUM([grossinterestamount]),""#0.00"") AS TotalInterest, Format([InterestDate],""yyyy"") AS IntGroupedYearly"
                    sSeclectFields_Grouped = " GROUP BY Format([InterestDate],""yyyy"")"

                Case "D"
                    sSeclectFields = "FORMAT(SUM([grossinterestamount]),""#0.00"") AS TotalInterest, Format([InterestDate],""yyyy-ddddd"") AS IntGroupedDaily"
                    sSeclectFields_Grouped = " GROUP BY Format([InterestDate],""yyyy-ddddd"")"

            End Select

            ' Each condition opens the WHERE when the clause is still empty and otherwise joins
            ' with AND, so the filters work in any combination. Dates at their default (ToOADate
            ' 0) add nothing.
            If mdtFromDateToGet.ToOADate <> 0 Then
                sFromSQL = " WHERE " & _
                                 "InterestDate >= " & GetSQLDate(mdtFromDateToGet.Date)
            End If

            If mdtToDateToGet.ToOADate <> 0 Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "InterestDate <= " & GetSQLDate(mdtToDateToGet.Date)
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "InterestDate <= " & GetSQLDate(mdtToDateToGet.Date)
                End If
            End If

            If msCompaniesToGet <> "" Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "CompanyName IN(" & msCompaniesToGet & ")"
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "CompanyName IN(" & msCompaniesToGet & ")"
                End If
            End If

            If msDepositorsToGet <> "" Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "DepositorName IN(" & msDepositorsToGet & ")"
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "DepositorName IN(" & msDepositorsToGet & ")"
                End If
            End If

            ' This method, unlike GetAllFDDetails, also filters by BanksToGet, with the same rule
            ' that the list goes inside IN( ) verbatim.
            If msBanksToGet <> "" Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "BankName IN(" & msBanksToGet & ")"
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "BankName IN(" & msBanksToGet & ")"
                End If
            End If

            ' When set, entries of deposits whose InterestPayableFrequency is "C" are left out;
            ' the letter is quoted through QuotedString.
            If mbDoNotIncludeIntEntriesOfCumulativeFD Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "InterestPayableFrequency <> " & moGlobalGen.QuotedString("C", False)
                Else
                    sFromSQL = sFromSQL & " AND InterestPayableFrequency <> " & moGlobalGen.QuotedString("C", False)
                End If
            End If

            ' A single FD number replaces both the column list and the whole WHERE clause built
            ' above. The date, company, depositor, bank and cumulative filters therefore have no
            ' effect when OurFDNoToGet is set.
            If msOurFDNoToGet <> "" Then
                sSeclectFields = "InterestDate,GrossInterestAmount,TDSRate,TdsAmount,IntReconcileDate,IntReconcileAmt,NetInterestAmount"
                sFromSQL = " WHERE " & _
                                "OurFDNo = " & moGlobalGen.QuotedString(msOurFDNoToGet, False)
            End If
            ' Extra grouping columns are added only for period summaries. GroupDataBy is read by
            ' position: character 1 adds BankName, 2 adds CompanyName, 3 adds DepositorName. With
            ' "YNY", the result is grouped by period, then DepositorName, then BankName. The
            ' string needs at least three characters, or Substring throws.
            If sSeclectFields_Grouped <> "" Then
                If msGroupDataBy.Substring(2, 1) = "Y" Then
                    sSeclectFields = sSeclectFields & " , DepositorName"
                    sSeclectFields_Grouped = sSeclectFields_Grouped & " , DepositorName"
                End If
                If msGroupDataBy.Substring(1, 1) = "Y" Then
                    sSeclectFields = sSeclectFields & " , CompanyName"
                    sSeclectFields_Grouped = sSeclectFields_Grouped & " , CompanyName"
                End If

                If msGroupDataBy.Substring(0, 1) = "Y" Then
                    sSeclectFields = sSeclectFields & " , BankName"
                    sSeclectFields_Grouped = sSeclectFields_Grouped & " ,BankName"
                End If
            End If

            InitializaDatabase(ocDatabase)
            If ocDatabase.OpenConnection = True Then

                sOSSQL = "SELECT " & sSeclectFields
                sOSSQL = sOSSQL & " FROM vComp_Depositor_Int_Details"
                sOSSQL = sOSSQL & sFromSQL

                ' Detail rows are ordered by InterestDate. Summary rows get only the GROUP BY, so
                ' their order is the one the database returns.
                If sSeclectFields_Grouped = "" Then
                    sOSSQL = sOSSQL & " ORDER BY InterestDate"
                Else
                    sOSSQL = sOSSQL & sSeclectFields_Grouped
                End If

                otblInterest = ocDatabase.GetDataTableUsingDataReader(sOSSQL, _
                                            "DepositIntDataTable")

                ocDatabase.CloseConnection()
            End If

            ' Nothing is returned when the connection could not be opened, because otblInterest is
            ' never assigned.
            GetAllInterestEntries = otblInterest

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same filter and grouping scheme as GetAllInterestEntries, applied to the vMaturity
    ''' view. DepositEndDate is the date filtered and grouped on, and MaturityAmount is the summed
    ''' value. There is no FD-number or cumulative-frequency filter here, and GroupInterestBy also
    ''' chooses this method's shape.
    ''' </summary>
    Public Function GetAllMaturities() As DataTable

        Dim sFromSQL As String
        Dim ocDatabase As cDatabase
        Dim otblMaturity As DataTable
        Dim sSeclectFields As String
        Dim sSeclectFields_Grouped As String
        Dim sOSSQL As String

        sFromSQL = ""
        ocDatabase = Nothing
        sSeclectFields = ""
        sSeclectFields_Grouped = ""

        Try
            Select Case msGroupInterestBy
                Case "N" ' Not grouped
                    sSeclectFields = "*"

                Case "M"
                    ' The sum keeps the alias MaturityAmount, so callers read the same column name
                    ' in detail and summary results.
                    sSeclectFields = " Format(SUM(vMaturity.[MaturityAmount]),""#0.00"") As MaturityAmount, Format([DepositEndDate],""yyyy-mm"") AS DepositGroupedMonthly"
                    sSeclectFields_Grouped = " GROUP BY Format([DepositEndDate],""yyyy-mm"")"
                Case "Q"
                    sSeclectFields = " Format(SUM(vMaturity.[MaturityAmount]),""#0.00"") As MaturityAmount, Format([DepositEndDate],""yyyy-q"") AS DepositGroupedQuarterly"
                    sSeclectFields_Grouped = " GROUP BY Format([DepositEndDate],""yyyy-q"")"

                Case "A"
                    sSeclectFields = " Format(SUM(vMaturity.[MaturityAmount]),""#0.00"") As MaturityAmount, Format([DepositEndDate],""yyyy"") AS DepositGroupedYearly"
                    sSeclectFields_Grouped = " GROUP BY Format([DepositEndDate],""yyyy"")"

                Case "D"
                    sSeclectFields = " Format(SUM(vMaturity.[MaturityAmount]),""#0.00"") As MaturityAmount, Format([DepositEndDate],""yyyy-ddddd"") AS DepositGroupedDaily"
                    sSeclectFields_Grouped = " GROUP BY Format([DepositEndDate],""yyyy-ddddd"")"

            End Select

            ' Both bounds apply to DepositEndDate, so the range picks out deposits maturing within
            ' it.
            If mdtFromDateToGet.ToOADate <> 0 Then
                sFromSQL = " WHERE " & _
                                 "DepositEndDate >= " & GetSQLDate(mdtFromDateToGet.Date)
            End If

            If mdtToDateToGet.ToOADate <> 0 Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "DepositEndDate <= " & GetSQLDate(mdtToDateToGet.Date)
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "DepositEndDate <= " & GetSQLDate(mdtToDateToGet.Date)
                End If
            End If

            If msCompaniesToGet <> "" Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "CompanyName IN(" & msCompaniesToGet & ")"
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "CompanyName IN(" & msCompaniesToGet & ")"
                End If
            End If

            If msDepositorsToGet <> "" Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "DepositorName IN(" & msDepositorsToGet & ")"
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "DepositorName IN(" & msDepositorsToGet & ")"
                End If
            End If

            If msBanksToGet <> "" Then
                If sFromSQL.Trim = "" Then
                    sFromSQL = " WHERE " & _
                                    "BankName IN(" & msBanksToGet & ")"
                Else
                    sFromSQL = sFromSQL & " AND " & _
                                    "BankName IN(" & msBanksToGet & ")"
                End If
            End If
            ' GroupDataBy is read in the same three positions as in GetAllInterestEntries: bank,
            ' company, depositor.
            If sSeclectFields_Grouped <> "" Then
                If msGroupDataBy.Substring(2, 1) = "Y" Then
                    sSeclectFields = sSeclectFields & " , DepositorName"
                    sSeclectFields_Grouped = sSeclectFields_Grouped & " , DepositorName"
                End If
                If msGroupDataBy.Substring(1, 1) = "Y" Then
                    sSeclectFields = sSeclectFields & " , CompanyName"
                    sSeclectFields_Grouped = sSeclectFields_Grouped & " , CompanyName"
                End If

                If msGroupDataBy.Substring(0, 1) = "Y" Then
                    sSeclectFields = sSeclectFields & " , BankName"
                    sSeclectFields_Grouped = sSeclectFields_Grouped & " ,BankName"
                End If
            End If
            InitializaDatabase(ocDatabase)
            If ocDatabase.OpenConnection = True Then

                sOSSQL = "SELECT " & sSeclectFields
                sOSSQL = sOSSQL & " FROM vMaturity"
                sOSSQL = sOSSQL & sFromSQL

                ' Detail rows come back in maturity order; summaries carry no ORDER BY.
                If sSeclectFields_Grouped = "" Then
                    sOSSQL = sOSSQL & " ORDER BY DepositEndDate"
                Else
                    sOSSQL = sOSSQL & sSeclectFields_Grouped
                End If

                otblMaturity = ocDatabase.GetDataTableUsingDataReader(sOSSQL, _
                                            "DepositMaturityDataTable")

                ocDatabase.CloseConnection()
            End If

            GetAllMaturities = otblMaturity

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns DepositId with either CompanyDepositReceiptNo, when sFDNo is "COMPANY", or OurFDNo,
    ''' for any other value. Only deposits whose FDStatus matches FDDataModeToGet are listed. It
    ''' returns Nothing when the connection can't be opened.
    ''' </summary>
    Public Function GetDepositNos(ByVal sFDNo As String) As DataTable
        Dim bOpenDbConnection As Boolean
        Dim sFDStatus As String = ""
        Dim ocDatabase As BradeVik.cDatabase
        Dim sLoadSQL As String

        ocDatabase = Nothing
        ' Each mode maps to one status letter. A mode not listed here leaves sFDStatus empty and
        ' behaves like All.
        Select Case msFDDataModeToGet
            Case GetFDData_CLS.AllActiveFDs
                sFDStatus = "A"

            Case GetFDData_CLS.AllClosedFDs
                sFDStatus = "C"

            Case GetFDData_CLS.OpenFD
                sFDStatus = "O"

            Case GetFDData_CLS.PreMatureWithdrawn
                sFDStatus = "P"

            Case GetFDData_CLS.Reinvested
                sFDStatus = "R"

            Case GetFDData_CLS.All
                sFDStatus = ""

        End Select

        InitializaDatabase(ocDatabase)

        If (ocDatabase.OpenConnection() = True) Then
            bOpenDbConnection = True
            Try

                If sFDNo = "COMPANY" Then
                    ' An empty status does not mean every deposit. It selects those with status
                    ' "C", "R" or "P", so active and open deposits are not part of All.
                    If sFDStatus = "" Then
                        sLoadSQL = "SELECT DepositId,CompanyDepositReceiptNo FROM trn_deposit WHERE FDStatus = " & moGlobalGen.QuotedString("C", False) & " OR FDStatus = " & moGlobalGen.QuotedString("R", False) & " OR FDStatus = " & moGlobalGen.QuotedString("P", False)
                    Else
                        sLoadSQL = "SELECT DepositId,CompanyDepositReceiptNo FROM trn_deposit WHERE FDStatus = " & moGlobalGen.QuotedString(sFDStatus, False)
                    End If
                Else
                    If sFDStatus = "" Then
                        sLoadSQL = "SELECT DepositId, OurFDNo FROM trn_deposit WHERE FDStatus = " & moGlobalGen.QuotedString("C", False) & " OR FDStatus = " & moGlobalGen.QuotedString("R", False) & " OR FDStatus = " & moGlobalGen.QuotedString("P", False)
                    Else
                        sLoadSQL = "SELECT DepositId, OurFDNo FROM trn_deposit WHERE FDStatus = " & moGlobalGen.QuotedString(sFDStatus, False)
                    End If
                End If


                ' In update mode, which RecalculateInterest sets, " AND IsTDSDeducted = True" is
                ' appended. Concatenating the Boolean writes the word True into the SQL text.
                If mbDeleteInterestDetails = False Then
                    sLoadSQL = sLoadSQL & " AND IsTDSDeducted = " & True
                End If


                GetDepositNos = ocDatabase.GetDataTableUsingDataReader(sLoadSQL, "DepositNosDataTable")

            Catch ex As Exception
                mocException.HandleException(ex)
            Finally

                If bOpenDbConnection = True Then
                    bOpenDbConnection = False
                    ocDatabase.CloseConnection()
                End If

            End Try
        End If

    End Function
    ''' <summary>
    ''' Loads one deposit into the fields, found by OurFDNoToGet or, when that is empty, by
    ''' CompanyDepositReceiptNoToGet. It returns True only when a row was found and every column was
    ''' read.
    ''' </summary>
    Public Function GetDeposit() As Boolean

        Dim bGotData As Boolean
        Dim bOpenDbConnection As Boolean
        Dim orowData As DataRow
        Dim ocDatabase As cDatabase

        ' Fields are reset first. After an empty or failed lookup, the object holds defaults
        ' instead of the previous deposit's values.
        InitValues()
        bOpenDbConnection = False
        ocDatabase = Nothing

        Dim sLoadSQL As String

        ' The FD number wins when both keys are set. With neither set, the function returns False
        ' without opening the database, though the fields have already been reset.
        If msOurFDNoToGet <> "" Then
            sLoadSQL = "SELECT * FROM trn_deposit WHERE OurFDNo = " & _
                                moGlobalGen.QuotedString(msOurFDNoToGet, False)
        Else
            If msCompanyDepositReceiptNoToGet <> "" Then
                sLoadSQL = "SELECT * FROM trn_deposit WHERE CompanyDepositReceiptNo = " & _
                                moGlobalGen.QuotedString(msCompanyDepositReceiptNoToGet, False)
            Else
                Exit Function
            End If
        End If

        InitializaDatabase(ocDatabase)

        If (ocDatabase.OpenConnection() = True) Then
            bOpenDbConnection = True
            Try
                moDepositDataTable = ocDatabase.GetDataTableUsingDataReader(sLoadSQL, "DepositDataTable")

                ' Only the first row is read; a key matching several deposits loads whichever the
                ' query returns first.
                If moDepositDataTable.Rows.Count > 0 Then
                    orowData = moDepositDataTable.Rows(0)

                    ' Text columns get a "" prefix so that DBNull becomes empty text. Numeric
                    ' columns are converted from that same text through moGlobalGen.
                    msOurFDNo = "" & orowData.Item("OurFDNo")
                    mlDepositId = moGlobalGen.CLng1("" & orowData.Item("DepositID"))
                    miCompanyBranchId = moGlobalGen.CInt1("" & orowData.Item("CompanyBranchId"))
                    msCompanyDepositReceiptNo = "" & orowData.Item("CompanyDepositReceiptNo")
                    ' Date columns are assigned directly, so a null date throws. The exception
                    ' goes to HandleException, the fields not yet read keep their reset values,
                    ' and the function returns False.
                    mdtDepositStartDate = orowData.Item("DepositStartDate")
                    mnNoOfYears = moGlobalGen.CSng1("" & orowData.Item("DepositInYears"))
                    miNoOfMonths = moGlobalGen.CInt1("" & orowData.Item("DepositInMonths"))
                    miNoOfDays = moGlobalGen.CInt1("" & orowData.Item("DepositInDays"))
                    mdtDepositEndDate = orowData.Item("DepositEndDate")

                    mnDepositAmount = moGlobalGen.CSng1("" & orowData.Item("DepositAmount"))
                    msInterestPayableFrequency = "" & orowData.Item("InterestPayableFrequency")
                    mnAnnualInterestRate = moGlobalGen.CSng1("" & orowData.Item("InterestRate"))
                    msAutoCalcIntPayableDates = "" & orowData.Item("AutoCalcIntPayableDates")
                    miIntPayableToBranchId = moGlobalGen.CInt1("" & orowData.Item("IntPayableToBranchId"))
                    msDepositPaidBy = "" & orowData.Item("DepositPaidBy")
                    miDepositAmountBranchId = moGlobalGen.CInt1("" & orowData.Item("DepositAmountBranchId"))
                    msDepositChequeNo = "" & orowData.Item("DepositChequeNo")
                    miAgentId = moGlobalGen.CInt1("" & orowData.Item("AgentId"))
                    mnCommissionPercentage = moGlobalGen.CSng1("" & orowData.Item("CommissionPercentage"))
                    ' Database booleans become "Yes"/"No" text again, the form SaveDeposit
                    ' compares against.
                    msIsTDSDeducted = IIf(orowData.Item("IsTDSDeducted") = True, "Yes", "No")
                    msisCommisionReceived = IIf(orowData.Item("IsCommisionReceived"), "Yes", "No")
                    msIsPreMatureWithdrawal = IIf(orowData.Item("IsPreMatureWithdrawal"), "Yes", "No")
                    mdtPreMatureWithdrawalDate = orowData.Item("PreMatureWithdrawalDate")
                    mnPrematureWithdrawlAmt = moGlobalGen.CSng1("" & orowData.Item("PrematureWithdrawlAmt"))
                    msDepositPayableTo = "" & orowData.Item("DepositPayableTo")
                    mlRenewedDepositId = moGlobalGen.CLng1("" & orowData.Item("RenewedDepositId"))
                    msInterestCompoundingFrequency = "" & orowData.Item("IntCompoundingFrequency")
                    msAutoCalcIntCompoundingDate = IIf(orowData.Item("AutoCalcIntCompundingDates"), "Yes", "No")
                    msFDStatus = "" & orowData.Item("FDStatus")
                    miDepositAmountReceivedBranchId = moGlobalGen.CInt1("" & orowData.Item("DepositAmountReceivedBranchId"))
                    miFirst_DepositorId = moGlobalGen.CInt1("" & orowData.Item("First_DepositorId"))
                    miSecond_DepositorId = moGlobalGen.CInt1("" & orowData.Item("Second_DepositorId"))
                    miThird_DepositorId = moGlobalGen.CInt1("" & orowData.Item("Third_DepositorId"))
                    msIsIntOnApplicatioApplicable = IIf(orowData.Item("IsIntOnApplicatioApplicable"), "Yes", "No")
                    mdtApplicationDate = orowData.Item("ApplicationDate")
                    mnIntPercentOnApplication = moGlobalGen.CSng1("" & orowData.Item("IntPercentOnApplication"))
                    ' This later read overwrites the value read from IntPayableToBranchId above.
                    ' SaveDeposit writes both columns from this one field.
                    miIntPayableToBranchId = moGlobalGen.CInt1("" & orowData.Item("IntAndMaturityBranchId"))

                    msNominee = "" & orowData.Item("Nominee")
                    msGuardian = "" & orowData.Item("Guardian")
                    msWitness = "" & orowData.Item("Witness")
                    msComments = "" & orowData.Item("Comments")
                    mdtInterestDate1 = orowData.Item("InterestDate1")
                    mdtInterestDate2 = orowData.Item("InterestDate2")
                    mdtInterestDate3 = orowData.Item("InterestDate3")
                    mdtInterestDate4 = orowData.Item("InterestDate4")
                    msFDImageFilename = "" & orowData.Item("FDImageFileName")
                    mdtCompoundInterestDate1 = orowData.Item("InterestCompoundingDate1")
                    mdtCompoundInterestDate2 = orowData.Item("InterestCompoundingDate2")
                    mdtCompoundInterestDate3 = orowData.Item("InterestCompoundingDate3")
                    mdtCompoundInterestDate4 = orowData.Item("InterestCompoundingDate4")

                    msIsRecurring = IIf(orowData.Item("IsRecurring"), "Yes", "No")

                    ' Set only after the last column is read, so True means the whole row was
                    ' loaded.
                    GetDeposit = True
                End If

            Catch ex As Exception
                mocException.HandleException(ex)
            Finally

                If bOpenDbConnection = True Then
                    bOpenDbConnection = False
                    ocDatabase.CloseConnection()
                End If

            End Try
        End If

    End Function

    ''' <summary>
    ''' Deletes the deposit whose OurFDNo equals OurFDNoToGet, which is the lookup key and not the
    ''' loaded OurFDNo, together with its interest entries. It returns True once both statements ran
    ''' without an exception.
    ''' </summary>
    Public Function DeleteDeposit() As Boolean
        Dim oCommand As System.Data.OleDb.OleDbCommand
        Dim bOpenDbConnection As Boolean
        Dim sDeleteSQL As String
        Dim ocDatabase As cDatabase

        bOpenDbConnection = False
        ocDatabase = Nothing

        InitializaDatabase(ocDatabase)

        If (ocDatabase.OpenConnection() = True) Then
            sDeleteSQL = "DELETE FROM trn_deposit WHERE OurFDNo = " & _
                                        moGlobalGen.QuotedString(msOurFDNoToGet, False)
            bOpenDbConnection = True

            Try
                ' The deposit's interest details go first, as the delete prompt promises.
                oCommand = New System.Data.OleDb.OleDbCommand("DELETE FROM trn_deposit_intdetails WHERE DepositId IN (SELECT DepositId FROM trn_deposit WHERE OurFDNo = ?)", ocDatabase.AccessConnection)
                ' The OleDb provider binds ? markers by position, so the parameter name here is
                ' not matched against anything.
                oCommand.Parameters.AddWithValue("OurFDNo", msOurFDNoToGet)
                oCommand.ExecuteNonQuery()
                ' The deposit row must go after the interest delete, because that statement finds
                ' the DepositId through a subquery on trn_deposit. Removing the deposit first
                ' would leave its interest rows unmatched.
                ocDatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteNonQuery, _
                                                    sDeleteSQL)
                DeleteDeposit = True
            Catch ex As Exception
                mocException.HandleException(ex)
            Finally
                If bOpenDbConnection Then
                    bOpenDbConnection = False
                    ocDatabase.CloseConnection()
                End If
            End Try
        End If

    End Function

    ''' <summary>
    ''' Generates the interest schedule of the loaded deposit into InterestEntries_DataTable. It
    ''' works out maturity and the number of entries; then, for each entry, it sets the period on
    ''' cCalcInterest, has it compute the amount row, and stamps the row's dates. When saving is on,
    ''' SaveInterestEntries writes the rows under mlDepositId. The deposit fields, usually filled by
    ''' GetDeposit, must be set first.
    ''' </summary>
    Public Function MakeInterestEntries() As Boolean
        Dim dtInterest As Date
        Dim iNumberofMonths As Integer
        Dim iNumberofDays As Integer
        Dim nNumberofDays As Double
        Dim nPrincipalAmount As Double = 0
        Dim nTotalYears As Double
        Dim nTotalMonths As Double
        Dim iTotalEntries As Integer
        Dim blnFirstEntry As Boolean
        Dim nInterest As Double
        Dim dtInterestStartDate As Date
        Dim dtPrevInterestDate As Date

        Dim oRow As DataRow
        Dim iLoopCounter As Integer
        Dim sCompoundingFrequency As String
        Dim sInterestPayableFrequency As String
        Dim iNumberofCompounding As Integer
        Dim iTempValue As Integer
        Dim nTempValue As Double
        Dim nInterestAmount As Double
        Dim sSearchString As String
        Dim ocCalcInterest As New cCalcInterest
        Dim ocMonthEndDatesCollection As New Collection
        Dim dtTempDate As Date
        Dim iMonthEndDateCounter As Integer
        Dim bSetNextMonthEndDateToNewOne As Boolean
        Dim nTotalNoOfMonths As Double
        Dim nTotalNoOfYears As Double

        ' The table is recreated before the Try, so a failed run leaves an empty table instead of
        ' the previous deposit's entries.
        MakeInterestDataTable()

        Try

            ' A term in days, months or years takes priority over DepositEndDate. The fraction of
            ' the years becomes days on a 365-day basis: 1.5 years adds one year and Round(0.5 ×
            ' 365) = 183 days, and then the months and days are added.
            If miNoOfDays > 0 Or miNoOfMonths > 0 Or mnNoOfYears > 0 Then
                mdtCalc_DepositEndDate = mdtDepositStartDate.AddYears(Int(mnNoOfYears)).AddDays(Math.Round((mnNoOfYears - Int(mnNoOfYears)) * 365))
                mdtCalc_DepositEndDate = mdtCalc_DepositEndDate.AddMonths(miNoOfMonths)
                mdtCalc_DepositEndDate = mdtCalc_DepositEndDate.AddDays(miNoOfDays)
                ' The term length in days is the difference of the two OLE date values.
                nNumberofDays = mdtCalc_DepositEndDate.ToOADate() - mdtDepositStartDate.ToOADate

                ' The parts add up as fractions: 0 days, 6 months and 1 year give 0 + 0.5 + 1 =
                ' 1.5 years and 0 + 6 + 12 = 18 months.
                nTotalYears = miNoOfDays / 365 + miNoOfMonths / 12 + mnNoOfYears
                nTotalMonths = miNoOfDays / 365 * 12 + miNoOfMonths + mnNoOfYears * 12
            Else
                ' With no term given, maturity is the stored end date and the years are days /
                ' 365, so 730 days give 2 years.
                mdtCalc_DepositEndDate = mdtDepositEndDate

                nNumberofDays = mdtCalc_DepositEndDate.ToOADate() - mdtDepositStartDate.ToOADate
                nTotalYears = nNumberofDays / 365
                nTotalMonths = nTotalYears / 12
            End If

            ' The payable frequency fixes how many entries are made and nTempValue, the length in
            ' years handed to the calculator for each regular auto-mode entry.
            Select Case msInterestPayableFrequency
                Case "Q" 'Quaterly Basis, If 3 Months then 1 Entry

                    iTotalEntries = nTotalYears * 4
                    nTempValue = 0.25
                    ' The helper returns the count of whole quarters and puts the leftover days
                    ' into iNumberofDays by reference. In auto mode, any leftover days add one
                    ' short final entry.
                    iTotalEntries = GetNumberofQuartersAndBalanceDays( _
                                                mdtDepositStartDate, _
                                                mdtCalc_DepositEndDate, _
                                                iNumberofDays)
                    If msAutoCalcIntPayableDates = "A" Then
                        If iNumberofDays > 0 Then
                            iTotalEntries = iTotalEntries + 1
                        End If
                    End If

                Case "D" 'Daily Basis, If 1 day then 1 Entry
                    ' Daily frequency makes one entry per day of the term.
                    iTotalEntries = nNumberofDays
                    nTempValue = 0.0027397260273972603

                Case "M" 'Monthly Basis. If 1 Month then 1 Entry
                    ' Assigning a Double to an Integer rounds to the nearest whole number, halves
                    ' to even. So 1.5 years give 18 entries and 1.04 years give 12.48, rounded to
                    ' 12. In auto mode, 12 months after the start still falls short of maturity,
                    ' so a 13th entry is added.
                    iTotalEntries = nTotalYears * 12
                    nTempValue = 1 / 12

                    If msAutoCalcIntPayableDates = "A" Then
                        If mdtDepositStartDate.AddMonths(iTotalEntries) < _
                                        mdtCalc_DepositEndDate Then
                            iTotalEntries = iTotalEntries + 1
                        End If
                    End If

                Case "A" ' Yearly basis if 1 yr then 1 entry . Hence total entries = Years
                    ' Rounded the same way: 2.3 years give 2 entries. Two years after the start is
                    ' before maturity, so auto mode adds a third entry for the part year.
                    iTotalEntries = nTotalYears

                    'if auto then only we need to increment the Interest Entry by 1
                    ' as there will be a separate entry on the Maturity Date additionally
                    'This is imp. as addition of total interests makes a difference to the
                    'Compound calculations
                    If msAutoCalcIntPayableDates = "A" Then
                        If mdtDepositStartDate.AddYears(iTotalEntries) < _
                                        mdtCalc_DepositEndDate Then
                            iTotalEntries = iTotalEntries + 1
                        End If
                    End If
                    nTempValue = 1

                Case "S" 'Semi Yearly basis if 1 yr then 2 Entry
                    ' Half-years: 1.5 years give 3 entries. A term of a quarter year or less
                    ' rounds to 0. One entry is then forced, unless month-end mode will count its
                    ' own period ends.
                    iTotalEntries = nTotalYears * 2
                    If iTotalEntries = 0 Then
                        If msAutoCalcIntPayableDates <> "M" Then
                            iTotalEntries = 1
                        End If
                    End If
                    nTempValue = 0.5

                Case "C" ' End of Term
                    ' End-of-term payment makes a single entry covering the whole term.
                    iTotalEntries = 1
                    nTempValue = nTotalYears
            End Select

            dtInterest = mdtDepositStartDate
            ' Month-end mode pays on calendar period ends instead of anniversaries of the start. A
            ' start in months 1 to 3 gets one more entry. GetAllMonthEndDates may add another for
            ' maturity itself, and it updates iTotalEntries by reference.
            If msAutoCalcIntPayableDates = "M" Then

                If mdtDepositStartDate.Month = 1 Or _
                        mdtDepositStartDate.Month = 2 Or _
                        mdtDepositStartDate.Month = 3 Then
                    iTotalEntries = iTotalEntries + 1
                End If
                ocMonthEndDatesCollection = GetAllMonthEndDates(iTotalEntries)
            End If

            blnFirstEntry = True

            ' Each pass produces one row. The period fields of the calculator are changed per
            ' entry, but fields not reset in a pass keep the values of the pass before.
            For iLoopCounter = 1 To iTotalEntries

                ' Rate and principal are set again on every pass.
                ocCalcInterest.AnnualInterestRate = mnAnnualInterestRate
                ocCalcInterest.PrincipalAmount = mnDepositAmount

                If msAutoCalcIntPayableDates = "M" Then
                    ' The first month-end entry runs from the start date to the first period end,
                    ' passed as fractional years: 91 days give 91 / 365 ≈ 0.249 years.
                    If iLoopCounter = 1 Then
                        nNumberofDays = ocMonthEndDatesCollection.Item(iLoopCounter).ToOADate - mdtDepositStartDate.ToOADate
                        nTotalYears = nNumberofDays / 365
                        ocCalcInterest.DepositYears = nTotalYears
                        ocCalcInterest.DepositMonths = 0
                        ocCalcInterest.DepositDays = 0

                    ElseIf iLoopCounter = iTotalEntries And System.Math.Ceiling(nTotalYears) <> nTotalYears Then
                        ' This is reached on the last entry when nTotalYears is not whole. By now
                        ' nTotalYears holds the first segment's length set on the first pass. The
                        ' period then runs from the previous period end to maturity, again as
                        ' fractional years.
                        nNumberofDays = mdtCalc_DepositEndDate.ToOADate - ocMonthEndDatesCollection.Item(iLoopCounter - 1).ToOADate
                        nTotalYears = nNumberofDays / 365
                        ocCalcInterest.DepositYears = nTotalYears
                        ocCalcInterest.DepositMonths = 0
                        ocCalcInterest.DepositDays = 0
                    Else
                        ' Entries between the first and the last cover whole periods between
                        ' consecutive period ends, given in months, with years and days cleared.
                        ocCalcInterest.DepositMonths = GetNoOfMonths(ocMonthEndDatesCollection.Item(iLoopCounter - 1), _
                                                                    ocMonthEndDatesCollection.Item(iLoopCounter))

                        ocCalcInterest.DepositDays = 0
                        ocCalcInterest.DepositYears = 0

                    End If

                    ' The entry is dated at its period end, except the final stub, which is dated
                    ' at maturity.
                    If iLoopCounter = iTotalEntries And System.Math.Ceiling(nTotalYears) <> nTotalYears Then
                        dtInterest = mdtCalc_DepositEndDate
                    Else
                        dtInterest = ocMonthEndDatesCollection.Item(iLoopCounter)
                    End If
                ElseIf msAutoCalcIntPayableDates = "S" Then 'Intelligent Auto . We need to intelligently know when the last entry is to be made
                    'This is relevent in case of Monthly/Quarterly.
                Else
                    ' Auto mode places entries at fixed steps from the start date, each worth
                    ' nTempValue years, and trims the last one to maturity.
                    If msAutoCalcIntPayableDates = "A" Then
                        ocCalcInterest.DepositYears = nTempValue
                        Select Case msInterestPayableFrequency
                            Case "Q" 'Quaterly Basis, If 3 Months then 1 Entry
                                ' A quarterly step is three months. On the last entry, leftover
                                ' days replace the year fraction, and the date moves to maturity
                                ' either way.
                                dtInterest = dtInterest.AddMonths(3)
                                If iLoopCounter = iTotalEntries Then
                                    If iNumberofDays > 0 Then
                                        ocCalcInterest.DepositYears = 0
                                        ocCalcInterest.DepositMonths = 0
                                        ocCalcInterest.DepositDays = iNumberofDays
                                    End If
                                    dtInterest = mdtCalc_DepositEndDate
                                End If
                            Case "D" 'Daily Basis, If 1 day then 1 Entry
                                dtInterest = dtInterest.AddDays(1)

                            Case "M" 'Monthly Basis. If 1 Month then 1 Entry

                                dtInterest = dtInterest.AddMonths(1)
                                ' The last monthly entry takes back its step. If maturity lies
                                ' beyond that date, the entry covers only the days between them.
                                ' With 13 entries for 1.04 years, the 13th goes back to 12 months
                                ' after the start, counts the remaining days and is dated at
                                ' maturity.
                                If iLoopCounter = iTotalEntries Then
                                    dtInterest = dtInterest.AddMonths(-1)
                                    If dtInterest < mdtCalc_DepositEndDate Then
                                        ocCalcInterest.DepositYears = 0
                                        ocCalcInterest.DepositMonths = 0
                                        ocCalcInterest.DepositDays = mdtCalc_DepositEndDate.ToOADate - dtInterest.ToOADate
                                        dtInterest = mdtCalc_DepositEndDate
                                    End If
                                End If

                            Case "A"
                                dtInterest = dtInterest.AddYears(1)
                                ' If whole years from the start miss maturity, the last yearly
                                ' entry is worth only the year fraction. For 2.3 years with 3
                                ' entries, start plus 3 years differs from maturity, so the third
                                ' entry gets 2.3 − 2 = 0.3 years and is dated at maturity.
                                If iLoopCounter = iTotalEntries Then

                                    If msAutoCalcIntPayableDates = "A" Then
                                        If mdtDepositStartDate.AddYears(iTotalEntries) <> mdtCalc_DepositEndDate Then
                                            ocCalcInterest.DepositYears = nTotalYears - Math.Floor(nTotalYears)
                                            ocCalcInterest.DepositMonths = 0
                                            ocCalcInterest.DepositDays = 0
                                            dtInterest = mdtCalc_DepositEndDate
                                        End If
                                    End If
                                End If

                            Case "S"
                                ' Half-yearly steps are six months, and the last entry is trimmed
                                ' to days as in the monthly case.
                                dtInterest = dtInterest.AddMonths(6)
                                If iLoopCounter = iTotalEntries Then
                                    dtInterest = dtInterest.AddMonths(-6)
                                    If dtInterest < mdtCalc_DepositEndDate Then
                                        ocCalcInterest.DepositYears = 0
                                        ocCalcInterest.DepositMonths = 0
                                        ocCalcInterest.DepositDays = mdtCalc_DepositEndDate.ToOADate - dtInterest.ToOADate
                                        dtInterest = mdtCalc_DepositEndDate
                                    End If
                                End If
                            Case "C"
                                ' The single entry is dated at maturity. DepositYears was already
                                ' set above from nTempValue, which holds the full term.
                                nTempValue = nTotalYears
                                dtInterest = mdtCalc_DepositEndDate
                        End Select
                    End If
                End If

                sCompoundingFrequency = msInterestCompoundingFrequency
                ' Maps the compounding letter to the months between compoundings for the
                ' calculator. Any other text, including the "No" default, gives 0, and then every
                ' entry goes to CalculatedInterestAmount below.
                Select Case sCompoundingFrequency
                    Case "A"
                        ocCalcInterest.CompoundAfterMonths = 12 'Yearly
                    Case "Q"
                        ocCalcInterest.CompoundAfterMonths = 3 'Quaterly
                    Case "S"
                        ocCalcInterest.CompoundAfterMonths = 6 'Semi Yearly
                    Case "D"
                        ocCalcInterest.CompoundAfterMonths = 1 / 30 'Daily. We have taken this as there was some problem in calculating for daily basis
                    Case "M"
                        ocCalcInterest.CompoundAfterMonths = 1 'Monthly
                    Case Else
                        ocCalcInterest.CompoundAfterMonths = 0
                End Select

                ' Both flags are passed on as the same "Yes"/"No" text held in the fields.
                ocCalcInterest.IsRecurring = msIsRecurring
                ocCalcInterest.IsTDSDeducted = msIsTDSDeducted

                ' as the start date of an FD changes,
                ' hence it is imperative to set it again & again
                ocCalcInterest.DepositStartDate = mdtDepositStartDate
                ' The row is created before the calculation because the calculator calls below
                ' receive it.
                oRow = mtblInterestEntries.NewRow

                ' With compounding, a term given only in days uses the days-based routine over the
                ' full miNoOfDays. A term given only in months, while this entry has no year part,
                ' uses the full miNoOfMonths, except in month-end mode, which keeps its per-period
                ' months.
                If ocCalcInterest.CompoundAfterMonths <> 0 Then
                    If miNoOfDays > 0 And miNoOfMonths = 0 And mnNoOfYears = 0 Then
                        ocCalcInterest.DepositDays = miNoOfDays
                        nInterestAmount = ocCalcInterest.CalculateDaysbasedInterest(oRow)
                    ElseIf miNoOfDays = 0 And miNoOfMonths > 0 And ocCalcInterest.DepositYears = 0 Then
                        If msAutoCalcIntPayableDates <> "M" Then
                            ocCalcInterest.DepositYears = 0
                            ocCalcInterest.DepositDays = 0
                            ocCalcInterest.DepositMonths = miNoOfMonths
                        End If

                        nInterestAmount = ocCalcInterest.CalculatedInterestAmount(oRow)
                    Else
                        nInterestAmount = ocCalcInterest.CalculatedInterestAmount(oRow)
                    End If
                Else
                    nInterestAmount = ocCalcInterest.CalculatedInterestAmount(oRow)
                End If

                ' The amount columns are left to the calculator call above; this method writes
                ' only the two date columns.
                oRow.Item("InterestDate") = dtInterest

                ' Each entry starts where the previous one ended, and the first at the deposit
                ' start, so the rows form a chain of consecutive periods.
                If blnFirstEntry Then
                    oRow.Item("InterestStartDate") = mdtDepositStartDate
                    blnFirstEntry = False
                Else
                    oRow.Item("InterestStartDate") = dtPrevInterestDate
                End If
                dtPrevInterestDate = dtInterest

                mtblInterestEntries.Rows.Add(oRow)
            Next iLoopCounter

            ' Saving uses mlDepositId, so the deposit must already have its id from SaveDeposit or
            ' GetDeposit.
            If mbSaveInterestEntriesToDB = True Then
                SaveInterestEntries()
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

        Return MakeInterestEntries

    End Function

    ''' <summary>
    ''' Writes mtblInterestEntries to trn_deposit_intdetails under mlDepositId, then sets
    ''' trn_deposit.Calc_NetInterestAmount. The way rows are written follows
    ''' mbDeleteInterestDetails. It returns the Save_To_Database result, or False when the
    ''' connection can't be opened.
    ''' </summary>
    Private Function SaveInterestEntries() As Boolean
        Dim bOpenDbConnection As Boolean
        Dim blnSaved As Boolean
        Dim osvr_rows() As DataRow
        Dim ocDatabase As cDatabase
        Dim oDepositInterest_DataTable As DataTable
        Dim sSQLDeleteIntEntries As String
        Dim sLoadSQL As String
        Dim orowTest As DataRow
        Dim sCriteria As String
        Dim orowresult As Object

        bOpenDbConnection = False
        ocDatabase = Nothing

        InitializaDatabase(ocDatabase)

        If (ocDatabase.OpenConnection() = True) Then
            bOpenDbConnection = True

            ' Replace mode removes every stored entry of the deposit, including any reconciliation
            ' data on them, before the new schedule is written.
            If mbDeleteInterestDetails = True Then
                sSQLDeleteIntEntries = "DELETE  FROM trn_deposit_intdetails WHERE DepositId = " & _
                                                     mlDepositId

                ocDatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteNonQuery, sSQLDeleteIntEntries)
            End If

            ' Rows are loaded in InterestDate order, so in update mode the last row visited is the
            ' latest stored entry.
            sLoadSQL = "SELECT * FROM trn_deposit_intdetails WHERE DepositId = " & _
                                   mlDepositId
            sLoadSQL = sLoadSQL & " ORDER BY InterestDate"

            Try
                oDepositInterest_DataTable = ocDatabase.GetDataTableUsingDataReader(sLoadSQL, "DepositIntDataTable")

                If mbDeleteInterestDetails = True Then
                    ' ImportRow copies values by matching column name, so the names in
                    ' MakeInterestDataTable must match the database table. DepositId is not among
                    ' them and is set on each imported row.
                    oDepositInterest_DataTable.Columns("DepositId").DefaultValue = mlDepositId
                    For Each ocrow As Object In mtblInterestEntries.Rows
                        oDepositInterest_DataTable.ImportRow(ocrow)
                        orowTest = oDepositInterest_DataTable.Rows(oDepositInterest_DataTable.Rows.Count - 1)
                        orowTest.Item("DepositId") = mlDepositId
                    Next
                Else
                    ' Update mode keeps stored rows and their reconciliation columns. Each stored
                    ' row takes the amounts of the generated row with the same InterestDate.
                    ' Stored rows with no match stay unchanged, and generated rows with a new date
                    ' are not added.
                    For Each orowresult In oDepositInterest_DataTable.Rows

                        sCriteria = "InterestDate = " & GetSQLDate(orowresult("InterestDate"))
                        osvr_rows = mtblInterestEntries.Select(sCriteria)
                        If Not osvr_rows Is Nothing AndAlso osvr_rows.Length > 0 Then
                            orowresult("GrossInterestAmount") = osvr_rows(0).Item("GrossInterestAmount")
                            orowresult("InterestDate") = osvr_rows(0).Item("InterestDate")
                            orowresult("TDSRate") = osvr_rows(0).Item("TDSRate")
                            orowresult("TDSAmount") = osvr_rows(0).Item("TDSAmount")
                            orowresult("NetInterestAmount") = osvr_rows(0).Item("NetInterestAmount")
                            orowresult("InterestStartDate") = osvr_rows(0).Item("InterestStartDate")
                        End If
                        orowTest = orowresult
                    Next
                End If
                blnSaved = ocDatabase.Save_To_Database(oDepositInterest_DataTable, sLoadSQL)

                ' For end-of-term deposits, the net amount of the last row handled is copied to
                ' the deposit: the last imported row, or the latest stored entry. Other
                ' frequencies store 0. With no rows at all, orowTest is Nothing and the exception
                ' goes to HandleException.
                If msInterestPayableFrequency = "C" Then
                    sLoadSQL = "UPDATE trn_deposit SET Calc_NetInterestAmount = " & orowTest("NetInterestAmount")
                Else
                    sLoadSQL = "UPDATE trn_deposit SET Calc_NetInterestAmount = 0"
                End If
                sLoadSQL = sLoadSQL & " WHERE DepositId = " & _
                                  mlDepositId

                ocDatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteNonQuery, sLoadSQL)
            Catch ex As Exception
                mocException.HandleException(ex)
            Finally

                If bOpenDbConnection = True Then
                    bOpenDbConnection = False
                    ocDatabase.CloseConnection()
                End If
                ' The result is set in Finally, so it is returned even after a handled exception.
                SaveInterestEntries = blnSaved

            End Try
        End If

    End Function

    ''' <summary>
    ''' Clears the reconciliation date, amount, cheque and warrant of the interest entry with this
    ''' deposit id and interest date, leaving its amounts. Success is read from ocDatabase.ErrorMsg
    ''' being empty after the statement.
    ''' </summary>
    Public Function DeleteInterestReconcilationInfo(ByVal lDepositId As Long, _
                                                    ByVal dtIntDate As Date) As Boolean
        Dim bOpenDbConnection As Boolean
        Dim blnSaved As Boolean
        Dim ocDatabase As cDatabase
        Dim sSQLDeleteIntEntries As String

        bOpenDbConnection = False
        ocDatabase = Nothing

        InitializaDatabase(ocDatabase)

        If (ocDatabase.OpenConnection() = True) Then
            bOpenDbConnection = True

            sSQLDeleteIntEntries = "UPDATE  trn_deposit_intdetails "
            sSQLDeleteIntEntries = sSQLDeleteIntEntries & " SET IntReconcileDate =Null, intreconcileamt = null,ChequeNo=null,WarrantNo=null"
            sSQLDeleteIntEntries = sSQLDeleteIntEntries & " WHERE DepositId = " & lDepositId
            ' Entries are keyed by deposit and date, so every entry of the deposit on that date is
            ' cleared.
            sSQLDeleteIntEntries = sSQLDeleteIntEntries & " AND  InterestDate = " & GetSQLDate(dtIntDate)

            Try
                ocDatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteNonQuery, sSQLDeleteIntEntries)
                blnSaved = (ocDatabase.ErrorMsg = "")
            Catch ex As Exception
                mocException.HandleException(ex)
            Finally

                If bOpenDbConnection = True Then
                    bOpenDbConnection = False
                    ocDatabase.CloseConnection()
                End If
                DeleteInterestReconcilationInfo = blnSaved

            End Try
        End If

    End Function

    ''' <summary>
    ''' Writes the four Reconcile_ property values onto the interest entry with this deposit id and
    ''' date, so those properties must be set before the call. It returns False when no entry
    ''' matches.
    ''' </summary>
    Public Function SaveInterestReconcilationInfo(ByVal lDepositId As Long, _
                                                  ByVal dtIntDate As Date) As Boolean
        Dim bOpenDbConnection As Boolean
        Dim blnSaved As Boolean
        Dim ocDatabase As cDatabase
        Dim oDepositInterest_DataTable As DataTable
        Dim orowData As DataRow
        Dim sLoadSQL As String

        bOpenDbConnection = False
        ocDatabase = Nothing

        InitializaDatabase(ocDatabase)

        If (ocDatabase.OpenConnection() = True) Then
            bOpenDbConnection = True

            sLoadSQL = "SELECT * FROM trn_deposit_intdetails WHERE DepositId = " & _
                                 lDepositId
            sLoadSQL = sLoadSQL & " AND  InterestDate = " & GetSQLDate(dtIntDate)
            Try
                oDepositInterest_DataTable = ocDatabase.GetDataTableUsingDataReader(sLoadSQL, "DepositIntDataTable")

                If oDepositInterest_DataTable.Rows.Count > 0 Then
                    ' Only the first matching row is changed; the save writes back through the
                    ' same SELECT.
                    orowData = oDepositInterest_DataTable.Rows(0)
                    orowData.Item("IntReconcileDate") = mdtReconcile_Date
                    orowData.Item("IntReconcileAmt") = mnReconcile_Amt
                    orowData.Item("ChequeNo") = msReconcile_cheque
                    orowData.Item("WarrantNo") = msReconcile_Warrant

                    blnSaved = ocDatabase.Save_To_Database(oDepositInterest_DataTable, sLoadSQL)
                End If

            Catch ex As Exception
                mocException.HandleException(ex)
            Finally

                If bOpenDbConnection = True Then
                    bOpenDbConnection = False
                    ocDatabase.CloseConnection()
                End If
                SaveInterestReconcilationInfo = blnSaved

            End Try
        End If

    End Function

    ''' <summary>
    ''' Regenerates the interest entries of every deposit with status "O" in update mode, so
    ''' reconciliation data already stored stays in place. Progress is shown on
    ''' frmMasters.lblStatus, one deposit at a time.
    ''' </summary>
    Public Function RecalculateInterest()
        Dim otblFDDetails As DataTable
        Dim orowdata As Object

        Try
            ' Now recalculate the interest entries
            ' to include the new clearance entries in the calculation
            frmMasters.lblStatus.Visible = True
            Me.FDDataModeToGet = GetFDData_CLS.OpenFD
            ' This switches the instance to update mode for SaveInterestEntries and adds the
            ' IsTDSDeducted condition to the next GetDepositNos call. No member sets it back, so
            ' later saves on the same instance stay in this mode.
            mbDeleteInterestDetails = False

            ' Any argument other than "COMPANY" returns the OurFDNo column read below.
            otblFDDetails = GetDepositNos("OUR")

            For Each orowdata In otblFDDetails.Rows
                Me.OurFDNoToGet = orowdata("OurFDNo")
                frmMasters.lblStatus.Text = "Processing FD " & msOurFDNoToGet
                ' Refresh repaints the label at once, so each FD number appears while the loop
                ' keeps running.
                frmMasters.lblStatus.Refresh()
                ' GetDeposit resets and loads the fields MakeInterestEntries reads, including
                ' mlDepositId, which the save step uses.
                Me.GetDeposit()
                Me.MakeInterestEntries()

            Next
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' The label is hidden in Finally, so it disappears after an error as well.
            frmMasters.lblStatus.Visible = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces mtblInterestEntries with an empty six-column table. The names match
    ''' trn_deposit_intdetails so that SaveInterestEntries can import rows by name and match them by
    ''' InterestDate.
    ''' </summary>
    Private Sub MakeInterestDataTable()
        Dim ocColumn As DataColumn

        mtblInterestEntries = Nothing

        'Then we have to create the table schema
        mtblInterestEntries = New DataTable

        ocColumn = New DataColumn
        ocColumn.ColumnName = "GrossInterestAmount"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblInterestEntries.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "InterestDate"
        ocColumn.DataType = System.Type.GetType("System.DateTime")
        mtblInterestEntries.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "TDSRate"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblInterestEntries.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "TDSAmount"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblInterestEntries.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "NetInterestAmount"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblInterestEntries.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "InterestStartDate"
        ocColumn.DataType = System.Type.GetType("System.DateTime")
        mtblInterestEntries.Columns.Add(ocColumn)

    End Sub

    ''' <summary>
    ''' Fills AccruedInterest_DataTable with the interest that the first holder's deposits earn in the
    ''' financial year ending dtUpto: one row per deposit, summing its interest entries dated from
    ''' 1 April of that year to dtUpto. False when the database can't be read.
    ''' </summary>
    Public Function CalculateAccruedInterest(ByVal dtUpto As Date, ByVal iDepositorId As Integer) As Boolean
        Dim ocDatabase As cDatabase = Nothing
        Dim oCommand As System.Data.OleDb.OleDbCommand
        Dim oReader As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim bCalculated As Boolean = False

        MakeAccruedInterestTable()
        InitializaDatabase(ocDatabase)
        ' On failure the user sees a message box and the function returns False. The accrued
        ' table, already replaced above, stays empty.
        If ocDatabase.OpenConnection() = False Then
            MsgBox("The database can't be opened. " & ocDatabase.ErrorMsg, MsgBoxStyle.Exclamation, gsMessageBox_Title)
            Return False
        End If

        sSQL = "SELECT c.CompanyName, d.OurFDNo, d.DepositStartDate, SUM(i.NetInterestAmount), d.DepositAmount, d.InterestRate, SUM(i.TDSAmount)"
        sSQL = sSQL & " FROM ((trn_deposit AS d INNER JOIN trn_deposit_intdetails AS i ON d.DepositId = i.DepositId)"
        sSQL = sSQL & " INNER JOIN mst_companybranch AS b ON d.CompanyBranchId = b.CompanyBranchId)"
        sSQL = sSQL & " INNER JOIN mst_Company AS c ON b.CompanyId = c.CompanyId"
        ' OleDb binds the ? markers by position, so the three parameters below must be added in
        ' this order: depositor, from date, to date.
        sSQL = sSQL & " WHERE d.First_DepositorId = ? AND i.InterestDate >= ? AND i.InterestDate <= ?"
        sSQL = sSQL & " GROUP BY c.CompanyName, d.OurFDNo, d.DepositStartDate, d.DepositAmount, d.InterestRate"
        sSQL = sSQL & " ORDER BY d.DepositStartDate"
        Try
            oCommand = New System.Data.OleDb.OleDbCommand(sSQL, ocDatabase.AccessConnection)
            oCommand.Parameters.Add("DepositorId", System.Data.OleDb.OleDbType.Integer).Value = iDepositorId
            ' The range starts on 1 April of the year before the financial-year end found for
            ' dtUpto. If that end falls in year N, entries from 1 April of year N − 1 through
            ' dtUpto are summed.
            oCommand.Parameters.Add("FromDate", System.Data.OleDb.OleDbType.Date).Value = New Date(GetFinanicialYearEndDate(dtUpto).Year - 1, 4, 1)
            oCommand.Parameters.Add("UptoDate", System.Data.OleDb.OleDbType.Date).Value = dtUpto
            oReader = oCommand.ExecuteReader()
            Do While oReader.Read()
                ' Values are added by position, so the SELECT order must match
                ' MakeAccruedInterestTable: company, FD number, start date, net interest, amount,
                ' rate, TDS. The two sums go through moGlobalGen as text, so a null sum arrives
                ' there as "".
                mtblAccruedInterestTable.Rows.Add(oReader(0), oReader(1), oReader(2), moGlobalGen.CSng1("" & oReader(3)), _
                                                  oReader(4), oReader(5), moGlobalGen.CSng1("" & oReader(6)))
            Loop
            oReader.Close()
            bCalculated = True
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' The connection is closed whether or not the read succeeded.
            ocDatabase.CloseConnection()
        End Try
        Return bCalculated
    End Function

    ''' <summary>
    ''' Replaces mtblAccruedInterestTable with an empty table whose seven columns are in the order
    ''' CalculateAccruedInterest adds values.
    ''' </summary>
    Private Sub MakeAccruedInterestTable()

        Dim ocColumn As DataColumn

        mtblAccruedInterestTable = Nothing

        'Then we have to create the table schema
        mtblAccruedInterestTable = New DataTable

        ocColumn = New DataColumn
        ocColumn.ColumnName = "Company"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblAccruedInterestTable.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "OurFDNo"
        ocColumn.DataType = System.Type.GetType("System.String")
        mtblAccruedInterestTable.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositStartDate"
        ocColumn.DataType = System.Type.GetType("System.DateTime")
        mtblAccruedInterestTable.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "NetInterestAmount"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblAccruedInterestTable.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "DepositAmount"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblAccruedInterestTable.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "InterestRate"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblAccruedInterestTable.Columns.Add(ocColumn)

        ocColumn = New DataColumn
        ocColumn.ColumnName = "TDSAmount"
        ocColumn.DataType = System.Type.GetType("System.Single")
        mtblAccruedInterestTable.Columns.Add(ocColumn)
    End Sub

    ''' <summary>
    ''' Resets the deposit fields to their default values. The lookup keys, filters, grouping
    ''' settings, mbDeleteInterestDetails and the generated tables are left as they are, so a key
    ''' set before GetDeposit survives its reset.
    ''' </summary>
    Public Sub InitValues()
        mnDepositAmount = 0
        msOurFDNo = ""
        mnAnnualInterestRate = 0
        mnCompoundAfterMonths = 0
        miNoOfDays = 0
        miNoOfMonths = 0
        mnNoOfYears = 0
        mlDepositId = 0
        miCompanyBranchId = 0
        msCompanyDepositReceiptNo = ""
        ' Dates go back to their default, which ToOADate reports as 0, the value SaveDeposit and
        ' the queries treat as unset.
        mdtDepositStartDate = Nothing
        mdtDepositEndDate = Nothing
        msInterestPayableFrequency = ""
        msAutoCalcIntPayableDates = "A"
        miIntPayableToBranchId = 0
        msDepositPaidBy = "N"
        miDepositAmountBranchId = 0
        msDepositChequeNo = ""
        miAgentId = 0
        mnCommissionPercentage = 0
        msIsTDSDeducted = "No"
        msIsPreMatureWithdrawal = "No"
        mdtPreMatureWithdrawalDate = Nothing
        mnPrematureWithdrawlAmt = 0
        mlRenewedDepositId = 0
        msInterestCompoundingFrequency = "No"
        msFDStatus = ""
        miDepositAmountReceivedBranchId = 0
        miFirst_DepositorId = 0
        miSecond_DepositorId = 0
        miThird_DepositorId = 0
        msDepositPayableTo = ""
        msIsIntOnApplicatioApplicable = "No"
        mdtApplicationDate = Nothing
        mnIntPercentOnApplication = 0
        msNominee = ""
        msGuardian = ""
        msWitness = ""
        msComments = ""
        mdtInterestDate1 = Nothing
        mdtInterestDate2 = Nothing
        mdtInterestDate3 = Nothing
        mdtInterestDate4 = Nothing
        mdtCompoundInterestDate1 = Nothing
        mdtCompoundInterestDate2 = Nothing
        mdtCompoundInterestDate3 = Nothing
        mdtCompoundInterestDate4 = Nothing
        msAutoCalcIntCompoundingDate = "No"
        moDepositDataTable = Nothing
        msisCommisionReceived = "No"
        msFDImageFilename = ""
        ' A new cException replaces the old one on each reset.
        mocException = New cException
        mnReconcile_Amt = 0
        msReconcile_cheque = ""
        msReconcile_Warrant = ""
        ' The reset value "N" differs from the declared "No", but both are stored as False because
        ' only "Yes" counts.
        msIsRecurring = "N"
    End Sub

    ''' <summary>
    ''' Builds the 1-based collection of period-end dates for month-end mode, one per entry,
    ''' starting at mdtDepositStartDate. It reads mdtCalc_DepositEndDate, so MakeInterestEntries
    ''' must set that first. iTotalEntries is ByRef and grows by one when maturity is appended.
    ''' </summary>
    Private Function GetAllMonthEndDates(ByRef iTotalEntries As Integer) As Collection
        Dim ocMonthEndDatesCollection As New Collection
        Dim dtTempDate As Date
        Dim dtFinancialYEarEndDate As Date
        Dim iMonthEndDateCounter As Integer

        Try
            dtTempDate = mdtDepositStartDate
            dtFinancialYEarEndDate = GetFinanicialYearEndDate(dtTempDate)
            For iMonthEndDateCounter = 1 To iTotalEntries
                Select Case msInterestPayableFrequency
                    Case "Q"
                        ' The first quarter end is the last day of the calendar quarter holding
                        ' the start. Months 1, 4, 7 and 10 move two months; months 2, 5, 8 and 11
                        ' move one; months 3, 6, 9 and 12 stay. A start in month 5 gives the end
                        ' of month 6, and each later end is three months on.
                        If iMonthEndDateCounter = 1 Then
                            If dtTempDate.Month = 1 Or dtTempDate.Month = 4 Or _
                                    dtTempDate.Month = 7 Or dtTempDate.Month = 10 Then
                                dtTempDate = dtTempDate.AddMonths(2)
                            ElseIf dtTempDate.Month = 2 Or dtTempDate.Month = 5 Or _
                                    dtTempDate.Month = 8 Or dtTempDate.Month = 11 Then
                                dtTempDate = dtTempDate.AddMonths(1)
                            End If
                        Else
                            dtTempDate = dtTempDate.AddMonths(3)
                        End If
                        ' Snapping to the last day after each step keeps later dates on month
                        ' ends, even when a shorter month pulled the day back.
                        dtTempDate = GetLastDate(dtTempDate.Year, _
                                                    dtTempDate.Month)

                    Case "M"

                        ' Monthly ends begin with the end of the start month itself, then the end
                        ' of each following month.
                        If Not iMonthEndDateCounter = 1 Then
                            dtTempDate = dtTempDate.AddMonths(1)
                        End If
                        dtTempDate = GetLastDate(dtTempDate.Year, _
                                                    dtTempDate.Month)
                    Case "A"
                        ' Yearly ends begin at the financial-year end of the start date and then
                        ' move a year at a time, with no snapping to a month end.
                        If iMonthEndDateCounter = 1 Then
                            dtTempDate = dtFinancialYEarEndDate
                        Else
                            dtTempDate = dtTempDate.AddYears(1)
                        End If

                    Case "S"
                        ' Half-year ends fall in month 9 or month 3. Months 4 to 8 move to 9,
                        ' months 10 to 2 move to 3, and months 3 and 9 stay. A start in month 11
                        ' adds four months and lands in month 3.
                        If iMonthEndDateCounter = 1 Then
                            If dtTempDate.Month = 4 Or _
                                    dtTempDate.Month = 10 Then
                                dtTempDate = dtTempDate.AddMonths(5)
                            ElseIf dtTempDate.Month = 5 Or _
                                    dtTempDate.Month = 11 Then
                                dtTempDate = dtTempDate.AddMonths(4)
                            ElseIf dtTempDate.Month = 6 Or _
                                    dtTempDate.Month = 12 Then
                                dtTempDate = dtTempDate.AddMonths(3)
                            ElseIf dtTempDate.Month = 7 Or _
                                    dtTempDate.Month = 1 Then
                                dtTempDate = dtTempDate.AddMonths(2)
                            ElseIf dtTempDate.Month = 8 Or _
                                   dtTempDate.Month = 2 Then
                                dtTempDate = dtTempDate.AddMonths(1)
                            End If
                        Else
                            dtTempDate = dtTempDate.AddMonths(6)
                        End If
                        dtTempDate = GetLastDate(dtTempDate.Year, _
                                                    dtTempDate.Month)

                End Select

                ocMonthEndDatesCollection.Add(dtTempDate)
            Next iMonthEndDateCounter

            ' When the last period end comes before maturity, maturity is added as a final end and
            ' the caller's count grows by one.
            If dtTempDate < mdtCalc_DepositEndDate Then
                iTotalEntries = iTotalEntries + 1
                ocMonthEndDatesCollection.Add(mdtCalc_DepositEndDate)
            End If
            ' After an exception the function returns Nothing, and MakeInterestEntries then fails
            ' on its first Item call and ends in its own handler.
            GetAllMonthEndDates = ocMonthEndDatesCollection

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Removes the interest entries of mlDepositId dated on or after dtClosureDate and keeps the
    ''' earlier ones. It returns True when the statement ran without an exception.
    ''' </summary>
    Public Function DeleteInterest(ByVal dtClosureDate As Date) As Boolean
        Dim bOpenDbConnection As Boolean
        Dim sSQLDeleteIntEntries As String
        Dim ocDatabase As cDatabase
        Dim bSuccess As Boolean

        bOpenDbConnection = False
        ocDatabase = Nothing

        InitializaDatabase(ocDatabase)

        If (ocDatabase.OpenConnection() = True) Then
            sSQLDeleteIntEntries = "DELETE FROM trn_deposit_intdetails WHERE DepositId = " & _
                                                 mlDepositId
            sSQLDeleteIntEntries = sSQLDeleteIntEntries & " AND InterestDate >= " & GetSQLDate(dtClosureDate)
            bOpenDbConnection = True

            Try
                ocDatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteNonQuery, _
                                                    sSQLDeleteIntEntries)
                DeleteInterest = True
            Catch ex As Exception
                mocException.HandleException(ex)
            Finally
                If bOpenDbConnection Then
                    bOpenDbConnection = False
                    ocDatabase.CloseConnection()
                End If
            End Try
        End If

    End Function
End Class
