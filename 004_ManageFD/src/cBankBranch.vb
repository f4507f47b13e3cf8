Imports BradeVik.mCommonGlobals

''' <summary>
''' Loads, validates, numbers, saves and deletes bank branches kept in mst_BankBranch. It refuses to
''' remove branches that deposits still use.
''' </summary>
Public Class cBankBranch

    Dim mocException As New BradeVik.cException
    Dim moGlobalGen As BradeVik.cGlobalGen = Nothing

    Dim moDatatable_BankBranches As DataTable                                     'What datatable returned will contain columns for a branch
    Dim moDatatable_GetAllBankBranches As DataTable                               'What datatable returned will contain columns for a branch
    Dim msErrorMsg As String                                                        'Error message
    Private mlBankIdToGet As Long                                                    'Bank Id to get
    Private mlBankBranchIdToGet As Long                                              'Bank Branch Id to get
    Dim msNonDeletedBankBranches As String = ""                                     'Name of non deleted bank (s)
    Dim mlaBankBranchIdsToDelete() As Long = Nothing                                'Branch Id to delete array
    Dim moDatatable_TrnDeposit As DataTable = Nothing
    Dim moDatatable_ToCheckBankBranchExists As DataTable = Nothing
    Dim msBankBranchName As String = ""
    Dim msBankBranchAddress As String = ""
    Dim msBankBranchPhone As String = ""
    Dim msBankBranchEmail As String = ""

    'Datatable mst_BankBranch Column Names
    Const msTblName_BankBranch As String = "mst_BankBranch"                         'Table Bank Branch
    Const msTblColName_BankBranchId As String = "BranchId"                          'Column Bank Branch Id
    Const msTblColName_BankBranchName As String = "BranchName"                      'Column Bank Branch Name
    Const msTblColName_BankBranchAddress As String = "BranchAddress"                'Column Bank Branch Address
    Const msTblColName_BankBranchPhone As String = "BranchPhoneNumber"              'Column Bank Branch Contact Person Phone Number
    Const msTblColName_BankBranchEmail As String = "BranchEmail"                    'Column Bank Branch Contact Person Email
    Const msTblColName_BankId As String = "BankId"

    Public ReadOnly Property Datatable_BankBranches() As DataTable            'Properties to set or return values
        Get                                                                         'starts
            Return moDatatable_BankBranches                                       'Returns datatable_BankBranches
        End Get                                                                     'Get block ends
    End Property                                                                    'Property Datatable_BankBranches ends

    Public ReadOnly Property Datatable_GetAllBankBranches() As DataTable            'Properties to set or return values
        Get                                                                         'starts
            Return moDatatable_GetAllBankBranches                                       'Returns datatable of all bank branches
        End Get                                                                     'Get block ends
    End Property                                                                    'Property Datatable_GetAllBankBranches ends
    Public WriteOnly Property BankIdToGet() As Integer                          'Property to set bank id to get
        Set(ByVal value As Integer)                                             'set block starts
            mlBankIdToGet = value                                                'Sets Bank id to get
        End Set                                                                 'set block ends
    End Property                                                                'Property BankIdToGet ends

    ''' <summary>
    ''' Used by GetBankBranches to pick one branch and by GetBankID. Values below 1 leave the
    ''' single-branch query unset.
    ''' </summary>
    Public WriteOnly Property BranchIdToGet() As Integer                          'Property to set bank branch id to get
        Set(ByVal value As Integer)                                             'set block starts
            mlBankBranchIdToGet = value                                                'Sets Bank Branch id to get
        End Set                                                                 'set block ends
    End Property                                                                'Property BranchIdToGet ends

    Public ReadOnly Property ErrorMsg() As String                               'Property to returns error message when needed
        Get                                                                     'Get block starts
            Return msErrorMsg                                                    'Returns error message when needed
        End Get                                                                 'Get block ends
    End Property                                                                'Property ErrorMsg ends

    Public Property NonDeletedBankBranches() As String                          'Property to set non deleted bank branches
        Get                                                                     'Get block starts
            Return msNonDeletedBankBranches                                      'Returns non deleted bank branches
        End Get                                                                 'Get block ends
        Set(ByVal value As String)                                              'Set block starts
            msNonDeletedBankBranches = value                                     'Sets non deleted bank branches
        End Set                                                                 'Set block ends
    End Property                                                                'Property NonDeletedBankBranches ends


    ''' <summary>
    ''' Each index grows the array with ReDim Preserve up to that index. Setting indexes out of
    ''' order leaves zeros in the gaps, and DeleteBankBranch skips zeros. Values pass through
    ''' Integer, so IDs above Integer.MaxValue cannot be set.
    ''' </summary>
    Public WriteOnly Property BankBranchIdsToDelete(ByVal iIndex As Integer) As Integer      'Property to set Bank Branch id to delete
        Set(ByVal value As Integer)                                                     'Start Set
            ReDim Preserve mlaBankBranchIdsToDelete(iIndex)                                    'Redims array
            mlaBankBranchIdsToDelete(iIndex) = value                                           'Sets Bank Branch id to delete
        End Set                                                                         'End Set
    End Property                                                                        'Property BankBranchIdsToDelete ends

    Private Sub InitCommonObjects()                                                     'Initialises common objects
        mocException.ShowMessage = True                                                 'sets true
        moGlobalGen = New BradeVik.cGlobalGen
    End Sub                                                                             'Sub InitCommonObjects Ends

    Private Sub CloseCommonObjects()                                                    'Closes common objects
        moDatatable_BankBranches = Nothing
        mocException = Nothing
        moGlobalGen = Nothing
    End Sub                                                                             'Sub CloseCommonObjects Ends

    ''' <summary>
    ''' Loads the branches of BankIdToGet, or only BranchIdToGet when bGetAll is False. It also
    ''' loads the bank's branches for existence checks and a table of all branches. A missing ID
    ''' only sets ErrorMsg, and the method still returns True.
    ''' </summary>
    Public Function GetBankBranches(ByVal bGetAll As Boolean) As Boolean                 'Get all bank branches
        Dim bReturn As Boolean
        Dim sSQL As String
        msErrorMsg = ""
        moDatatable_BankBranches = Nothing
        moDatatable_ToCheckBankBranchExists = Nothing
        Try
            'Bank branch
            If mlBankIdToGet > 0 Then
                sSQL = "SELECT * FROM " & msTblName_BankBranch & " WHERE " & msTblColName_BankId & " = " & mlBankIdToGet
                If bGetAll = False Then
                    If mlBankBranchIdToGet > 0 Then
                        sSQL = sSQL & " AND " & msTblColName_BankBranchId & " = " & mlBankBranchIdToGet
                    Else
                        msErrorMsg = "Branch Bank Id is not set."
                    End If
                End If
                moDatatable_BankBranches = mGlobal.GetDataTableUsingDataReader(sSQL, "BankBranches", msErrorMsg)
            Else
                msErrorMsg = "Bank Id is not set."
            End If
            ' This runs even when no bank ID is set, so the existence check then holds only rows
            ' whose BankId is 0. CheckBankBranchExists can only find branches of the bank loaded
            ' here.
            sSQL = "SELECT * FROM " & msTblName_BankBranch & " WHERE " & msTblColName_BankId & " = " & mlBankIdToGet
            moDatatable_ToCheckBankBranchExists = mGlobal.GetDataTableUsingDataReader(sSQL, "BankBranch", msErrorMsg)

            ' All branches of every bank are loaded here, whatever bank ID was set, and are
            ' exposed through Datatable_GetAllBankBranches.
            sSQL = "SELECT * FROM " & msTblName_BankBranch 'msErrorMsg To indicate error
            moDatatable_GetAllBankBranches = mGlobal.GetDataTableUsingDataReader(sSQL, "AllBankBranches", msErrorMsg)
            bReturn = True
        Catch ex As Exception                                                       'Error handling
            ' The error text is set only when the method has not yet succeeded. The caller reads
            ' ErrorMsg for it, since the method returns False only on an exception.
            If bReturn = False Then                                                 'When bReturn is false
                msErrorMsg = "Error occurred while getting Bank Branch(es)."        'Error message
                mocException.HandleException(ex)                                    'Handle Exception
            End If                                                                  'when bReturn is false ends
        Finally                                                                     'Finally block starts here
            GetBankBranches = bReturn                                               'Returns boolean value
        End Try                                                                     'End Try
    End Function                                                                    'Function GetBankBranches Ends

    'Function to get bank id corresponding to bank branch
    Public Function GetBankID() As Long
        Dim sSQL As String
        Dim lBankId As Long = -1
        Dim odatatable As DataTable
        Try
            ' When no branch matches, Rows(0) throws and the exception handler runs. The method
            ' then returns -1.
            sSQL = "SELECT BankId FROM " & msTblName_BankBranch & " WHERE " & msTblColName_BankBranchId & " = " & mlBankBranchIdToGet
            odatatable = mGlobal.GetDataTableUsingDataReader(sSQL, "Bank", msErrorMsg)
            lBankId = moGlobalGen.CLng1("" & odatatable.Rows(0).Item(0))
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            GetBankID = lBankId
        End Try
    End Function


    ''' <summary>
    ''' Returns True only when a trn_deposit row has IntPayableToBranchId equal to the given ID. A
    ''' missing or empty deposit table, or a failed Select, counts as not used.
    ''' </summary>
    Private Function CheckUsedInTransaction(ByVal lBankBranchId As Long) As Boolean                'Checks whether Bank branch id is used in transaction table or not
        CheckUsedInTransaction = False                  'Sets false
        Dim bFlag As Boolean = False
        Dim BankBranchRows() As DataRow = Nothing
        Dim sFilter As String = ""
        Try                                             'Try block starts
            'Checks bank branch exists in deposit table
            If moDatatable_TrnDeposit Is Nothing = False Then
                If moDatatable_TrnDeposit.Columns.Count > 0 Then
                    If moDatatable_TrnDeposit.Rows.Count > 0 Then
                        ' DataTable.Select needs the IntPayableToBranchId column. If it is
                        ' missing, Select throws and the branch is reported as not used.
                        sFilter = "IntPayableToBranchId = " & lBankBranchId
                        BankBranchRows = moDatatable_TrnDeposit.Select(sFilter)    'Selects relevant row
                        If BankBranchRows Is Nothing = False Then
                            If BankBranchRows.Length > 0 Then
                                bFlag = True            'If rows are found returns true
                            Else
                                bFlag = False           'Otherwise returns false
                            End If                                          'If BankBranchRows.Length > 0 Then ends
                        End If                                              'If BankBranchRows Is nothing = false ends
                    End If                                                  'If moDatatable_TrnDeposit.Rows.Count > 0 ends
                End If                                                      'If moDatatable_TrnDeposit.Columns.Count > 0 ends
            End If                                                          'if moDatatable_TrnDeposit is nothing ends here
        Catch ex As Exception                                               'Error handling
            mocException.HandleException(ex)                               'Handle exception
        Finally                                                             'Finally block starts here
            BankBranchRows = Nothing
            CheckUsedInTransaction = bFlag
        End Try                                                             'Try block ends here
    End Function                                                        'Function CheckUsedInTransaction ends

    ''' <summary>
    ''' Checks every Added or Modified row of Datatable_BankBranches before a save. It turns cleared
    ''' names into deletions or restores, removes blank added rows, and numbers new branches.
    ''' </summary>
    Private Function ValidateData() As Boolean                  'Function to validate data
        ValidateData = False                                    'Sets false
        Dim bValidated As Boolean = False
        Dim lBankBranchId As Integer = 0                             'Variable to hold Bank branch id
        Dim lBankId As Long = 0                                 'Variable to hold Bank id
        Dim lRowCount As Long = 0                               'Variable to hold row count
        Dim sBankBranchName As String = ""                           'Variable to hold Bank Branch Name
        Dim sBankBranchAddress As String = ""                        'Variable to hold Bank Branch Address
        Dim sBankBranchPhone As String = ""               'Variable to hold Bank Branch Contact Person Phone Number
        Dim sBankBranchEmail As String = ""                          'Variable to hold Bank Branch Contact Person Email
        Dim lNewRowCount As Integer
        Dim oDataRow As DataRow = Nothing
        Dim bTableHasRows As Boolean = False
        Dim lCount As Long = 0
        Dim sMaxBankBranchCode As String = ""
        Try
            'updated on 13-09-2010
            msNonDeletedBankBranches = ""
            If moDatatable_BankBranches Is Nothing = False Then
                If moDatatable_BankBranches.Columns.Count > 0 Then
                    If moDatatable_BankBranches.Rows.Count > 0 Then bTableHasRows = True
                End If
            End If
            If bTableHasRows Then    'updated on 13/09/2010
                sMaxBankBranchCode = GetMaxBankBranchId()
                lCount = 0
                ' Deposits are loaded once per validation and cleared when it ends.
                If moDatatable_TrnDeposit Is Nothing Then
                    GetDatatable_TrnDeposit()
                End If
                For lNewRowCount = 0 To moDatatable_BankBranches.Rows.Count - 1 Step 1             'Loops through each row of bank branch table
                    lCount = lCount + 1
                    oDataRow = moDatatable_BankBranches.Rows(lCount - 1)     'Relevant row
                    ' Only rows the user added or edited are checked. Deleted rows are restored
                    ' and unchanged rows are counted.
                    If oDataRow.RowState = DataRowState.Modified Or oDataRow.RowState = DataRowState.Added Then     'Checks row state
                        bValidated = False
                        lBankBranchId = 0                                            'Sets 0
                        sBankBranchName = ""                                              'Sets blank
                        sBankBranchAddress = ""                                          'Sets blank
                        sBankBranchPhone = ""                'Sets blank
                        sBankBranchEmail = ""                           'Sets blank
                        lBankId = 0
                        lBankBranchId = moGlobalGen.CLng1("" & oDataRow.Item(msTblColName_BankBranchId))             'Gets Bank branch id from the data row
                        sBankBranchName = Trim(Convert.ToString(oDataRow.Item(msTblColName_BankBranchName)))            'gets Bank branch name
                        sBankBranchAddress = Trim(Convert.ToString(oDataRow.Item(msTblColName_BankBranchAddress)))      'gets Bank branch address
                        sBankBranchPhone = Trim(Convert.ToString(oDataRow.Item(msTblColName_BankBranchPhone)))      'gets Bank branch phone
                        sBankBranchEmail = Trim(Convert.ToString(oDataRow.Item(msTblColName_BankBranchEmail)))      'gets Bank branch email
                        lBankId = moGlobalGen.CLng1("" & oDataRow.Item(msTblColName_BankId))      'Gets Bank id from the data row
                        'Checks whether Bank branch id is set and name is cleared
                        If lBankBranchId > 0 AndAlso sBankBranchName = "" Then
                            If oDataRow.RowState = DataRowState.Modified Then                   'Checks row state
                                If CheckBankBranchExists(lBankBranchId) Then                'Checks whether given Bank branch exists
                                    If CheckUsedInTransaction(lBankBranchId) = False Then   'Checks whether Bank branch is used in transaction
                                        oDataRow.Delete()                                   'If not deletes row
                                    Else                                                    'Otherwise saves row by sending old data
                                        ' CheckBankBranchExists must run before these lines. It
                                        ' fills msBankBranchName and the other stored fields from
                                        ' the saved row, and these lines put those stored values
                                        ' back into the row.
                                        oDataRow.Item(msTblColName_BankBranchName) = msBankBranchName
                                        oDataRow.Item(msTblColName_BankBranchAddress) = msBankBranchAddress
                                        oDataRow.Item(msTblColName_BankBranchPhone) = msBankBranchPhone
                                        oDataRow.Item(msTblColName_BankBranchEmail) = msBankBranchEmail
                                        oDataRow.Item(msTblColName_BankId) = mlBankIdToGet

                                        If msNonDeletedBankBranches = "" Then           'If non deleted bank branches is blank
                                            msNonDeletedBankBranches = msBankBranchName  'Store Bank branch name as non deleted row
                                        Else                                            'If bank branches already exists
                                            msNonDeletedBankBranches = msNonDeletedBankBranches & ", " & msBankBranchName   'add Bank branch name
                                        End If                                          'If non deleted bank branches is blank ends here
                                    End If                                              'If CheckUsedInTransaction(lBankBranchId) = false ends
                                Else
                                    ' A branch ID that is no longer in the loaded bank's branches
                                    ' is simply marked for deletion. No deposit check is made for
                                    ' it.
                                    oDataRow.Delete()
                                End If
                            Else                                                   'If data row is added 
                                ' RejectChanges on an Added row removes it from the table, so the
                                ' next row moves down into this index. Stepping lCount back by one
                                ' makes the next pass read that row instead of skipping it.
                                lCount = lCount - 1
                                oDataRow.RejectChanges()                                 'Rejects added row
                            End If                                                          'If oDataRow.RowState = DataRowState.Modified ends here
                            bValidated = True
                        Else                                                        'Otherwise
                            ' A blank new row is cleared and kept with BankId 0 rather than
                            ' rejected.
                            If lBankBranchId = 0 AndAlso sBankBranchName = "" Then
                                oDataRow.Item(msTblColName_BankBranchAddress) = ""
                                oDataRow.Item(msTblColName_BankBranchPhone) = ""
                                oDataRow.Item(msTblColName_BankBranchEmail) = ""
                                oDataRow.Item(msTblColName_BankId) = 0
                                bValidated = True
                            Else
                                If lBankBranchId = 0 Then                                   'If Bank branch id is not set
                                    'Auto Generate Bank Code 
                                    sMaxBankBranchCode = sMaxBankBranchCode + 1
                                    lBankBranchId = sMaxBankBranchCode
                                    oDataRow.Item(msTblColName_BankBranchId) = lBankBranchId
                                End If
                                bValidated = True

                            End If
                        End If                                                      'if lBankBranchId > 0 ends here
                        If Not bValidated Then Exit For
                    Else                                                        'If not data row is added
                        If oDataRow.RowState = DataRowState.Deleted Then        'Checks row state
                            ' Rows deleted in the grid are restored here, so a save never removes
                            ' branches this way. Removal goes through a cleared name or through
                            ' DeleteBankBranch.
                            oDataRow.RejectChanges()                                 'Reject row
                        Else
                            lRowCount = lRowCount + 1
                        End If
                    End If                                                              'If oDataRow.RowState = DataRowState.Modified Or oDataRow.RowState = DataRowState.Added ends here
                Next                                                                    'Loop through rows of moDatatable_BankBranches ends here
                ' lRowCount counts only rows left Unchanged. When every row is Unchanged, nothing
                ' was edited and validation passes. For example, 3 rows, none changed, gives 3 =
                ' 3.
                If lRowCount = moDatatable_BankBranches.Rows.Count Then
                    bValidated = True
                End If
            End If     ''updated on 13/09/2010
        Catch ex As Exception                                                           'Error Handler
            mocException.HandleException(ex)                                        'Handle exception
        Finally                                                                         'Finally block starts here
            oDataRow = Nothing
            moDatatable_TrnDeposit = Nothing
            ValidateData = bValidated                                                    'Returns validation result
        End Try                                                                         'End Try
    End Function                                                                    'Function ValidateData Ends

    ''' <summary>
    ''' Validates the pending grid changes, then writes Datatable_BankBranches back to
    ''' mst_BankBranch. It returns False with ErrorMsg set when validation or the write fails.
    ''' </summary>
    Public Function SaveBankBranch() As Boolean     'Save bank branch

        SaveBankBranch = False                                  'Sets false
        Dim bReturn, bFlag As Boolean
        Dim sSql As String = ""
        bReturn = False
        bFlag = False
        Try
            msErrorMsg = ""
            ' Nothing is written unless ValidateData returns True. Validation first changes row
            ' states (deletes, restores, removed added rows), so the save sends those adjusted
            ' rows.
            If ValidateData() = False Then bFlag = False Else bFlag = True
            'Bank Branch
            If bFlag Then
                sSql = "SELECT * FROM " & msTblName_BankBranch
                If mGlobal.SaveDataToTable(moDatatable_BankBranches, sSql, msErrorMsg) Then
                    bReturn = True
                Else
                    bReturn = False
                End If
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' The general message is used only when no other message was set, so text from
            ' validation or SaveDataToTable is kept.
            If bReturn = False AndAlso msErrorMsg = "" Then msErrorMsg = "Error occurred while saving Bank Branch Details." 'Error message
            SaveBankBranch = bReturn
        End Try
    End Function

    Private Sub GetDatatable_TrnDeposit()
        Dim sSQL As String = ""
        Try
            moDatatable_TrnDeposit = Nothing
            sSQL = "select * from trn_deposit"
            moDatatable_TrnDeposit = mGlobal.GetDataTableUsingDataReader(sSQL, "BankBranch", msErrorMsg)
            If moDatatable_TrnDeposit Is Nothing Then Throw New Exception(msErrorMsg)
        Catch ex As Exception
            mocException.HandleException(ex)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Looks the ID up in the branches loaded by GetBankBranches. When it is found, the saved name,
    ''' address, phone, email and bank ID are copied into the instance fields.
    ''' </summary>
    Private Function CheckBankBranchExists(ByVal lBankBranchId As Long) As Boolean   'Checks for given bank branch id
        CheckBankBranchExists = False                   'Sets false
        Dim bReturn As Boolean = False      'Sets false
        Dim lBankId As Long = 0
        Dim sFilter As String = ""              'Stores filter condition
        Dim lCount As Integer = 0
        Try                                             'Try block starts
            Dim BankBranchRows() As DataRow = Nothing   'Stores row(s) satisfying condition
            If moDatatable_ToCheckBankBranchExists Is Nothing = False Then           'If datatable is not nothing
                If moDatatable_ToCheckBankBranchExists.Rows.Count > 0 Then
                    sFilter = msTblColName_BankBranchId & " = " & lBankBranchId     'Sets filter
                    BankBranchRows = moDatatable_ToCheckBankBranchExists.Select(sFilter)    'Selects relevant row
                    If BankBranchRows Is Nothing = False Then
                        If BankBranchRows.Length > 0 Then
                            msBankBranchName = Trim(Convert.ToString(BankBranchRows(0).Item(msTblColName_BankBranchName)))
                            msBankBranchAddress = Trim(Convert.ToString(BankBranchRows(0).Item(msTblColName_BankBranchAddress)))
                            msBankBranchPhone = Trim(Convert.ToString(BankBranchRows(0).Item(msTblColName_BankBranchPhone)))
                            msBankBranchEmail = Trim(Convert.ToString(BankBranchRows(0).Item(msTblColName_BankBranchEmail)))
                            ' As a side effect this replaces mlBankIdToGet with the bank of the
                            ' branch found. Later code that reads BankIdToGet, such as the restore
                            ' in ValidateData, uses this value.
                            mlBankIdToGet = moGlobalGen.CLng1("" & BankBranchRows(0).Item(msTblColName_BankId))
                            bReturn = True            'If rows are found returns true
                        Else
                            bReturn = False           'Otherwise returns false
                        End If                                                      'If BankBranchRows.Length > 0 Then ends
                    End If                                                          'If BankBranchRows Is nothing = false ends
                End If
            End If
        Catch ex As Exception                                               'Error handling
            mocException.HandleException(ex)                                'Handle exception
        Finally
            CheckBankBranchExists = bReturn
        End Try                                                             'Try block ends
    End Function    'Function CheckBankBranchExists ends

    ''' <summary>
    ''' Deletes each branch ID set through BankBranchIdsToDelete that exists and is not used by a
    ''' deposit. IDs of zero or below, and IDs not found, count as success. Used branches are listed
    ''' in NonDeletedBankBranches.
    ''' </summary>
    Public Function DeleteBankBranch() As Boolean                           'Function to delete bank branch
        DeleteBankBranch = False                                            'Sets false
        Dim bReturn As Boolean = False                                      'Sets false
        Dim bDBOpened As Boolean = False                                    'Sets false
        Dim sSQL As String = ""                                             'Stores sql query
        Dim odatabase As BradeVik.cDatabase = Nothing              'Database object
        Dim lCount As Long = 0                                              'Stores count
        Dim lBankBranchId As Integer = 0                           'Variable to hold bank branch id to delete
        Dim bFlag As Boolean = False
        Dim bDeleteFailed As Boolean = False
        Dim iIndex As Integer
        Try
            msErrorMsg = ""

            If mlaBankBranchIdsToDelete Is Nothing = False Then
                If mlaBankBranchIdsToDelete.Length > 0 Then bFlag = True
            End If
            If bFlag Then
                ' Deposits are reloaded on every delete call, so branches used by deposits added
                ' since the last load are still protected.
                GetDatatable_TrnDeposit()
                ' One connection serves every delete in the loop and is closed in Finally, whether
                ' the loop ends normally or by an exception.
                bDBOpened = mGlobal.OpenConnection(odatabase, msErrorMsg)       'Opens database connection
                If bDBOpened Then                                               'If database is opened
                    For iIndex = 0 To mlaBankBranchIdsToDelete.Length - 1 Step 1    'Loops through array
                        lBankBranchId = 0                                           'Sets 0
                        lBankBranchId = mlaBankBranchIdsToDelete(iIndex)            'Sets Bank branch id
                        If lBankBranchId > 0 Then                                   'If Bank branch id is greater than zero
                            ' This looks the branch up in the table GetBankBranches loaded for
                            ' BankIdToGet. GetBankBranches must run first with the branch's bank.
                            ' Otherwise the branch is not found, nothing is deleted, and the ID
                            ' still counts as success.
                            If CheckBankBranchExists(lBankBranchId) Then            'Checks Bank branch exists or not
                                If CheckUsedInTransaction(lBankBranchId) = False Then 'Checks whether given bank branch id is used in transaction or not
                                    sSQL = "DELETE * FROM " & msTblName_BankBranch & " WHERE " & msTblColName_BankBranchId & " = " & lBankBranchId     'Sql statement to delete
                                    lCount = odatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteNonQuery, sSQL)                         'Executes query
                                    ' bReturn is set again for each ID, but a failed delete
                                    ' of any ID is still reported at the end.
                                    If lCount > 0 AndAlso odatabase.ErrorMsg = "" Then      'Checks records are deleted or not
                                        bReturn = True                                      'Records are deleted
                                    Else                                                    'Otherwise
                                        bReturn = False                                     'Record is not deleted
                                        bDeleteFailed = True
                                        msErrorMsg = odatabase.ErrorMsg                         'Sets error message
                                    End If                                                  'If lCount > 0 AndAlso odatabase.ErrorMsg = "" ends
                                Else                                                        'Otherwise user can not delete bank branch
                                    bReturn = False                                         'Sets false
                                    ' The name comes from the CheckBankBranchExists call just
                                    ' before. A blank name is left out of the list.
                                    If "" & msBankBranchName <> "" Then                     'Checks bank branch name is blank or not
                                        If msNonDeletedBankBranches = "" Then                    'Checks non deleted bank branches name is blank
                                            msNonDeletedBankBranches = "" & msBankBranchName     'Adds bank branch name to display
                                        Else                                                    'Otherwise
                                            msNonDeletedBankBranches = msNonDeletedBankBranches & ", " & msBankBranchName   'Adds to existing non deleted bank branches
                                        End If                                                  'If msNonDeletedBankBranches = "" ends
                                    End If                                                      'If "" & msBankBranchName <> "" ends
                                End If                                                      'If CheckUsedInTransaction(lBankBranchId) = False ends
                            Else
                                bReturn = True
                            End If                                                      'If CheckBankBranchExists(lBankBranchId) then ends
                        Else                                                            'Otherwise lBankBranchId=0
                            bReturn = True                                              'Sets true
                        End If                                                          'If lBankBranchId > 0 then ends
                    Next                                                                'Loops for iIndex
                End If                                                                  'If bDBOpened then ends
            End If      'if bFlag ends

        Catch ex As Exception                                                           'Error handling
            mocException.HandleException(ex)                                            'Handle exception
        Finally                                                                         'Finally block
            If bDBOpened Then                                                           'If database is opened
                odatabase.CloseConnection()                                             'Closes database connection
                odatabase = Nothing                                                     'Sets nothing
                bDBOpened = False                                                       'Sets false
            End If                                                                      'if bDBOpened ends
            ' No general error text is set when the non-deleted list has names. The caller can
            ' then show which branches are still used by deposits instead of a generic failure.
            If bDeleteFailed Then bReturn = False
            If bReturn = False AndAlso msErrorMsg = "" AndAlso msNonDeletedBankBranches = "" Then msErrorMsg = "Error occurred while deleting Bank(s)." 'Error message
            moDatatable_TrnDeposit = Nothing
            ' The ID list and the deposit table are cleared after every call, so callers must set
            ' BankBranchIdsToDelete again before the next delete.
            mlaBankBranchIdsToDelete = Nothing
            DeleteBankBranch = bReturn                                                  'Returns boolean value
        End Try                                                                         'Try ends
    End Function

    ''' <summary>
    ''' Returns the highest BranchId in mst_BankBranch, used as the base for numbering new branches
    ''' in ValidateData.
    ''' </summary>
    Private Function GetMaxBankBranchId() As Integer
        Dim sSQL As String = ""
        Dim bDBOpened As Boolean = False
        Dim odatabase As BradeVik.cDatabase = Nothing
        Dim lCodeMax As Integer = 0
        Try
            sSQL = "SELECT MAX(BranchId) FROM " & msTblName_BankBranch
            bDBOpened = mGlobal.OpenConnection(odatabase, msErrorMsg)
            If bDBOpened = True Then
                ' If the connection cannot be opened, 0 is returned, so numbering of new branches
                ' starts at 1.
                lCodeMax = moGlobalGen.CInt1("" & odatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteScalar, sSQL))
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            If bDBOpened Then
                odatabase.CloseConnection()
                bDBOpened = False
            End If
            GetMaxBankBranchId = lCodeMax
        End Try
    End Function

    Public Sub New()                            'Class constructor
        InitCommonObjects()                     'Initialises common objects
    End Sub                                     'Class constructor ends

End Class
