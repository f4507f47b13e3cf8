Imports BradeVik
Imports BradeVik.mCommonGlobals
Imports System.Data

''' <summary>
''' Reads, saves and deletes PPF transactions in trn_ppf, and builds yearly interest rows (TransType
''' "I") for one depositor at a time. The write-only *ToGet properties act as query filters.
''' DepositorId, PPFId, TranDate, TranAmount and TranType hold the single entry that GetPPFEntries
''' loads and SavePPFEntry writes.
''' </summary>
Public Class cPPF

    Private mdtCalc_PPF As DataTable
    Private msErrorMsg As String
    ''' <summary>
    ''' Row key for the single-row fetch and for SavePPFEntry, which replaces it with the new id
    ''' when it inserts a row.
    ''' </summary>
    Private miPPFIdToGet As Integer
    Private mocException As New cException

    'Calc PPF entry members
    Private miPPFId As Integer
    Private miDepositorId As Integer
    Private mdtTranDate As Date
    Private mnTranAmount As Double
    ''' <summary>
    ''' Defaults to "D". The interest calculation treats "D" as a deposit and any other non-interest
    ''' code as money taken out.
    ''' </summary>
    Private msTranType As String = "D"

    'General 
    Private moGlobalGen As New cGlobalGen

    ''' <summary>
    ''' Depositor filter shared by GetPPFEntries, the interest calculation and DeleteIntEntries;
    ''' GetPPFEntries ignores it when it is zero or below.
    ''' </summary>
    Private miDepositorToGet As Integer
    ''' <summary>
    ''' An unset Date gives 0 from ToOADate, which GetPPFEntries reads as no lower bound; the end
    ''' date works the same way.
    ''' </summary>
    Private mdtPPFStartDateToget As Date
    Private mdtPPFEndDateToget As Date
    Private msTransTypeToGet As String = ""
    ''' <summary>
    ''' Set by CalculateActualInterest; SavePPFEntry writes it only for "I" rows and stores 0 for
    ''' all others.
    ''' </summary>
    Private mnClosingBalance As Double
    ''' <summary>
    ''' Inserted as is inside an SQL IN list, so it must already be a comma-separated list of quoted
    ''' names. Nothing adds no filter, because VB compares Nothing as equal to an empty string.
    ''' </summary>
    Private msDepositorsToGet As String
    Private mbExcludeInterest As Boolean = False

#Region "Property"
    Public ReadOnly Property Datatable_PPF() As DataTable
        Get
            Datatable_PPF = mdtCalc_PPF
        End Get
    End Property

    Public WriteOnly Property PPFIdToGet() As Integer
        Set(ByVal lPPfId As Integer)
            miPPFIdToGet = lPPfId
        End Set
    End Property

    Public WriteOnly Property DepositorIdToGet() As Integer
        Set(ByVal lDepositorId As Integer)
            miDepositorToGet = lDepositorId
        End Set
    End Property

    Public WriteOnly Property ExcludeInterest() As Boolean
        Set(ByVal bExcludeInterest As Boolean)
            mbExcludeInterest = bExcludeInterest
        End Set
    End Property

    Public WriteOnly Property TransTypeToGet() As String
        Set(ByVal sTransTypeToGet As String)
            msTransTypeToGet = sTransTypeToGet
        End Set
    End Property
    Public WriteOnly Property PPFStartDateToget() As Date
        Set(ByVal dtStartDate As Date)
            mdtPPFStartDateToget = dtStartDate
        End Set
    End Property

    Public WriteOnly Property PPFEndDateToget() As Date
        Set(ByVal dtEndDate As Date)
            mdtPPFEndDateToget = dtEndDate
        End Set
    End Property

    Public Property DepositorId() As Integer
        Set(ByVal lDepositorId As Integer)
            miDepositorId = lDepositorId
        End Set
        Get
            DepositorId = miDepositorId
        End Get
    End Property

    Public Property PPFId() As Integer
        Set(ByVal lPPFId As Integer)
            miPPFId = lPPFId
        End Set
        Get
            PPFId = miPPFId
        End Get
    End Property

    Public Property TranDate() As Date
        Set(ByVal dtTranDate As Date)
            mdtTranDate = dtTranDate
        End Set
        Get
            TranDate = mdtTranDate
        End Get
    End Property

    Public Property TranAmount() As Double
        Set(ByVal nTranAmount As Double)
            mnTranAmount = nTranAmount
        End Set
        Get
            TranAmount = mnTranAmount
        End Get
    End Property

    Public Property TranType() As String
        Set(ByVal sType As String)
            msTranType = sType
        End Set
        Get
            TranType = msTranType
        End Get
    End Property

    Public WriteOnly Property DepositorsToGet() As String
        Set(ByVal sDepositors As String)
            msDepositorsToGet = sDepositors
        End Set
    End Property

#End Region


    ''' <summary>
    ''' True builds a listing joined to mst_depositors with every filter that is set, ordered by
    ''' name, opening-balance date and transaction date. False fetches the row whose PPFId is
    ''' PPFIdToGet. The first returned row is copied into the entry properties, and the result is
    ''' True only when at least one row came back.
    ''' </summary>
    Public Function GetPPFEntries(ByVal bOneOrAll As Boolean) As Boolean

        Dim lsql As String
        Dim lRow As DataRow
        Try
            If bOneOrAll = True Then
                lsql = "SELECT mst_depositors.DepositorName,trn_ppf.*,PPFOpeningBalance,PPFOpeningBalDate " _
                & " FROM trn_ppf, mst_depositors WHERE trn_ppf.depositorid = mst_depositors.depositorid "
                If mdtPPFStartDateToget.ToOADate <> 0 Then
                    lsql = lsql & " AND TransDate >= " & GetSQLDate(mdtPPFStartDateToget)
                End If
                If miDepositorToGet > 0 Then
                    lsql = lsql & " AND trn_ppf.DepositorId = " & miDepositorToGet
                End If
                If mdtPPFEndDateToget.ToOADate <> 0 Then
                    lsql = lsql & " AND TransDate <= " & GetSQLDate(mdtPPFEndDateToget)
                End If
                If msDepositorsToGet <> "" Then
                    lsql = lsql & " AND DepositorName IN (" & msDepositorsToGet & ")"
                End If
                If mbExcludeInterest = True Then
                    lsql = lsql & " AND TransType <> " & moGlobalGen.QuotedString("I", False)
                End If

                lsql = lsql & " ORDER BY DepositorName,PPFOpeningBalDate,TransDate "
            Else
                lsql = "SELECT * FROM trn_ppf WHERE PPFId = " & miPPFIdToGet
            End If

            mdtCalc_PPF = GetDataTableUsingDataReader(lsql, "PPF", msErrorMsg)

            ' Cleared so that an empty result does not leave the previous entry's amount and ids
            ' behind; type and date keep their old values.
            mnTranAmount = 0
            miPPFId = 0
            miDepositorId = 0


            ' A Nothing table runs neither branch, so the function returns its default of False.
            If mdtCalc_PPF IsNot Nothing Then
                If mdtCalc_PPF.Rows.Count > 0 Then
                    lRow = mdtCalc_PPF.Rows(0)

                    mnTranAmount = moGlobalGen.CSng1("" & lRow.Item("Amount"))
                    msTranType = "" & lRow.Item("TransType")
                    mdtTranDate = CDate("" & lRow.Item("TransDate"))

                    miDepositorId = moGlobalGen.CInt1("" & lRow.Item("DepositorId"))
                    miPPFId = moGlobalGen.CInt1("" & lRow.Item("PPFID"))

                    GetPPFEntries = True
                Else
                    GetPPFEntries = False
                End If
            End If
        Catch ex As Exception
            If GetPPFEntries = False Then
                msErrorMsg = "Error Occured while getting PPF Transaction"
                mocException.HandleException(ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Updates the trn_ppf row whose PPFId equals PPFIdToGet, or inserts one when none exists,
    ''' copying the entry properties into it. The function returns False without saving if the
    ''' connection does not open.
    ''' </summary>
    Public Function SavePPFEntry() As Boolean

        Dim oDatabase As cDatabase = Nothing
        Dim bOpenSuccess As Boolean = False
        Dim dtPPF As New DataTable
        Dim lDR As DataRow
        Dim lsql As String

        lsql = "SELECT * FROM trn_ppf WHERE PPFId = " & miPPFIdToGet

        InitializaDatabase(oDatabase)

        If (oDatabase.OpenConnection) = True Then
            bOpenSuccess = True
            Try
                dtPPF = oDatabase.GetDataTableUsingDataReader(lsql, "PPFTable")
                If dtPPF.Rows.Count = 0 Then
                    lDR = dtPPF.NewRow
                    ' A new id is the current maximum plus one, so a largest PPfId of 41 gives 42.
                    ' The id is kept in miPPFIdToGet, so a second save on this object updates that
                    ' row.
                    miPPFIdToGet = GetMaxID("trn_ppf", "PPfId") + 1
                Else
                    lDR = dtPPF.Rows(0)
                End If
                lDR.Item("PPfId") = miPPFIdToGet
                lDR.Item("DepositorID") = miDepositorId
                lDR.Item("TransType") = msTranType
                lDR.Item("TransDate") = mdtTranDate
                lDR.Item("Amount") = mnTranAmount
                If msTranType = "I" Then
                    lDR.Item("ClosingBalance") = mnClosingBalance
                Else
                    lDR.Item("ClosingBalance") = 0
                End If


                ' NewRow does not attach the row, so the count is still 0 for a new entry and the
                ' row must be added here to be inserted.
                If dtPPF.Rows.Count = 0 Then
                    dtPPF.Rows.Add(lDR)
                End If

                SavePPFEntry = oDatabase.Save_To_Database(dtPPF, lsql)

                ' The deletion is scoped by DepositorIdToGet, not by the saved DepositorId.
                ' Interest rows skip it, so saving an "I" row does not remove itself.
                If SavePPFEntry = True And msTranType <> "I" Then
                    'We have to delete the interest entries fromt eh transaction date, since this transaction will alter them
                    DeleteIntEntries(mdtTranDate)
                End If
            Catch ex As Exception
                mocException.HandleException(ex)
            Finally
                If bOpenSuccess = True Then
                    bOpenSuccess = False
                    oDatabase.CloseConnection()
                End If
            End Try

        End If


    End Function

    ''' <summary>
    ''' Takes the opening balance at 31 March of the prior year, then computes and saves that year's
    ''' interest row; set DepositorIdToGet first. If the balance comes only from the depositor
    ''' master and its date is more than 365 days back, the method first recurses a year earlier, so
    ''' that year's saved "I" row becomes the opening balance. For example, 31/3/2010 with a master
    ''' date of 1/4/2007 runs 2008, then 2009, then 2010. The exact-date match finds those rows only
    ''' when dtIntCalcDate is a 31 March.
    ''' </summary>
    Public Function CalculatePPFInterest(ByVal dtIntCalcDate As Date) As Boolean
        Dim nOPBal As Double = 0

        If CalculateOpeningBalance(dtIntCalcDate, nOPBal) = False And nOPBal > 0 Then
            'Only Closing Balance is found and the transactions are not available
            'Need to calculate the 
            CalculatePPFInterest(dtIntCalcDate.AddYears(-1))

            CalculateOpeningBalance(dtIntCalcDate, nOPBal)

        End If

        'Get All the transactions
        CalculateActualInterest(dtIntCalcDate, nOPBal)




    End Function

    ''' <summary>
    ''' Rebuilds the interest row for the year ending on dtIntCalcDate from the non-interest
    ''' transactions in the year before it. Each transaction earns interest for the months left
    ''' until March, at the rate in force on its date. The opening balance earns a full year, or
    ''' only the months before the last non-deposit entry when there is one.
    ''' </summary>
    Private Sub CalculateActualInterest(ByVal dtIntCalcDate As Date, ByRef nopbal As Double)
        Dim nBalAmount As Double = 0
        Dim nInt As Double
        Dim nIntRate As Double
        Dim nTempAmount As Double = 0

        Dim dtTranDate As Date
        Dim nPrevIntRate As Double
        Dim nMonthsConsidered As Integer

        Dim nPrevMonths As Double = 0
        Dim nPendingMonths As Double


        Try
            Dim lsql As String = "SELECT * FROM trn_ppf WHERE TransType <> " & moGlobalGen.QuotedString("I", False)
            lsql = lsql & " AND TransDate  <= " & GetSQLDate(dtIntCalcDate)
            lsql = lsql & " AND TransDate  > " & GetSQLDate(dtIntCalcDate.AddYears(-1))
            lsql = lsql & " AND DepositorId = " & miDepositorToGet
            lsql = lsql & " ORDER BY TransDate "

            Dim dtIntCalcPPF As DataTable = GetDataTableUsingDataReader(lsql, "PPF", msErrorMsg)
            If dtIntCalcPPF.Rows.Count > 0 Then

                For Each lRow In dtIntCalcPPF.Rows
                    dtTranDate = CDate(lRow.Item("TransDate"))

                    'Count of the months data
                    If dtTranDate.Day > 5 Then
                        'after 5th of the month is considered as the next month
                        If dtTranDate.Month = 3 Then
                            nMonthsConsidered = 0
                        Else
                            'This check we have to do as while adding a month when we cross a year we need to consider the year in increment
                            'something like this. Eg if the transaction is done on 1/12/2001, the month is incremented to 13 for a single day which is next year, 
                            'so we need to consider this as 1
                            If dtTranDate.AddMonths(1) < dtIntCalcDate Then
                                ' After the 5th, counting starts from the first of the next month
                                ' when that date is still before dtIntCalcDate, so 10 June becomes
                                ' 1 July. 10 December becomes month 1 and is counted below as 3
                                ' months.
                                dtTranDate = New Date(dtTranDate.Year, dtTranDate.AddMonths(1).Month, 1)
                            End If
                        End If
                    End If
                    ' Counts the months left in the April–March year. Before the 6th, January
                    ' counts 3, February 2 and March 1, and from the 6th one fewer. From April on
                    ' the count is 16 minus the month, so June gives 10 (June to March).
                    If dtTranDate.Month < 4 Then
                        'if the month is before march then the 
                        If dtTranDate.Month = 3 Then
                            If dtTranDate.Day < 6 Then
                                nMonthsConsidered = 1
                            Else
                                nMonthsConsidered = 0
                            End If
                        ElseIf dtTranDate.Month = 1 Then
                            If dtTranDate.Day < 6 Then
                                nMonthsConsidered = 3
                            Else
                                nMonthsConsidered = 2
                            End If
                        ElseIf dtTranDate.Month = 2 Then
                            If dtTranDate.Day < 6 Then
                                nMonthsConsidered = 2
                            Else
                                nMonthsConsidered = 1
                            End If
                        End If
                    Else
                        nMonthsConsidered = 16 - dtTranDate.Month
                    End If

                    nBalAmount = moGlobalGen.CSng1("" & lRow.Item("Amount"))
                    nPrevIntRate = GetPPFRate(dtTranDate)
                    If ("" & lRow.Item("TransType")) = "D" Then
                        nTempAmount = nTempAmount + nBalAmount
                        ' Deposit interest is amount × rate / 100 / 12 × months, so 1200 at 8% for
                        ' 10 months gives 80.
                        nPrevMonths = nPrevMonths + nBalAmount * nPrevIntRate / 100 / 12 * nMonthsConsidered
                    Else
                        nTempAmount = nTempAmount - nBalAmount
                        ' Any other type lowers the net movement and earns interest on the opening
                        ' balance less its amount for the remaining months. Its month count is
                        ' kept to split the opening balance's interest below.
                        nPrevMonths = nPrevMonths + (nopbal - nBalAmount) * nPrevIntRate / 100 / 12 * nMonthsConsidered
                        dtTranDate = CDate(lRow.Item("TransDate"))
                        nPendingMonths = nMonthsConsidered
                    End If

                Next

                ' Nothing is saved unless the transactions earned some interest. Existing interest
                ' rows from this date onward are removed first, so the new row replaces them.
                If nPrevMonths > 0 Then
                    'Now we get the interest rate
                    Call DeleteIntEntries(dtIntCalcDate)

                    ' These assignments overwrite this object's entry fields, which stay set after
                    ' the save.
                    msTranType = "I"
                    mdtTranDate = dtIntCalcDate

                    nIntRate = GetPPFRate(mdtTranDate)
                    If nPendingMonths > 0 Then
                        ' The opening balance earns interest only for the months before the
                        ' non-deposit entry, so 4 remaining months gives 8 months on the opening
                        ' balance.
                        mnTranAmount = nPrevMonths + nopbal * nIntRate / 100 / 12 * (12 - nPendingMonths)
                    Else
                        ' With only deposits the opening balance earns a full year, so 10000 at 8%
                        ' adds 800 to the 80 above, giving 880.
                        mnTranAmount = nPrevMonths + nopbal * nIntRate / 100
                    End If

                    miDepositorId = miDepositorToGet

                    ' The closing balance adds the net movement to the opening balance and
                    ' interest, so 10000 + 880 + 1200 gives 12080.
                    mnClosingBalance = nopbal + mnTranAmount + nTempAmount

                    ' Zero makes SavePPFEntry insert a new row unless a row with PPFId 0 exists.
                    ' Because the type is now "I", the save also skips DeleteIntEntries.
                    miPPFIdToGet = 0

                    SavePPFEntry()
                End If

            End If


        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the rate of the latest mst_ppfrate row whose EffectiveFromDate is on or before the
    ''' given date. It returns 0 when there is no such row, when the connection does not open, or
    ''' when the query fails, and a 0 rate makes the interest formulas yield 0.
    ''' </summary>
    Public Function GetPPFRate(ByVal dtEffectiveOnDate As Date) As Double

        Dim oDatabase As cDatabase = Nothing
        Dim bOpenSuccess As Boolean = False
        Dim dtPPFRate As DataTable
        Dim lsql As String
        Dim nIntRate As Double = 0

        lsql = "SELECT TOP 1 * FROM mst_ppfrate WHERE EffectiveFromDate <= " & GetSQLDate(dtEffectiveOnDate)
        lsql = lsql & " ORDER BY EffectiveFromDate DESC"

        InitializaDatabase(oDatabase)

        If (oDatabase.OpenConnection) = True Then
            bOpenSuccess = True
            Try
                dtPPFRate = oDatabase.GetDataTableUsingDataReader(lsql, "PPFTable")

                If dtPPFRate.Rows.Count > 0 Then
                    nIntRate = moGlobalGen.CSng1("" & dtPPFRate.Rows(0).Item("PPFIntRate"))
                End If
            Catch ex As Exception
                mocException.HandleException(ex)
            Finally
                If bOpenSuccess = True Then
                    bOpenSuccess = False
                    oDatabase.CloseConnection()
                End If
            End Try
        End If

        GetPPFRate = nIntRate

    End Function

    ''' <summary>
    ''' Removes the DepositorIdToGet depositor's interest rows dated on or after dtTransDate, so a
    ''' later calculation rebuilds them from the changed transactions.
    ''' </summary>
    Private Sub DeleteIntEntries(ByVal dtTransDate As Date)
        Dim oDatabase As cDatabase = Nothing
        Dim bOpenSuccess As Boolean = False

        Try

            Dim lsql As String = "DELETE FROM trn_ppf WHERE TransType =" & moGlobalGen.QuotedString("I", False)
            lsql = lsql & " AND TransDate >= " & GetSQLDate(dtTransDate)
            lsql = lsql & " AND DepositorId = " & miDepositorToGet

            InitializaDatabase(oDatabase)

            If (oDatabase.OpenConnection) = True Then
                oDatabase.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, lsql)

                oDatabase.CloseConnection()
            End If


        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes one transaction by id; unlike SavePPFEntry, it leaves the depositor's interest rows
    ''' in place.
    ''' </summary>
    Public Sub DeletePPFEntry(ByVal lPPFID As Integer)
        Dim oDatabase As cDatabase = Nothing
        Dim bOpenSuccess As Boolean = False

        Try

            Dim lsql As String = "DELETE FROM trn_ppf WHERE PPFId =" & lPPFID

            InitializaDatabase(oDatabase)

            If (oDatabase.OpenConnection) = True Then
                oDatabase.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, lsql)

                oDatabase.CloseConnection()
            End If


        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the balance at 31 March of the year before dtIntCalcDate's year, so 30/6/2010 gives
    ''' 31/3/2009. If the latest interest row on or before that date falls exactly on it, the
    ''' function returns True with that row's ClosingBalance. If that row is earlier, it returns
    ''' False and leaves nopBal unchanged. With no interest rows it falls back to the depositor
    ''' master's PPFOpeningBalance.
    ''' </summary>
    Private Function CalculateOpeningBalance(ByVal dtIntCalcDate As Date, ByRef nopBal As Double) As Boolean
        Dim dtTransDate As Date
        Dim nMonthsToConsider As Integer

        Try

            Dim dtOPBalDate As Date = New Date(dtIntCalcDate.Year - 1, 3, 31)

            Dim lsql As String = "SELECT * FROM trn_ppf WHERE TransType = " & moGlobalGen.QuotedString("I", False)
            lsql = lsql & " AND TransDate  <= " & GetSQLDate(dtOPBalDate)
            lsql = lsql & " AND DepositorId = " & miDepositorToGet
            lsql = lsql & " ORDER BY TransDate DESC"

            Dim dtIntCalcPPF As DataTable = GetDataTableUsingDataReader(lsql, "PPF", msErrorMsg)

            If dtIntCalcPPF.Rows.Count > 0 Then
                If dtIntCalcPPF.Rows(0).Item("TransDate") = dtOPBalDate Then
                    'OK then this is the final opening balance now we need to apply interest on this for this year
                    nopBal = moGlobalGen.CSng1("" & dtIntCalcPPF.Rows(0).Item("ClosingBalance"))
                    CalculateOpeningBalance = True

                Else
                    'The last Interest calc entry is left out, in this case we need to recalculate the interest above, which is 
                    'possible when the PPF gets deleted accidentlly

                End If
            Else
                'This is the first time the calculation is running
                'Then get the master opening balance and the interest rate and calculate interest upto the date
                Dim oDepositor As New cDepositor
                oDepositor.DepositorIdToGet = miDepositorToGet
                ' GetDepositors(False) filters by the id set just above, and only its first row is
                ' read.
                If oDepositor.GetDepositors(False) = True Then
                    nopBal = moGlobalGen.CSng1("" & oDepositor.Datatable_Depositors.Rows(0).Item("PPFOpeningBalance"))
                    If nopBal > 0 Then

                        dtTransDate = CDate(oDepositor.Datatable_Depositors.Rows(0).Item("PPFOpeningBalDate"))

                        ' An opening date more than 365 days back returns False while nopBal
                        ' already holds the master balance, which makes CalculatePPFInterest
                        ' recurse a year earlier.
                        If dtIntCalcDate.ToOADate - dtTransDate.ToOADate > 365 Then
                            'DueInFuture
                        Else
                            If dtTransDate < dtIntCalcDate.AddYears(-1) Then

                                If dtTransDate.Month < 4 Then
                                    'if the month is before march then the 
                                    nMonthsToConsider = 4 - dtTransDate.Month
                                Else
                                    nMonthsToConsider = 16 - dtTransDate.Month
                                End If

                                nopBal = nopBal + (nopBal * GetPPFRate(dtTransDate)) / 100 / 12 * nMonthsToConsider

                            Else
                                nopBal = nopBal
                            End If
                            CalculateOpeningBalance = True
                        End If
                    End If
                End If


            End If



        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Function


End Class
