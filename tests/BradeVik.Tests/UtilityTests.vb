' Checks small helpers that need no server: exception logging with cException, the tolerant
' conversions and SQL quoting in cGlobalGen, field reads from a DataSet, language strings,
' password encryption, date ranges, and the early error paths of cDatabase. Most tests compare a
' helper's result with a known value, while the logging test reads back the file that the handler
' wrote into a fresh temp folder.
Imports System.IO

Public Class UtilityTests

    <Fact>
    Public Sub ExceptionIsWrittenToTheLogFile()
        UiThread.Run(
            Sub()
                Dim sFolder As String = Path.Combine(Path.GetTempPath(), "bradevik" & Guid.NewGuid().ToString("N"))
                Directory.CreateDirectory(sFolder)
                Dim oException As New cException With {.IsWebApplication = True, .LogPath = sFolder}
                Try
                    Throw New InvalidOperationException("Boom")
                Catch ex As Exception
                    oException.HandleException(ex)
                End Try
                ' One that was never thrown has no stack trace after its message.
                oException.HandleException(New InvalidOperationException("Never thrown"))
                ' Both exceptions end up in one file named BrabetiaLog.Log inside LogPath.
                Dim sLog As String = File.ReadAllText(Path.Combine(sFolder, "BrabetiaLog.Log"))
                Assert.Contains(">> ", sLog)
                Assert.Contains("UtilityTests", sLog)
            End Sub)
    End Sub

    <Fact>
    Public Sub ConversionsGiveDefaultsForBlankAndBadValues()
        UiThread.Run(
            Sub()
                Dim oGen As New cGlobalGen
                Assert.Equal(12, oGen.CInt1("12"))
                ' Text that cannot be parsed gives 0 instead of an exception, and blank text gives
                ' 0 for CLng1.
                Assert.Equal(0, oGen.CInt1("abc"))
                Assert.Equal(0L, oGen.CLng1(""))
                Assert.Equal(2.5, oGen.CDbl1("2.5"))
                ' A bad date gives Date.MinValue.
                Assert.Equal(Date.MinValue, oGen.cDate1("not a date"))
                Assert.True(oGen.cBool1("True"))
            End Sub)
    End Sub

    <Fact>
    Public Sub QuotedStringDoublesQuotesAndGivesNullForBlank()
        UiThread.Run(
            Sub()
                Dim oGen As New cGlobalGen
                ' Surrounding spaces are trimmed and the inner quote is doubled: " O'Brien "
                ' becomes 'O''Brien'.
                Assert.Equal("'O''Brien'", oGen.QuotedString(" O'Brien "))
                ' Blank text becomes the unquoted SQL keyword Null.
                Assert.Equal("Null", oGen.QuotedString("   "))
                ' Numeric text is still quoted.
                Assert.Equal("'42'", oGen.QuotedString("42"))
            End Sub)
    End Sub

    <Fact>
    Public Sub DataSetFieldValuesByNameAndNumber()
        UiThread.Run(
            Sub()
                Dim oGen As New cGlobalGen
                Dim ds As New DataSet
                Dim dt As DataTable = ds.Tables.Add("T")
                dt.Columns.Add("Name", GetType(String))
                dt.Columns.Add("Qty", GetType(Integer))
                dt.Rows.Add("Pen", 3)
                dt.Rows.Add(DBNull.Value, DBNull.Value)
                Dim sValue As String = Nothing
                Dim iValue As Integer = -1
                ' The column can be given by name or by number; number 1 is Qty.
                oGen.DataSet_GetFieldValue(sValue, ds, 0, "Name")
                oGen.DataSet_GetFieldValue(iValue, ds, 0, 1)
                Assert.Equal("Pen", sValue)
                Assert.Equal(3, iValue)
                ' A DBNull field sets the string to empty.
                oGen.DataSet_GetFieldValue(sValue, ds, 1, "Name")
                Assert.Equal("", sValue)
            End Sub)
    End Sub

    <Fact>
    Public Sub LanguageStringsComeFromTheShippedLanguageFile()
        UiThread.Run(
            Sub()
                ' The test host is not the program, so the folder beside the program is named here.
                cLangInitialize.LanguageFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanguageFile")
                ' Each number picks an entry in the language file; 9999 has no entry and gives an
                ' empty string.
                Assert.Equal("Error occurred in GetDataSet", mGlobal.GetLangString(78))
                Assert.Equal("See log file for details", mGlobal.GetLangString(2))
                Assert.Equal("", mGlobal.GetLangString(9999))
            End Sub)
    End Sub

    <Fact>
    Public Sub PasswordEncryptionRoundTrip()
        UiThread.Run(
            Sub()
                Dim oLogin As New cLogin
                Dim sPassword As String = "Secret#12"
                ' The password is changed in the variable passed in, since the calls take it
                ' ByRef.
                oLogin.EncryptPassword(sPassword)
                Assert.NotEqual("Secret#12", sPassword)
                Assert.DoesNotContain("Secret", sPassword)
                oLogin.DecryptPassword(sPassword)
                Assert.Equal("Secret#12", sPassword)
            End Sub)
    End Sub

    <Fact>
    Public Sub DateRangesGiveFromAndToDates()
        UiThread.Run(
            Sub()
                Dim oRange As New cHandleDateRange
                Dim dtToday As Date = Date.Today
                oRange.SelectedDateRange = cHandleDateRange.DateRanges.ThisMonth
                Assert.Equal(New Date(dtToday.Year, dtToday.Month, 1), oRange.FromDate)
                Assert.Equal(New Date(dtToday.Year, dtToday.Month, Date.DaysInMonth(dtToday.Year, dtToday.Month)), oRange.ToDate)
                oRange.SelectedDateRange = cHandleDateRange.DateRanges.LastQuarter
                ' The last quarter spans three whole months, so it ends the day before FromDate
                ' plus three months.
                Assert.Equal(oRange.FromDate.AddMonths(3).AddDays(-1), oRange.ToDate)
                ' This expression equals 1 only when FromDate's month is 1, 4, 7 or 10, the first
                ' month of a calendar quarter; for month 4, (4 - 1) Mod 3 + 1 = 1.
                Assert.Equal(1, (oRange.FromDate.Month - 1) Mod 3 + 1)
                Assert.True(oRange.ToDate < dtToday)
                oRange.SelectedDateRange = cHandleDateRange.DateRanges.ThisWeek
                ' The week starts on Sunday and includes today.
                Assert.Equal(DayOfWeek.Sunday, oRange.FromDate.DayOfWeek)
                Assert.InRange(dtToday, oRange.FromDate, oRange.ToDate)
                oRange.FinancialYearStart = New Date(2024, 4, 1)
                oRange.FinancialYearEnd = New Date(2025, 3, 31)
                ' The financial year takes the two bounds set above unchanged.
                oRange.SelectedDateRange = cHandleDateRange.DateRanges.FinacialYear
                Assert.Equal(New Date(2024, 4, 1), oRange.FromDate)
                Assert.Equal(New Date(2025, 3, 31), oRange.ToDate)
            End Sub)
    End Sub

    <Fact>
    Public Sub DatabaseErrorPathsWithoutAServer()
        UiThread.Run(
            Sub()
                Dim oAccess As New cDatabase With {.DatabaseType = mCommonGlobals.DataSourceType.Access, .MDBPath = Path.Combine(Path.GetTempPath(), "missing" & Guid.NewGuid().ToString("N") & ".mdb")}
                ' A path that does not exist fails before any connection is tried.
                Assert.False(oAccess.OpenConnection())
                Assert.StartsWith("Invalid database path", oAccess.ErrorMsg)

                Dim oSqlServer As New cDatabase With {.DatabaseType = mCommonGlobals.DataSourceType.SQLServer, .DatabaseName = "Deposits"}
                ' A SQL Server type without a server name fails with this message.
                Assert.False(oSqlServer.OpenConnection())
                Assert.Equal("Database server not set", oSqlServer.ErrorMsg)

                Dim oNone As New cDatabase With {.DatabaseType = mCommonGlobals.DataSourceType.Access}
                ' BeginTrans with no open connection returns False instead of throwing.
                Assert.False(oNone.BeginTrans())
                Assert.StartsWith("Invalid database connection", oNone.ErrorMsg)
            End Sub)
    End Sub
End Class
