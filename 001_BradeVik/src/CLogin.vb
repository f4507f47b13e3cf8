Option Explicit On

Public Class cLogin
    '********************************************************************************
    'Objective: To allow an organization to control access.
    'Parameters: msUserID,msPassword
    'Tables: Users
    'Returns:None.
    'Initial Version:24.10.2006 ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '********************************************************************************
    'Class level variables

    Private msUserId As String 'User name
    Private msPassword As String 'Password for current user
    Private msUserPermissions As String
    ''' <summary>
    ''' Set by ValidateForUser, ValidateUser, ModifyPassword, DeleteUser and SavaUser, exposed
    ''' through ErrorMessage and shown by ShowLogin after a failed attempt; it keeps the last text
    ''' until one of these methods overwrites it.
    ''' </summary>
    Private msErrorMsg As String
    Private msUserTableName As String
    ''' <summary>
    ''' Empty means no logo; otherwise ShowLogin loads the file with Image.FromFile, so a missing or
    ''' unreadable file raises an exception that ShowLogin's handler catches, and the login then
    ''' returns False.
    ''' </summary>
    Private msImagePath As String
    ''' <summary>
    ''' Used as the form caption and as the title of the message boxes about the configuration file.
    ''' </summary>
    Private msCaption As String
    ''' <summary>
    ''' Set to "Users" by the constructor; it names the DataTable that GetDataSet fills and that
    ''' ValidateUser reads Rows from.
    ''' </summary>
    Private msTableName As String
    ''' <summary>
    ''' Created with the object and shared by every query method; each method opens it, runs its
    ''' statement and closes it again, so no connection stays open between calls.
    ''' </summary>
    Private moDatabase As New cDatabase
    ''' <summary>
    ''' Used only for its DataSet_GetFieldValue and QuotedString helpers.
    ''' </summary>
    Private moGlobalGen As New cGlobalGen
    ''' <summary>
    ''' Copy of the SQL Server login typed in the dialog, kept so it can be written to the
    ''' configuration after a successful login.
    ''' </summary>
    Private msSqlUserId As String
    Private msSqlPassword As String
    ''' <summary>
    ''' Taken from the dialog's check box after each accepted attempt that has a user id; it decides
    ''' whether credentials are saved.
    ''' </summary>
    Private mbRememberpassword As Boolean
    ''' <summary>
    ''' When False the check box is hidden and the configuration is neither read for saved values
    ''' nor written with credentials.
    ''' </summary>
    Private mbShowRememberPassword As Boolean

    'Constants to store variables in the configuration file.
    Const msKeyServerName As String = "ServerName"
    Const msKeyWindowsAuth As String = "WinAuth"
    Const msKeySqlServerAuth As String = "SqlServerAuth"
    Const msKeySQLUserId As String = "SQLUserId"
    Const msKeySQLPassword As String = "SQLPassword"
    Const msKeyAppUserId As String = "AppUserId"
    Const msKeyAppPassword As String = "AppPassword"
    Const msKeyRememberPassword As String = "RememberPassword"

    ''' <summary>
    ''' Shared exception handler; each caller sets ShowMessage to True right before HandleException.
    ''' </summary>
    Private moException As New cException

#Region "Get Set Properties"
    '*****************************************************************
    'Name: UserId
    'Output: User Name
    'Objective: To set the User Name
    'Initial version:24.10.2006 ver 1.0.0
    'Modified :
    '*****************************************************************
    Public Property UserId() As String
        Get
            UserId = msUserId
        End Get
        Set(ByVal Value As String)
            msUserId = Value
        End Set
    End Property
    '*****************************************************************
    'Name: UserPassword
    'Output: UserPassword.
    'Objective: To get and set the Password
    'Initial version:24.10.2006 ver 1.0.0
    'Modified :
    '*****************************************************************
    Public Property UserPassword() As String
        Get
            UserPassword = msPassword
        End Get
        Set(ByVal Value As String)
            msPassword = Value

        End Set
    End Property
    '*****************************************************************
    'Name: UserPermission
    'Inputs: Permission email,global login and so on.
    'Objective: To get and set the user permissions
    'Last Modified: None
    'Created on:06.12.2006 Ver 1.0.0
    '*****************************************************************
    Public Property UserPermissions() As String
        Get
            UserPermissions = msUserPermissions
        End Get
        Set(ByVal Value As String)
            msUserPermissions = Value
        End Set
    End Property
    '*****************************************************************
    'Name: ErrorMessage
    'Output: Error message string.
    'Objective: To get the Error Message
    'Initial version:24.10.2006 ver 1.0.0
    'Modified :
    '*****************************************************************
    Public ReadOnly Property ErrorMessage() As String
        Get
            ' Only methods of this class set the underlying field, and ValidateForUser is the only
            ' place that clears it.
            ErrorMessage = msErrorMsg
        End Get
    End Property

    '*****************************************************************
    'Name: DataBase
    'Objective: Get a reference to database object
    'Last Modified: None
    'Created on:02-11-07 Ver 1.0.0
    '*****************************************************************
    Public ReadOnly Property DataBase() As cDatabase
        Get
            ' Returns the same cDatabase instance the class queries through, so a caller can set
            ' DatabaseType, DatabaseName and other settings before ShowLogin.
            DataBase = moDatabase
        End Get
    End Property
    '*****************************************************************
    'Name: ImagePath
    'Objective: Set the path of Logo image to display.
    'Last Modified: None
    'Created on:07.01.2009 Ver 1.0.0
    '*****************************************************************
    Public WriteOnly Property ImagePath() As String
        Set(ByVal Value As String)
            ' Read only by ShowLogin, so it must be set before that call to affect the layout.
            msImagePath = Value
        End Set
    End Property
    '*****************************************************************
    'Name: Caption
    'Objective: Get or set the caption of login form
    'Last Modified: None
    'Created on:07.01.2009 Ver 1.0.0
    '*****************************************************************

    Public WriteOnly Property Caption() As String
        Set(ByVal Value As String)
            msCaption = Value
        End Set
    End Property
    '*****************************************************************
    'Name: RememberPassword
    'Inputs: Nothing.
    'Returns:True if password is to be saved in file.return false if not.
    'Created on:11.01.2009
    '*****************************************************************
    Public Property RememberPassword() As Boolean
        Get
            ' ShowLogin overwrites this from the check box; setting it from outside does not
            ' change what ShowLogin loads, which comes from the configuration file.
            RememberPassword = mbRememberpassword
        End Get
        Set(ByVal Value As Boolean)
            mbRememberpassword = Value
        End Set
    End Property
    '*****************************************************************
    'Name: ShowRememberPassword
    'Inputs: Nothing.
    'Returns:Retuns true if"remember password needs to be displayed else false
    'Created on:18.05.2010
    '*****************************************************************
    Public Property ShowRememberPassword() As Boolean
        Get
            ShowRememberPassword = mbShowRememberPassword
        End Get
        Set(ByVal Value As Boolean)
            ' Must be set before ShowLogin, since it decides both the check box layout and whether
            ' the configuration file is read or written.
            mbShowRememberPassword = Value
        End Set
    End Property
#End Region

#Region "Methods"
    '*****************************************************************
    'Name: ShowLogin
    'Inputs: ShowRememberPassword
    'Returns:True if successful ,false if not
    'Created on:11.01.2009 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '*****************************************************************
    Public Function ShowLogin() As Boolean
        ' Loops the modal login dialog until a login succeeds or the user cancels; returns True
        ' only for a successful login, leaving the credentials in UserId, UserPassword and
        ' moDatabase and saving them to the configuration when requested.
        Dim frmLoginObj As frmLogin
        Dim bLoop As Boolean
        Dim bRetVal As Boolean
        Dim bValid As Boolean
        Dim bRememberPassword As Boolean
        Dim iRetVal As Integer
        ' Kept outside the form so the Finally block can dispose it after the form.
        Dim imgObj As Image 'Image is of type reference type.
        Dim imgHeight As Single
        Dim config As System.Configuration.Configuration
        Dim sFilepath As String
        Dim sDecryptedPassowrd As String
        Dim sUserId As String
        Dim sPassword As String
        Dim sServerName As String
        Dim sEncryptedPassword As String
        Dim sErrMsg As String
        Dim sDBPassword As String

        Try
            frmLoginObj = New frmLogin
            bLoop = True
            bRetVal = False
            iRetVal = 0
            With frmLoginObj
                .Text = msCaption
                ' The Access layout hides the SQL Server frame and numbers the tab order from the
                ' user id box; for any DatabaseType other than Access or SQLServer neither branch
                ' runs and the form keeps its designed layout.
                If DataBase.DatabaseType = mCommonGlobals.DataSourceType.Access Then
                    .fraSqlServer.Visible = False
                    .txtUserId.Select()
                    .txtUserId.TabIndex = 1
                    .txtPassword.TabIndex = 2
                    .chkRemPassword.TabIndex = 3
                    .cmdAccept.TabIndex = 4
                    .cmdCancel.TabIndex = 5
                    'If user has given image path then image must be displayed.So form has to adjust accordingly.
                    If msImagePath <> "" Then
                        imgObj = Image.FromFile(msImagePath)
                        imgHeight = .LogoPictureBox.Height
                        ' The test holds for any positive height, so the picture box is halved,
                        ' e.g. 120 becomes 60; a zero height stays zero.
                        If imgHeight / 2.5 > 0 Then
                            .LogoPictureBox.Height = imgHeight / 2
                        End If
                        .LogoPictureBox.Image = imgObj
                        ' Fixed sizes and positions fit the form to the logo on the left and the
                        ' credential frame on the right; without a logo the smaller layout below
                        ' is used.
                        .Width = 477
                        .Height = 230
                        'fraSystemPassword
                        .fraSystemPassword.Location = New Point(185, 12)
                        '.cmdAccept vertically center.Right aligned
                        'Formula ("Start"+Size-buttonSize)/2
                        '.cmdCancel vertically center.Right aligned
                        .cmdAccept.Location = New Point(273, 144)
                        .cmdCancel.Location = New Point(373, 144)
                        'Remember password check box.
                        'Start value+ ((size-width of remember password checkbox)/2)
                        If mbShowRememberPassword Then
                            .chkRemPassword.Location = New Point(110, 144)
                        Else
                            ' A hidden box is also unchecked by the reset further down, so
                            ' mbRememberpassword becomes False after an accepted attempt.
                            .chkRemPassword.Visible = False
                        End If
                    Else
                        .LogoPictureBox.Hide()
                        .Width = 308
                        .Height = 199
                        'fraSystemPassword
                        .fraSystemPassword.Location = New Point(12, 7)
                        '.cmdAccept vertically center.Right aligned
                        'Formula ("Start"+Size-buttonSize)/2
                        '.cmdCancel vertically center.Right aligned
                        .cmdAccept.Location = New Point(110, 142)
                        .cmdCancel.Location = New Point(200, 142)
                        'Remember password check box.
                        'Start value+ ((size-width of remember password checkbox)/2)
                        If mbShowRememberPassword Then
                            .chkRemPassword.Location = New Point(11, 142)
                        Else
                            .chkRemPassword.Visible = False
                        End If

                    End If
                ElseIf DataBase.DatabaseType = mCommonGlobals.DataSourceType.SQLServer Then
                    ' The SQL Server layout adds the server, authentication and SQL login controls
                    ' above the application login, with the tab order following that top-to-bottom
                    ' order.
                    moDatabase.DatabaseName = DataBase.DatabaseName
                    .fraSqlServer.Visible = True
                    .txtServerName.TabIndex = 1
                    .optWindowsAuth.TabIndex = 2
                    .optSqlAuth.TabIndex = 3
                    .txtSqlUser.TabIndex = 4
                    .txtSqlPassword.TabIndex = 5
                    .txtUserId.TabIndex = 6
                    .txtPassword.TabIndex = 7
                    .chkRemPassword.TabIndex = 8
                    .cmdAccept.TabIndex = 9
                    .cmdCancel.TabIndex = 10
                    'If user has given image path then image must be displayed.So form has to adjust accordingly.
                    If msImagePath <> "" Then
                        imgObj = Image.FromFile(msImagePath)
                        .LogoPictureBox.Image = imgObj
                        .Width = 479
                        .Height = 453
                        .fraSqlServer.Location = New Point(186, 7)
                        .fraSystemPassword.Location = New Point(184, 222)
                        'Remember password check box.
                        'Start value+ ((size-width of remember password checkbox)/2)
                        If mbShowRememberPassword Then
                            .chkRemPassword.Location = New Point(188, 361)
                        Else
                            .chkRemPassword.Visible = False
                        End If
                        .cmdAccept.Location = New Point(271, 388)
                        .cmdCancel.Location = New Point(375, 388)
                    Else
                        .LogoPictureBox.Hide()
                        .Width = 304
                        .Height = 453
                        .fraSqlServer.Location = New Point(10, 7)
                        .fraSystemPassword.Location = New Point(7, 222)
                        'Remember password check box.
                        'Start value+ ((size-width of remember password checkbox)/2)
                        .cmdAccept.Location = New Point(92, 388)
                        .cmdCancel.Location = New Point(196, 388)
                        If mbShowRememberPassword Then
                            .chkRemPassword.Location = New Point(12, 362)
                        Else
                            .chkRemPassword.Visible = False
                        End If

                    End If
                End If
                ' Each pass refills the form, shows it modally and handles one attempt; bLoop
                ' turns False only on success or cancel, so a failed login or an accepted empty
                ' user id shows the dialog again.
                Do While bLoop
                    If mbShowRememberPassword Then
                        ' The configuration file is checked before reading: if it does not exist
                        ' or is read-only nothing is loaded, and the read-only case shows a
                        ' message on every pass.
                        config = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)
                        If config Is Nothing = False Then
                            sFilepath = config.FilePath
                            If IO.File.Exists(sFilepath) Then
                                If (IO.File.GetAttributes(sFilepath) And IO.FileAttributes.ReadOnly) <> 0 Then
                                    sErrMsg = "Cannot save settings to : " & sFilepath & " file." & "Please check file attributes."
                                    MsgBox(sErrMsg, MsgBoxStyle.OkOnly, msCaption)
                                    bValid = False
                                Else
                                    bValid = True
                                End If
                            Else
                                bValid = False
                            End If
                            If bValid Then
                                sServerName = ""
                                ' Saved values are loaded only when the stored RememberPassword
                                ' key reads True; bRememberPassword keeps its earlier value when
                                ' the key is missing.
                                ReadFromConfigBoolean(msKeyRememberPassword, bRememberPassword)
                                If bRememberPassword Then
                                    .chkRemPassword.Checked = True
                                    sServerName = ""
                                    'If FrmLogin app is run first time it is possible that we do not have key values in the setting 
                                    'So the next two calls that access configuration may fail. 
                                    If DataBase.DatabaseType = mCommonGlobals.DataSourceType.SQLServer Then
                                        ReadFromConfig(msKeyServerName, sServerName)
                                        If sServerName <> "" Then
                                            .txtServerName.Text = sServerName
                                        End If
                                        sServerName = ""
                                        bRememberPassword = False
                                        ' bRememberPassword is reused to hold the WinAuth flag and
                                        ' is reset to False first, so a missing key selects SQL
                                        ' Server authentication.
                                        ReadFromConfigBoolean(msKeyWindowsAuth, bRememberPassword)
                                        If bRememberPassword Then
                                            .optWindowsAuth.Checked = True
                                        Else
                                            .optSqlAuth.Checked = True
                                            sServerName = ""
                                            ReadFromConfig(msKeySQLUserId, sServerName)
                                            .txtSqlUser.Text = sServerName
                                            sServerName = ""
                                            ReadFromConfig(msKeySQLPassword, sServerName)
                                            sEncryptedPassword = sServerName
                                            ' DecryptPassword rewrites the string in place through
                                            ' ByRef, so this variable holds plain text after the
                                            ' call.
                                            DecryptPassword(sEncryptedPassword)
                                            .txtSqlPassword.Text = sEncryptedPassword
                                            sEncryptedPassword = ""
                                        End If
                                    End If
                                    sServerName = ""
                                    ReadFromConfig(msKeyAppUserId, sServerName)
                                    .txtUserId.Text = sServerName
                                    ' The form's UserId and Password properties are filled as well
                                    ' as its text boxes because the accept handling below reads
                                    ' the credentials from those properties.
                                    .UserId = sServerName
                                    sServerName = ""
                                    ReadFromConfig(msKeyAppPassword, sServerName)
                                    sDecryptedPassowrd = sServerName
                                    'Decrypt password here.
                                    DecryptPassword(sDecryptedPassowrd)
                                    .txtPassword.Text = sDecryptedPassowrd
                                    .Password = sDecryptedPassowrd
                                    sServerName = ""
                                    sDecryptedPassowrd = ""
                                End If
                            End If
                        End If
                    Else
                        ' With the option hidden, the form's flag is forced off so the fields are
                        ' blanked below.
                        .RememberPassword = False
                    End If
                    ' Unless the form reports remembered values, every field is cleared, so a
                    ' retry after a failed login starts with empty boxes.
                    If .RememberPassword Then
                        'Already values were read from config.
                    Else
                        .txtServerName.Text = ""
                        .optSqlAuth.Checked = False
                        .optWindowsAuth.Checked = False
                        .txtSqlUser.Text = ""
                        .txtSqlPassword.Text = ""
                        .txtUserId.Text = ""
                        .txtPassword.Text = ""
                        .chkRemPassword.Checked = False
                        .RememberPassword = False
                    End If
                    ' ShowDialog blocks until the form closes; the form then reports Accept or
                    ' Cancel through CancelSelected and the typed credentials through its
                    ' properties.
                    .ShowDialog()
                    ' SQL Server settings go to moDatabase before the cancel check, so they are
                    ' applied even when the user cancels.
                    If DataBase.DatabaseType = mCommonGlobals.DataSourceType.SQLServer Then
                        moDatabase.DatabaseServer = .txtServerName.Text
                        If .optWindowsAuth.Checked Then
                            moDatabase.TrustedConnection = True
                        Else
                            moDatabase.TrustedConnection = False
                            ' An empty SQL user box keeps whatever login id moDatabase already
                            ' had, while the password is always replaced.
                            If .txtSqlUser.Text <> "" Then
                                moDatabase.SQLLoginId = .txtSqlUser.Text
                            End If
                            sDBPassword = .txtSqlPassword.Text
                            moDatabase.SQLPassword = sDBPassword
                            msSqlUserId = .txtSqlUser.Text
                            msSqlPassword = sDBPassword
                        End If
                    End If
                    If Not .CancelSelected Then
                        ' An accepted dialog with no user id leaves bLoop True, and no message is
                        ' shown.
                        If .UserId <> "" Then
                            msUserId = .UserId
                            msPassword = .Password
                            moDatabase.LoginId = msUserId
                            moDatabase.Password = msPassword
                            If .chkRemPassword.Checked Then
                                mbRememberpassword = True
                            Else
                                mbRememberpassword = False
                            End If
                            ' LoginInToSystem checks the Users table through moDatabase, which now
                            ' carries the server and credentials from this attempt.
                            bRetVal = LoginInToSystem()
                            If bRetVal Then
                                ' Passwords reach the file only in EncryptPassword form; with SQL
                                ' authentication the SQL login, its encoded password and both
                                ' authentication flags are written, and otherwise only the WinAuth
                                ' flag.
                                If mbRememberpassword Then
                                    If DataBase.DatabaseType = mCommonGlobals.DataSourceType.SQLServer Then
                                        WriteSettingToConfig(msKeyServerName, .txtServerName.Text)
                                        If .optWindowsAuth.Checked Then
                                            WriteSettingToConfig(msKeyWindowsAuth, True)
                                        Else
                                            WriteSettingToConfig(msKeyWindowsAuth, False)
                                            WriteSettingToConfig(msKeySqlServerAuth, True)
                                            WriteSettingToConfig(msKeySQLUserId, msSqlUserId)
                                            sEncryptedPassword = msSqlPassword
                                            EncryptPassword(sEncryptedPassword)
                                            WriteSettingToConfig(msKeySQLPassword, sEncryptedPassword)
                                        End If
                                    End If
                                    WriteSettingToConfig(msKeyAppUserId, msUserId)
                                    sEncryptedPassword = msPassword
                                    EncryptPassword(sEncryptedPassword)
                                    WriteSettingToConfig(msKeyAppPassword, sEncryptedPassword)
                                    WriteSettingToConfig(msKeyRememberPassword, mbRememberpassword)
                                ElseIf mbShowRememberPassword Then
                                    WriteSettingToConfig(msKeyRememberPassword, mbRememberpassword)
                                End If
                                bLoop = False
                                .Close()
                            Else
                                ' msErrorMsg holds the reason set by ValidateForUser or
                                ' ValidateUser, e.g. "Invalid User Name." when no row has the id.
                                DisplayErrMsg(msErrorMsg)
                                bLoop = True
                            End If
                        End If
                    Else
                        bLoop = False
                        ' Leaving through cancel keeps bRetVal False, which is what ShowLogin
                        ' returns.
                        .CancelSelected = True
                    End If
                Loop
            End With
        Catch ex As Exception
            ' Any exception, including one from Image.FromFile, ends the loop; the handler shows
            ' the message and the function returns the bRetVal reached so far.
            bLoop = False
            moException.ShowMessage = True
            moException.HandleException(ex)
        Finally
            ' The form is disposed before the logo image it displays; the return value is assigned
            ' here so it is set on every exit path.
            If frmLoginObj IsNot Nothing Then frmLoginObj.Dispose()
            If imgObj IsNot Nothing Then imgObj.Dispose()
            frmLoginObj = Nothing
            ShowLogin = bRetVal
        End Try
    End Function

    '*****************************************************************
    'Name: LoginInToSystem
    'Inputs: Nothing.
    'Returns: True if login is successful,false if not
    'Created on:02.12.2006 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '*****************************************************************
    Public Function LoginInToSystem() As Boolean
        ' Returns False for an empty msUserId without touching the database or setting msErrorMsg;
        ' otherwise it returns the result of ValidateUser.
        Dim bRetVal As Boolean = False

        Try
            'Validate the login details
            If msUserId <> "" Then
                bRetVal = ValidateUser()
            End If
            LoginInToSystem = bRetVal
        Catch ex As Exception
            ' On this path the function's return value is never assigned, so it returns the
            ' Boolean default, False.
            bRetVal = False
            moException.ShowMessage = True
            moException.HandleException(ex)
        End Try
    End Function
    '*****************************************************************
    'Name: ModifyPassword
    'Inputs: UserId,OldPassword,NewPassword as strings
    'Returns:True if password is modified otherwise False
    'Created on:02.12.2006 Ver 1.0.0
    '*****************************************************************
    Public Function ModifyPassword(ByVal sUserId As String, ByVal sOldPassword As String, ByVal sNewPassword As String) As Boolean
        ' Reads the stored encoded password, decodes it and compares it with sOldPassword ignoring
        ' case (CompareMethod.Text), whereas ValidateUser matches encoded strings exactly; only on
        ' a match is the new password encoded and written. Example: a stored "1176#1067" decodes
        ' to "ab", so an old password of "AB" also matches.
        Dim bRetVal As Boolean
        Dim sExistingPassword As String
        Try
            bRetVal = False
            ' An unknown user id or a failed connection gives an empty stored value, which decodes
            ' to empty, so only an empty sOldPassword matches and the UPDATE then matches no row.
            sExistingPassword = GetExistingPassword(sUserId)
            DecryptPassword(sExistingPassword)
            If StrComp(sExistingPassword, sOldPassword, CompareMethod.Text) = 0 Then
                If UpdateUserIdWithNewPassword(sUserId, sNewPassword) Then
                    bRetVal = True
                    ' The success text goes into msErrorMsg as well as a message box, so
                    ' ErrorMessage reports it afterwards.
                    msErrorMsg = "Password modified successfully"
                    DisplayErrMsg(msErrorMsg)
                End If
            End If
            ModifyPassword = bRetVal
        Catch ex As Exception
            bRetVal = False
            ModifyPassword = bRetVal
            moException.ShowMessage = True
            ' The exception text is shown directly and also passed to the shared handler.
            msErrorMsg = ex.Message
            DisplayErrMsg(msErrorMsg)
            moException.HandleException(ex)
        End Try
    End Function
    '*****************************************************************
    'Name: ValidateUser
    'Inputs: Nothing.
    'Returns: True if the login details are valid, false if not
    'Created on:02.12.2006 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '*****************************************************************
    Private Function ValidateUser() As Boolean
        ' First confirms that the user id exists (ValidateForUser), then checks the password. A
        ' non-empty password is encoded and must equal the stored Password column exactly. An
        ' empty password passes only when the stored Password is empty, which is what SavaUser
        ' stores for an empty password because EncryptPassword leaves blanks unchanged.
        Dim bDBOpen As Boolean
        Dim bRetVal As Boolean
        Dim ds As DataSet
        Dim sSqlQuery As String
        Dim sDecryptedPassword As String
        Dim sSqlPassword As String
        Dim sSqlUserId As String
        Dim iCount As Integer
        Dim sEncryptedPassword As String
        Try
            bRetVal = False
            bDBOpen = False

            If ValidateForUser() Then
                'Fetch the password from users table
                If msPassword <> "" Then
                    ' Example: the password "ab" is encoded to "1176#1067", and the query needs a
                    ' row with that exact string; the encoded value is built from numeric codes
                    ' and '#', so it is not quote-doubled like the user id.
                    sEncryptedPassword = msPassword
                    EncryptPassword(sEncryptedPassword)
                    sSqlQuery = "SELECT UserId FROM Users WHERE UserId='" & Replace(msUserId, "'", "''") & "' AND Password='" & sEncryptedPassword & "'"
                Else
                    ' Without a password, the stored value is fetched and compared in code below
                    ' instead of in the WHERE clause.
                    sSqlQuery = "SELECT UserId,Password FROM Users WHERE UserId='" & Replace(msUserId, "'", "''") & "'"
                End If
                iCount = 0

                'Open the database connection
                If SetConnection() Then
                    ' bDBOpen records that this method opened the connection, so both the normal
                    ' path and the handler close it exactly once.
                    bDBOpen = True
                    ds = New DataSet
                    ds = moDatabase.GetDataSet(sSqlQuery, msTableName)
                    iCount = ds.Tables(msTableName).Rows.Count
                Else
                    ' On a failed connection iCount stays 0, so with a non-empty password this
                    ' message is replaced by "Invalid Password." below.
                    msErrorMsg = moDatabase.ErrorMsg
                End If

                If msPassword <> "" Then
                    'Compare the passwords 
                    If iCount > 0 Then
                        bRetVal = True
                    Else
                        bRetVal = False
                        msErrorMsg = Space(10) & "Invalid Password."
                    End If
                ElseIf msPassword = "" Then
                    ' The locals are preset to the typed values before row 0, columns 0 and 1
                    ' (UserId and Password), are read into them through
                    ' moGlobalGen.DataSet_GetFieldValue.
                    sSqlUserId = msUserId
                    sSqlPassword = msPassword
                    moGlobalGen.DataSet_GetFieldValue(sSqlUserId, ds, 0, 0)
                    moGlobalGen.DataSet_GetFieldValue(sSqlPassword, ds, 0, 1)
                    ' Passes only when row 0 holds this id and an empty stored password.
                    If msUserId = sSqlUserId And msPassword = sSqlPassword Then
                        bRetVal = True
                    Else
                        msErrorMsg = Space(10) & "Invalid Password."
                        bRetVal = False
                    End If
                End If
                If bDBOpen Then
                    moDatabase.CloseConnection()
                    bDBOpen = False
                End If
            End If
            ' The Finally block assigns the result again, so False is returned after an exception
            ' as well.
            ValidateUser = bRetVal
        Catch ex As Exception
            If bDBOpen Then
                moDatabase.CloseConnection()
                bDBOpen = False
            End If
            bRetVal = False
            moException.ShowMessage = True
            moException.HandleException(ex)
        Finally
            ValidateUser = bRetVal
        End Try
    End Function
    '*****************************************************************
    'Name: EncryptPassword
    'Objective: To encrypt the password
    'Input: Password string
    'Output: Encrypted Password string
    'Initial version:24.10.2006 ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '12.05.2006 ver 1.0.1 changed the functionality of encrypt
    '*****************************************************************
    Public Sub EncryptPassword(ByRef sPassword As String)
        ' Encodes in place through ByRef. Characters are taken from last to first, each character
        ' code is multiplied by 10 plus its 1-based position, and the products are joined with
        ' '#'. Example: "ab" gives 98*12=1176 and then 97*11=1067, so "1176#1067". Empty or
        ' blank-only input is left unchanged, and on an exception the argument keeps its original
        ' value.
        Dim iStrLength As Integer
        Dim iResOfAsc As Integer
        Dim iStrCount As Integer
        Dim sResString As String
        Try
            sResString = ""
            If Trim(sPassword) <> "" Then
                'Get the length of the string
                iStrLength = Len(sPassword)

                'Start a loop and process each character as follows
                For iStrCount = 1 To Len(sPassword)
                    'Multiply the ascii value by (10 + position) and form a new string
                    sResString = sResString & CStr((Asc(Mid(sPassword, iStrLength, 1)) * (10 + iStrLength)))
                    ' No '#' follows the last product, so n characters give n-1 delimiters.
                    If iStrCount < Len(sPassword) Then
                        sResString = sResString & "#"
                    End If
                    iStrLength = iStrLength - 1
                Next
                sPassword = sResString
            End If
        Catch ex As Exception
            moException.ShowMessage = True
            moException.HandleException(ex)
        End Try

    End Sub
    '*****************************************************************
    'Name: DecryptPassword
    'Objective: To decrypt the password
    'Input: Password string
    'Output: Decrypted Password string
    'Initial version:24.10.2006 ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '20-feb-2008 ver 1.0.1
    '12.05.2006 ver 1.0.2 DeCrypt the passwords
    '*****************************************************************
    Public Sub DecryptPassword(ByRef sPassword As String)
        ' Reverses EncryptPassword in place: it takes products from the right end of the string,
        ' divides the k-th one by 10+k and appends that character, which restores the original
        ' order because the encoder wrote the last character first. Example: "1176#1067" gives
        ' 1067/11=97 'a' and then 1176/12=98 'b', so "ab". Blank input is unchanged; if a piece is
        ' not numeric, CDbl raises, the handler runs and the argument keeps its value.
        Dim iStrlength As Integer
        Dim iStrCount As Integer
        Dim sResString As String
        Dim iDelimiterPosition As Integer
        Dim iResOfAsc As Integer
        Dim iStrLenLeft As Integer
        Dim sTagString As String
        Dim iIndex As Integer
        Try
            If Trim(sPassword) <> "" Then
                'Get the length of the string
                iStrlength = Len(sPassword)
                iIndex = 1
                sTagString = sPassword
                sResString = ""

                'Start a loop and process each character as follows
                For iStrCount = 1 To Len(sTagString)
                    iStrlength = Len(sTagString)
                    If iStrlength > 0 Then
                        'Use InStrRev function to find the last occurance of the delimiter so that
                        'The encrypted password can be recovered from the last delimiter
                        iDelimiterPosition = InStrRev(sTagString, "#", iStrlength, CompareMethod.Text)
                        If iDelimiterPosition > 0 Then

                            'Get the ascii value of the character whose encrypted value is found
                            'The ascii value is got by reducing value corresponding to the length
                            sResString = sResString & CStr(Chr(CInt((CDbl(Mid(sTagString, iDelimiterPosition + 1)) / CDbl((10 + iIndex))))))
                            iIndex = iIndex + 1
                            'Move the pointer to the previous delimiter and form the remaining string
                            sTagString = Left(sPassword, iDelimiterPosition - 1)

                        Else
                            'Simply construct the remaining character
                            sResString = sResString & CStr(Chr(CInt((CDbl(sTagString) / CDbl((10 + iIndex))))))
                            sTagString = ""
                        End If
                    Else
                        Exit For
                    End If
                Next
                'Return the decrypted password
                sPassword = sResString
            End If
        Catch ex As Exception
            moException.ShowMessage = True
            moException.HandleException(ex)
        End Try

    End Sub

    '*****************************************************************
    'Name: DeleteUser
    'Inputs: Nothing.
    'Returns: True or False if User is deleted or not
    'Created on:02.12.2006 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '21.02.2008
    '*****************************************************************
    Public Function DeleteUser() As Boolean
        ' Asks for confirmation, then requires ValidateUser to pass with the current UserId and
        ' UserPassword before deleting that row, so the password must be set (or the stored one
        ' empty) for a delete to happen. Returns False on No, on failed validation or on a failed
        ' connection.
        Dim bRetVal As Boolean, bDBOpen As Boolean
        Dim sSqlQuery As String
        Dim sResult As MsgBoxResult
        Try
            bDBOpen = False
            bRetVal = False
            ' The confirmation text is also stored in msErrorMsg, so ErrorMessage returns it if
            ' the user answers No.
            msErrorMsg = "Do you want to delete user " & msUserId
            sResult = MsgBox(msErrorMsg, MsgBoxStyle.YesNo)
            If sResult = MsgBoxResult.Yes Then
                ' ValidateUser closes its own connection, so SetConnection opens a fresh one for
                ' the DELETE.
                If ValidateUser() Then
                    'Since existing user name entered, can delete that user.
                    'Set the connection
                    If SetConnection() Then
                        bDBOpen = True
                        sSqlQuery = "DELETE" & _
                                    " FROM [USERS] WHERE [UserId]='" & Replace(msUserId, "'", "''") & "'"
                        moDatabase.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, sSqlQuery)
                        ' Success is assumed once ExecuteQuery returns without an exception; the
                        ' number of affected rows is not checked.
                        bRetVal = True
                        msErrorMsg = "User  " & msUserId & " deleted successfully"
                        DisplayErrMsg(msErrorMsg)
                    End If
                End If
                If bDBOpen Then
                    moDatabase.CloseConnection()
                    bDBOpen = False
                End If
            End If
        Catch ex As Exception
            If bDBOpen Then
                moDatabase.CloseConnection()
                bDBOpen = False
            End If
            bRetVal = False
            moException.ShowMessage = True
            moException.HandleException(ex)
        End Try
        DeleteUser = bRetVal
    End Function

    '*****************************************************************
    'Name: SetConnection
    'Inputs: Nothing.
    'Returns:True if connection is set otherwise false
    'Created on:02.12.2006 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '21.02.2008
    '*****************************************************************

    Private Function SetConnection() As Boolean
        ' Returns what cDatabase.OpenConnection reports, first recreating moDatabase if it is
        ' Nothing; the field is created with the object and is not cleared in this class. When
        ' this returns True, the caller must close the connection.
        Dim bRetVal As Boolean
        Try
            bRetVal = False
            'Obtain a reference to database, if not already obtained
            If moDatabase Is Nothing Then
                moDatabase = New cDatabase
            End If

            'Open the connection if already not opened 
            If moDatabase.OpenConnection() Then
                bRetVal = True
            Else
                bRetVal = False
            End If
        Catch ex As Exception
            ' bRetVal becomes True only after OpenConnection succeeds, so the connection is closed
            ' here only if the exception came after it was opened.
            If bRetVal Then
                moDatabase.CloseConnection()
            End If
            bRetVal = False
            moException.ShowMessage = True
            moException.HandleException(ex)
        Finally
            SetConnection = bRetVal
        End Try
    End Function

    '*****************************************************************
    'Name: SavaUser
    'Inputs: Nothing.
    'Returns:True if user is saved otherwise false
    'Created on:02.12.2006 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '*****************************************************************
    Public Function SavaUser() As Boolean
        ' Inserts UserId, the encoded password and the permissions, in that order, with no column
        ' list, so the Users table must have exactly those three columns in that order. An empty
        ' UserId does nothing and returns False. An empty password is stored as empty, which
        ' ValidateUser accepts only with an empty typed password.
        Dim bRetVal As Boolean, bDBOpen As Boolean
        Dim sSqlQuery As String
        Dim sEncryptedPassword As String
        Try
            sEncryptedPassword = msPassword
            EncryptPassword(sEncryptedPassword)
            bRetVal = False
            bDBOpen = False
            'Form the query
            If msUserId <> "" Then
                sSqlQuery = "INSERT INTO [Users] VALUES('" & Replace(msUserId, "'", "''") & "','" & sEncryptedPassword & "','" & Replace(msUserPermissions, "'", "''") & "')"
                'Get the connection.
                If SetConnection() Then
                    bDBOpen = True
                    ' Any database error, such as a rejected insert, arrives as an exception that
                    ' is handled below and returns False.
                    moDatabase.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, sSqlQuery)
                    bRetVal = True
                    msErrorMsg = "User saved successfully"
                    DisplayErrMsg(msErrorMsg)
                End If
            End If
            If bDBOpen Then
                moDatabase.CloseConnection()
                bDBOpen = False
            End If
        Catch ex As Exception
            If bDBOpen Then
                moDatabase.CloseConnection()
                bDBOpen = False
            End If
            bRetVal = False
            moException.ShowMessage = True
            moException.HandleException(ex)
        End Try
        SavaUser = bRetVal
    End Function
    '*****************************************************************
    'Name: GetExistingPassword
    'Inputs: UserID
    'Returns:password
    'Created on:02.12.2006 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '21.02.2008
    '*****************************************************************
    Public Function GetExistingPassword(ByVal sUserId As String) As String
        ' Returns the stored, still encoded Password of sUserId as read from row 0, column 0, or
        ' "" when the connection fails; bRetVal here only tracks whether a connection is open. In
        ' the handler the return value is not assigned, so the function returns Nothing.
        Dim bRetVal As Boolean
        Dim sTempString As String
        Dim ds As DataSet
        Dim sSqlQuery As String
        Try
            bRetVal = False
            sTempString = ""
            sSqlQuery = "SELECT Password FROM Users WHERE UserId='" & Replace(sUserId, "'", "''") & "'"
            'Set the connection
            If SetConnection() Then
                bRetVal = True
                ds = New DataSet
                ds = moDatabase.GetDataSet(sSqlQuery, msTableName)
                '20-feb-2008 Replaced mod with 3-parameter
                moGlobalGen.DataSet_GetFieldValue(sTempString, ds, 0, 0)
            End If
            If bRetVal Then
                moDatabase.CloseConnection()
                bRetVal = False
            End If
            GetExistingPassword = sTempString
        Catch ex As Exception
            If bRetVal Then
                moDatabase.CloseConnection()
                bRetVal = False
            End If
            sTempString = ""
            moException.ShowMessage = True
            moException.HandleException(ex)
        End Try
    End Function
    '*****************************************************************
    'Name: UpdateUserIdWithNewPassword
    'Inputs: UserID,new Password
    'Returns:bool
    'Created on:02.12.2006 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '21.02.2008
    '*****************************************************************
    Private Function UpdateUserIdWithNewPassword(ByVal sUserId As String, ByVal sNewPassword As String) As Boolean
        ' Encodes sNewPassword, a ByVal copy so the caller's string is untouched, and writes it to
        ' the user's row; returns True once the UPDATE runs without an exception, whether or not a
        ' row matched.
        Dim bRetVal As Boolean
        Dim bDBOpen As Boolean
        Dim sSqlQuery As String
        Try
            bRetVal = False
            bDBOpen = False
            EncryptPassword(sNewPassword)
            'Form the query
            sSqlQuery = "UPDATE [Users] SET [Password]='" & sNewPassword & "' WHERE [UserId]='" & Replace(sUserId, "'", "''") & "'"
            'Get the connection
            If SetConnection() Then
                bDBOpen = True
                moDatabase.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, sSqlQuery)
                bRetVal = True
            End If
            If bDBOpen Then
                moDatabase.CloseConnection()
                bDBOpen = False
            End If
            UpdateUserIdWithNewPassword = bRetVal
        Catch ex As Exception
            If bDBOpen Then
                moDatabase.CloseConnection()
                bDBOpen = False
            End If
            bRetVal = False
            UpdateUserIdWithNewPassword = bRetVal
            moException.ShowMessage = True
            moException.HandleException(ex)
        End Try
    End Function

    '*****************************************************************
    'Name: WriteSettingToConfig
    'Inputs:Key,value
    'Returns:bool
    'Created on:10-01-2009Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '*****************************************************************
    Private Function WriteSettingToConfig(ByVal sKey As String, ByVal sValue As String) As Boolean
        ' Opens the executable's configuration, replaces the appSettings entry for sKey with
        ' sValue and saves; Boolean arguments arrive converted to "True" or "False". Returns True
        ' only when the file exists and is not read-only, and ShowLogin does not use the return
        ' value.
        Dim bRetVal As Boolean
        Dim config As System.Configuration.Configuration
        Dim sFilepath As String
        Dim sErrMsg As String
        Dim localException As New cException
        sFilepath = ""
        sErrMsg = ""
        Try
            bRetVal = False
            config = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)
            If config Is Nothing = False Then
                sFilepath = config.FilePath
                bRetVal = False
                If IO.File.Exists(sFilepath) Then
                    If (IO.File.GetAttributes(sFilepath) And IO.FileAttributes.ReadOnly) <> 0 Then
                        sErrMsg = "Cannot save settings to : " & sFilepath & " file.Please check file attributes."
                        MsgBox(sErrMsg, MsgBoxStyle.OkOnly, msCaption)
                        bRetVal = False
                    Else
                        bRetVal = True
                    End If
                End If

                ' Removing before Add keeps one value per key, since Add on an existing key in
                ' this collection appends to its value instead of replacing it.
                config.AppSettings.Settings.Remove(sKey)
                config.AppSettings.Settings.Add(sKey, sValue)
                ' Save is reached whether or not the attribute check passed; any exception it
                ' raises goes to the local handler, which logs and shows it.
                config.Save()
            Else
                sErrMsg = "Configuration object cannot open."
                MsgBox(sErrMsg, MsgBoxStyle.OkOnly, msCaption)
            End If

        Catch ex As Exception
            bRetVal = False
            localException.WriteToLog = True
            localException.ShowMessage = True
            localException.HandleException(ex)
        Finally
            config = Nothing
            localException = Nothing
            WriteSettingToConfig = bRetVal
        End Try
    End Function
    '*****************************************************************
    'Name: ReadFromConfig
    'Inputs:Key
    'Outputs: value
    'Returns:Nothing
    'Created on:11-01-2009Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '*****************************************************************
    Private Sub ReadFromConfig(ByVal sKey As String, ByRef sValue As String)
        ' Sets sValue to the appSettings value for sKey, or to "" when the key is missing, when
        ' the configuration cannot be opened, or when any exception occurs; exceptions here are
        ' swallowed without a message.
        Dim config As System.Configuration.Configuration
        Dim localException As New cException
        Dim sKeysArray() As String
        Dim sErrMsg As String
        sErrMsg = ""
        Try
            localException.WriteToLog = True
            localException.ShowMessage = True
            sValue = ""
            config = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)
            If config Is Nothing = False Then
                sKeysArray = config.AppSettings.Settings.AllKeys
                If sKeysArray.Length > 0 Then
                    ' Sorting the key array lets BinarySearch find the key; both calls use the
                    ' same default comparer, so a negative result means the key is absent.
                    Array.Sort(sKeysArray)
                    If Array.BinarySearch(sKeysArray, sKey) >= 0 Then
                        ' Appending "" turns a Nothing value into an empty string.
                        sValue = config.AppSettings.Settings(sKey).Value & ""
                    End If
                End If
            Else
                sErrMsg = "Configuration object cannot open."
                MsgBox(sErrMsg, MsgBoxStyle.OkOnly, msCaption)
            End If

        Catch ex As Exception
        Finally
            config = Nothing
            localException = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Works like ReadFromConfig but leaves bValue unchanged when the key is missing, so callers
    ''' preset the default they want; a stored value that CBool cannot convert, such as an empty
    ''' string, raises an exception that goes to the local handler.
    ''' </summary>
    Private Sub ReadFromConfigBoolean(ByVal sKey As String, ByRef bValue As Boolean)
        Dim config As System.Configuration.Configuration
        Dim localException As New cException
        Dim sKeysArray() As String
        Dim sErrMsg As String
        sErrMsg = ""
        Try
            localException.WriteToLog = True
            localException.ShowMessage = True
            config = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)
            If config Is Nothing = False Then
                sKeysArray = config.AppSettings.Settings.AllKeys
                If sKeysArray.Length > 0 Then
                    Array.Sort(sKeysArray)
                    If Array.BinarySearch(sKeysArray, sKey) >= 0 Then
                        bValue = CBool(config.AppSettings.Settings(sKey).Value & "")
                    End If
                End If
            Else
                sErrMsg = "Configuration object cannot open."
                MsgBox(sErrMsg, MsgBoxStyle.OkOnly, msCaption)
            End If

        Catch ex As Exception
            localException.HandleException(ex)
        Finally
            config = Nothing
            localException = Nothing
        End Try
    End Sub
    '*****************************************************************
    'Name: DisplayErrMsg
    'Inputs: Error msg
    'Outputs: none
    'Objective:Display the error message
    'Created on:18.01.2007 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '*****************************************************************
    Private Sub DisplayErrMsg(ByVal sMsg As String)
        ' Shows the text in a plain message box with the default title; it is used for success and
        ' error messages alike.
        MsgBox(sMsg)
    End Sub
    '*****************************************************************
    'Name: ValidateForUser
    'Returns: True if user is valid
    'Created on:21.02.2008 Ver 1.0.0
    'Modified : [Date,Ver X.X.X Reasons]
    '*****************************************************************
    Private Function ValidateForUser() As Boolean
        ' Counts the Users rows whose UserID equals msUserId, quoted by moGlobalGen.QuotedString,
        ' and passes when the count is above zero. It clears msErrorMsg first and sets "Invalid
        ' User Name." on failure, so a connection that cannot be opened also ends with that
        ' message because iCount stays 0. It opens moDatabase directly rather than through
        ' SetConnection.
        Dim bRetVal As Boolean
        Dim iCount As Integer
        Dim sqlString As String
        Dim bDBOpen As Boolean
        Try
            msErrorMsg = ""
            bRetVal = False
            sqlString = " SELECT COUNT(UserID) " & " FROM Users " & _
                        " WHERE UserID = " & _
                        moGlobalGen.QuotedString(msUserId, False)
            'Open the connection
            If moDatabase.OpenConnection() Then
                bDBOpen = True
                ' The ExecuteScalar result is converted with CInt, and the connection is closed in
                ' the same block, so it is not held while ValidateUser builds its own query.
                iCount = CInt(moDatabase.ExecuteQuery(mCommonGlobals.CommandType.ExecuteScalar, sqlString))
                moDatabase.CloseConnection()
                bDBOpen = False
            End If
            If iCount > 0 Then
                bRetVal = True
            Else
                msErrorMsg = Space(5) & "Invalid User Name."
            End If
        Catch ex As Exception
            If bDBOpen Then
                moDatabase.CloseConnection()
                bDBOpen = False
            End If
            bRetVal = False
            moException.HandleException(ex)
        Finally
            ValidateForUser = bRetVal
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Field initializers create moDatabase, moGlobalGen and moException during construction; this
    ''' body then sets the DataTable name used by the query methods.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msTableName = "Users"
    End Sub
End Class
