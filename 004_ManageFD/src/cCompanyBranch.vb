''' <summary>
''' Reads branch rows of mst_companybranch into DataTables for a caller to edit, checks the edited
''' rows and writes them back, and deletes branches by id. A caller sets CompanyIdToGet, and
''' BranchIdToGet for a single branch, and then calls GetCompanyBranches. That call also fills an
''' unedited copy of the company's branches, which CheckCompanyBranchExists searches during both
''' SaveCompanyBranch and DeleteCompanyBranch. A branch that any trn_deposit row references is never
''' removed. Its stored values are kept instead, and its name is added to NonDeletedCompanyBranches.
''' The msCompanyBranch* fields are filled by CheckCompanyBranchExists and read by its caller
''' straight afterwards.
''' </summary>
Public Class cCompanyBranch
	Private mocException As BradeVik.cException = New BradeVik.cException
	Private moGlobalGen As BradeVik.cGlobalGen = Nothing
	Private moDatatable_CompanyBranches As DataTable
	Private moDatatable_GetAllCompanyBranches As DataTable
	Private msErrorMsg As String
	Private mlCompanyIdToGet As Long
	Private miCompanyBranchIdToGet As Integer
	''' <summary>
	''' Comma-separated names of branches kept because deposits reference them. ValidateData resets
	''' it, but DeleteCompanyBranch only appends to it.
	''' </summary>
	Private msNonDeletedCompanyBranches As String = ""
	''' <summary>
	''' Filled one slot at a time through the indexed CompanyBranchIdsToDelete setter, and set back
	''' to Nothing at the end of every DeleteCompanyBranch call.
	''' </summary>
	Private miaCompanyBranchIdsToDelete As Integer() = Nothing
	''' <summary>
	''' Copy of trn_deposit searched by CheckUsedInTransaction. It is set to Nothing after each
	''' ValidateData and DeleteCompanyBranch, so the next call reads it again.
	''' </summary>
	Private moDatatable_TrnDeposit As DataTable = Nothing
	''' <summary>
	''' The company's branches exactly as read from the database, never edited here, so the stored
	''' values of a branch can be put back.
	''' </summary>
	Private moDatatable_ToCheckCompanyBranchExists As DataTable = Nothing
	''' <summary>
	''' These four fields hold the last row found by CheckCompanyBranchExists.
	''' </summary>
	Private msCompanyBranchName As String = ""
	Private msCompanyBranchAddress As String = ""
	Private msCompanyBranchPhone As String = ""
	Private msCompanyBranchEmail As String = ""

	Private Const msTblName_CompanyBranch As String = "mst_companybranch"
	Private Const msTblColName_CompanyBranchId As String = "CompanyBranchId"
	Private Const msTblColName_CompanyBranchName As String = "BranchName"
	Private Const msTblColName_CompanyBranchAddress As String = "BranchAddress"
	Private Const msTblColName_CompanyBranchPhone As String = "BranchPhoneNumber"
	Private Const msTblColName_CompanyBranchEmail As String = "BranchEmail"
	Private Const msTblColName_CompanyId As String = "CompanyId"

	Public ReadOnly Property Datatable_CompanyBranches() As DataTable
		Get
			Return moDatatable_CompanyBranches
		End Get
	End Property
	Public ReadOnly Property Datatable_GetAllCompanyBranches() As DataTable
		Get
			Return moDatatable_GetAllCompanyBranches
		End Get
	End Property
	Public WriteOnly Property CompanyIdToGet() As Long
		Set(ByVal value As Long)
			mlCompanyIdToGet = value
		End Set
	End Property

	Public WriteOnly Property BranchIdToGet() As Integer
		Set(ByVal value As Integer)
			miCompanyBranchIdToGet = value
		End Set
	End Property
	Public ReadOnly Property ErrorMsg() As String
		Get
			Return msErrorMsg
		End Get
	End Property
	Property NonDeletedCompanyBranches() As String
		Get
			Return msNonDeletedCompanyBranches
		End Get
		Set(ByVal value As String)
			msNonDeletedCompanyBranches = value
		End Set
	End Property
	''' <summary>
	''' ReDim Preserve resizes the array to iIndex + 1 slots, so setting index 2 first gives {0, 0,
	''' value}, and the zero slots are skipped on delete. Setting index 1 after index 3 shrinks the
	''' array to two slots.
	''' </summary>
	Public WriteOnly Property CompanyBranchIdsToDelete(ByVal iIndex As Integer) As Integer
		Set(ByVal value As Integer)
			ReDim Preserve miaCompanyBranchIdsToDelete(iIndex)
			miaCompanyBranchIdsToDelete(iIndex) = value
		End Set
	End Property
	Private Sub InitCommonObjects()
		mocException.ShowMessage = True
		moGlobalGen = New BradeVik.cGlobalGen
	End Sub
	Private Sub CloseCommonObjects()
		moDatatable_CompanyBranches = Nothing
		mocException = Nothing
		moGlobalGen = Nothing
	End Sub

	''' <summary>
	''' Returns True only when all three reads finish without an exception. A missing company or
	''' branch id only sets ErrorMsg, and the company and whole-table reads still run.
	''' </summary>
	Public Function GetCompanyBranches(ByVal bGetAll As Boolean) As Boolean
		Dim bDataRead As Boolean = False
		Dim sSql As String
		msErrorMsg = ""
		moDatatable_CompanyBranches = Nothing
		moDatatable_ToCheckCompanyBranchExists = Nothing

		Try
			If mlCompanyIdToGet > 0 Then
				sSql = "SELECT * FROM mst_companybranch WHERE CompanyId = " & mlCompanyIdToGet
				' When bGetAll is False and no branch id is set, the message is set but the query
				' is left unfiltered, so all of the company's branches are read.
				If bGetAll = False Then
					If miCompanyBranchIdToGet > 0 Then
						sSql = sSql & " AND CompanyBranchId = " & miCompanyBranchIdToGet
					Else
						msErrorMsg = "Branch Company Id is not set."
					End If
				End If
				moDatatable_CompanyBranches = GetDataTableUsingDataReader(sSql, "CompanyBranches", msErrorMsg)
			Else
				msErrorMsg = "Company Id is not set."
			End If

			' To get all company branches data
			sSql = "SELECT * FROM mst_companybranch WHERE CompanyId = " & mlCompanyIdToGet
			moDatatable_ToCheckCompanyBranchExists = GetDataTableUsingDataReader(sSql, "CompanyBranch", msErrorMsg)

			sSql = "SELECT * FROM mst_companybranch"
			moDatatable_GetAllCompanyBranches = GetDataTableUsingDataReader(sSql, "AllCompanyBranches", msErrorMsg)
			bDataRead = True
		Catch ex As Exception
			If bDataRead = False Then
				msErrorMsg = "Error occurred while getting Company Branch(es)."
				mocException.HandleException(ex)
			End If
		Finally
			GetCompanyBranches = bDataRead
		End Try

	End Function

	''' <summary>
	''' Returns -1 when no branch id is set or on any exception. An id with no matching row throws
	''' on Rows(0), the handler catches it, and -1 is returned.
	''' </summary>
	Public Function GetCompanyID() As Long
		Dim lCompanyID As Long = -1

		Try
			If miCompanyBranchIdToGet > 0 Then
				Dim sSql As String
				Dim odatatable As DataTable
				sSql = "SELECT CompanyId FROM mst_companybranch WHERE CompanyBranchId = " & miCompanyBranchIdToGet
				odatatable = GetDataTableUsingDataReader(sSql, "Company", msErrorMsg)
				lCompanyID = moGlobalGen.CLng1("" & odatatable.Rows(0).Item(0))
			Else
				msErrorMsg = "Branch Id to get Company Id is not set."
			End If
		Catch ex As Exception
			mocException.HandleException(ex)
		Finally
			GetCompanyID = lCompanyID
		End Try

	End Function
	''' <summary>
	''' True when any trn_deposit row carries this CompanyBranchId. It is False when that table has
	''' not been loaded, has no columns or has no rows.
	''' </summary>
	Private Function CheckUsedInTransaction(ByVal iCompanyBranchId As Integer) As Boolean
		Dim bIsUsed As Boolean = False
		Dim sSearchCondition As String = ""

		Dim oReadFDRow As DataRow() = Nothing
		Try

			If moDatatable_TrnDeposit Is Nothing = False Then
				If moDatatable_TrnDeposit.Columns.Count > 0 Then
					If moDatatable_TrnDeposit.Rows.Count > 0 Then
						sSearchCondition = "CompanyBranchId = " & iCompanyBranchId
						oReadFDRow = moDatatable_TrnDeposit.Select(sSearchCondition)
						If oReadFDRow Is Nothing = False Then
							If oReadFDRow.Length > 0 Then
								bIsUsed = True
							Else
								bIsUsed = False
							End If
						End If
					End If
				End If
			End If
		Catch ex As Exception
			mocException.HandleException(ex)
		Finally
			oReadFDRow = Nothing
			CheckUsedInTransaction = bIsUsed
		End Try

	End Function

	''' <summary>
	''' Walks the edited branch table and sets row states for saving. A row with an id and a blank
	''' name means delete, a new row gets the next free id, and any other change is kept. It returns
	''' False when the table is Nothing or empty, which stops SaveCompanyBranch from saving.
	''' </summary>
	Private Function ValidateData() As Boolean
		Dim bDataIsValid As Boolean = False
		Dim bFromDatatable As Boolean = False
		Dim iCompanyBranchId As Integer = 0
		Dim lRow As Long
		Dim sCompanyBranchName As String = ""
		Dim sCompanyBranchAddress As String = ""
		Dim sCompanyBranchPhone As String = ""
		Dim sCompanyBranchEmail As String = ""
		Dim lCompanyId As Long = 0

		Dim odatarow As DataRow = Nothing
		Dim sNewCompanyBranchId As String = ""
		Dim lCurrentRetRow As Long = 0

		Dim lRowCount As Long = 0

		Try

			msNonDeletedCompanyBranches = ""
			' get the max value of id

			If Not (moDatatable_CompanyBranches Is Nothing) Then
				If moDatatable_CompanyBranches.Columns.Count > 0 Then
					If moDatatable_CompanyBranches.Rows.Count > 0 Then
						bFromDatatable = True
					End If
				End If
			End If

			If bFromDatatable Then
				' To get the max branch id
				sNewCompanyBranchId = GetMaxCompanyBranchId()

				lCurrentRetRow = 0


				If moDatatable_TrnDeposit Is Nothing Then
					GetDatatable_TrnDeposit()
				End If


				' lCurrentRetRow is a separate index because RejectChanges on an Added row removes
				' that row and shifts later rows up one place.
				For lRow = 0 To moDatatable_CompanyBranches.Rows.Count - 1
					lCurrentRetRow = lCurrentRetRow + 1
					odatarow = moDatatable_CompanyBranches.Rows(lCurrentRetRow - 1)
					If odatarow.RowState = DataRowState.Modified Or odatarow.RowState = DataRowState.Added Then
						bDataIsValid = False
						iCompanyBranchId = 0
						sCompanyBranchName = ""
						sCompanyBranchAddress = ""
						sCompanyBranchPhone = ""
						sCompanyBranchEmail = ""
						lCompanyId = 0

						iCompanyBranchId = moGlobalGen.CLng1("" & odatarow.Item(msTblColName_CompanyBranchId))
						sCompanyBranchName = Trim(Convert.ToString(odatarow.Item(msTblColName_CompanyBranchName)))
						sCompanyBranchAddress = Trim(Convert.ToString(odatarow.Item(msTblColName_CompanyBranchAddress)))
						sCompanyBranchPhone = Trim(Convert.ToString(odatarow.Item(msTblColName_CompanyBranchPhone)))
						sCompanyBranchEmail = Trim(Convert.ToString(odatarow.Item(msTblColName_CompanyBranchEmail)))
						lCompanyId = moGlobalGen.CLng1("" & odatarow.Item(msTblColName_CompanyId))
						' A blank name on a row that has an id is taken as a request to remove
						' that branch.
						If iCompanyBranchId > 0 AndAlso sCompanyBranchName = "" Then
							If odatarow.RowState = DataRowState.Modified Then
								' This check also loads the stored name, address, phone, email and
								' company id into the fields that the Else branch writes back.
								If CheckCompanyBranchExists(iCompanyBranchId) Then

									If Not CheckUsedInTransaction(iCompanyBranchId) Then
										odatarow.Delete()
									Else
										' A branch used by deposits is restored to its stored
										' values instead of being deleted, and its name is
										' recorded for the caller.
										odatarow.Item(msTblColName_CompanyBranchName) = msCompanyBranchName
										odatarow.Item(msTblColName_CompanyBranchAddress) = msCompanyBranchAddress
										odatarow.Item(msTblColName_CompanyBranchPhone) = msCompanyBranchPhone
										odatarow.Item(msTblColName_CompanyBranchEmail) = msCompanyBranchEmail
										odatarow.Item(msTblColName_CompanyId) = mlCompanyIdToGet
										If msNonDeletedCompanyBranches = "" Then
											msNonDeletedCompanyBranches = msCompanyBranchName
										Else
											msNonDeletedCompanyBranches = msNonDeletedCompanyBranches & ", " & msCompanyBranchName
										End If
									End If

								Else
									odatarow.Delete()
								End If
							Else
								' The row is an Added row with an id. RejectChanges removes it, so
								' the index is stepped back so that the next pass reads the row
								' that moved into this slot.
								lCurrentRetRow = lCurrentRetRow - 1
								odatarow.RejectChanges()
							End If

							bDataIsValid = True
						ElseIf iCompanyBranchId = 0 AndAlso sCompanyBranchName = "" Then
							odatarow.Item(msTblColName_CompanyBranchAddress) = ""
							odatarow.Item(msTblColName_CompanyBranchPhone) = ""
							odatarow.Item(msTblColName_CompanyBranchEmail) = ""
							odatarow.Item(msTblColName_CompanyId) = 0
							bDataIsValid = True
						Else

							' Only rows without an id are numbered. A row that already has an id
							' keeps it.
							If iCompanyBranchId = 0 Then
								sNewCompanyBranchId = sNewCompanyBranchId + 1
								iCompanyBranchId = sNewCompanyBranchId
								odatarow.Item(msTblColName_CompanyBranchId) = iCompanyBranchId
							End If

							bDataIsValid = True
						End If
						If bDataIsValid = False Then
							Exit For
						End If
					Else
						' A row the caller deleted directly is restored, so removal only happens
						' through the blank-name rule. Rows left unchanged are counted.
						If odatarow.RowState = DataRowState.Deleted Then
							odatarow.RejectChanges()
						Else
							lRowCount = lRowCount + 1
						End If
					End If
				Next
				' When every row is unchanged, True is returned, so the save goes ahead with
				' nothing to write.
				If lRowCount = moDatatable_CompanyBranches.Rows.Count Then
					bDataIsValid = True
				End If
			End If
		Catch ex As Exception
			mocException.HandleException(ex)
		Finally
			odatarow = Nothing
			' Cleared so that the next validation reads trn_deposit again.
			moDatatable_TrnDeposit = Nothing
			ValidateData = bDataIsValid
		End Try

	End Function
	''' <summary>
	''' Validates first and saves only when validation succeeds. A specific message from
	''' SaveDataToTable is kept, and the generic message is used only when none was set.
	''' </summary>
	Function SaveCompanyBranch() As Boolean
		Dim bIsValid As Boolean
		Dim sSql As String = ""
		Dim bSaved As Boolean = False
		bIsValid = False

		Try
			msErrorMsg = ""

			If ValidateData() = False Then
				bIsValid = False
			Else
				bIsValid = True
			End If

			If bIsValid Then
				sSql = "SELECT * FROM mst_companybranch"
				If SaveDataToTable(moDatatable_CompanyBranches, sSql, msErrorMsg) Then
					bSaved = True
				Else
					bSaved = False
				End If
			End If

		Catch ex As Exception

			mocException.HandleException(ex)
		Finally

			If bSaved = False AndAlso msErrorMsg = "" Then
				msErrorMsg = "Error occurred while saving Company Details."
			End If
			SaveCompanyBranch = bSaved
		End Try
	End Function
	''' <summary>
	''' A Nothing result becomes an exception that carries ErrorMsg. The exception is rethrown after
	''' handling, so the caller's Try stops the rest of its work.
	''' </summary>
	Private Sub GetDatatable_TrnDeposit()
		Dim sSql As String = ""

		Try
			moDatatable_TrnDeposit = Nothing
			sSql = "select * from trn_deposit"

			moDatatable_TrnDeposit = GetDataTableUsingDataReader(sSql, "companybranch", msErrorMsg)
			If moDatatable_TrnDeposit Is Nothing Then Throw New Exception(msErrorMsg)


		Catch ex As Exception
			mocException.HandleException(ex)
			Throw
		End Try
	End Sub
	''' <summary>
	''' Searches only the comparison table filled by GetCompanyBranches, so it returns False if that
	''' call was never made. On a match it also overwrites mlCompanyIdToGet with the branch's stored
	''' company id.
	''' </summary>
	Private Function CheckCompanyBranchExists(ByVal iCompanyBranchId As Integer) As Boolean
		Dim bIsExists As Boolean = False
		Dim oSelectedDatarow() As DataRow
		Dim sSearchCondition As String = ""
		Dim lRow As Long = 0
		Dim iRowCount As Integer = 0
		Try
			oSelectedDatarow = Nothing
			If moDatatable_ToCheckCompanyBranchExists Is Nothing = False Then
				If moDatatable_ToCheckCompanyBranchExists.Rows.Count > 0 Then
					sSearchCondition = "CompanyBranchId = " & iCompanyBranchId
					oSelectedDatarow = moDatatable_ToCheckCompanyBranchExists.Select(sSearchCondition)
					If oSelectedDatarow Is Nothing = False Then
						If oSelectedDatarow.Length > 0 Then
							msCompanyBranchName = Trim(Convert.ToString(oSelectedDatarow(0).Item(msTblColName_CompanyBranchName)))
							msCompanyBranchAddress = Trim(Convert.ToString(oSelectedDatarow(0).Item(msTblColName_CompanyBranchAddress)))
							msCompanyBranchPhone = Trim(Convert.ToString(oSelectedDatarow(0).Item(msTblColName_CompanyBranchPhone)))
							msCompanyBranchEmail = Trim(Convert.ToString(oSelectedDatarow(0).Item(msTblColName_CompanyBranchEmail)))
							mlCompanyIdToGet = moGlobalGen.CLng1("" & oSelectedDatarow(0).Item(msTblColName_CompanyId))
							bIsExists = True
						Else
							bIsExists = False
						End If
					End If
				End If
			End If
		Catch ex As Exception
			mocException.HandleException(ex)
		Finally
			CheckCompanyBranchExists = bIsExists
		End Try
	End Function

	''' <summary>
	''' Deletes each id set through CompanyBranchIdsToDelete on one connection and skips ids that
	''' deposits reference. It returns False when no ids were set.
	''' </summary>
	Public Function DeleteCompanyBranch() As Boolean
		Dim bConnectionOpened As Boolean = False
		Dim sSql As String = ""
		Dim bDeleted As Boolean = False
		Dim lRecordsDeleted As Long
		Dim bDeleteFailed As Boolean = False

		Dim iCounter As Integer = 0
		Dim bIsValidToDelete As Boolean = False
		Dim oDatabase As BradeVik.cDatabase = Nothing

		lRecordsDeleted = 0
		bConnectionOpened = False

		Try
			msErrorMsg = ""
			If miaCompanyBranchIdsToDelete Is Nothing = False Then
				If miaCompanyBranchIdsToDelete.Length > 0 Then
					bIsValidToDelete = True
				End If
			End If
			If bIsValidToDelete = True Then
				' trn_deposit is loaded before the connection opens. If this load fails, the
				' rethrown exception skips every delete.
				GetDatatable_TrnDeposit()
				bConnectionOpened = OpenConnection(oDatabase, msErrorMsg)
				If bConnectionOpened Then
					For iCounter = 0 To miaCompanyBranchIdsToDelete.Length - 1
						Dim iCompanyBranchId As Integer = 0
						iCompanyBranchId = 0
						iCompanyBranchId = miaCompanyBranchIdsToDelete(iCounter)
						If iCompanyBranchId > 0 Then

							If CheckCompanyBranchExists(iCompanyBranchId) Then

								If Not CheckUsedInTransaction(iCompanyBranchId) Then

									sSql = "DELETE * FROM mst_companybranch WHERE CompanyBranchId = " & iCompanyBranchId
									lRecordsDeleted = oDatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteNonQuery, sSql)
									If lRecordsDeleted > 0 AndAlso oDatabase.ErrorMsg = "" Then
										' bDeleted is reassigned for every id; a failed delete of
										' any id makes the call return False.
										bDeleted = True
									Else
										bDeleted = False
										bDeleteFailed = True
										msErrorMsg = oDatabase.ErrorMsg
									End If
								Else

									' A referenced id sets the result to False only until a later
									' id succeeds. For ids {5, 6} where 5 is referenced and 6 is
									' deleted, the call returns True and branch 5's name is listed
									' in NonDeletedCompanyBranches.
									bDeleted = False
									If "" & msCompanyBranchName <> "" Then
										If msNonDeletedCompanyBranches = "" Then
											msNonDeletedCompanyBranches = "" & msCompanyBranchName
										Else
											msNonDeletedCompanyBranches = msNonDeletedCompanyBranches & ", " & msCompanyBranchName
										End If
									End If
								End If
							Else
								' Ids that are not in the comparison table, and zero ids, count as
								' already gone.
								bDeleted = True
							End If

						Else
							bDeleted = True
						End If
					Next
					If bDeleteFailed Then
						bDeleted = False
					End If

				End If

			End If
		Catch ex As Exception
			mocException.HandleException(ex)
		Finally
			If bConnectionOpened = True Then
				oDatabase.CloseConnection()
				oDatabase = Nothing
				bConnectionOpened = False
			End If
			' When some names were kept, no generic message is added, so a caller can show
			' NonDeletedCompanyBranches instead.
			If bDeleted = False AndAlso msErrorMsg = "" AndAlso msNonDeletedCompanyBranches = "" Then msErrorMsg = "Error occurred while deleting Company(s)."
			moDatatable_TrnDeposit = Nothing
			miaCompanyBranchIdsToDelete = Nothing
			DeleteCompanyBranch = bDeleted
		End Try
	End Function
	''' <summary>
	''' Takes the maximum over every company's branches, so new ids stay unique across the whole
	''' table. It returns 0 when the connection cannot be opened or an error occurs.
	''' </summary>
	Private Function GetMaxCompanyBranchId() As Integer
		Dim iCompanyBranchId As Integer = 0
		Dim bConnectionOpened As Boolean = False
		Dim sSql As String = ""
		Dim oDatabase As BradeVik.cDatabase = Nothing
		bConnectionOpened = False
		Try
			sSql = "SELECT MAX(CompanyBranchId) FROM mst_companybranch"
			bConnectionOpened = OpenConnection(oDatabase, msErrorMsg)
			If bConnectionOpened Then
				iCompanyBranchId = moGlobalGen.CInt1("" & oDatabase.ExecuteQuery(BradeVik.mCommonGlobals.CommandType.ExecuteScalar, sSql))
			End If
		Catch ex As Exception
			mocException.HandleException(ex)
		Finally
			If bConnectionOpened Then
				oDatabase.CloseConnection()
				bConnectionOpened = False
			End If
			GetMaxCompanyBranchId = iCompanyBranchId
		End Try
	End Function
	''' <summary>
	''' Creates the shared cGlobalGen helper and turns on message display for handled exceptions.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitCommonObjects()
	End Sub
End Class
