-- Schema of managefd.mdb, the Microsoft Access (Jet 4.0) database of Manage Fixed Deposit.
-- Run the statements one by one on an empty managefd.mdb through the Jet OLE DB provider (or in
-- Access with ANSI-92 SQL syntax on); then place managefd.mdb beside ManageFD.exe.
-- The program assigns every id itself; column order matters, since grids and combo boxes bind by
-- position (id first, then the name).

CREATE TABLE mst_bank (
    BankId LONG NOT NULL CONSTRAINT pk_mst_bank PRIMARY KEY,
    BankName TEXT(120)
);

CREATE TABLE mst_BankBranch (
    BranchId LONG NOT NULL CONSTRAINT pk_mst_BankBranch PRIMARY KEY,
    BranchName TEXT(120),
    BranchAddress TEXT(255),
    BranchPhoneNumber TEXT(50),
    BranchEmail TEXT(120),
    AccountNo TEXT(50),
    BankId LONG NOT NULL
);

CREATE TABLE mst_Company (
    CompanyId LONG NOT NULL CONSTRAINT pk_mst_Company PRIMARY KEY,
    CompanyName TEXT(120),
    CompanyAddress TEXT(255),
    CompanyPhone TEXT(50),
    CompanyEmail TEXT(120),
    CompanyPan TEXT(50),
    FinancialStartDate DATETIME,
    FinancialEndDate DATETIME
);

CREATE TABLE mst_companybranch (
    CompanyBranchId LONG NOT NULL CONSTRAINT pk_mst_companybranch PRIMARY KEY,
    BranchName TEXT(120),
    BranchAddress TEXT(255),
    BranchPhoneNumber TEXT(50),
    BranchEmail TEXT(120),
    CompanyId LONG NOT NULL
);

CREATE TABLE mst_agent (
    AgentId LONG NOT NULL CONSTRAINT pk_mst_agent PRIMARY KEY,
    AgentName TEXT(40),
    AgentAddress TEXT(40),
    AgentPhone TEXT(12),
    AgentEmail TEXT(120),
    AgentCode TEXT(20)
);

CREATE TABLE mst_depositors (
    DepositorId LONG NOT NULL CONSTRAINT pk_mst_depositors PRIMARY KEY,
    DepositorName TEXT(120) NOT NULL,
    DepositorAddress TEXT(120),
    PANNumber TEXT(50),
    PPFOpeningBalance DOUBLE,
    PPFOpeningBalDate DATETIME
);

CREATE TABLE mst_ppfrate (
    EffectiveFromDate DATETIME NOT NULL CONSTRAINT pk_mst_ppfrate PRIMARY KEY,
    PPFIntRate DOUBLE NOT NULL
);

CREATE TABLE mst_tdsrates (
    EffectiveFromDate DATETIME NOT NULL CONSTRAINT pk_mst_tdsrates PRIMARY KEY,
    TDSRate DOUBLE NOT NULL
);

CREATE TABLE mst_nextsrno (
    FDYear LONG NOT NULL,
    FDMonth LONG NOT NULL,
    nextsrno LONG NOT NULL,
    CONSTRAINT pk_mst_nextsrno PRIMARY KEY (FDYear, FDMonth)
);

CREATE TABLE trn_deposit (
    DepositId LONG NOT NULL CONSTRAINT pk_trn_deposit PRIMARY KEY,
    OurFDNo TEXT(50) NOT NULL CONSTRAINT uq_trn_deposit_OurFDNo UNIQUE,
    CompanyBranchId LONG,
    CompanyDepositReceiptNo TEXT(50),
    DepositStartDate DATETIME NOT NULL,
    DepositEndDate DATETIME NOT NULL,
    DepositInYears DOUBLE,
    DepositInMonths LONG,
    DepositInDays LONG,
    DepositAmount DOUBLE,
    InterestRate DOUBLE,
    InterestPayableFrequency TEXT(2),
    AutoCalcIntPayableDates TEXT(2),
    InterestDate1 DATETIME NOT NULL,
    InterestDate2 DATETIME NOT NULL,
    InterestDate3 DATETIME NOT NULL,
    InterestDate4 DATETIME NOT NULL,
    IntPayableToBranchId LONG,
    DepositPaidBy TEXT(2),
    DepositAmountBranchId LONG,
    DepositChequeNo TEXT(50),
    DepositAmountReceivedBranchId LONG,
    First_DepositorId LONG,
    Second_DepositorId LONG,
    Third_DepositorId LONG,
    DepositPayableTo TEXT(2),
    IntAndMaturityBranchId LONG,
    AgentId LONG,
    CommissionPercentage DOUBLE,
    IsCommisionReceived YESNO,
    IsTDSDeducted YESNO,
    IsPreMatureWithdrawal YESNO,
    PreMatureWithdrawalDate DATETIME NOT NULL,
    PrematureWithdrawlAmt DOUBLE,
    IntCompoundingFrequency TEXT(10),
    AutoCalcIntCompundingDates YESNO,
    InterestCompoundingDate1 DATETIME NOT NULL,
    InterestCompoundingDate2 DATETIME NOT NULL,
    InterestCompoundingDate3 DATETIME NOT NULL,
    InterestCompoundingDate4 DATETIME NOT NULL,
    FDStatus TEXT(2),
    RenewedDepositId LONG,
    ApplicationDate DATETIME NOT NULL,
    IntPercentOnApplication DOUBLE,
    IsIntOnApplicatioApplicable YESNO,
    IsRecurring YESNO,
    Nominee TEXT(120),
    Guardian TEXT(120),
    Witness TEXT(120),
    Comments MEMO,
    FDImageFileName TEXT(255),
    Calc_NetInterestAmount DOUBLE
);

CREATE TABLE trn_deposit_intdetails (
    DepositId LONG NOT NULL,
    InterestDate DATETIME NOT NULL,
    GrossInterestAmount DOUBLE,
    TDSRate DOUBLE,
    TDSAmount DOUBLE,
    NetInterestAmount DOUBLE,
    InterestStartDate DATETIME,
    IntReconcileDate DATETIME,
    IntReconcileAmt DOUBLE,
    ChequeNo TEXT(50),
    WarrantNo TEXT(50),
    CONSTRAINT pk_trn_deposit_intdetails PRIMARY KEY (DepositId, InterestDate)
);

CREATE TABLE trn_ppf (
    PPFId LONG NOT NULL CONSTRAINT pk_trn_ppf PRIMARY KEY,
    DepositorId LONG NOT NULL,
    TransType TEXT(1) NOT NULL,
    TransDate DATETIME NOT NULL,
    Amount DOUBLE,
    ClosingBalance DOUBLE
);

-- The saved queries the program selects from.

CREATE VIEW vComp_Depositor_FD_Details AS
SELECT d.DepositId, c.CompanyName, cb.BranchName, d.DepositStartDate, d.DepositEndDate,
       d.DepositInYears, d.DepositInMonths, d.DepositInDays, d.DepositPaidBy, d.DepositAmountBranchId,
       d.DepositChequeNo, d.First_DepositorId, d.Second_DepositorId, d.Third_DepositorId,
       dep.DepositorName, d.DepositAmount, d.InterestPayableFrequency, d.InterestRate, d.AgentId,
       d.CommissionPercentage, d.IsCommisionReceived, d.IsTDSDeducted, d.PreMatureWithdrawalDate,
       d.PrematureWithdrawlAmt, d.IntCompoundingFrequency, d.FDStatus, d.DepositPayableTo,
       d.ApplicationDate, d.IntPercentOnApplication, d.Nominee, d.Guardian, d.Comments, d.IsRecurring,
       d.CompanyDepositReceiptNo, d.OurFDNo, d.DepositAmount + IIf(d.Calc_NetInterestAmount IS NULL, 0, d.Calc_NetInterestAmount) AS calcdepositamt
FROM ((trn_deposit AS d
    INNER JOIN mst_companybranch AS cb ON d.CompanyBranchId = cb.CompanyBranchId)
    INNER JOIN mst_Company AS c ON cb.CompanyId = c.CompanyId)
    INNER JOIN mst_depositors AS dep ON d.First_DepositorId = dep.DepositorId;

CREATE VIEW vComp_Depositor_Int_Details AS
SELECT d.DepositId, d.OurFDNo, d.CompanyDepositReceiptNo, c.CompanyName, dep.DepositorName, b.BankName,
       d.InterestPayableFrequency, d.DepositAmount, d.InterestRate, i.InterestDate, i.GrossInterestAmount,
       i.TDSRate, i.TDSAmount, i.NetInterestAmount, i.IntReconcileDate, i.IntReconcileAmt, i.ChequeNo,
       i.WarrantNo
FROM (((((trn_deposit_intdetails AS i
    INNER JOIN trn_deposit AS d ON i.DepositId = d.DepositId)
    INNER JOIN mst_companybranch AS cb ON d.CompanyBranchId = cb.CompanyBranchId)
    INNER JOIN mst_Company AS c ON cb.CompanyId = c.CompanyId)
    INNER JOIN mst_depositors AS dep ON d.First_DepositorId = dep.DepositorId)
    LEFT JOIN mst_BankBranch AS bb ON d.IntPayableToBranchId = bb.BranchId)
    LEFT JOIN mst_bank AS b ON bb.BankId = b.BankId;

CREATE VIEW vMaturity AS
SELECT d.DepositAmount + IIf(d.Calc_NetInterestAmount IS NULL, 0, d.Calc_NetInterestAmount) AS MaturityAmount, d.DepositEndDate,
       c.CompanyName, dep.DepositorName, b.BankName
FROM ((((trn_deposit AS d
    INNER JOIN mst_companybranch AS cb ON d.CompanyBranchId = cb.CompanyBranchId)
    INNER JOIN mst_Company AS c ON cb.CompanyId = c.CompanyId)
    INNER JOIN mst_depositors AS dep ON d.First_DepositorId = dep.DepositorId)
    LEFT JOIN mst_BankBranch AS bb ON d.IntAndMaturityBranchId = bb.BranchId)
    LEFT JOIN mst_bank AS b ON bb.BankId = b.BankId;

-- Rows the program expects to exist.

INSERT INTO mst_bank (BankId, BankName) VALUES (0, 'N/A');
INSERT INTO mst_depositors (DepositorId, DepositorName) VALUES (0, 'N/A');
INSERT INTO mst_agent (AgentId, AgentName) VALUES (0, 'N/A');
