' Loads rows from the mst_Company table into DataTables, checks the caller's edits to them, writes
' them back, and deletes companies by id. GetCompanies has to run first. It fills both the
' editable table and a separate snapshot of every stored company. CheckCompanyExists and
' GetMaxCompanyId read that snapshot. SaveCompany passes the edited table through ValidateData,
' which settles blank rows, restores companies still referenced in mst_companybranch and numbers
' new rows, before mGlobal.SaveDataToTable writes it. DeleteCompany runs the same branch-reference
' check against each id queued through CompanyIdsToDelete and issues one DELETE per id.
Imports BradeVik.mCommonGlobals
Imports System.Data.SqlClient

Public Class cCompany

    'Common properties
    Private mocException As New BradeVik.cException
    Private moGlobalGen As BradeVik.cGlobalGen = Nothing
    ''' <summary>
    ''' Holds the rows from the last GetCompanies call. The caller edits them through
    ''' Datatable_Companies, and SaveCompany writes them back, so the DataRow states set by those
    ''' edits drive what ValidateData does.
    ''' </summary>
    Private moDatatable_Companies As DataTable = Nothing
    Private msErrorMsg As String = "" 'Can contain error message to be shown to user

    ''' <summary>
    ''' Must be set before GetCompanies(False). If it is never set, it stays 0 and the query asks
    ''' for CompanyId = 0.
    ''' </summary>
    Private mlCompanyIdToGet As Long
    ''' <summary>
    ''' Filled one slot at a time by CompanyIdsToDelete, then consumed and cleared by DeleteCompany.
    ''' </summary>
    Private mlaCompanyIdsToDelete() As Long = Nothing
    Private moDatatable_CompanyBranch As DataTable = Nothing
    ''' <summary>
    ''' Holds every stored company as loaded by GetCompanies, whatever bGetAll was. It is not
    ''' changed by edits, so it keeps the stored values used for existence checks, restoring rows
    ''' and finding the highest id.
    ''' </summary>
    Private moDatatable_ToCheckCompanyExists As DataTable = Nothing
    ''' <summary>
    ''' A comma-separated list of names of companies that could not be removed because branch rows
    ''' still refer to them. ValidateData clears it, but DeleteCompany only appends to it.
    ''' </summary>
    Private msNonDeletedCompanies As String = ""

    ''' <summary>
    ''' These fields are filled by CheckCompanyExists with the stored values of the last company it
    ''' found, and keep those values when a lookup misses.
    ''' </summary>
    Private msCompanyName As String = "", msCompanyAddress As String = "", msCompanyPhone As String = "", _
                msCompanyEmail As String = "", msCompanyPan As String = ""
    Private msFinancialStartDate As String = "", msFinancialEndDate As String = ""

    Private Const msTblName_Company As String = "mst_Company"
    Private Const msTblColName_CompanyId As String = "CompanyId"
    Private Const msTblColName_CompanyName As String = "CompanyName"
    Private Const msTblColName_CompanyAddress As String = "CompanyAddress"
    Private Const msTblColName_CompanyPhone As String = "CompanyPhone"
    Private Const msTblColName_CompanyEmail As String = "CompanyEmail"
    Private Const msTblColName_CompanyPan As String = "CompanyPan"
    Private Const msTblColName_FinancialStartDate As String = "FinancialStartDate"
    Private Const msTblColName_FinancialEndDate As String = "FinancialEndDate"

#Region "Read Only Properties"
    '27/09/2005
    Public ReadOnly Property Datatable_Companies() As DataTable
        Get
            Datatable_Companies = moDatatable_Companies
        End Get
    End Property

    Public WriteOnly Property CompanyIdToGet() As Long
        Set(ByVal Value As Long)
            mlCompanyIdToGet = Value
        End Set
    End Property

    ''' <summary>
    ''' Each write grows the array to cover iIndex while keeping earlier values. For example,
    ''' setting index 0 to 5 and index 2 to 9 gives {5, 0, 9}, and DeleteCompany skips the 0.
    ''' </summary>
    Public WriteOnly Property CompanyIdsToDelete(ByVal iIndex As Integer) As Long
        Set(ByVal Value As Long)
            ReDim Preserve mlaCompanyIdsToDelete(iIndex)
            mlaCompanyIdsToDelete(iIndex) = Value
        End Set
    End Property

    Public ReadOnly Property ErrorMsg() As String
        Get
            ErrorMsg = msErrorMsg
        End Get
    End Property

    Public Property NonDeletedCompanies() As String
        Get
            NonDeletedCompanies = msNonDeletedCompanies
        End Get
        Set(ByVal Value As String)
            msNonDeletedCompanies = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Runs from the constructor, so moGlobalGen is ready for the CLng1 and cDate1 conversions used
    ''' throughout.
    ''' </summary>
    Private Sub InitCommonObjects()
        mocException.ShowMessage = True
        moGlobalGen = New BradeVik.cGlobalGen
    End Sub

    Private Sub CloseCommonObjects()
        moDatatable_Companies = Nothing
        moDatatable_CompanyBranch = Nothing
        moDatatable_ToCheckCompanyExists = Nothing
        mocException = Nothing
        moGlobalGen = Nothing
    End Sub

    Public Sub New()
        InitCommonObjects()
    End Sub

    '13/10/2005
    Public Function GetCompanies(ByVal bGetAll As Boolean) As Boolean

        Dim sSql As String = ""

        ' Both tables are cleared first, so a failed load never leaves rows from an earlier call
        ' in place.
        msErrorMsg = ""
        moDatatable_Companies = Nothing
        moDatatable_ToCheckCompanyExists = Nothing

        Try
            GetCompanies = False

            If bGetAll = True Then
                sSql = "SELECT * FROM mst_Company" & _
                        " ORDER BY CompanyName"
            Else
                sSql = "SELECT * FROM mst_Company" & _
                        " WHERE CompanyId = " & mlCompanyIdToGet
            End If

            ' If this load returns Nothing, the function exits with False, and the Finally block
            ' replaces any message from the data layer with the generic text.
            moDatatable_Companies = mGlobal.GetDataTableUsingDataReader(sSql, "Companies", msErrorMsg)
            If moDatatable_Companies Is Nothing Then Exit Function


            ' The full list is loaded again even when only one company was asked for, so existence
            ' checks and new-id numbering see every company. The result of this second load is not
            ' checked.
            sSql = "SELECT * FROM mst_Company ORDER BY CompanyName"
            moDatatable_ToCheckCompanyExists = mGlobal.GetDataTableUsingDataReader(sSql, "AllCompanies", msErrorMsg)
            GetCompanies = True
        Catch excep As Exception
            GetCompanies = False
            mocException.HandleException(excep)
        Finally
            If GetCompanies = False Then
                msErrorMsg = "Error occurred while getting Company(s)."
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when at least one row in the branch table has this CompanyId. If the table was
    ''' not loaded, has no columns or is empty, the company counts as unused and the result is
    ''' False.
    ''' </summary>
    Private Function CheckUsedInTransaction(ByVal lCompanyId As Long) As Boolean

        Dim bFound As Boolean = False
        Dim sWhere As String = ""
        Dim drwFound() As DataRow = Nothing

        Try
            CheckUsedInTransaction = False

            If moDatatable_CompanyBranch IsNot Nothing Then
                If moDatatable_CompanyBranch.Columns.Count > 0 Then
                    If moDatatable_CompanyBranch.Rows.Count > 0 Then
                        sWhere = "CompanyId = " & lCompanyId
                        drwFound = moDatatable_CompanyBranch.Select(sWhere)
                        If drwFound IsNot Nothing Then
                            If drwFound.Length > 0 Then bFound = True Else bFound = False
                        End If
                    End If
                End If
            End If
        Catch excep As Exception
            mocException.HandleException(excep)
        Finally
            drwFound = Nothing
            CheckUsedInTransaction = bFound
        End Try
    End Function

    ''' <summary>
    ''' Walks every row of the edited table and acts on its RowState. An added or modified row with
    ''' a blank name is either deleted, reverted or restored. A blank new row with no id is kept
    ''' with its other fields emptied. Any other new row gets the next id. Rows marked deleted are
    ''' restored. Rows without edits are counted.
    ''' </summary>
    Private Function ValidateData() As Boolean 'This function also assigns a new Company id to the new Company record added

        Dim lCompanyId As Long = 0, bIsValid As Boolean = False, dtpFinancialStartDate As Date, dtpFinancialEndDate As Date, lCompanyIdNew As Long = 0, sCompanyIdNew As String = ""
        Dim drowData As DataRow = Nothing, sCompanyName As String = "", sCompanyAddress As String = "", sCompanyPhone As String = "", _
                sCompanyEmail As String = "", sCompanyPan As String = ""
        Dim bDataIsAvailable As Boolean = False

        Dim lChangesPending As Long = 0

        Try
            ValidateData = False
            msNonDeletedCompanies = ""

            If moDatatable_Companies IsNot Nothing Then
                If moDatatable_Companies.Columns.Count > 0 Then
                    If moDatatable_Companies.Rows.Count > 0 Then
                        bDataIsAvailable = True
                    End If
                End If
            End If

            If bDataIsAvailable = True Then

                ' The highest stored id is the starting point; each new row then takes the next
                ' number in turn.
                sCompanyIdNew = GetMaxCompanyId() 'Get Company identity value

                lCompanyIdNew = 0

                ' Both this function and DeleteCompany clear the branch table when they finish, so
                ' in practice each validation reads fresh branch rows.
                If moDatatable_CompanyBranch Is Nothing Then GetDatatable_CompanyBranch()

                For lCtr As Integer = 0 To moDatatable_Companies.Rows.Count - 1
                    lCompanyIdNew = lCompanyIdNew + 1
                    ' lCompanyIdNew serves as a 1-based row position here. It is lowered again
                    ' further down when a row leaves the table, so that the row moving into that
                    ' position is read next.
                    drowData = moDatatable_Companies.Rows(lCompanyIdNew - 1) 'Rows.Add will add the new record at the end


                    ' Only rows the caller added or changed are validated. Deleted rows and rows
                    ' without edits go to the branches below.
                    If drowData.RowState = DataRowState.Modified Or drowData.RowState = DataRowState.Added Then

                        bIsValid = False
                        lCompanyId = 0 : sCompanyName = "" : sCompanyAddress = "" : sCompanyPhone = ""
                        sCompanyEmail = "" : sCompanyPan = ""
                        dtpFinancialStartDate = Nothing : dtpFinancialEndDate = Nothing

                        lCompanyId = moGlobalGen.CLng1("" & drowData.Item(msTblColName_CompanyId)) 'Kept here like this to account for new Companies that will have no Company id yet
                        sCompanyName = Trim(Convert.ToString(drowData.Item(msTblColName_CompanyName)))
                        sCompanyAddress = Trim(Convert.ToString(drowData.Item(msTblColName_CompanyAddress)))
                        sCompanyPhone = Trim(Convert.ToString(drowData.Item(msTblColName_CompanyPhone)))
                        sCompanyEmail = Trim(Convert.ToString(drowData.Item(msTblColName_CompanyEmail)))
                        sCompanyPan = Trim(Convert.ToString(drowData.Item(msTblColName_CompanyPan)))
                        dtpFinancialStartDate = moGlobalGen.cDate1(Convert.ToString(drowData.Item(msTblColName_FinancialStartDate)))
                        dtpFinancialEndDate = moGlobalGen.cDate1(Convert.ToString(drowData.Item(msTblColName_FinancialEndDate)))


                        ' An existing id with a blank name means the user has cleared a company's
                        ' name.
                        If (lCompanyId > 0 And sCompanyName = "") Then
                            If drowData.RowState = DataRowState.Modified Then
                                ' CheckCompanyExists also loads the stored values into msCompany*,
                                ' which the restore branch below writes back.
                                If CheckCompanyExists(lCompanyId) = True Then
                                    If CheckUsedInTransaction(lCompanyId) = False Then
                                        drowData.Delete()
                                    Else

                                        ' The company is still referenced by a branch, so the row
                                        ' gets its stored values back instead of being deleted,
                                        ' and its name is reported through NonDeletedCompanies.
                                        drowData.Item(msTblColName_CompanyName) = msCompanyName
                                        drowData.Item(msTblColName_CompanyAddress) = msCompanyAddress
                                        drowData.Item(msTblColName_CompanyPhone) = msCompanyPhone
                                        drowData.Item(msTblColName_CompanyEmail) = msCompanyEmail
                                        drowData.Item(msTblColName_CompanyPan) = msCompanyPan

                                        drowData.Item(msTblColName_FinancialStartDate) = msFinancialStartDate
                                        drowData.Item(msTblColName_FinancialEndDate) = msFinancialEndDate

                                        If msNonDeletedCompanies = "" Then
                                            msNonDeletedCompanies = msCompanyName
                                        Else
                                            msNonDeletedCompanies = msNonDeletedCompanies & ", " & msCompanyName
                                        End If
                                    End If
                                Else
                                    ' The id is not in the stored snapshot, so the row is only
                                    ' marked deleted.
                                    drowData.Delete()
                                End If
                            Else
                                ' RejectChanges on an Added row takes it out of the table, so
                                ' every later row moves down one position. Lowering the counter
                                ' keeps the next pass on the right row.
                                lCompanyIdNew = lCompanyIdNew - 1 'Reduce the Company id of the new record
                                drowData.RejectChanges()
                            End If
                            bIsValid = True
                        Else
                            If (lCompanyId = 0) And sCompanyName = "" Then ' Fields not filled in and user doesn't wants to fill in, but if all fields are optional then simply delete the added row.
                                ' In this case since the data is not going to be deleted (it's present in the table as an empty record) hence let this be
                                ' saved as it is so reinitialise all fields to not to be filled in values or blank strings.
                                ' If all fields are not optional then simply delete the added row(s)
                                drowData.Item(msTblColName_CompanyAddress) = ""
                                drowData.Item(msTblColName_CompanyPhone) = ""
                                drowData.Item(msTblColName_CompanyEmail) = ""
                                drowData.Item(msTblColName_CompanyPan) = ""

                                ' CDate(Nothing) is the Date default, midnight on 1 January 0001,
                                ' so both dates are stored as that minimum value.
                                drowData.Item(msTblColName_FinancialStartDate) = CDate(Nothing)
                                drowData.Item(msTblColName_FinancialEndDate) = CDate(Nothing)
                                bIsValid = True
                            Else
                                ' Example: if the highest stored id is 7, the first new row here
                                ' gets 8 and the second gets 9, because sCompanyIdNew carries the
                                ' last value given.
                                If lCompanyId = 0 Then
                                    'If new record then assign a new Company id
                                    sCompanyIdNew = CStr(CDbl(sCompanyIdNew) + 1)
                                    lCompanyId = CLng(sCompanyIdNew)
                                    drowData.Item(msTblColName_CompanyId) = lCompanyId
                                End If
                                bIsValid = True
                            End If
                        End If

                        If bIsValid = False Then Exit For

                    ElseIf drowData.RowState = DataRowState.Deleted Then
                        ' A deletion made directly in the table is undone, so saving never deletes
                        ' rows. Removal goes through DeleteCompany instead.
                        drowData.RejectChanges()
                    Else
                        ' Counts rows that have no edits.
                        lChangesPending = lChangesPending + 1
                    End If
                Next 'For lCtr As Integer = 0 To moDatatable_Companies.Rows.Count - 1

                ' When no row had any edit, validation still passes, so SaveCompany goes ahead
                ' with nothing to write.
                If lChangesPending = moDatatable_Companies.Rows.Count Then bIsValid = True
            End If 'If bDataIsAvailable = True Then

        Catch excep As Exception
            mocException.HandleException(excep)
        Finally
            drowData = Nothing
            ' Dropped so that the next ValidateData or DeleteCompany reloads the branch rows.
            moDatatable_CompanyBranch = Nothing
            ValidateData = bIsValid
        End Try
    End Function

    '13/10/2005
    Public Function SaveCompany() As Boolean

        Dim sSql As String = ""
        Dim bSaved As Boolean = False

        Try
            msErrorMsg = ""

            If ValidateData() = False Then 'Returns True ONLY IF DATA IS VALID and also assigns a new Company id to the new Company record added
                bSaved = False
            Else
                bSaved = True
            End If

            If bSaved = True Then
                ' SaveDataToTable is given the base SELECT along with the edited table, and its
                ' Boolean result becomes the return value.
                sSql = "SELECT * FROM mst_Company"

                If mGlobal.SaveDataToTable(moDatatable_Companies, sSql, msErrorMsg) = True Then
                    SaveCompany = True
                Else
                    SaveCompany = False
                End If
            End If 'If bSaved = True Then

        Catch excep As Exception
            mocException.HandleException(excep)
        Finally
            ' A message already set by the data layer is kept; the generic text is used only when
            ' none exists.
            If SaveCompany = False AndAlso msErrorMsg = "" Then msErrorMsg = "Error occurred while saving Company Details."
        End Try
    End Function

    ''' <summary>
    ''' Loads every branch row for the usage check. A failed load is turned into an exception and
    ''' rethrown, so the caller's own Catch block ends that validation or deletion.
    ''' </summary>
    Private Sub GetDatatable_CompanyBranch()

        Dim sSql As String = ""

        Try
            moDatatable_CompanyBranch = Nothing
            sSql = "select * from mst_companybranch"
            moDatatable_CompanyBranch = mGlobal.GetDataTableUsingDataReader(sSql, "companybranch", msErrorMsg)
            If moDatatable_CompanyBranch Is Nothing Then Throw New Exception(msErrorMsg)
        Catch excep As Exception
            mocException.HandleException(excep)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Looks the id up in the snapshot taken by GetCompanies, not in the database. If GetCompanies
    ''' was not called, or the snapshot is empty, every id counts as missing.
    ''' </summary>
    Private Function CheckCompanyExists(ByVal lCompanyId As Long) As Boolean

        Dim bFound As Boolean = False
        Dim sWhere As String = ""
        Dim lCtr As Long = 0
        Dim iCtr As Integer = 0
        Dim drwFound() As DataRow = Nothing

        Try
            CheckCompanyExists = False

            drwFound = Nothing

            If moDatatable_ToCheckCompanyExists IsNot Nothing Then
                If moDatatable_ToCheckCompanyExists.Rows.Count > 0 Then
                    sWhere = "CompanyId = " & lCompanyId
                    drwFound = moDatatable_ToCheckCompanyExists.Select(sWhere)

                    If drwFound IsNot Nothing Then
                        If drwFound.Length > 0 Then
                            ' The first matching row supplies the stored values. They are shared
                            ' through class fields with ValidateData, which restores them, and
                            ' DeleteCompany, which reports the name.
                            msCompanyName = Trim(Convert.ToString(drwFound(0).Item(msTblColName_CompanyName)))
                            msCompanyAddress = Trim(Convert.ToString(drwFound(0).Item(msTblColName_CompanyAddress)))
                            msCompanyPhone = Trim(Convert.ToString(drwFound(0).Item(msTblColName_CompanyPhone)))
                            msCompanyEmail = Trim(Convert.ToString(drwFound(0).Item(msTblColName_CompanyEmail)))
                            msCompanyPan = Trim(Convert.ToString(drwFound(0).Item(msTblColName_CompanyPan)))
                            msFinancialStartDate = moGlobalGen.cDate1(Convert.ToString(drwFound(0).Item(msTblColName_FinancialStartDate)))
                            msFinancialEndDate = moGlobalGen.cDate1(Convert.ToString(drwFound(0).Item(msTblColName_FinancialEndDate)))
                            bFound = True
                        Else
                            bFound = False
                        End If
                    End If
                End If
            End If

        Catch excep As Exception
            mocException.HandleException(excep)
        Finally
            CheckCompanyExists = bFound
        End Try
    End Function

    ''' <summary>
    ''' Opens one connection for the whole batch. It deletes each queued id that exists in the
    ''' snapshot and has no branch rows, and lists the names of ids it skips because they are in
    ''' use.
    ''' </summary>
    Public Function DeleteCompany() As Boolean

        Dim sSql As String = ""
        Dim bOKToDelete As Boolean = False
        Dim oDb As BradeVik.cDatabase = Nothing
        Dim bConnFromOutside As Boolean = False, bDataIsAvailable As Boolean = False
        Dim lRowsAffected As Long = 0, lCompanyId As Long = 0
        Dim bDeleteFailed As Boolean = False

        Try
            msErrorMsg = ""
            ' If no id was queued, nothing runs and the result is False with the generic message.
            If mlaCompanyIdsToDelete IsNot Nothing Then
                If mlaCompanyIdsToDelete.Length > 0 Then bDataIsAvailable = True
            End If

            If bDataIsAvailable = True Then

                'We will delete Company Details only if this is not used in other tables

                GetDatatable_CompanyBranch() 'Get all data from Company branch table

                ' The result is True only when a connection was opened into oDb; everything below
                ' depends on it.
                bConnFromOutside = mGlobal.OpenConnection(oDb, msErrorMsg)
                If bConnFromOutside = True Then

                    ' bOKToDelete is overwritten on each pass, but a failed delete of any id is
                    ' still reported at the end.
                    For lCtr As Integer = 0 To mlaCompanyIdsToDelete.Length - 1

                        lCompanyId = 0
                        lCompanyId = mlaCompanyIdsToDelete(lCtr)

                        ' Zero or negative ids, including unfilled slots in the array, are treated
                        ' as nothing to delete.
                        If lCompanyId > 0 Then

                            'Check whether Company can be deleted
                            If CheckCompanyExists(lCompanyId) = True Then

                                If CheckUsedInTransaction(lCompanyId) = False Then 'If no, OK to delete

                                    sSql = "DELETE * FROM mst_Company WHERE CompanyId = " & lCompanyId
                                    lRowsAffected = oDb.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteNonQuery, sSql)

                                    ' A delete counts as done only when it touched at least one
                                    ' row and the database object reported no error; otherwise its
                                    ' error text is kept.
                                    If lRowsAffected > 0 AndAlso oDb.ErrorMsg = "" Then
                                        bOKToDelete = True
                                    Else
                                        bOKToDelete = False
                                        bDeleteFailed = True
                                        msErrorMsg = oDb.ErrorMsg
                                    End If
                                Else
                                    bOKToDelete = False

                                    'Keep the name of the used Company to show to the user
                                    If "" & msCompanyName <> "" Then
                                        If msNonDeletedCompanies = "" Then
                                            msNonDeletedCompanies = "" & msCompanyName
                                        Else
                                            msNonDeletedCompanies = msNonDeletedCompanies & ", " & msCompanyName
                                        End If
                                    End If
                                End If
                            Else
                                ' An id missing from the snapshot counts as success, so a stale or
                                ' unknown id does not fail the batch.
                                bOKToDelete = True 'Company doesn't exists.
                            End If
                        Else
                            bOKToDelete = True 'Company id is nothing  ' Nothing to delete.
                        End If
                    Next
                End If
            End If

        Catch excep As Exception
            mocException.HandleException(excep)
        Finally
            If bConnFromOutside = True Then
                oDb.CloseConnection()
                oDb = Nothing
                bConnFromOutside = False
            End If

            ' Example: for ids {5, 9}, where 5 is in use and 9 is deleted, the result is True and
            ' NonDeletedCompanies holds the name of 5. A failed DELETE anywhere forces False.
            If bDeleteFailed Then bOKToDelete = False
            ' No generic error is set when in-use names were collected, so the caller can show
            ' those names instead.
            If bOKToDelete = False AndAlso msErrorMsg = "" AndAlso msNonDeletedCompanies = "" Then msErrorMsg = "Error occurred while deleting Company(s)."

            moDatatable_CompanyBranch = Nothing
            ' The queued ids are cleared every time, so the next batch has to be filled again from
            ' index 0.
            mlaCompanyIdsToDelete = Nothing
            DeleteCompany = bOKToDelete
        End Try
    End Function

    '27/09/2005
    Private Function GetMaxCompanyId() As Long

        Dim drwFound() As DataRow = Nothing
        Dim lMaxCompanyId As Long = 0

        Try
            If moDatatable_ToCheckCompanyExists IsNot Nothing Then
                If moDatatable_ToCheckCompanyExists.Rows.Count > 0 Then

                    ' The aggregate in the filter is worked out over the whole snapshot, so this
                    ' returns the row with the highest CompanyId. An empty or missing snapshot
                    ' yields 0, which makes new ids start at 1.
                    drwFound = moDatatable_ToCheckCompanyExists.Select("CompanyId = MAX(CompanyId)")
                    If drwFound IsNot Nothing Then
                        If drwFound.Length > 0 Then
                            lMaxCompanyId = moGlobalGen.CLng1(Trim(Convert.ToString(drwFound(0).Item(msTblColName_CompanyId))))
                        Else
                            lMaxCompanyId = 0
                        End If
                    End If
                End If
            End If
        Catch excep As Exception
            mocException.HandleException(excep)
        Finally
            drwFound = Nothing
            GetMaxCompanyId = lMaxCompanyId
        End Try
    End Function

End Class
