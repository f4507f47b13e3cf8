' Loads, validates, saves and deletes rows of the mst_Bank table, using data tables held in
' fields. GetBanks must run first. It fills the editable table, a snapshot of all banks used for
' existence checks and the highest id, and the name stored for bank 0. SaveBank runs ValidateData
' over the edited table, then writes the table back. ValidateData assigns new ids, undoes grid
' deletions, and turns emptied names into deletions unless mst_BankBranch references the bank.
' DeleteBank instead issues one DELETE per id set through the default indexer, and collects the
' names of banks it refuses to delete in NonDeletedBankName.
Imports BradeVik


Public Class cBank

    ''' <summary>
    ''' Shared by every method; each Catch block reports through this handler and returns a failure
    ''' value instead of rethrowing, except GetDataTable_BankBranch, which rethrows.
    ''' </summary>
    Private mocException As BradeVik.cException = New BradeVik.cException
    Private moGlobalGen As BradeVik.cGlobalGen = Nothing
    Private moDatatable_Banks As DataTable = Nothing
    Private msErrorMsg As String = ""
    ''' <summary>
    ''' Read only by GetBanks, and only when bGetAll is False.
    ''' </summary>
    Private mlBankIdToGet As Long
    ''' <summary>
    ''' Holds the stored name found by the latest CheckBankExists call, or "" when the id was not
    ''' found; ValidateData and DeleteBank read it right after that call.
    ''' </summary>
    Private msBankName As String = ""
    ''' <summary>
    ''' Filled through the default indexer and cleared at the end of every DeleteBank call.
    ''' </summary>
    Private mlaBankIdsToDelete As Long() = Nothing
    Private moDatatable_BankBranch As DataTable = Nothing
    ''' <summary>
    ''' Every mst_Bank row loaded by GetBanks regardless of bGetAll, so existence checks, the
    ''' highest id and the bank-0 name see all banks even when the editable table holds only one.
    ''' </summary>
    Private moDatatable_ToCheckBankExists As DataTable = Nothing
    ''' <summary>
    ''' Comma-separated names of banks kept because mst_BankBranch references them; DeleteBank
    ''' appends without clearing, and only ValidateData or the setter resets it.
    ''' </summary>
    Private msNonDeletedBankName As String = ""
    Private msGetBankNameAtZeroBankId As String = ""

    ''' <summary>
    ''' Positional indexes used by ValidateData; they assume SELECT * returns BankId first and
    ''' BankName second.
    ''' </summary>
    Private Const miTblCol_BankId As Integer = 0
    Private Const miTblCol_BankName As Integer = 1
    Private Const msTblName_Bank As String = "mst_Bank"
    Private Const msTblColName_BankId As String = "BankId"
    Private Const msTblColName_BankName As String = "BankName"

    Public ReadOnly Property Datatable_Banks() As DataTable
        Get
            Datatable_Banks = moDatatable_Banks
        End Get
    End Property

    Public WriteOnly Property BankIdToGet() As Long
        Set(ByVal Value As Long)
            mlBankIdToGet = Value
        End Set
    End Property

    ''' <summary>
    ''' Each set resizes the array to exactly iIndex + 1 elements, so ids survive only when indices
    ''' are assigned in ascending order; setting index 2 and then index 0 leaves a one-element
    ''' array.
    ''' </summary>
    Default Public WriteOnly Property BankIdsToDelete(ByVal iIndex As Integer) As Long
        Set(ByVal Value As Long)
            ReDim Preserve mlaBankIdsToDelete(iIndex)
            mlaBankIdsToDelete(iIndex) = Value
        End Set
    End Property

    Public ReadOnly Property ErrorMsg() As String
        Get
            ErrorMsg = msErrorMsg
        End Get
    End Property

    Public Property NonDeletedBankName() As String
        Get
            NonDeletedBankName = msNonDeletedBankName
        End Get
        Set(ByVal Value As String)
            msNonDeletedBankName = Value
        End Set
    End Property

    Public ReadOnly Property GetBankNameAtZeroBankId() As String
        Get
            GetBankNameAtZeroBankId = msGetBankNameAtZeroBankId
        End Get
    End Property

#Region "Common Functions"
    ''' <summary>
    ''' Called from the constructor, so the helper object exists before any public method runs.
    ''' </summary>
    Private Sub InitCommonObjects()
        mocException.ShowMessage = True
        moGlobalGen = New cGlobalGen
    End Sub

    ''' <summary>
    ''' Called from Finalize to drop the tables, the id list and the helpers.
    ''' </summary>
    Private Sub CloseCommonObjects()
        moDatatable_Banks = Nothing
        moDatatable_ToCheckBankExists = Nothing
        moDatatable_BankBranch = Nothing
        mlaBankIdsToDelete = Nothing
        mocException = Nothing
        moGlobalGen = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when the branch table holds at least one row with this BankId; an unloaded or
    ''' empty table, or a failing filter, yields False, so callers load it with
    ''' GetDataTable_BankBranch first.
    ''' </summary>
    Private Function CheckUsedInTransaction(ByVal lBankId As Long) As Boolean

        Dim bRetVal As Boolean = False
        Dim aRows As DataRow() = Nothing
        Dim sFilterString As String = ""

        Try

            If Not moDatatable_BankBranch Is Nothing Then
                If moDatatable_BankBranch.Columns.Count > 0 Then
                    If moDatatable_BankBranch.Rows.Count > 0 Then

                        sFilterString = msTblColName_BankId & " = " & lBankId
                        aRows = moDatatable_BankBranch.Select(sFilterString)
                        If Not aRows Is Nothing Then
                            If aRows.Length > 0 Then
                                bRetVal = True
                            Else
                                bRetVal = False
                            End If
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            CheckUsedInTransaction = bRetVal
        End Try
    End Function

#End Region

#Region "Get Banks functions"

    ''' <summary>
    ''' Returns True only when both queries succeed and a bank with id 0 exists; any failure leaves
    ''' a default message when the data layer gave none.
    ''' </summary>
    Public Function GetBanks(ByVal bGetAll As Boolean) As Boolean
        Dim bRetVal As Boolean
        Dim sSql As String
        Dim aRows As DataRow() = Nothing

        Try
            msErrorMsg = ""
            ' Cleared first so a failed load never leaves a previous result in place.
            moDatatable_Banks = Nothing
            moDatatable_ToCheckBankExists = Nothing

            If bGetAll Then
                sSql = "SELECT * FROM mst_bank"
            Else
                sSql = "SELECT * FROM mst_bank WHERE BankId = " & mlBankIdToGet
            End If

            moDatatable_Banks = mGlobal.GetDataTableUsingDataReader(sSql, "Banks", msErrorMsg)

            ' Loaded even when bGetAll is True, so the editable table and the snapshot are
            ' separate objects and edits never affect the checks.
            sSql = "SELECT * FROM mst_bank"
            moDatatable_ToCheckBankExists = mGlobal.GetDataTableUsingDataReader(sSql, "Banks", msErrorMsg)
            aRows = moDatatable_ToCheckBankExists.Select(msTblColName_BankId & " = 0")
            ' When no row has BankId 0, aRows(0) throws, and the Catch makes GetBanks return
            ' False.
            msGetBankNameAtZeroBankId = aRows(0).Item(msTblColName_BankName)

            bRetVal = True
        Catch ex As Exception
            bRetVal = False
            mocException.HandleException(ex)
        Finally
            If bRetVal = False AndAlso msErrorMsg = "" Then
                msErrorMsg = "Error occurred while getting details of Bank(s)."
            End If

            GetBanks = bRetVal
        End Try
    End Function

#End Region

#Region "Save Bank functions"

    ''' <summary>
    ''' Walks the editable table before saving and returns True when at least one changed row was
    ''' processed or every row is Unchanged; an empty or unloaded table gives False.
    ''' </summary>
    Private Function ValidateData() As Boolean

        Dim bRetVal As Boolean = False
        Dim lRowCount As Integer = 0
        Dim aRows As DataRow = Nothing
        Dim lBankId As Long = 0
        Dim sBankName As String = ""
        Dim bGetDataExists As Boolean = False
        Dim lCurrRowIndex As Long
        Dim sMaxBankId As String = ""
        Dim lCountRows As Long = 0

        Try
            msNonDeletedBankName = ""
            If Not moDatatable_Banks Is Nothing Then
                If moDatatable_Banks.Columns.Count > 0 Then
                    If moDatatable_Banks.Rows.Count > 0 Then
                        bGetDataExists = True
                    End If
                End If
            End If

            If bGetDataExists Then

                ' Read once before the loop; sMaxBankId then acts as a running counter for all new
                ' rows in this pass.
                sMaxBankId = GetMaxBankId()
                lCurrRowIndex = 0

                ' The branch table is reloaded on each validation; a load failure rethrows into
                ' the Catch below and validation returns False.
                GetDataTable_BankBranch()

                ' The For bound is fixed at the starting count, and lCurrRowIndex, not lRowCount,
                ' selects the row. When RejectChanges removes an added row, the index steps back
                ' so the row that moved into its slot is read next. Example: with three rows and
                ' the first removed, the passes read slots 0, 0 and 1, covering every row.
                For lRowCount = 0 To moDatatable_Banks.Rows.Count - 1
                    lCurrRowIndex += 1
                    aRows = Nothing
                    aRows = moDatatable_Banks.Rows(lCurrRowIndex - 1)
                    If aRows.RowState = DataRowState.Modified Or aRows.RowState = DataRowState.Added Then
                        bRetVal = False
                        lBankId = 0
                        sBankName = ""
                        lBankId = moGlobalGen.CLng1("" & aRows.Item(miTblCol_BankId))
                        sBankName = Trim(Convert.ToString(aRows.Item(miTblCol_BankName)))

                        ' A positive id with an emptied name means the user cleared an existing
                        ' bank's name; it becomes a deletion, or a restore when branches reference
                        ' the bank.
                        If lBankId > 0 AndAlso sBankName = "" Then ' Modify Bank Name
                            If aRows.RowState = DataRowState.Modified Then
                                ' Besides the existence test, this fills msBankName with the
                                ' stored name used for the restore below.
                                If CheckBankExists(lBankId) Then

                                    ' Now check whether being used in other transactions
                                    If (Not CheckUsedInTransaction(lBankId)) Then
                                        ' Delete on a Modified row marks it Deleted but keeps it
                                        ' in Rows, so the index advances normally.
                                        aRows.Delete()
                                    Else ' Bank being used in transaction, rejecting the modifications
                                        ' Re-setting Buffer Column values
                                        aRows.Item(miTblCol_BankName) = msBankName
                                        If msNonDeletedBankName = "" Then
                                            msNonDeletedBankName = msBankName
                                        Else
                                            msNonDeletedBankName = msNonDeletedBankName & ", " & msBankName
                                        End If
                                    End If
                                Else
                                    ' An id missing from the snapshot is marked for deletion
                                    ' without any branch check.
                                    aRows.Delete()
                                End If
                            Else
                                ' An Added row with a positive id and no name is removed outright
                                ' by RejectChanges, so the next row shifts into this slot.
                                lCurrRowIndex -= 1
                                aRows.RejectChanges()
                            End If
                            bRetVal = True

                        ElseIf lBankId = 0 AndAlso sBankName = "" Then ' New row, Empty row

                            ' A blank new row is accepted and left as is.
                            bRetVal = True

                        Else
                            ' Only rows with id 0 get a new id. A row whose name matches the stored
                            ' name of bank 0, ignoring case, keeps id 0.
                            If lBankId = 0 AndAlso String.Compare(sBankName, msGetBankNameAtZeroBankId, True) <> 0 Then ' New record 

                                ' increment a counter to generate new BankId which would be Max BankId Field Value + 1
                                sMaxBankId = CStr(CDbl(sMaxBankId) + 1)
                                ' Example: if the highest stored id is 7, the first new named row
                                ' gets 8 and the next gets 9.
                                lBankId = CLng(sMaxBankId)
                                aRows.Item(miTblCol_BankId) = lBankId

                            End If
                            bRetVal = True
                        End If

                        If Not bRetVal Then
                            Exit For
                        End If

                    ElseIf aRows.RowState = DataRowState.Deleted Then
                        ' Grid deletions are undone, returning the row to Unchanged; these rows
                        ' are not counted in lCountRows, and deletion goes through DeleteBank
                        ' instead.
                        aRows.RejectChanges()
                    Else ' Unchanged Records  (BankId > 0 And BankName <> "")
                        lCountRows += 1
                    End If
                Next

                ' Lets a save with no edits succeed, since no changed row set bRetVal in the loop.
                If lCountRows = moDatatable_Banks.Rows.Count Then
                    bRetVal = True
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ValidateData = bRetVal
        End Try
    End Function


    ''' <summary>
    ''' Writes the table only when ValidateData returns True, so the rows sent include the new ids,
    ''' deletions and restored names it produced.
    ''' </summary>
    Public Function SaveBank() As Boolean
        Dim bRetVal As Boolean
        Dim bSaved As Boolean = False
        Dim sTableName As String = ""
        Dim sSql As String = ""
        Dim bOk As Boolean = False

        Try
            msErrorMsg = ""

            ' Data Validation
            If Not ValidateData() Then
                bOk = False
            Else
                bOk = True
            End If

            ' Save the Bank to the database
            If bOk Then
                sTableName = msTblName_Bank
                sSql = "SELECT * FROM " & sTableName
                ' The SELECT names the target table for the data layer; its message, when set, is
                ' kept over the default one.
                If mGlobal.SaveDataToTable(moDatatable_Banks, sSql, msErrorMsg) Then
                    bSaved = True
                Else
                    bSaved = False
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' The default message is used only when neither validation nor the data layer left a
            ' message.
            If bSaved = False AndAlso msErrorMsg = "" Then
                msErrorMsg = "Error occurred while saving Bank details."
            End If

            SaveBank = bSaved
        End Try
    End Function
#End Region

#Region "Delete Bank functions"

    ''' <summary>
    ''' Loads all mst_BankBranch rows; a null result is turned into an exception, which is rethrown
    ''' after being reported so callers' own Catch blocks end with a failure result.
    ''' </summary>
    Private Sub GetDataTable_BankBranch()
        Dim sSql As String = ""
        Try
            moDatatable_BankBranch = Nothing
            sSql = "SELECT * FROM mst_BankBranch"
            moDatatable_BankBranch = mGlobal.GetDataTableUsingDataReader(sSql, "BankBranch", msErrorMsg)
            If moDatatable_BankBranch Is Nothing Then Throw New Exception(msErrorMsg)
        Catch ex As Exception
            mocException.HandleException(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Looks the id up in the snapshot from GetBanks, not in the database, so it returns False if
    ''' GetBanks has not run; on a match it also sets msBankName.
    ''' </summary>
    Private Function CheckBankExists(ByVal lBankId As Long) As Boolean
        Dim bRetVal As Boolean = False
        Dim aRows As DataRow() = Nothing
        Dim sFilterString As String = ""
        Dim lCount As Long = 0
        Dim iCount As Integer = 0

        Try
            msBankName = ""
            If Not moDatatable_ToCheckBankExists Is Nothing Then
                If moDatatable_ToCheckBankExists.Rows.Count > 0 Then
                    sFilterString = msTblColName_BankId & " = " & lBankId
                    aRows = moDatatable_ToCheckBankExists.Select(sFilterString)
                    If Not aRows Is Nothing Then
                        If aRows.Length > 0 Then
                            bRetVal = True
                            msBankName = Convert.ToString(aRows(0).Item(msTblColName_BankName))
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            CheckBankExists = bRetVal
        End Try
    End Function

    ''' <summary>
    ''' Deletes each queued id on one open connection. The result reflects the last id, except that
    ''' any failed DELETE forces False.
    ''' </summary>
    Public Function DeleteBank() As Boolean
        Dim bRetVal As Boolean
        Dim oDatabase As BradeVik.cDatabase = Nothing
        Dim sSql As String = ""
        Dim bOk As Boolean = False
        Dim bSaved As Boolean = False
        Dim lToBeDeletedBankId As Long = 0
        Dim lRecordAffected As Long = 0
        Dim iCount As Integer
        Dim bDataRaised As Boolean = False
        Dim bDeleteFailed As Boolean = False

        Try
            msErrorMsg = ""

            If Not mlaBankIdsToDelete Is Nothing Then
                If mlaBankIdsToDelete.Length > 0 Then
                    bDataRaised = True
                End If
            End If

            If bDataRaised = True Then
                ' Must load before the loop because CheckUsedInTransaction reads the branch table.
                GetDataTable_BankBranch()
                ' A Finally block closes the connection only when this open succeeded.
                bOk = mGlobal.OpenConnection(oDatabase, msErrorMsg)
                If bOk Then

                    For iCount = 0 To mlaBankIdsToDelete.Length - 1
                        lToBeDeletedBankId = 0
                        msBankName = ""
                        lToBeDeletedBankId = mlaBankIdsToDelete(iCount)

                        If CheckBankExists(lToBeDeletedBankId) Then
                            ' The bank-0 row found in the snapshot always carries the name
                            ' GetBanks stored, so id 0 is never deleted here.
                            If lToBeDeletedBankId = 0 AndAlso _
                                String.Compare(msBankName, msGetBankNameAtZeroBankId, True) = 0 Then
                                bSaved = False
                            Else
                                If Not CheckUsedInTransaction(lToBeDeletedBankId) Then ' No Transaction

                                    sSql = "DELETE * FROM mst_Bank WHERE BankId = " & lToBeDeletedBankId
                                    ' Success requires at least one affected row and an empty
                                    ' error message from the database object.
                                    lRecordAffected = oDatabase.ExecuteQuery(mCommonGlobals.CommandType.ExecuteNonQuery, sSql)
                                    If lRecordAffected > 0 AndAlso oDatabase.ErrorMsg = "" Then
                                        ' bSaved is overwritten for each id, but a failed delete
                                        ' of any id is still reported at the end.
                                        bSaved = True
                                    Else
                                        bSaved = False
                                        bDeleteFailed = True
                                        msErrorMsg = oDatabase.ErrorMsg
                                    End If

                                Else ' Transaction present, rolling back the deleted row
                                    ' The bank stays, and its name goes into msNonDeletedBankName
                                    ' for the caller.
                                    bSaved = False

                                    If Not msBankName = "" Then
                                        If msNonDeletedBankName = "" Then
                                            msNonDeletedBankName = msBankName
                                        Else
                                            msNonDeletedBankName = msNonDeletedBankName & ", " & msBankName
                                        End If
                                    End If

                                End If
                            End If

                        Else ' Generally should not come here
                            ' An id absent from the snapshot counts as success and issues no
                            ' DELETE.
                            bSaved = True
                        End If


                    Next
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            If bOk Then
                oDatabase.CloseConnection()
                bOk = False
            End If

            If bDeleteFailed Then bSaved = False
            ' When names were collected, no generic message is set, so the caller reports through
            ' NonDeletedBankName instead.
            If bSaved = False AndAlso msErrorMsg = "" AndAlso msNonDeletedBankName = "" Then
                msErrorMsg = "Error occurred while deleting details of Bank(s)."
            End If

            oDatabase = Nothing
            ' Cleared on every exit, so the next batch of ids starts again at index 0.
            mlaBankIdsToDelete = Nothing
            DeleteBank = bSaved
        End Try

    End Function
#End Region

#Region "Max Bank Id function"
    ''' <summary>
    ''' The filter BankId = MAX(BankId) returns the row holding the highest id, read through column
    ''' 0. An empty or unloaded snapshot gives 0, so the first new bank gets id 1.
    ''' </summary>
    Private Function GetMaxBankId() As Long
        Dim lRetVal As Long
        Dim lMaxBankId As Long = 0
        Dim aRows As DataRow() = Nothing

        Try
            If Not moDatatable_ToCheckBankExists Is Nothing Then
                If moDatatable_ToCheckBankExists.Rows.Count > 0 Then
                    aRows = moDatatable_ToCheckBankExists.Select(msTblColName_BankId & " = MAX(" & msTblColName_BankId & ")")
                    If Not aRows Is Nothing Then
                        If aRows.Length > 0 Then
                            lMaxBankId = moGlobalGen.CLng1(Trim(Convert.ToString(aRows(0).Item(0))))
                        Else
                            lMaxBankId = 0
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            GetMaxBankId = lMaxBankId
        End Try
    End Function
#End Region

#Region "Class Operations"
    Public Sub New()
        InitCommonObjects()
    End Sub

    ''' <summary>
    ''' Releases the fields when the object is collected; public calls after that are not expected.
    ''' </summary>
    Protected Overrides Sub Finalize()
        CloseCommonObjects()
        MyBase.Finalize()
    End Sub
#End Region

End Class
