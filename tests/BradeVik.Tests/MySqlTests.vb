' Runs one long scenario against a live MySQL server through cDatabase: schema setup, an insert
' that returns its generated key, a reader, edits saved from a DataTable, and transactions. The
' steps depend on each other, since every count checked reflects the rows that earlier steps left
' behind. A second cDatabase pointed at a wrong port checks the failure message.
Imports MySql.Data.MySqlClient

''' <summary>
''' cDatabase's MySQL branch against the private MariaDB server that tests/run starts; its
''' connection string comes in BRADEVIK_MYSQL.
''' </summary>
Public Class MySqlTests

    ''' <summary>
    ''' This is Nothing when the variable is unset, and the first assert reports that case.
    ''' </summary>
    Private Shared ReadOnly msConnection As String = Environment.GetEnvironmentVariable("BRADEVIK_MYSQL")

    Private Shared Function Count(ByVal oDb As cDatabase) As Long
        Return CLng(oDb.ExecuteQuery(mCommonGlobals.CommandType.ExecuteScalar, "SELECT COUNT(*) FROM bank"))
    End Function

    <Fact>
    Public Sub MySqlJobsRunOnMariaDb()
        UiThread.Run(
            Sub()
                Assert.False(String.IsNullOrEmpty(msConnection), "BRADEVIK_MYSQL is not set: run the tests through tests/run")
                Dim oDb As New cDatabase With {.DatabaseType = mCommonGlobals.DataSourceType.MySQL}
                Assert.True(oDb.OpenSQLConnection(msConnection), oDb.ErrorMsg)
                ' Opening again on a connection that is already open also returns True.
                Assert.True(oDb.OpenSQLConnection(msConnection))
                oDb.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, "DROP TABLE IF EXISTS bank")
                oDb.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, "CREATE TABLE bank (BankId INT AUTO_INCREMENT PRIMARY KEY, BankName VARCHAR(120) NOT NULL)")

                ' Passed to ExecuteNonQuery, this parameter comes back holding the AUTO_INCREMENT
                ' BankId of the new row, which is 1 in a freshly created table.
                Dim oKey As New MySqlParameter("BankId", MySqlDbType.Int64)
                Assert.Equal(1, CInt(oDb.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, "INSERT INTO bank (BankName) VALUES ('State Bank')", oKey)))
                Assert.Equal(1L, CLng(oKey.Value))
                Assert.Equal(1L, Count(oDb))
                Dim oReader As MySqlDataReader = oDb.ExecuteQuery(mCommonGlobals.CommandType.ExecuteReader, "SELECT BankName FROM bank")
                Assert.True(oReader.Read())
                Assert.Equal("State Bank", oReader.GetString(0))
                oReader.Close()

                Dim lNewId As Long = 0
                ' Save_To_Database raises MySQLIdentityGenerated with the new key of the inserted
                ' row, so the added row reports BankId 2 after the first insert took 1.
                AddHandler oDb.MySQLIdentityGenerated, Sub(oRow, lId) lNewId = lId
                Dim dt As DataTable = oDb.GetDataSet("SELECT * FROM bank", "bank").Tables(0)
                dt.Rows(0)("BankName") = "SBI"
                ' BankId is left empty for the server to fill.
                dt.Rows.Add(Nothing, "HDFC")
                Assert.True(oDb.Save_To_Database(dt, "SELECT * FROM bank"), oDb.ErrorMsg)
                Assert.Equal(2L, lNewId)
                Assert.Equal("SBI", oDb.ExecuteQuery(mCommonGlobals.CommandType.ExecuteScalar, "SELECT BankName FROM bank WHERE BankId = 1"))
                dt = oDb.GetDataSet("SELECT * FROM bank", "bank").Tables(0)
                dt.Select("BankName = 'SBI'")(0).Delete()
                Assert.True(oDb.Save_To_Database(dt, "SELECT * FROM bank"), oDb.ErrorMsg)
                ' One row remains, the one added with BankId 2.
                Assert.Equal(1L, Count(oDb))

                Assert.True(oDb.BeginTrans())
                oDb.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, "INSERT INTO bank (BankName) VALUES ('Axis')")
                Assert.True(oDb.RollbackTrans())
                ' The rollback removed the insert, so the count stays at 1; after the commit below
                ' it becomes 2.
                Assert.Equal(1L, Count(oDb))
                Assert.True(oDb.BeginTrans())
                oDb.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, "INSERT INTO bank (BankName) VALUES ('Axis')")
                Assert.True(oDb.CommitTrans())
                Assert.Equal(2L, Count(oDb))
                oDb.CloseConnection()

                Dim oBad As New cDatabase With {.DatabaseType = mCommonGlobals.DataSourceType.MySQL}
                ' Putting a 1 in front of the port number names another port, for example 3306
                ' becomes 13306, so the open fails.
                Assert.False(oBad.OpenSQLConnection(msConnection.Replace("Port=", "Port=1")))
                Assert.StartsWith("Error occurred in OpenConnection: ", oBad.ErrorMsg)
            End Sub)
    End Sub
End Class
