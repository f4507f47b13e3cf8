Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.MySqlClient

Public Class cDatabase

#Region "Database Properties"


    ''' <summary>
    ''' Credentials that PrepareConnection writes into the SQL Server connection string as uid and
    ''' pwd.
    ''' </summary>
    Private msSQLLoginId As String
    Private msSQLPassword As String

    ''' <summary>
    ''' ValidateReqProperties checks this value for a non-Express, non-trusted SQL Server login,
    ''' while the connection string itself takes the SQL-prefixed pair above.
    ''' </summary>
    Private msLoginId As String
    Private msPassword As String
    ''' <summary>
    ''' Selects the branch taken in almost every method. New sets it to NotSet, and
    ''' ValidateReqProperties accepts only Access and SQLServer, so OpenConnection works for those
    ''' two types alone.
    ''' </summary>
    Private muDataSourceType As mCommonGlobals.DataSourceType
    ''' <summary>
    ''' When True, PrepareConnection builds an integrated-security string and adds uid, pwd and
    ''' timeout only if they are given; TrustedConnection is then ignored.
    ''' </summary>
    Private mbSQLExpress As Boolean
    Private msDATABASENAME As String
    ''' <summary>
    ''' Read only in the non-Express SQL Server branch, where it decides between
    ''' Trusted_Connection=Yes and an explicit uid/pwd pair.
    ''' </summary>
    Private mbTrustedConn As Boolean


    ''' <summary>
    ''' The Access file path is checked for existence and for the read-only attribute before use;
    ''' the password is appended as the Jet database password only when it is not empty.
    ''' </summary>
    Private msMDBPath As String
    Private msMDBPassword As String

    'Common to all datatypes
    Private msProvider As String

    ''' <summary>
    ''' Becomes the Data Source of the SQL Server connection string, and ValidateReqProperties
    ''' requires it.
    ''' </summary>
    Private msDatabaseServer As String

    ''' <summary>
    ''' Cleared at the start of most operations and filled with a short message on failure, so a
    ''' caller reads ErrorMsg right after a call that returned False or Nothing.
    ''' </summary>
    Private msErrorMsg As String

    ''' <summary>
    ''' Both connections are created fresh by each PrepareConnection call, and CloseConnection sets
    ''' a connection to Nothing after it closes it.
    ''' </summary>
    Private moAccessConn As OleDb.OleDbConnection
    Private moSQLConnection As SqlClient.SqlConnection

    ''' <summary>
    ''' Once set, OpenConnection and OpenSQLConnection return True without opening again, so only
    ''' CloseConnection lets a new connection string take effect.
    ''' </summary>
    Private mbConnectionOpen As Boolean

    Private mbWriteToLog As Boolean
    Private mbShowMessage As Boolean
    ''' <summary>
    ''' Added to the connection string only for SQL Express and only when greater than zero; zero or
    ''' a negative value leaves the provider default.
    ''' </summary>
    Private miTimeOutSeconds As Integer

    ''' <summary>
    ''' Receives every caught exception. Its WriteToLog setting decides whether the "See log file
    ''' for details" suffix is added to ErrorMsg, and DatabaseException can replace it.
    ''' </summary>
    Private moException As New cException
#End Region
#Region "Private Variables"
    Private msSQL As String

    ' ADO Command Object ...

    Private moAccessTransaction As OleDbTransaction
    ''' <summary>
    ''' One transaction field per provider. Only the field that matches DatabaseType is used, and it
    ''' is valid only while mbBeginTrans is True.
    ''' </summary>
    Private moSQLTransaction As SqlTransaction

    ''' <summary>
    ''' Shared by every command-building method: while it is True, each new command and adapter
    ''' command is given the current transaction, which an ADO.NET connection with a pending local
    ''' transaction requires of every command it runs.
    ''' </summary>
    Private mbBeginTrans As Boolean

    ''' <summary>
    ''' Supplies the CLng1, CSng1, CInt1, cDate1 and cBool1 conversions that the reader helpers and
    ''' identity handlers apply to string forms of field values.
    ''' </summary>
    Private moGlobalGen As New cGlobalGen

    Private mbAddSQLParameter As Boolean = False
    Private moSQLParameter As SqlClient.SqlParameter = Nothing

    'for mysql
    Public Event IdentityGenerated(ByVal oDataRow As DataRow, ByVal iIdentityValue As Integer)
    ''' <summary>
    ''' Raised after each inserted row during Save_To_Database. IdentityGenerated serves the Access
    ''' path, and the SQL event carries a Long because the value is read through CLng1.
    ''' </summary>
    Public Event SQLIdentityGenerated(ByVal oDataRow As DataRow, ByVal lIdentityValue As Long)
    ''' <summary>
    ''' Declared WithEvents so that daMySQLTemp1_RowUpdated is wired automatically to whichever
    ''' adapter is assigned to this field.
    ''' </summary>
    Public WithEvents daMySQLTemp1 As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' The MySQL connection is created only by OpenSQLConnection; PrepareConnection and
    ''' OpenConnection never touch it.
    ''' </summary>
    Private moMySQLConnection As MySqlClient.MySqlConnection
    Private moMySQLTransaction As MySqlClient.MySqlTransaction
    ''' <summary>
    ''' Stored through MySQLDSNName; no connection string in this class reads it.
    ''' </summary>
    Private msDSNName As String
    ''' <summary>
    ''' Raised by OnMySQLRowUpdated with the value of last_insert_id() after each inserted row.
    ''' </summary>
    Public Event MySQLIdentityGenerated(ByVal oDataRow As DataRow, ByVal lIdentityValue As Long)
#End Region
#Region "Constructor"
    ''' <summary>
    ''' Starts with no type selected and no connection, so every data method returns Nothing or
    ''' False until DatabaseType is set and a connection is opened.
    ''' </summary>
    Public Sub New()
        moMySQLConnection = Nothing
        moMySQLTransaction = Nothing
        msDSNName = ""
        muDataSourceType = DataSourceType.NotSet
        mbConnectionOpen = False
    End Sub
#End Region

#Region "Property Sets"

    Public Property MySQLDSNName() As String
        Get
            MySQLDSNName = msDSNName
        End Get
        Set(ByVal Value As String)
            msDSNName = Value
        End Set
    End Property


    Public Property LoginId() As String
        Get
            LoginId = msLoginId
        End Get
        Set(ByVal Value As String)
            msLoginId = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Password = msPassword
        End Get
        Set(ByVal Value As String)
            msPassword = Value
        End Set
    End Property

    Public Property SQLLoginId() As String
        Get
            SQLLoginId = msSQLLoginId
        End Get
        Set(ByVal Value As String)
            msSQLLoginId = Value
        End Set
    End Property

    Public Property SQLPassword() As String
        Get
            SQLPassword = msSQLPassword
        End Get
        Set(ByVal Value As String)
            msSQLPassword = Value
        End Set
    End Property

    Public Property DatabaseType() As mCommonGlobals.DataSourceType
        Get
            DatabaseType = muDataSourceType
        End Get
        Set(ByVal Value As mCommonGlobals.DataSourceType)
            muDataSourceType = Value
        End Set
    End Property

    Public Property SQLExpress() As Boolean
        Get
            SQLExpress = mbSQLExpress
        End Get
        Set(ByVal Value As Boolean)
            mbSQLExpress = Value
        End Set
    End Property


    Public Property DatabaseName() As String
        Get
            DatabaseName = msDATABASENAME
        End Get
        Set(ByVal Value As String)
            msDATABASENAME = Value
        End Set
    End Property


    Public Property TrustedConnection() As Boolean
        Get
            TrustedConnection = mbTrustedConn
        End Get
        Set(ByVal Value As Boolean)
            mbTrustedConn = Value
        End Set
    End Property

    Public Property MDBPath() As String
        Get
            MDBPath = msMDBPath
        End Get
        Set(ByVal Value As String)
            msMDBPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only: the value can be given to PrepareConnection but never read back from this
    ''' object.
    ''' </summary>
    Public WriteOnly Property MDBPassword() As String
        Set(ByVal Value As String)
            msMDBPassword = Value
        End Set
    End Property

    ''' <summary>
    ''' If empty, ValidateReqProperties fills in a default for Access or SQL Server. Only the Access
    ''' connection string actually includes the provider.
    ''' </summary>
    Public Property ProviderString() As String
        Get
            ProviderString = msProvider
        End Get
        Set(ByVal Value As String)
            msProvider = Value
        End Set
    End Property

    Public Property DatabaseServer() As String
        Get
            DatabaseServer = msDatabaseServer
        End Get
        Set(ByVal Value As String)
            msDatabaseServer = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the message from the most recent failure. Some methods do not clear it first, so a
    ''' stale message can remain after a later success.
    ''' </summary>
    Public ReadOnly Property ErrorMsg() As String
        Get
            ErrorMsg = msErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' Both return paths give back moAccessConn, so the open checks do not change the result: a
    ''' caller can receive Nothing or a closed connection and must test State itself.
    ''' </summary>
    Public ReadOnly Property AccessConnection() As System.Data.OleDb.OleDbConnection
        Get
            If mbConnectionOpen Then
                If moAccessConn.State = ConnectionState.Open Then
                    Return (moAccessConn)
                End If

            End If
            Return moAccessConn
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing unless the open flag is set and the connection reports Open. Callers can
    ''' therefore test the result for Nothing instead of checking State.
    ''' </summary>
    Public ReadOnly Property SqlConnection() As SqlClient.SqlConnection
        Get
            Dim oDB As SqlClient.SqlConnection = Nothing
            If mbConnectionOpen Then
                If moSQLConnection.State = ConnectionState.Open Then
                    oDB = moSQLConnection
                Else
                End If
            Else
            End If

            Return oDB
        End Get
    End Property

    ''' <summary>
    ''' Used only in the SQL Express branch of PrepareConnection, where it becomes "Connection
    ''' Timeout=n;".
    ''' </summary>
    Public Property TimeOutSeconds() As Integer
        Get
            TimeOutSeconds = miTimeOutSeconds
        End Get
        Set(ByVal Value As Integer)
            miTimeOutSeconds = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets the caller swap in its own exception handler, so logging and WriteToLog behaviour
    ''' follow the caller's settings.
    ''' </summary>
    Public WriteOnly Property DatabaseException() As cException
        Set(ByVal Value As cException)
            moException = Value
        End Set
    End Property

#End Region
#Region "Database Functions"

    ''' <summary>
    ''' Fills a new DataSet from one SELECT on whichever provider is active. It returns as soon as
    ''' that provider's connection exists and is Open, and returns Nothing when no branch matches or
    ''' an exception occurs.
    ''' </summary>
    Public Function GetDataSet(ByVal sSql As String, ByVal sTableName As String) As DataSet
        Dim oADODataSet As DataSet = New DataSet
        Dim oDataSet As DataSet = Nothing
        Dim oADOdaAccess As OleDbDataAdapter
        Dim oADOdaSQL As SqlDataAdapter
        Dim oADOdaMySQL As MySqlClient.MySqlDataAdapter

        Try
            msErrorMsg = ""
            ' Each provider block is a separate If, not an ElseIf, yet at most one can match
            ' because muDataSourceType holds a single value.
            If muDataSourceType = DataSourceType.Access Then
                If Not moAccessConn Is Nothing Then
                    If moAccessConn.State = ConnectionState.Open Then
                        oADOdaAccess = New OleDb.OleDbDataAdapter(sSql, moAccessConn)
                        ' AddWithKey brings in primary-key information, so the returned table can
                        ' locate rows by key and later be saved through a command builder.
                        oADOdaAccess.MissingSchemaAction = MissingSchemaAction.AddWithKey
                        ' Without this assignment a SELECT issued inside BeginTrans would be
                        ' rejected by the provider, because the connection has a pending
                        ' transaction.
                        If mbBeginTrans = True Then
                            oADOdaAccess.SelectCommand.Transaction = moAccessTransaction
                        End If
                        oADOdaAccess.Fill(oADODataSet, sTableName)
                        ' Tables(0) is the table just created by Fill, since the DataSet was new
                        ' and empty. FillSchema then applies column constraints such as lengths
                        ' and auto-increment to it.
                        oADOdaAccess.FillSchema(oADODataSet.Tables(0), SchemaType.Mapped)
                        oDataSet = oADODataSet
                        Return oDataSet
                    End If

                End If
            End If

            ' Same steps as the Access block, using SqlClient objects and the SQL Server
            ' transaction.
            If muDataSourceType = DataSourceType.SQLServer Then
                If Not moSQLConnection Is Nothing Then
                    If moSQLConnection.State = ConnectionState.Open Then
                        oADOdaSQL = New SqlDataAdapter(sSql, moSQLConnection)
                        oADOdaSQL.MissingSchemaAction = MissingSchemaAction.AddWithKey
                        If mbBeginTrans = True Then
                            oADOdaSQL.SelectCommand.Transaction = moSQLTransaction
                        End If
                        oADOdaSQL.Fill(oADODataSet, sTableName)
                        oADOdaSQL.FillSchema(oADODataSet.Tables(0), SchemaType.Mapped)
                        oDataSet = oADODataSet
                        Return oDataSet
                    End If

                End If
            End If

            ' Same steps again for MySQL. The connection exists here only if OpenSQLConnection
            ' created it.
            If muDataSourceType = DataSourceType.MySQL Then
                If Not moMySQLConnection Is Nothing Then
                    If moMySQLConnection.State = ConnectionState.Open Then
                        oADOdaMySQL = New MySqlClient.MySqlDataAdapter(sSql, moMySQLConnection)
                        oADOdaMySQL.MissingSchemaAction = MissingSchemaAction.AddWithKey
                        If mbBeginTrans = True Then
                            oADOdaMySQL.SelectCommand.Transaction = moMySQLTransaction
                        End If
                        oADOdaMySQL.Fill(oADODataSet, sTableName)
                        oADOdaMySQL.FillSchema(oADODataSet.Tables(0), SchemaType.Mapped)
                        oDataSet = oADODataSet
                        Return oDataSet
                    End If

                End If
            End If

        Catch oEx As Exception
            ' The exception is logged through moException rather than rethrown, so the Nothing
            ' returned below is the caller's only sign of failure.
            msErrorMsg = "Error occurred in GetDataSet"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try

        ' Reached when the type is NotSet, the connection is missing or closed, or an exception
        ' was caught; in every such case oDataSet is still Nothing.
        Return oDataSet
    End Function

    ''' <summary>
    ''' Writes the added, changed and deleted rows of oDataTable back to the database. A command
    ''' builder derives the write commands from sSelectSql, so that query must select from a single
    ''' table and include its primary key. Returns True only when Update finished without an
    ''' exception.
    ''' </summary>
    Public Function Save_To_Database(ByVal oDataTable As DataTable, ByVal sSelectSql As String) As Boolean
        Dim bReturn As Boolean

        Dim oADOAccessUpdCommand As System.Data.OleDb.OleDbCommand
        Dim oUpdateAccessCommand As System.Data.OleDb.OleDbCommand
        Dim oDaAccess As OleDbDataAdapter
        Dim oCmdBuilderAccess As OleDbCommandBuilder 'For Access

        Dim oADOSQLUpdCommand As New SqlCommand
        Dim oDaSQL As SqlDataAdapter
        Dim oCmdBuilderSQL As SqlClient.SqlCommandBuilder 'For SQL
        Dim oUpdateSQLCommand As New SqlCommand

        Dim oADOMySQLUpdCommand As New MySqlClient.MySqlCommand
        Dim oDaMySQL As MySqlClient.MySqlDataAdapter
        Dim oCmdBuilderMySQL As MySqlClient.MySqlCommandBuilder 'For MySQL
        Dim oUpdateMySQLCommand As New MySqlClient.MySqlCommand

        Try
            bReturn = False

            If muDataSourceType = DataSourceType.Access Then
                If Not moAccessConn Is Nothing Then
                    If moAccessConn.State = ConnectionState.Open Then
                        ' The SELECT is never run for data here; the command builder reads its
                        ' table and key columns to generate the INSERT, UPDATE and DELETE
                        ' statements.
                        oADOAccessUpdCommand = New System.Data.OleDb.OleDbCommand(sSelectSql, moAccessConn)
                        If mbBeginTrans = True Then
                            oADOAccessUpdCommand.Transaction = moAccessTransaction
                        End If

                        oDaAccess = New OleDbDataAdapter
                        ' After each row is written, OnRowUpdated reads the new autonumber and
                        ' raises IdentityGenerated, so callers can copy the key back into their
                        ' own structures.
                        AddHandler oDaAccess.RowUpdated, New System.Data.OleDb.OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)
                        oDaAccess.SelectCommand = oADOAccessUpdCommand
                        oCmdBuilderAccess = New OleDbCommandBuilder(oDaAccess)
                        ' Calling GetUpdateCommand makes the builder produce the command now, so
                        ' the transaction can be assigned to it before Update runs.
                        oUpdateAccessCommand = oCmdBuilderAccess.GetUpdateCommand
                        If mbBeginTrans = True Then
                            oUpdateAccessCommand.Transaction = moAccessTransaction
                        End If
                        ' Update works through the rows by RowState; rows in the Unchanged state
                        ' are skipped.
                        oDaAccess.Update(oDataTable)
                        bReturn = True
                    End If
                End If
            End If

            If muDataSourceType = DataSourceType.SQLServer Then
                If Not moSQLConnection Is Nothing Then
                    If moSQLConnection.State = ConnectionState.Open Then
                        oADOSQLUpdCommand = New SqlCommand(sSelectSql, moSQLConnection)
                        If mbBeginTrans = True Then
                            oADOSQLUpdCommand.Transaction = moSQLTransaction
                        End If

                        oDaSQL = New SqlClient.SqlDataAdapter()
                        ' OnSQLRowUpdated raises SQLIdentityGenerated with the identity produced
                        ' by each inserted row.
                        AddHandler oDaSQL.RowUpdated, New SqlRowUpdatedEventHandler(AddressOf OnSQLRowUpdated)

                        oDaSQL.SelectCommand = oADOSQLUpdCommand
                        oCmdBuilderSQL = New SqlCommandBuilder(oDaSQL)
                        ' Brackets around generated identifiers let column or table names with
                        ' spaces or reserved words appear in the SQL the builder produces.
                        oCmdBuilderSQL.QuotePrefix = "["
                        oCmdBuilderSQL.QuoteSuffix = "]"

                        oUpdateSQLCommand = oCmdBuilderSQL.GetUpdateCommand
                        If mbBeginTrans = True Then
                            oUpdateSQLCommand.Transaction = moSQLTransaction
                        End If
                        oDaSQL.Update(oDataTable)
                        bReturn = True

                    End If

                End If
            End If


            If muDataSourceType = DataSourceType.MySQL Then
                If Not moMySQLConnection Is Nothing Then
                    If moMySQLConnection.State = ConnectionState.Open Then
                        oADOMySQLUpdCommand = New MySqlClient.MySqlCommand(sSelectSql, moMySQLConnection)
                        If mbBeginTrans = True Then
                            oADOMySQLUpdCommand.Transaction = moMySQLTransaction
                        End If

                        oDaMySQL = New MySqlClient.MySqlDataAdapter()
                        ' Passthrough keeps source column names as they are when no table mapping
                        ' exists, and AddWithKey keeps key information available to the builder.
                        oDaMySQL.MissingMappingAction = MissingMappingAction.Passthrough
                        oDaMySQL.MissingSchemaAction = MissingSchemaAction.AddWithKey
                        ' OnMySQLRowUpdated reads last_insert_id() after each insert and raises
                        ' MySQLIdentityGenerated.
                        AddHandler oDaMySQL.RowUpdated, New MySqlClient.MySqlRowUpdatedEventHandler(AddressOf OnMySQLRowUpdated)

                        oDaMySQL.SelectCommand = oADOMySQLUpdCommand
                        oCmdBuilderMySQL = New MySqlClient.MySqlCommandBuilder(oDaMySQL)

                        oUpdateMySQLCommand = oCmdBuilderMySQL.GetUpdateCommand
                        If mbBeginTrans = True Then
                            oUpdateMySQLCommand.Transaction = moMySQLTransaction
                        End If
                        oDaMySQL.Update(oDataTable)
                        bReturn = True
                    End If

                End If
            End If

        Catch oEx As Exception
            ' Any failure, including a constraint or concurrency error from Update, turns into a
            ' False return and a message.
            bReturn = False
            msErrorMsg = "An exception has occurred while updating database"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & vbCrLf & "See log file for details"
            End If
            moException.HandleException(oEx)
        Finally
            ' The Finally assigns the function result. If the type is NotSet or the connection is
            ' closed, no branch runs and the result is False without ErrorMsg being cleared or
            ' set.
            Save_To_Database = bReturn
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Creates a new, unopened connection object for Access or SQL Server and sets its connection
    ''' string. OpenConnection opens it afterwards. Returns False when validation fails, leaving the
    ''' reason in ErrorMsg.
    ''' </summary>
    Private Function PrepareConnection() As Boolean
        Dim bReturn As Boolean
        Try
            Dim sConnection As String
            sConnection = ""
            bReturn = False
            If ValidateReqProperties() Then
                'Build up the connection string

                If muDataSourceType = DataSourceType.Access Then
                    ' Example: with the default provider, path app.mdb and no password, the string
                    ' is "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=app.mdb;".
                    moAccessConn = New OleDb.OleDbConnection
                    sConnection = "Provider=" & msProvider & ";"
                    sConnection = sConnection & "Data Source=" & msMDBPath & ";"
                    If msMDBPassword <> "" Then
                        sConnection = sConnection & "Jet OLEDB:Database Password=" & msMDBPassword & ";"
                    End If
                    moAccessConn.ConnectionString = sConnection
                ElseIf muDataSourceType = DataSourceType.SQLServer Then
                    moSQLConnection = New SqlClient.SqlConnection
                    ' Express example: server srv, database Shop, empty login and a timeout of 30
                    ' give "Data Source=srv;Integrated Security=SSPI;Persist Security
                    ' Info=False;Initial Catalog=Shop;Connection Timeout=30;". A login or
                    ' password, when set, is added after Initial Catalog.
                    If mbSQLExpress Then
                        'First data source
                        sConnection = sConnection & "Data Source=" & msDatabaseServer & ";"
                        sConnection = sConnection & "Integrated Security=SSPI;Persist Security Info=False;"
                        sConnection = sConnection & "Initial Catalog=" & msDATABASENAME & ";"
                        If Trim(msSQLLoginId) <> "" Then
                            sConnection = sConnection & "uid=" & msSQLLoginId & ";"
                        End If

                        If Trim(msSQLPassword) <> "" Then
                            sConnection = sConnection & "pwd=" & msSQLPassword & ";"
                        End If

                        If miTimeOutSeconds > 0 Then
                            sConnection = sConnection & "Connection Timeout=" & miTimeOutSeconds & ";"
                        End If


                    Else
                        'First data source
                        sConnection = sConnection & "Data Source=" & msDatabaseServer & ";"
                        ' Non-Express case: a trusted connection adds only Trusted_Connection=Yes;
                        ' otherwise the SQL login and password are added even when empty, followed
                        ' by Trusted_Connection=No.
                        sConnection = sConnection & "Initial Catalog=" & msDATABASENAME & ";"
                        If Not mbTrustedConn Then
                            sConnection = sConnection & "uid=" & msSQLLoginId & ";"
                            sConnection = sConnection & "pwd=" & msSQLPassword & ";"
                            sConnection = sConnection & "Trusted_Connection=No;"
                        Else
                            sConnection = sConnection & "Trusted_Connection=Yes;"
                        End If

                    End If
                    ' msProvider is left out of the SQL Server string, since SqlClient connects to
                    ' SQL Server itself and takes no provider keyword.
                    moSQLConnection.ConnectionString = sConnection

                End If
                ' True only after validation passed, and validation passes only for Access or
                ' SQLServer, so one of the two connection objects was just set up.
                bReturn = True


            Else
                'Validation failed
            End If

        Catch oEx As Exception
            bReturn = False
            ' The message names OpenConnection because this method runs only on behalf of
            ' OpenConnection.
            msErrorMsg = "Error occurred in OpenConnection"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        Finally
            PrepareConnection = bReturn
        End Try


    End Function

    ''' <summary>
    ''' Returns True at once if a connection is already marked open. Otherwise it prepares and opens
    ''' a new connection; because validation passes only Access or SQL Server, the Else branch
    ''' always opens the SQL Server connection.
    ''' </summary>
    Public Function OpenConnection() As Boolean
        Dim bReturn As Boolean
        Try

            If Not mbConnectionOpen Then

                If PrepareConnection() Then
                    If muDataSourceType = DataSourceType.Access Then
                        moAccessConn.Open()
                    Else
                        moSQLConnection.Open()
                    End If
                    bReturn = True
                    ' The flag is set only after Open succeeded, so a failed Open leaves it False
                    ' and the next call tries again.
                    mbConnectionOpen = True
                Else
                    mbConnectionOpen = False
                    bReturn = False
                End If


            Else
                bReturn = True
            End If



        Catch oEx As Exception
            bReturn = False
            mbConnectionOpen = False
            ' Unlike the other methods, this one stores the raw exception text and does not pass
            ' the exception to moException, so connection failures are not logged by this class.
            msErrorMsg = oEx.Message
        Finally
            OpenConnection = bReturn
        End Try
    End Function

    ''' <summary>
    ''' Closes and releases only the connection that matches the current type, and only if it is not
    ''' already Closed. The open flag is reset in every case, so the next OpenConnection builds a
    ''' new connection.
    ''' </summary>
    Public Sub CloseConnection()
        If muDataSourceType = DataSourceType.Access Then
            If Not moAccessConn Is Nothing Then
                If Not moAccessConn.State = ConnectionState.Closed Then
                    moAccessConn.Close()
                    moAccessConn = Nothing
                End If
            End If
        ElseIf muDataSourceType = DataSourceType.SQLServer Then
            If Not moSQLConnection Is Nothing Then
                If Not moSQLConnection.State = ConnectionState.Closed Then
                    moSQLConnection.Close()
                    moSQLConnection = Nothing
                End If
            End If
        ElseIf muDataSourceType = DataSourceType.MySQL Then
            If Not moMySQLConnection Is Nothing Then
                If Not moMySQLConnection.State = ConnectionState.Closed Then
                    moMySQLConnection.Close()
                    moMySQLConnection = Nothing
                End If
            End If
        End If

        ' Cleared even when nothing was closed, which lets OpenConnection build a new connection
        ' after a failed or partial open.
        mbConnectionOpen = False
    End Sub


    ''' <summary>
    ''' Checks that the settings needed for the selected type are present and fills in a default
    ''' provider. Returns False with a specific message in ErrorMsg on the first problem found; any
    ''' type other than Access or SQLServer fails.
    ''' </summary>
    Private Function ValidateReqProperties() As Boolean
        'Validates if all the required properties are set before attempting the database connection

        Dim bReturn As Boolean
        Try
            bReturn = True
            msErrorMsg = ""
            Select Case muDataSourceType
                Case DataSourceType.Access
                    If msMDBPath = "" Then
                        msErrorMsg = "Database path not set."
                        bReturn = False
                    ElseIf Dir(msMDBPath) = "" Then
                        msErrorMsg = "Invalid database path. '" & msMDBPath & "'"
                        bReturn = False
                    ElseIf (File.GetAttributes(MDBPath) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                        msErrorMsg = "Please check attributes of '" & msMDBPath & "'"
                        bReturn = False
                    End If


                    If bReturn = True Then
                        If msProvider = "" Then
                            ' The default applies only when the caller left the provider empty; a
                            ' provider set explicitly is kept.
                            msProvider = "Microsoft.Jet.OLEDB.4.0"
                        End If
                    End If
                Case DataSourceType.SQLServer
                    If msDatabaseServer = "" Then
                        msErrorMsg = "Database server not set"
                        bReturn = False
                    ElseIf msDATABASENAME = "" Then
                        msErrorMsg = "Database name not set"
                        bReturn = False
                    End If

                    ' A login is required only for a non-Express connection that is not trusted.
                    ' The check reads msLoginId (LoginId), not the SQLLoginId that goes into the
                    ' connection string.
                    If bReturn = True Then
                        If mbSQLExpress = False Then
                            If mbTrustedConn = False Then
                                If msLoginId = "" Then
                                    msErrorMsg = "Login id not set"
                                    bReturn = False
                                End If

                            End If
                        End If
                    End If

                    If bReturn = True Then
                        If msProvider = "" Then
                            ' This default is stored but not used, because the SQL Server
                            ' connection string does not include the provider.
                            msProvider = "SQLOLEDB"
                        End If
                    End If
                Case Else
                    msErrorMsg = "Database type not set"
                    bReturn = False
            End Select
            Return bReturn
        Catch oEx As Exception
            bReturn = False
            msErrorMsg = "Error occurred in ValidateReqProperties"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        Finally
            ValidateReqProperties = bReturn
        End Try
    End Function


    ''' <summary>
    ''' Overload for commands without parameters. It delegates to ExecuteQuery_Common and returns a
    ''' reader, an affected-row count or a scalar according to Type, or Nothing on failure.
    ''' </summary>
    Public Function ExecuteQuery(ByVal Type As mCommonGlobals.CommandType, ByVal sCommandText As String) As Object
        'This will be useful if you don't need any Sql parameters. if so use the function below
        msErrorMsg = ""
        Dim oResult As Object = Nothing
        Try
            oResult = ExecuteQuery_Common(sCommandText, Type)
        Catch OEx As Exception
            moException.HandleException(OEx)
        End Try
        Return oResult
    End Function

    ''' <summary>
    ''' The parameter is passed ByRef, and on SQL Server it is attached only to INSERT statements.
    ''' After the call the caller reads from the same parameter object, for example an output value
    ''' the INSERT text sets.
    ''' </summary>
    Public Function ExecuteQuery(ByVal Type As mCommonGlobals.CommandType, ByVal sCommandText As String, ByRef oSQLParameter As SqlClient.SqlParameter) As Object
        Dim oSQLCommand As New SqlClient.SqlCommand
        msErrorMsg = ""
        Dim oResult As Object = Nothing
        Try
            oResult = ExecuteQuery_Common(sCommandText, Type, oSQLParameter)
        Catch OEx As Exception
            moException.HandleException(OEx)
        End Try
        Return oResult
    End Function

    ''' <summary>
    ''' For a MySQL INSERT the parameter's Value is replaced with the new auto-increment id. This
    ''' overload also copies the raw exception text into ErrorMsg.
    ''' </summary>
    Public Function ExecuteQuery(ByVal Type As mCommonGlobals.CommandType, ByVal sCommandText As String, ByRef oMySQLParameter As MySqlClient.MySqlParameter) As Object
        msErrorMsg = ""
        Dim oResult As Object = Nothing
        Try
            oResult = ExecuteQuery_Common(sCommandText, Type, Nothing, oMySQLParameter)
        Catch OEx As Exception
            msErrorMsg = OEx.Message
            moException.HandleException(OEx)
        End Try
        Return oResult
    End Function

    ''' <summary>
    ''' Runs sCommandText on the active provider, through a reader, a non-query or a scalar call as
    ''' Type selects. Each case catches its own exception, sets a message and returns Nothing, so
    ''' Nothing can mean either a failure or a scalar query that found no row. A returned reader is
    ''' still open, and the caller must close it before the same connection can run another command.
    ''' </summary>
    Private Function ExecuteQuery_Common(ByVal sCommandText As String, ByVal Type As mCommonGlobals.CommandType, Optional ByRef oSQLParameter As SqlClient.SqlParameter = Nothing, Optional ByRef oMySQLParameter As MySqlClient.MySqlParameter = Nothing) As Object

        Dim oADOAccessCommand As System.Data.OleDb.OleDbCommand = Nothing
        Dim oADOSQLCommand As SqlClient.SqlCommand = Nothing
        Dim oADOMysqlCommand As MySqlClient.MySqlCommand = Nothing
        Dim oResult As Object = Nothing
        Try
            ' The Access path takes no parameters; oSQLParameter and oMySQLParameter are ignored
            ' here.
            If muDataSourceType = DataSourceType.Access Then
                oADOAccessCommand = New OleDb.OleDbCommand()
                If mbBeginTrans Then
                    oADOAccessCommand.Transaction = moAccessTransaction
                End If
                oADOAccessCommand.Connection = moAccessConn
                oADOAccessCommand.CommandText = sCommandText

                Select Case Type

                    Case mCommonGlobals.CommandType.ExecuteReader
                        Try

                            ' The reader keeps the connection busy until the caller closes it;
                            ' GetDataTableUsingDataReader closes it right after loading.
                            oResult = oADOAccessCommand.ExecuteReader

                            Return oResult
                        Catch oEx As Exception

                            msErrorMsg = "Error in Executequery"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try
                        Return Nothing
                    Case mCommonGlobals.CommandType.ExecuteNonQuery

                        Try
                            ' Returns the number of affected rows boxed as Object, for example 3
                            ' for an UPDATE that changed three rows.
                            oResult = oADOAccessCommand.ExecuteNonQuery
                            Return oResult
                        Catch oEx As Exception
                            msErrorMsg = "Error in ExecuteNonQuery"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try
                        Return Nothing
                    Case mCommonGlobals.CommandType.ExecuteScalar
                        Try

                            oResult = oADOAccessCommand.ExecuteScalar

                            Return oResult
                        Catch oEx As Exception
                            msErrorMsg = "Error in ExecuteScalar"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try
                        Return Nothing
                End Select
            ElseIf muDataSourceType = DataSourceType.SQLServer Then
                oADOSQLCommand = New SqlClient.SqlCommand()
                oADOSQLCommand.Connection = moSQLConnection
                oADOSQLCommand.CommandText = sCommandText

                If mbBeginTrans Then
                    oADOSQLCommand.Transaction = moSQLTransaction
                End If

                'For inserts, updates we can get something called 
                'IDENTITY like access autonumber types and add it to the parameter.
                'see below ExecuteNonQuery. This will help prevent manual autoincrement which generates errors.
                'or even trying to assign next max value > than the current max in table

                Select Case Type

                    Case mCommonGlobals.CommandType.ExecuteReader
                        Try

                            oResult = oADOSQLCommand.ExecuteReader

                            Return oResult
                        Catch oEx As Exception
                            msErrorMsg = "Error in Executequery"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try
                        Return Nothing
                    Case mCommonGlobals.CommandType.ExecuteNonQuery
                        Try
                            ' The text is trimmed and uppercased before the test, so "  insert
                            ' into T ..." binds the parameter while "UPDATE ..." runs without it.
                            If oSQLParameter IsNot Nothing Then
                                If sCommandText.Trim.ToUpper.StartsWith("INSERT") Then
                                    oADOSQLCommand.Parameters.Add(oSQLParameter)
                                End If
                            End If

                            ' If the parameter is an output parameter that the INSERT text
                            ' assigns, its Value is filled when this call returns, and the ByRef
                            ' argument carries it back to the caller.
                            oResult = oADOSQLCommand.ExecuteNonQuery
                            Return oResult
                        Catch oEx As Exception
                            msErrorMsg = "Error in ExecuteNonQuery"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try

                        Return Nothing
                    Case mCommonGlobals.CommandType.ExecuteScalar
                        Try

                            oResult = oADOSQLCommand.ExecuteScalar
                            Return oResult
                        Catch oEx As Exception
                            msErrorMsg = "Error in ExecuteScalar"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try

                        Return Nothing
                End Select
            ElseIf muDataSourceType = DataSourceType.MySQL Then

                'Must open connection before doing anything
                'Then to prepare the command object as below
                oADOMysqlCommand = New MySqlClient.MySqlCommand()
                oADOMysqlCommand.Connection = moMySQLConnection
                oADOMysqlCommand.CommandText = sCommandText

                If mbBeginTrans Then
                    oADOMysqlCommand.Transaction = moMySQLTransaction
                End If

                Select Case Type

                    Case mCommonGlobals.CommandType.ExecuteReader
                        Try

                            oResult = oADOMysqlCommand.ExecuteReader

                            Return oResult
                        Catch oEx As Exception
                            msErrorMsg = "Error in Executequery"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try
                        Return Nothing
                    Case mCommonGlobals.CommandType.ExecuteNonQuery
                        Dim lResult As Object = Nothing
                        Try
                            Dim oAdapter As New MySqlClient.MySqlDataAdapter
                            ' An INSERT with a parameter runs through a second command built from
                            ' the same text and connection, and that command's LastInsertedId is
                            ' written into the parameter. If the server assigns id 42, the
                            ' caller's parameter Value becomes 42.
                            If sCommandText.Trim.ToUpper.StartsWith("INSERT") Then
                                If Not oMySQLParameter Is Nothing Then
                                    oADOMysqlCommand.Parameters.Add(oMySQLParameter)

                                    oAdapter.InsertCommand = New MySqlClient.MySqlCommand(sCommandText, moMySQLConnection)

                                    lResult = oAdapter.InsertCommand.ExecuteNonQuery

                                    oMySQLParameter.Value = oAdapter.InsertCommand.LastInsertedId()
                                Else
                                    ' Without a parameter the INSERT runs on the prepared command,
                                    ' which already carries the transaction when one is active.
                                    lResult = oADOMysqlCommand.ExecuteNonQuery()

                                End If
                            Else
                                lResult = oADOMysqlCommand.ExecuteNonQuery()
                            End If


                            Return lResult
                        Catch oEx As Exception
                            msErrorMsg = "Error in ExecuteNonQuery"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try

                        Return Nothing
                    Case mCommonGlobals.CommandType.ExecuteScalar
                        Try

                            oResult = oADOMysqlCommand.ExecuteScalar
                            Return oResult
                        Catch oEx As Exception
                            msErrorMsg = "Error in ExecuteScalar"
                            If moException.WriteToLog Then
                                msErrorMsg = msErrorMsg & " See log file for details"
                            End If
                            moException.HandleException(oEx)
                        End Try

                        Return Nothing
                End Select
            End If

        Catch oEx As Exception

            ' Catches failures outside the per-case handlers, such as errors while setting up a
            ' command.
            moException.HandleException(oEx)
        End Try

        ' Also reached when Type matches none of the three cases or DatabaseType is NotSet.
        Return Nothing
    End Function

#Region "Reading Values from readers"
    ''' <summary>
    ''' All reader helpers follow one pattern: read by column index or by name, concatenate with ""
    ''' so that DBNull becomes an empty string, then convert through moGlobalGen. The target is
    ''' ByRef and is assigned only on success, so after a failed read it keeps the value it had
    ''' before the call.
    ''' </summary>
    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef lValue As Long, ByVal iFieldNumber As Integer)
        'For Access decimal and long will no longer act as same
        'and hence using cLng in Universal functions was causing error

        Try
            lValue = moGlobalGen.CLng1("" & oDataReader.GetValue(iFieldNumber))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Long"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub

    ''' <summary>
    ''' Item(name) throws for a column name the reader does not have; the exception is caught and
    ''' logged, and lValue stays unchanged.
    ''' </summary>
    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef lValue As Long, ByVal sFieldName As String)
        'For Access decimal and long will no longer act as same
        'and hence using cLng in Universal functions was causing error

        Try
            lValue = moGlobalGen.CLng1("" & oDataReader.Item(sFieldName))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Long"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub

    ''' <summary>
    ''' Single overload: the field's string form goes through CSng1 instead of a direct cast,
    ''' following the reason given in the comment below.
    ''' </summary>
    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef nValue As Single, ByVal iFieldNumber As Integer)
        'For Access decimal and long will no longer act as same
        'and hence using cLng in Universal functions was causing error

        Try
            nValue = moGlobalGen.CSng1("" & oDataReader.GetValue(iFieldNumber))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Single"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub

    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef nValue As Single, ByVal sFieldName As String)
        'For Access decimal and long will no longer act as same
        'and hence using cLng in Universal functions was causing error

        Try
            ' ToString is used here instead of concatenation alone; DBNull.ToString also yields an
            ' empty string, so a null field still reaches CSng1 as "".
            nValue = moGlobalGen.CSng1("" & oDataReader.Item(sFieldName).ToString)
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Single"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub


    ''' <summary>
    ''' Strings need no conversion helper: a DBNull field becomes "" and any other value becomes its
    ''' string form.
    ''' </summary>
    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef sValue As String, ByVal iFieldNumber As Integer)

        Try
            sValue = "" & oDataReader.GetValue(iFieldNumber)
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For String"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub


    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef sValue As String, ByVal sFieldName As String)

        Try
            sValue = "" & oDataReader.Item(sFieldName).ToString
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For String"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub

    ''' <summary>
    ''' The date is parsed by cDate1 from the field's string form, so its result depends on how that
    ''' helper reads the text.
    ''' </summary>
    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef dtValue As Date, ByVal iFieldNumber As Integer)
        Try

            dtValue = moGlobalGen.cDate1("" & oDataReader.GetValue(iFieldNumber))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Date"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub


    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef dtValue As Date, ByVal sFieldName As String)

        Try

            dtValue = moGlobalGen.cDate1("" & oDataReader.Item(sFieldName))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Date"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub


    ''' <summary>
    ''' Integer overload reading by index; CInt1 applies the same string-based conversion.
    ''' </summary>
    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef iValue As Integer, ByVal iFieldNumber As Integer)
        Try

            iValue = moGlobalGen.CInt1("" & oDataReader.GetValue(iFieldNumber))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Integer"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub


    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef iValue As Integer, ByVal sFieldName As String)
        Try

            iValue = moGlobalGen.CInt1("" & oDataReader.Item(sFieldName))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Integer"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub

    ''' <summary>
    ''' Boolean overload reading by name: the value's string form goes through cBool1, so the result
    ''' depends on how that helper reads text such as True or -1.
    ''' </summary>
    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef bValue As Boolean, ByVal sFieldName As String)
        Try

            bValue = moGlobalGen.cBool1("" & oDataReader.Item(sFieldName))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Boolean"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub


    ''' <summary>
    ''' Boolean overload reading by index; a failure leaves bValue unchanged.
    ''' </summary>
    Public Sub Reader_GetFieldValue(ByVal oDataReader As IDataReader, ByRef bValue As Boolean, ByVal iFieldNumber As Integer)
        Try

            bValue = moGlobalGen.cBool1("" & oDataReader.GetValue(iFieldNumber))
        Catch oEx As Exception
            msErrorMsg = "Error in Reader_GetValue For Boolean"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        End Try
    End Sub

#End Region
#Region "Sql Transactions"
    'MySql Transaction support included
    Public Function BeginTrans() As Boolean
        ' Starts a transaction on the active connection and sets mbBeginTrans, which every later
        ' command picks up. Only one transaction can be open at a time; a second call returns
        ' False with "Transaction already started". The connection must already be open, or
        ' BeginTransaction throws and is caught.
        Dim bReturn As Boolean
        Try
            bReturn = False
            If mbBeginTrans = False Then
                If muDataSourceType = DataSourceType.Access Then
                    If Not moAccessConn Is Nothing Then
                        moAccessTransaction = moAccessConn.BeginTransaction
                        ' The flag is set only after BeginTransaction returned, so a failure
                        ' leaves no half-started state.
                        mbBeginTrans = True

                        bReturn = True
                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
                If muDataSourceType = DataSourceType.SQLServer Then
                    If Not moSQLConnection Is Nothing Then
                        moSQLTransaction = moSQLConnection.BeginTransaction
                        mbBeginTrans = True

                        bReturn = True
                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
                If muDataSourceType = DataSourceType.MySQL Then
                    If Not moMySQLConnection Is Nothing Then
                        moMySQLTransaction = moMySQLConnection.BeginTransaction
                        mbBeginTrans = True

                        bReturn = True
                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
            Else
                msErrorMsg = "Transaction already started"
            End If


        Catch oEx As Exception
            bReturn = False
            msErrorMsg = "Error occurred in BeginTrans"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        Finally
            BeginTrans = bReturn
        End Try

    End Function

    'MySql Transaction support included
    Public Function CommitTrans() As Boolean
        ' Commits the transaction for the current type and clears the flag. If Commit throws, the
        ' flag stays True, so RollbackTrans can still be tried afterwards.
        Dim bReturn As Boolean
        Try
            bReturn = False
            If mbBeginTrans = True Then
                If muDataSourceType = DataSourceType.Access Then
                    If Not moAccessConn Is Nothing Then
                        moAccessTransaction.Commit()
                        mbBeginTrans = False
                        bReturn = True
                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
                If muDataSourceType = DataSourceType.SQLServer Then
                    If Not moSQLConnection Is Nothing Then
                        moSQLTransaction.Commit()
                        mbBeginTrans = False
                        bReturn = True
                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
                If muDataSourceType = DataSourceType.MySQL Then
                    If Not moMySQLConnection Is Nothing Then
                        moMySQLTransaction.Commit()
                        mbBeginTrans = False
                        bReturn = True
                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
            Else
                msErrorMsg = "No active transaction to commit"
            End If


        Catch oEx As Exception
            bReturn = False
            msErrorMsg = "Error occurred in CommitTrans"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If

            moException.HandleException(oEx)
        Finally
            CommitTrans = bReturn
        End Try

    End Function

    'MySql Transaction support included
    Public Function RollbackTrans() As Boolean
        ' Rolls back the transaction for the current type and clears the flag. Without an active
        ' transaction it returns False with an explanatory message and changes nothing.
        Dim bReturn As Boolean
        Try
            bReturn = False
            If mbBeginTrans = True Then
                If muDataSourceType = DataSourceType.Access Then
                    If Not moAccessConn Is Nothing Then
                        moAccessTransaction.Rollback()
                        mbBeginTrans = False
                        bReturn = True
                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
                If muDataSourceType = DataSourceType.SQLServer Then
                    If Not moSQLConnection Is Nothing Then
                        moSQLTransaction.Rollback()
                        mbBeginTrans = False
                        bReturn = True

                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
                If muDataSourceType = DataSourceType.MySQL Then
                    If Not moMySQLConnection Is Nothing Then
                        moMySQLTransaction.Rollback()
                        mbBeginTrans = False
                        bReturn = True

                    Else
                        msErrorMsg = "Invalid database connection"
                    End If
                End If
            Else
                msErrorMsg = "No active transaction to rollback"
            End If
        Catch oEx As Exception
            bReturn = False
            msErrorMsg = "Error occurred in RollbackTrans"
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        Finally
            RollbackTrans = bReturn
        End Try
    End Function
#End Region
#Region "Row Updated Event for access And Sql Server"
    Private Sub OnRowUpdated(ByVal sender As Object, ByVal args As OleDb.OleDbRowUpdatedEventArgs)
        Dim iIdentity As Integer = 0
        Dim cmd As New OleDb.OleDbCommand("SELECT @@IDENTITY", moAccessConn)

        'Assign the transaction - lets add this.
        cmd.Transaction = moAccessTransaction

        'Here get the identity of the row
        If args.StatementType = StatementType.Insert Then
            ' With Option Strict Off the scalar result is converted implicitly to Integer.
            iIdentity = cmd.ExecuteScalar
            RaiseEvent IdentityGenerated(args.Row, iIdentity)
        ElseIf args.StatementType = StatementType.Update Then
            ' Updated rows also raise the event, with an identity of 0, so a handler must check
            ' the value before using it as a key.
            RaiseEvent IdentityGenerated(args.Row, iIdentity)
        End If
    End Sub

    Private Sub OnSQLRowUpdated(ByVal sender As Object, ByVal args As SqlClient.SqlRowUpdatedEventArgs)
        Dim lIdentity As Long = 0
        Dim cmd As New SqlCommand("SELECT @@IDENTITY", moSQLConnection)

        'Assign the transaction - lets add this.
        cmd.Transaction = moSQLTransaction

        'Here get the identity of the row
        If args.StatementType = StatementType.Insert Then
            ' The "" & concatenation turns a DBNull result, as when the table has no identity
            ' column, into an empty string before CLng1.
            lIdentity = moGlobalGen.CLng1("" & cmd.ExecuteScalar)
            RaiseEvent SQLIdentityGenerated(args.Row, lIdentity)
        ElseIf args.StatementType = StatementType.Select Then
            'SQL Server does not retrieve identity on a select
            'The command object on select gets the values of identity
            'and assign it to the column once insert has completed.
        End If
    End Sub

    ''' <summary>
    ''' Handles RowUpdated for the MySQL adapter. last_insert_id() is kept per connection, so
    ''' running it right after the insert on the same connection returns that insert's
    ''' auto-increment value.
    ''' </summary>
    Private Sub OnMySQLRowUpdated(ByVal sender As Object, ByVal args As MySql.Data.MySqlClient.MySqlRowUpdatedEventArgs)

        Dim lIdentity As Long = 0


        Dim cmd As New MySqlClient.MySqlCommand("SELECT last_insert_id()", moMySQLConnection)

        'Assign the transaction - lets add this.
        cmd.Transaction = moMySQLTransaction

        'Here get the identity of the row
        If args.StatementType = StatementType.Insert Then
            lIdentity = moGlobalGen.CLng1("" & cmd.ExecuteScalar)
            RaiseEvent MySQLIdentityGenerated(args.Row, lIdentity)
        End If
    End Sub
#End Region
#Region "NewSQLConnectionString"

    ''' <summary>
    ''' Opens a SQL Server or MySQL connection from a finished connection string, bypassing
    ''' validation and PrepareConnection; it is the only method that creates the MySQL connection.
    ''' If a connection is already marked open it returns True and opens nothing.
    ''' </summary>
    Public Function OpenSQLConnection(ByVal sConnectionString As String) As Boolean
        Dim bReturn As Boolean
        Try
            If muDataSourceType = DataSourceType.SQLServer Then
                If Not mbConnectionOpen Then

                    moSQLConnection = New SqlClient.SqlConnection
                    moSQLConnection.ConnectionString = sConnectionString
                    moSQLConnection.Open()
                End If

                bReturn = True
            ElseIf muDataSourceType = DataSourceType.MySQL Then
                If Not mbConnectionOpen Then
                    moMySQLConnection = New MySqlClient.MySqlConnection
                    moMySQLConnection.ConnectionString = sConnectionString
                    moMySQLConnection.Open()
                End If
                bReturn = True
            End If

            ' Set whenever no exception occurred, so for a type other than SQLServer or MySQL the
            ' method returns False while the open flag still becomes True.
            mbConnectionOpen = True
        Catch oEx As Exception
            bReturn = False
            mbConnectionOpen = False
            msErrorMsg = oEx.Message
            ' The message keeps the provider's text after a fixed prefix, for example "Error
            ' occurred in OpenConnection: Login failed ...".
            msErrorMsg = "Error occurred in OpenConnection: " & msErrorMsg
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " See log file for details"
            End If
            moException.HandleException(oEx)
        Finally
            OpenSQLConnection = bReturn
        End Try
    End Function



    Private Sub daMySQLTemp1_RowUpdated(ByVal sender As Object, ByVal e As System.Data.SqlClient.SqlRowUpdatedEventArgs) Handles daMySQLTemp1.RowUpdated
        Dim lStop As Integer = 1

    End Sub

    ''' <summary>
    ''' Returns a DataTable named sTableName, loaded from a reader obtained through ExecuteQuery,
    ''' for Access or SQL Server only. If the query fails, the reader is Nothing and the method
    ''' returns Nothing; any other type or a closed connection also returns Nothing.
    ''' </summary>
    Public Function GetDataTableUsingDataReader(ByVal sSql As String, ByVal sTableName As String) As DataTable
        Dim oAccessDataReader As OleDbDataReader
        Dim oSqlDataReader As SqlDataReader = Nothing
        Dim oADODataTable As DataTable = Nothing
        Dim oDataTable As DataTable = Nothing
        Try
            msErrorMsg = ""
            If muDataSourceType = DataSourceType.Access Then
                If Not moAccessConn Is Nothing Then
                    If moAccessConn.State = ConnectionState.Open Then
                        ' ExecuteQuery returns Object, and Option Strict Off allows the implicit
                        ' cast to the provider's reader type.
                        oAccessDataReader = ExecuteQuery(mCommonGlobals.CommandType.ExecuteReader, sSql)

                        If Not oAccessDataReader Is Nothing Then
                            oADODataTable = New DataTable
                            oADODataTable.TableName = sTableName

                            'Populating the DataTable.
                            oADODataTable.Load(oAccessDataReader)
                            ' The reader is closed right after Load, because an open reader keeps
                            ' the connection busy and blocks the next command on it.
                            oAccessDataReader.Close()
                            oAccessDataReader = Nothing
                        End If

                        oDataTable = oADODataTable

                        Return oDataTable
                    End If

                End If
            End If

            If muDataSourceType = DataSourceType.SQLServer Then
                If Not moSQLConnection Is Nothing Then
                    If moSQLConnection.State = ConnectionState.Open Then
                        ' Same steps as the Access block, using the SqlClient reader.
                        oSqlDataReader = ExecuteQuery(mCommonGlobals.CommandType.ExecuteReader, sSql)

                        If Not oSqlDataReader Is Nothing Then
                            oADODataTable = New DataTable
                            oADODataTable.TableName = sTableName

                            'Populating the DataTable.
                            oADODataTable.Load(oSqlDataReader)
                            oSqlDataReader.Close()
                            oSqlDataReader = Nothing
                        End If

                        oDataTable = oADODataTable

                        Return oDataTable
                    End If

                End If
            End If

        Catch oEx As Exception
            ' This handler takes its message text from the language table through
            ' mGlobal.GetLangString instead of a fixed English string.
            msErrorMsg = mGlobal.GetLangString(78) 'Error occurred in GetDataSet
            If moException.WriteToLog Then
                msErrorMsg = msErrorMsg & " " & mGlobal.GetLangString(2) 'See log file for details
            End If
            moException.HandleException(oEx)
        End Try

        Return oDataTable
    End Function

#End Region

End Class
