Option Explicit On
Imports System.Data.OleDb
Imports AldeRo
Imports BradeVik

''' <summary>
''' Program-wide state and helpers: the database beside the program, the licence and demo mode,
''' amounts, dates and key filters.
''' </summary>
Public Module mGlobal

#Region " Enums "

    Public Enum FDMode_UI
        CreateFD = 1
        OpenFD
        EditFD
        CloseFD
        ReopenFD
    End Enum

    Public Enum ReportMode_Opt
        Interest = 0
        Maturity
        Maturity_Weekly
        Maturity_Monthly
        Interest_And_Maturity
        PPF
        Reconcile
        FDDetails
    End Enum

    ''' <summary>
    ''' Which deposits cDeposit.GetDepositNos lists. AppliedFoFD lists the applied (active) deposits
    ''' that Open FD opens, and CRP the closed, renewed and premature ones that Reopen FD reopens.
    ''' </summary>
    Public Enum GetFDData_CLS
        All = 0
        AllActiveFDs
        AllClosedFDs
        OpenFD
        PreMatureWithdrawn
        Reinvested
        AppliedFoFD = AllActiveFDs
        CRP = All
    End Enum

#End Region

#Region " Variables "

    ''' <summary>New deposits that the demo version saves; the licensed version has no limit.</summary>
    Public Const giTrialDepositLimit As Integer = 5

    Public gbIsDemoVersion As Boolean = True
    Public gsDataBasePath As String = ""
    Public gsMessageBox_Title As String = "Manage Fixed Deposit"

    Private moException As New cException
    Private moGlobalGen As New cGlobalGen

#End Region

#Region " Licence "

    ''' <summary>Demo mode unless the licence library grants a licence; any error from it means demo.</summary>
    Public Sub CheckForDemoVersion()
        Try
            Lic.ProductId = 10
            Lic.ProductVersion = 1
            gbIsDemoVersion = Not Lic.CanGetLicence()
        Catch ex As Exception
            gbIsDemoVersion = True
        End Try
    End Sub

    ''' <summary>
    ''' "D": in demo mode a new deposit may be saved while fewer than giTrialDepositLimit deposits
    ''' exist. A count that can't be read allows nothing.
    ''' </summary>
    Public Function AllowSaveForTrialVersion(ByVal sWhat As String) As Boolean
        Dim dtCount As DataTable
        Dim sErrorMsg As String = ""
        If Not gbIsDemoVersion Or sWhat <> "D" Then Return True
        dtCount = GetDataTableUsingDataReader("SELECT COUNT(*) AS DepositCount FROM trn_deposit", "DepositCount", sErrorMsg)
        If dtCount Is Nothing OrElse dtCount.Rows.Count = 0 Then
            MsgBox("Cannot check the number of deposits. " & sErrorMsg, MsgBoxStyle.Exclamation, gsMessageBox_Title)
            Return False
        End If
        If moGlobalGen.CInt1(dtCount.Rows(0)(0)) >= giTrialDepositLimit Then
            MsgBox("The demo version saves up to " & giTrialDepositLimit & " deposits. Please register to save more.", MsgBoxStyle.Information, gsMessageBox_Title)
            Return False
        End If
        Return True
    End Function

#End Region

#Region " Database "

    ''' <summary>A new, unopened Access database object on gsDataBasePath.</summary>
    Public Sub InitializaDatabase(ByRef oDatabase As cDatabase)
        oDatabase = New cDatabase
        oDatabase.DatabaseType = mCommonGlobals.DataSourceType.Access
        oDatabase.MDBPath = gsDataBasePath
    End Sub

    Public Function OpenConnection(ByRef oDatabase As cDatabase, ByRef sErrorMsg As String) As Boolean
        InitializaDatabase(oDatabase)
        If oDatabase.OpenConnection() Then Return True
        sErrorMsg = "The database can't be opened. " & oDatabase.ErrorMsg
        Return False
    End Function

    ''' <summary>Reads sSql on its own connection; Nothing and sErrorMsg on failure.</summary>
    Public Function GetDataTableUsingDataReader(ByVal sSql As String, ByVal sTableName As String, ByRef sErrorMsg As String) As DataTable
        Dim oDatabase As cDatabase = Nothing
        Dim dtResult As DataTable = Nothing
        Try
            If OpenConnection(oDatabase, sErrorMsg) Then
                dtResult = oDatabase.GetDataTableUsingDataReader(sSql, sTableName)
                If dtResult Is Nothing Then sErrorMsg = oDatabase.ErrorMsg
            End If
        Catch ex As Exception
            dtResult = Nothing
            sErrorMsg = ex.Message
            moException.HandleException(ex)
        Finally
            If oDatabase IsNot Nothing Then oDatabase.CloseConnection()
        End Try
        Return dtResult
    End Function

    ''' <summary>Saves the table's changes through sSelectSql on its own connection.</summary>
    Public Function SaveDataToTable(ByVal oTable As DataTable, ByVal sSelectSql As String, ByRef sErrorMsg As String) As Boolean
        Dim oDatabase As cDatabase = Nothing
        Dim bSaved As Boolean = False
        Try
            If OpenConnection(oDatabase, sErrorMsg) Then
                bSaved = oDatabase.Save_To_Database(oTable, sSelectSql)
                If Not bSaved Then sErrorMsg = oDatabase.ErrorMsg
            End If
        Catch ex As Exception
            bSaved = False
            sErrorMsg = ex.Message
            moException.HandleException(ex)
        Finally
            If oDatabase IsNot Nothing Then oDatabase.CloseConnection()
        End Try
        Return bSaved
    End Function

    ''' <summary>The largest sColumn in sTable, 0 when the table is empty.</summary>
    Public Function GetMaxID(ByVal sTable As String, ByVal sColumn As String) As Long
        Dim dtMax As DataTable
        Dim sErrorMsg As String = ""
        dtMax = GetDataTableUsingDataReader("SELECT MAX(" & sColumn & ") AS MaxId FROM " & sTable, sTable, sErrorMsg)
        If dtMax Is Nothing OrElse dtMax.Rows.Count = 0 Then Return 0
        Return moGlobalGen.CLng1("" & dtMax.Rows(0)(0))
    End Function

    ''' <summary>The TDS rate in per cent in force on dtOn, 0 when mst_tdsrates has none.</summary>
    Public Function GetTDSRate(ByVal dtOn As Date) As Double
        Dim oDatabase As cDatabase = Nothing
        Dim oCommand As OleDbCommand
        Dim oRate As Object
        Dim sErrorMsg As String = ""
        Dim nRate As Double = 0
        Try
            If OpenConnection(oDatabase, sErrorMsg) Then
                oCommand = New OleDbCommand("SELECT TOP 1 TDSRate FROM mst_tdsrates WHERE EffectiveFromDate <= ? ORDER BY EffectiveFromDate DESC", oDatabase.AccessConnection)
                oCommand.Parameters.Add("EffectiveFromDate", OleDbType.Date).Value = dtOn.Date
                oRate = oCommand.ExecuteScalar()
                nRate = moGlobalGen.CDbl1("" & oRate)
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        Finally
            If oDatabase IsNot Nothing Then oDatabase.CloseConnection()
        End Try
        Return nRate
    End Function

#End Region

#Region " Amounts and dates "

    ''' <summary>dtDate as an Access date literal, read the same whatever the regional date format.</summary>
    Public Function GetSQLDate(ByVal dtDate As Date) As String
        Return "#" & dtDate.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#"
    End Function

    ''' <summary>
    ''' 0 no rounding, 1 ignore decimals, 2 nearest 5 paise, 3 nearest 50 paise, 4 nearest 10
    ''' rupees, 5 nearest 5 rupees; halves go up. Any other mode leaves the amount as it is.
    ''' </summary>
    Public Function Round_Amount(ByVal nAmount As Double, ByVal iMode As Integer) As Double
        Select Case iMode
            Case 1
                Return Fix(nAmount)
            Case 2
                Return Math.Round(nAmount * 20, MidpointRounding.AwayFromZero) / 20
            Case 3
                Return Math.Round(nAmount * 2, MidpointRounding.AwayFromZero) / 2
            Case 4
                Return Math.Round(nAmount / 10, MidpointRounding.AwayFromZero) * 10
            Case 5
                Return Math.Round(nAmount / 5, MidpointRounding.AwayFromZero) * 5
            Case Else
                Return nAmount
        End Select
    End Function

    ''' <summary>31 March that ends the financial year (April to March) of dtDate.</summary>
    Public Function GetFinanicialYearEndDate(ByVal dtDate As Date) As Date
        If dtDate.Month <= 3 Then Return New Date(dtDate.Year, 3, 31)
        Return New Date(dtDate.Year + 1, 3, 31)
    End Function

    Public Function GetLastDate(ByVal iYear As Integer, ByVal iMonth As Integer) As Date
        Return New Date(iYear, iMonth, Date.DaysInMonth(iYear, iMonth))
    End Function

    ''' <summary>Calendar months from dtFrom's month to dtTo's month.</summary>
    Public Function GetNoOfMonths(ByVal dtFrom As Date, ByVal dtTo As Date) As Integer
        Return (dtTo.Year - dtFrom.Year) * 12 + dtTo.Month - dtFrom.Month
    End Function

    ''' <summary>Whole quarters from dtStart to dtEnd; the days left after them go to iBalanceDays.</summary>
    Public Function GetNumberofQuartersAndBalanceDays(ByVal dtStart As Date, ByVal dtEnd As Date, ByRef iBalanceDays As Integer) As Integer
        Dim iQuarters As Integer = 0
        Do While dtStart.AddMonths(3 * (iQuarters + 1)) <= dtEnd
            iQuarters += 1
        Loop
        iBalanceDays = CInt((dtEnd.Date - dtStart.AddMonths(3 * iQuarters).Date).TotalDays)
        Return iQuarters
    End Function

#End Region

#Region " Keys and lists "

    ''' <summary>
    ''' Filters a key in a grid cell: keys that move or edit pass, and Back and Delete set
    ''' bKeyPressed, since they change text. Printable characters and other keys are refused here;
    ''' each cell's KeyPress decides on the characters it takes.
    ''' </summary>
    Public Function IsKeyAllowed(ByVal e As KeyEventArgs, ByRef bKeyPressed As Boolean) As Boolean
        bKeyPressed = False
        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete
                bKeyPressed = True
                Return True
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, _
                 Keys.Tab, Keys.Enter, Keys.Escape, Keys.ShiftKey, Keys.ControlKey, Keys.Menu, Keys.CapsLock
                Return True
        End Select
        Return False
    End Function

    ''' <summary>True when the key is a decimal point and sText has none yet.</summary>
    Public Function CheckSecondDecimalPoint(ByVal sText As String, ByVal e As KeyPressEventArgs) As Boolean
        Return e.KeyChar = "."c AndAlso InStr("" & sText, ".") = 0
    End Function

    Public Sub ClearCheckedItems(ByVal lst As CheckedListBox)
        For i As Integer = 0 To lst.Items.Count - 1
            lst.SetItemChecked(i, False)
        Next
    End Sub

#End Region

End Module
