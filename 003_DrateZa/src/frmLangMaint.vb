' Edits the numbered messages of a language file in a grid. A ClsLangMaint object loads the file,
' and its mFillDataTable is bound to grdLanguage. Edits are tracked through DataRow states, and
' SaveLangFile copies the added and modified rows back into the object's indexed arrays before
' writing the file. The flag mbSaveFile tells the Close menu and form closing whether to prompt.
' mlastRow, mbLastRowSelected and mbGoToFirst link Find, Find Next and the navigation buttons.
' Converting an old .lng file and comparing against a second .lang file each load into their own
' ClsLangMaint instance.
Imports System.IO

Public Class frmLangMaint

#Region " Variables and constans "

    ''' <summary>
    ''' Object for the open file, whose mFillDataTable is what the grid shows. It is replaced on
    ''' each Open, swapped out only for the length of a conversion, and set to Nothing when the form
    ''' closes.
    ''' </summary>
    Private mobjLangMaint As ClsLangMaint
    Private mDataTable As DataTable
    ''' <summary>
    ''' Row last matched by Find or Find Next. Find Next looks for a match with a larger Id than
    ''' this row, and Next/Previous start from it when mbLastRowSelected is set.
    ''' </summary>
    Private mlastRow As DataGridViewRow
    ''' <summary>
    ''' Set by a successful search and cleared by the first Next or Previous click, which then moves
    ''' from mlastRow instead of from the current cell.
    ''' </summary>
    Private mbLastRowSelected As Boolean
    ''' <summary>
    ''' Set by any keystroke in the grid's editing TextBox and cleared on Leave, so the date stamp
    ''' and spell check run only after real typing.
    ''' </summary>
    Private mbKeyPressed As Boolean
    ''' <summary>
    ''' Set when the file ID is changed. SaveLangFile writes only when rows changed, so Save checks
    ''' this flag to write the file for an ID change alone.
    ''' </summary>
    Private mbChangeId As Boolean
    ''' <summary>
    ''' True when there is nothing left to save. Both closing paths skip the save prompt when it is
    ''' set. Typing, and the start of SaveLangFile, clear it; a completed save or a new file sets
    ''' it.
    ''' </summary>
    Private mbSaveFile As Boolean
    ''' <summary>
    ''' Mirrors the Checked state of the Spell Check menu item.
    ''' </summary>
    Private mbSpellChecked As Boolean
    ''' <summary>
    ''' Set at load when ClsLangMaint exposes a ColorSettings object. Every color call on the grid
    ''' is guarded by it.
    ''' </summary>
    Private mbColorSettings As Boolean
    ''' <summary>
    ''' Set at load when ClsLangMaint exposes a SpellCheck object, so spell checking needs both this
    ''' flag and mbSpellChecked.
    ''' </summary>
    Private mbSpellCheck As Boolean
    ''' <summary>
    ''' Set by the First button so the next Find Next searches from the top instead of after
    ''' mlastRow.
    ''' </summary>
    Private mbGoToFirst As Boolean

    ''' <summary>
    ''' Last Find text. It prefills the Find input box and is what Find Next searches for.
    ''' </summary>
    Private msLastSearch As String
    ''' <summary>
    ''' Parts of the opened file's name. The language id is the last three characters of the name
    ''' without extension and the program id is the rest, so ABCENG.lang gives program ABC and
    ''' language ENG.
    ''' </summary>
    Private msFullPath As String
    Private msLangPath As String
    Private msFilename As String
    Private msLangId As String
    Private msProgramid As String
    Private msSpelling As String
    ''' <summary>
    ''' Application version shown in the form title.
    ''' </summary>
    Private msProductVersion As String

    ''' <summary>
    ''' Grid column positions, in the order the bound table presents them: Id, Date, Message, then
    ''' the hidden Compare Message.
    ''' </summary>
    Private Const miID As Integer = 0
    Private Const miDate As Integer = 1
    Private Const miMessage As Integer = 2
    Private Const miCompMessage As Integer = 3
    ''' <summary>
    ''' Receives every exception caught in this form, except in the compare-file handler, which
    ''' shows the message itself.
    ''' </summary>
    Private moException As New cException

#End Region

#Region " Properties "

    ''' <summary>
    ''' Lets the caller substitute its own exception handler for the default one.
    ''' </summary>
    Public WriteOnly Property Exception() As cException
        Set(ByVal Value As cException)
            moException = Value
        End Set
    End Property


#End Region

#Region " Private "

    ''' <summary>
    ''' Copies pending grid rows into mobjLangMaint and writes the file. Added rows grow the arrays
    ''' through AddLanguageId and fill the new last slot. Modified rows overwrite the slot whose
    ''' index equals their ID, so Ids must match 1-based message positions; for example, an edit to
    ''' the row with ID 7 replaces Message(7) and Date(7). On any exception, mbSaveFile stays False,
    ''' and callers use that to keep the file or form open.
    ''' </summary>
    Private Sub SaveLangFile()
        Dim drRow As DataRow
        Dim dtAdded As DataTable
        Dim dtChanged As DataTable

        Dim bChanged As Boolean
        Try
            ' GetChanges returns Nothing when no row is in that state, which is what the two
            ' Nothing checks below rely on.
            dtAdded = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Added)
            dtChanged = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Modified)

            ' Cleared before any work so that an exception part-way through reports the save as
            ' not done.
            mbSaveFile = False
            If Not dtAdded Is Nothing Then
                bChanged = True
                ' Rows are appended in the order GetChanges returns them, each one taking the
                ' index AddLanguageId has just created.
                For Each drRow In dtAdded.Rows
                    mobjLangMaint.AddLanguageId()
                    mobjLangMaint.MessageId(mobjLangMaint.MessageCount) = drRow("Id")
                    ' Concatenating with an empty string turns a DBNull message into an empty
                    ' string instead of throwing.
                    mobjLangMaint.Message(mobjLangMaint.MessageCount) = "" & drRow("Message")
                    mobjLangMaint.Date(mobjLangMaint.MessageCount) = drRow("Date")
                Next
            End If

            If Not dtChanged Is Nothing Then
                bChanged = True
                For Each drRow In dtChanged.Rows
                    mobjLangMaint.Message(drRow("ID")) = drRow("Message").ToString()
                    mobjLangMaint.Date(drRow("ID")) = drRow("Date")
                Next
            End If
            ' Row states are cleared once the file is written, so rows saved here are not offered
            ' again on the next save, and a failed write leaves them pending.
            If bChanged Then mobjLangMaint.SaveLanguageFile()
            ' Runs even when nothing was pending, so every row ends up Unchanged after a save.
            mobjLangMaint.mFillDataTable.AcceptChanges()
            mbSaveFile = True

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Converts an old-format .lng file by loading it into a fresh ClsLangMaint, setting a version
    ''' number and saving it. The version is 1.01 when a .lang file of the same name already exists
    ''' and the user agrees to overwrite it, and 1.0 otherwise. The Finally block puts back the
    ''' object that was open before.
    ''' </summary>
    Private Sub OpenfileToConvert()
        Dim sFullPath As String
        Dim sPath As String
        Dim sLangId As String
        Dim sProgramId As String
        Dim objOpenLangMaint As ClsLangMaint = mobjLangMaint

        Try
            OpenFileDialog1.Filter = "Language files (*.lng)|*.lng"
            OpenFileDialog1.FileName = ""
            ' Lets a typed name through the dialog; the Dir check below ignores names that do not
            ' exist.
            OpenFileDialog1.CheckFileExists = False
            OpenFileDialog1.ShowDialog()

            If OpenFileDialog1.FileName <> "" Then
                If Dir(OpenFileDialog1.FileName) <> "" Then
                    sFullPath = OpenFileDialog1.FileName
                    sPath = Path.GetDirectoryName(sFullPath)



                    Dim file As String = Path.GetFileNameWithoutExtension(sFullPath)
                    ' A file name shorter than three characters makes Substring throw, and the
                    ' handler below catches it.
                    sLangId = file.Substring(Len(file) - 3, 3)
                    sProgramId = file.Substring(0, Len(file) - 3)


                    ' Checks for the same path with the extension swapped, so ABCENG.lng is looked
                    ' up as ABCENG.lang.
                    If System.IO.File.Exists(System.IO.Path.ChangeExtension(sFullPath, ".lang")) Then
                        ' Answering No leaves without converting, and the Finally block still
                        ' restores the open object.
                        If MsgBox("File already converted. Do you want to ovewrite it?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

                        mobjLangMaint = New ClsLangMaint
                        LoadFileToConvert(sProgramId, sLangId, sPath, False)
                        mobjLangMaint.mnVersionNo = 1.01
                        mobjLangMaint.SaveLanguageFile()
                        MsgBox(file + ".lng file is converted to " + file + ".lang")
                    Else

                        mobjLangMaint = New ClsLangMaint
                        LoadFileToConvert(sProgramId, sLangId, sPath, False)
                        mobjLangMaint.mnVersionNo = 1.0
                        mobjLangMaint.SaveLanguageFile()
                        MsgBox(file + ".lng file is converted to " + file + ".lang")
                    End If

                End If
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        Finally
            ' The conversion had its own object; the grid stays bound to the file that was open.
            mobjLangMaint = objOpenLangMaint
        End Try
    End Sub

    ''' <summary>
    ''' Points mobjLangMaint at the program id, language id and folder, and loads the file with the
    ''' old-format loader. A failed load shows "not found" unless bNewFile is set.
    ''' </summary>
    Private Sub LoadFileToConvert(ByVal sProgramId As String, ByVal sLangId As String, ByVal sLangPath As String, ByVal bNewFile As Boolean)
        Try

            ' Replaces mDataTable with an empty table named Language; the grid is not rebound
            ' here.
            mDataTable = New DataTable("Language")
            mobjLangMaint.ProgramID = sProgramId
            mobjLangMaint.LanguageID = sLangId
            mobjLangMaint.LanguageFilePath = sLangPath
            If Not mobjLangMaint.LoadLanguageFile Then
                If Not bNewFile Then
                    MsgBox("Language File Not Found", MsgBoxStyle.Critical, "Language Editor")
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a new-format file into mobjLangMaint, or starts an empty one, and binds it to the
    ''' grid. If the load fails and bNewFile is False, it exits before touching the grid. If
    ''' bNewFile is set, the user must confirm, and No exits before anything is bound. It then sets
    ''' column layout, menu states and colors for an open file.
    ''' </summary>
    Private Sub ReadFile(ByVal sProgramId As String, ByVal sLangId As String, ByVal sLangPath As String, ByVal bNewFile As Boolean)
        Try

            With mobjLangMaint
                .ProgramID = sProgramId
                .LanguageID = sLangId
                .LanguageFilePath = sLangPath
            End With

            If Not mobjLangMaint.LoadLanguageFileNewFormat Then
                If Not bNewFile Then
                    MsgBox("Language File Not Found", MsgBoxStyle.Critical, "Language Editor")
                    Exit Sub
                End If
            End If

            ' Both conditions sit on one line, so the prompt appears only for a new file, and No
            ' leaves the grid and menus unchanged.
            If bNewFile Then If MsgBox("Do you want to create new file?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            ' For a new file, the Open handler overwrites this text right after ReadFile returns.
            lblVersion.Text = mobjLangMaint.msDisplayString

            If bNewFile Then
                mbSaveFile = True
                ' Builds an empty message table for the language before the first row is added
                ' below.
                mobjLangMaint.CreateDataTable(sLangId)
                ' A new file starts with its first message, ready to be typed in.
                mobjLangMaint.mFillDataTable.Rows.Add(1, DateTime.Now)
            End If


            With grdLanguage

                .DataSource = mobjLangMaint.mFillDataTable
                ' Id and Date are made read-only. Ids come from DefaultValuesNeeded and dates from
                ' txt_Leave. The compare column stays hidden until a compare file is opened.
                .Columns(0).Width = 50
                .Columns(1).Width = 150
                .Columns(2).Width = 350
                .Columns(3).Width = grdLanguage.Columns(2).Width
                .Columns(3).Visible = False
                .Columns(0).ReadOnly = True
                .Columns(1).ReadOnly = True
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            End With

            ' Open and Convert are turned off while a file is open. Save, Open Compare, Change Id,
            ' Increment Version and Close are turned on. Close Compare stays off.
            FileMenuStatus(False, True, True, False, False, True, True, True)
            OtherMenuStatus(True, True, True, True, True)
            NavigationButtonStatus(True, True, True, True)

            If mbColorSettings Then

                ' Colors are applied after binding because the grid has no columns to style before
                ' the DataSource is set.
                mobjLangMaint.ColorSettings.ApplyColorSetting_ForGrid(grdLanguage)
                mobjLangMaint.ColorSettings.ApplyColorSettings_ForReadOnlyColumn(grdLanguage)

            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to its no-file state by binding an empty table and leaving only Open and
    ''' Convert enabled. mobjLangMaint itself is kept.
    ''' </summary>
    Private Sub On_FileClosing()
        Try
            lblVersion.Text = ""
            grdLanguage.DataSource = New DataTable
            FileMenuStatus(True, False, False, False, True, False, False, False)
            OtherMenuStatus(False, False, False, False, False)
            NavigationButtonStatus(False, False, False, False)

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same reset as On_FileClosing, but it also drops mobjLangMaint, since the form is going away.
    ''' </summary>
    Private Sub On_FormClosing()
        Try
            lblVersion.Text = ""
            grdLanguage.DataSource = New DataTable
            mobjLangMaint = Nothing
            FileMenuStatus(True, False, False, False, True, False, False, False)
            OtherMenuStatus(False, False, False, False, False)
            NavigationButtonStatus(False, False, False, False)

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Attaches hover text to the four navigation buttons.
    ''' </summary>
    Private Sub SetToolTip()

        Dim tipESP As New ToolTip()
        Try
            tipESP.SetToolTip(Me.cmdFirst, "First")
            tipESP.SetToolTip(Me.cmdLast, "Last")
            tipESP.SetToolTip(Me.cmdPrevious, "Previous")
            tipESP.SetToolTip(Me.cmdNext, "Next")

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the File menu items from eight positional flags, in this order: Open, Save, Open
    ''' Compare, Close Compare, Convert, Change Id, Increment Version, Close. Callers depend on that
    ''' order.
    ''' </summary>
    Private Sub FileMenuStatus(ByVal bOpenMenu As Boolean, ByVal bSaveMenu As Boolean, ByVal bOpenCompFileMenu As Boolean, ByVal bCloseCompFileMenu As Boolean, ByVal bConvertLangFileMenu As Boolean, ByVal bChangeIdMenu As Boolean, ByVal bIncrementVersionMenu As Boolean, ByVal bCloseMenu As Boolean)
        Try
            OpenToolStripMenuItem.Enabled = bOpenMenu
            SaveToolStripMenuItem.Enabled = bSaveMenu
            OpenCompareFileToolStripMenuItem.Enabled = bOpenCompFileMenu
            CloseCompareFileToolStripMenuItem.Enabled = bCloseCompFileMenu
            ConverLangFileToolStripMenuItem.Enabled = bConvertLangFileMenu
            ChangeIdToolStripMenuItem.Enabled = bChangeIdMenu
            IncrementVersionToolStripMenuItem.Enabled = bIncrementVersionMenu
            CloseToolStripMenuItem.Enabled = bCloseMenu
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the Find, Find Next and the three sort menu items from five positional flags.
    ''' </summary>
    Private Sub OtherMenuStatus(ByVal bFindMenu As Boolean, ByVal bFindNext As Boolean, ByVal bIdMenu As Boolean, ByVal bDateMenu As Boolean, ByVal bMessageMenu As Boolean)
        Try
            FindToolStripMenuItem.Enabled = bFindMenu
            FindNextToolStripMenuItem.Enabled = bFindNext
            IdToolStripMenuItem.Enabled = bIdMenu
            DateToolStripMenuItem.Enabled = bDateMenu
            MessageToolStripMenuItem.Enabled = bMessageMenu
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Enables or disables the First, Last, Previous and Next buttons together with one flag each.
    ''' </summary>
    Private Sub NavigationButtonStatus(ByVal bFirst As Boolean, ByVal bLast As Boolean, ByVal bPrevious As Boolean, ByVal bNext As Boolean)
        Try
            cmdFirst.Enabled = bFirst
            cmdLast.Enabled = bLast
            cmdPrevious.Enabled = bPrevious
            cmdNext.Enabled = bNext
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Opens an existing .lang file or starts a new one. An existing name is split into program and
    ''' language id, remembered in the fields, and passed to ReadFile. A name that does not exist
    ''' asks for a language id and uses the whole file name as the program id. In both cases a new
    ''' ClsLangMaint is created before the dialog is shown.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        Dim sFullPath As String
        Dim sPath As String
        Dim sLangId As String
        Dim sProgramId As String

        Try

            mobjLangMaint = New ClsLangMaint

            With OpenFileDialog1

                'KEY LIST CAPTION = OPEN LANGUAGE FILE

                .Filter = "Language files (*.lang)|*.lang"
                .FileName = ""
                .CheckFileExists = False
                .ShowDialog()
            End With

            If OpenFileDialog1.FileName <> "" Then

                ' The extension is compared in lower case, so .LANG and .Lang are accepted too.
                If LCase(System.IO.Path.GetExtension(OpenFileDialog1.FileName)) <> ".lang" Then
                    'KEY LIST CAPTION = FILE NAME IS NOT VALID.
                    MsgBox("File name is not valid.")
                    Exit Sub
                End If

                ' Dir returns an empty string when the file does not exist, which routes the
                ' choice to the new-file branch.
                If Dir(OpenFileDialog1.FileName) <> "" Then


                    sFullPath = OpenFileDialog1.FileName
                    sPath = Path.GetDirectoryName(sFullPath)


                    Dim file As String = Path.GetFileNameWithoutExtension(sFullPath)
                    sLangId = file.Substring(Len(file) - 3, 3)
                    sProgramId = file.Substring(0, Len(file) - 3)

                    msFullPath = sFullPath
                    msLangPath = sPath
                    msFilename = file
                    msLangId = sLangId
                    msProgramid = sProgramId

                    If mbColorSettings Then
                        mobjLangMaint.ColorSettings.ApplyColorSetting_ForGrid(grdLanguage)
                        mobjLangMaint.ColorSettings.ApplyColorSettings_ForReadOnlyColumn(grdLanguage)

                    End If

                    ReadFile(sProgramId, sLangId, sPath, False)
                Else
                    ' An empty or cancelled input box returns an empty string, so no new file is
                    ' started.
                    sLangId = InputBox("Enter Language Id.", "New Language File")
                    If Trim(sLangId) <> "" Then
                        sFullPath = OpenFileDialog1.FileName
                        sProgramId = Path.GetFileNameWithoutExtension(sFullPath)
                        sPath = Path.GetDirectoryName(sFullPath)

                        msFullPath = sFullPath
                        msProgramid = sProgramId
                        msLangPath = sPath

                        If mbColorSettings Then
                            mobjLangMaint.ColorSettings.ApplyColorSetting_ForGrid(grdLanguage)
                            mobjLangMaint.ColorSettings.ApplyColorSettings_ForReadOnlyColumn(grdLanguage)
                        End If

                        ReadFile(sProgramId, sLangId, sPath, True)
                        mobjLangMaint.mbCreateNewFile = True
                        ' The label is built by hand in the same "ID :path Version: n" shape that
                        ' Change Id and Increment Version parse. For program ABC, language ENG and
                        ' folder D, it reads "ABC :D\ABCENG.LANG Version: 1.01".
                        lblVersion.Text = UCase(sProgramId) + " :" + UCase(sPath) + "\" + UCase(sProgramId) + UCase(sLangId) + ".LANG Version: 1.01"
                        mobjLangMaint.mnVersionNo = 1.01
                    End If
                End If
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the open file. A file marked read-only on disk is refused before anything is
    ''' committed. Otherwise the current cell is moved one row away and back so the grid commits the
    ''' row being edited into the DataTable before SaveLangFile reads the row states. A pending ID
    ''' change is then written separately.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            If File.Exists(msFullPath) Then
                If (File.GetAttributes(msFullPath) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    'KEY LIST CAPTION = .LANG FILE IS READ ONLY. CAN NOT SAVE THE CHANGES.
                    MsgBox(msFilename + ".LANG File is read only. Can not save the changes.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
            End If

            'To save in the correct order for uncommited records
            If grdLanguage.CurrentCell.RowIndex = 0 Then
                ' On the first row there is no row above, so the cell moves down. On any other row
                ' it moves up, which makes SaveLangFile see the edited row as a finished change.
                grdLanguage.CurrentCell = grdLanguage.Rows(grdLanguage.CurrentCell.RowIndex + 1).Cells(grdLanguage.CurrentCell.ColumnIndex)
                SaveLangFile()
                grdLanguage.CurrentCell = grdLanguage.Rows(grdLanguage.CurrentCell.RowIndex - 1).Cells(grdLanguage.CurrentCell.ColumnIndex)
            Else
                grdLanguage.CurrentCell = grdLanguage.Rows(grdLanguage.CurrentCell.RowIndex - 1).Cells(grdLanguage.CurrentCell.ColumnIndex)
                SaveLangFile()
                grdLanguage.CurrentCell = grdLanguage.Rows(grdLanguage.CurrentCell.RowIndex + 1).Cells(grdLanguage.CurrentCell.ColumnIndex)
            End If

            If mbChangeId Then
                ' Written here because SaveLangFile writes only when rows were added or modified.
                mobjLangMaint.SaveLanguageFile()
                mbChangeId = False
            End If


        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the cells from the data source when a row edit is cancelled, so the grid drops the
    ''' typed text.
    ''' </summary>
    Private Sub grdLanguage_CancelRowEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.QuestionEventArgs) Handles grdLanguage.CancelRowEdit
        Try
            grdLanguage.RefreshEdit()
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every grid data error gets the same duplicate-message text. Handling the event stops the
    ''' grid from showing its own error dialog.
    ''' </summary>
    Private Sub grdLanguage_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdLanguage.DataError
        Try
            MsgBox("Message already entered hence removed.", MsgBoxStyle.OkOnly)
            'KEY LIST CAPTION = MESSAGE ALREADY ENTERED HENCE REMOVED.

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The new row's Id is set to RowCount, which already counts the new row itself. With five data
    ''' rows, RowCount is 6 and the new Id is 6, following Ids 1 to 5.
    ''' </summary>
    Private Sub grdLanguage_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grdLanguage.DefaultValuesNeeded
        Try
            With e.Row
                .Cells("Id").Value = grdLanguage.RowCount
            End With
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The grid reuses one editing TextBox for many cells, so the handlers are removed before they
    ''' are added to avoid firing twice. Clipboard shortcuts are switched off, and typed messages
    ''' are capped at 80 characters.
    ''' </summary>
    Private Sub grdLanguage_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdLanguage.EditingControlShowing
        Try
            If TypeOf e.Control Is TextBox Then
                With CType(e.Control, TextBox)
                    RemoveHandler .KeyPress, AddressOf txt_KeyPress
                    RemoveHandler .Leave, AddressOf txt_Leave
                    AddHandler .KeyPress, AddressOf txt_KeyPress
                    AddHandler .Leave, AddressOf txt_Leave
                    .ShortcutsEnabled = False
                    .MaxLength = 80
                End With
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks that typing happened, so txt_Leave knows to stamp the date, and recolors the edited
    ''' cell.
    ''' </summary>
    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        mbKeyPressed = True
        If mbColorSettings Then mobjLangMaint.ColorSettings.ApplyColor_ForGridCellValueChange(grdLanguage)
    End Sub

    ''' <summary>
    ''' Runs when the editing TextBox loses focus, and does nothing unless a key was pressed since
    ''' the last leave. Any typing marks the file as unsaved. Only typing in the Message column
    ''' stamps the row's Date and may run the spell check.
    ''' </summary>
    Private Sub txt_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If Not mbKeyPressed Then Exit Sub

            If mbKeyPressed Then
                mbSaveFile = False

                If grdLanguage.CurrentCell.ColumnIndex = 2 Then

                    ' The Date column is read-only in the table, so it is unlocked just long
                    ' enough for the grid to write the current time, then locked again.
                    mobjLangMaint.mFillDataTable.Columns(1).ReadOnly = False
                    grdLanguage.Item(1, grdLanguage.CurrentCell.RowIndex).Value = DateTime.Now
                    mobjLangMaint.mFillDataTable.Columns(1).ReadOnly = True

                    If mbSpellChecked Then

                        ' sender is declared as Object, so Text is read and written late-bound.
                        ' When SpellCheck returns True, the contents of msSpelling go back into
                        ' the editing box.
                        msSpelling = sender.Text
                        If mbSpellCheck Then
                            If mobjLangMaint.SpellCheck.SpellCheck(msSpelling) Then
                                sender.Text = msSpelling
                            End If
                        End If

                    End If

                End If

                If mbColorSettings Then
                    mobjLangMaint.ColorSettings.ApplyColorSettings_ForReadOnlyColumn(grdLanguage)

                End If

                mbKeyPressed = False
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for search text, prefilled with the last search, and selects the first row in display
    ''' order whose Message contains it, ignoring case. An empty or cancelled input changes nothing.
    ''' mlastRow is reset first, so a search with no match leaves it Nothing.
    ''' </summary>
    Private Sub FindToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindToolStripMenuItem.Click

        Dim sInputString As String
        Dim objgrdLanguage As DataGridViewRow
        Try

            sInputString = InputBox("Enter string to search for : ", "Find Message", msLastSearch)

            If sInputString = "" Then
                Exit Sub
            End If

            msLastSearch = sInputString
            mlastRow = Nothing

            For Each objgrdLanguage In grdLanguage.Rows
                With objgrdLanguage.Cells(2)
                    ' InStr returns 0 when the text is missing and the 1-based position otherwise,
                    ' and If treats any non-zero value as True.
                    If InStr(LCase(.Value), LCase(sInputString)) Then
                        ' The match is scrolled to the top of the view before it is selected.
                        grdLanguage.FirstDisplayedScrollingRowIndex = objgrdLanguage.Index
                        grdLanguage.Refresh()
                        objgrdLanguage.Selected = True
                        mlastRow = objgrdLanguage
                        mbLastRowSelected = True
                        Exit For
                    End If
                End With
            Next


        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Toggles the Id sort. The direction depends on the grid's current SortOrder whatever column
    ''' it applies to, so if Date is sorted ascending, this sorts Id descending.
    ''' </summary>
    Private Sub IdToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IdToolStripMenuItem.Click
        Try


            If grdLanguage.Rows.Count > 0 Then
                If grdLanguage.SortOrder = SortOrder.Ascending Then
                    grdLanguage.Sort(grdLanguage.Columns(miID), System.ComponentModel.ListSortDirection.Descending)
                Else
                    grdLanguage.Sort(grdLanguage.Columns(miID), System.ComponentModel.ListSortDirection.Ascending)
                End If
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Same toggle as the Id sort, applied to the Date column.
    ''' </summary>
    Private Sub DateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateToolStripMenuItem.Click
        Try
            If grdLanguage.Rows.Count > 0 Then
                If grdLanguage.SortOrder = SortOrder.Ascending Then
                    grdLanguage.Sort(grdLanguage.Columns(miDate), System.ComponentModel.ListSortDirection.Descending)
                Else
                    grdLanguage.Sort(grdLanguage.Columns(miDate), System.ComponentModel.ListSortDirection.Ascending)
                End If
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle as the Id sort, applied to the Message column.
    ''' </summary>
    Private Sub MessageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MessageToolStripMenuItem.Click
        Try
            If grdLanguage.Rows.Count > 0 Then
                If grdLanguage.SortOrder = SortOrder.Ascending Then
                    grdLanguage.Sort(grdLanguage.Columns(miMessage), System.ComponentModel.ListSortDirection.Descending)
                Else
                    grdLanguage.Sort(grdLanguage.Columns(miMessage), System.ComponentModel.ListSortDirection.Ascending)
                End If
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the last search. After First was pressed, it takes the first match from the top and
    ''' clears mbGoToFirst. Otherwise it takes the first row in display order whose Message matches
    ''' and whose Id is greater than mlastRow's Id. That moves forward by Id even when the grid is
    ''' sorted by another column.
    ''' </summary>
    Private Sub FindNextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNextToolStripMenuItem.Click
        Dim objgrdLanguage As DataGridViewRow
        Try

            If msLastSearch <> "" Then

                For Each objgrdLanguage In grdLanguage.Rows
                    If mbGoToFirst Then
                        mlastRow = Nothing
                        With objgrdLanguage.Cells(2)
                            If InStr(LCase(.Value), LCase(msLastSearch)) Then
                                grdLanguage.FirstDisplayedScrollingRowIndex = objgrdLanguage.Index
                                grdLanguage.Refresh()
                                objgrdLanguage.Selected = True
                                mlastRow = objgrdLanguage
                                mbLastRowSelected = True
                                mbGoToFirst = False
                                Exit For
                            End If
                        End With
                    Else
                        With objgrdLanguage.Cells(2)
                            ' mlastRow is read here, so calling this with no earlier match raises
                            ' an exception that moException handles.
                            If InStr(LCase(.Value), LCase(msLastSearch)) And (objgrdLanguage.Cells(miID).Value > mlastRow.Cells(miID).Value) Then
                                grdLanguage.FirstDisplayedScrollingRowIndex = objgrdLanguage.Index
                                grdLanguage.Refresh()
                                objgrdLanguage.Selected = True
                                mlastRow = objgrdLanguage
                                mbLastRowSelected = True
                                Exit For
                            End If
                        End With
                    End If
                Next
            End If


        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the open file, prompting first if rows are pending. With mbSaveFile set it resets
    ''' straight away. Otherwise the current row is committed by moving the cell, as in Save, and
    ''' pending Added or Modified rows lead to a Yes/No/Cancel prompt. Yes keeps the file open when
    ''' the save fails, No discards by unbinding, and Cancel does nothing. The two branches differ
    ''' only in which way the cell moves.
    ''' </summary>
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        'KEY LIST CAPTION = Language Editor 
        'KEY LIST CAPTION = Do you want to save changes ?

        Dim dtAdded As DataTable
        Dim dtChanged As DataTable
        Dim iRetValue As Integer

        Try
            If mbSaveFile Then
                Call On_FileClosing()
                Exit Sub
            End If


            'To save the uncommited record in the correct order
            If grdLanguage.CurrentCell.RowIndex = 0 Then
                grdLanguage.CurrentCell = grdLanguage.Rows(grdLanguage.CurrentCell.RowIndex + 1).Cells(grdLanguage.CurrentCell.ColumnIndex)

                If mobjLangMaint.mFillDataTable Is Nothing Then
                    Exit Sub
                End If

                dtAdded = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Added)
                dtChanged = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Modified)

                If (Not dtAdded Is Nothing) Or (Not dtChanged Is Nothing) Then
                    iRetValue = MsgBox("Do you want to save changes ?", MsgBoxStyle.YesNoCancel, "Language Editor")

                    If iRetValue = MsgBoxResult.Yes Then
                        Call SaveLangFile()
                        ' SaveLangFile leaves mbSaveFile False on failure, so the file stays open
                        ' with its edits.
                        If Not mbSaveFile Then Exit Sub 'To save the language data added to the dt
                        Call On_FileClosing()

                    ElseIf iRetValue = MsgBoxResult.Cancel Then
                        Exit Sub
                    Else
                        Call On_FileClosing()
                    End If

                Else
                    Call On_FileClosing()
                End If
            Else
                grdLanguage.CurrentCell = grdLanguage.Rows(grdLanguage.CurrentCell.RowIndex - 1).Cells(grdLanguage.CurrentCell.ColumnIndex)

                If mobjLangMaint.mFillDataTable Is Nothing Then
                    Exit Sub
                End If

                dtAdded = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Added)
                dtChanged = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Modified)

                If (Not dtAdded Is Nothing) Or (Not dtChanged Is Nothing) Then
                    iRetValue = MsgBox("Do you want to save changes ?", MsgBoxStyle.YesNoCancel, "Language Editor")

                    If iRetValue = MsgBoxResult.Yes Then
                        Call SaveLangFile()
                        If Not mbSaveFile Then Exit Sub 'To save the language data added to the dt
                        Call On_FileClosing()

                    ElseIf iRetValue = MsgBoxResult.Cancel Then
                        Exit Sub
                    Else
                        Call On_FileClosing()
                    End If

                Else
                    Call On_FileClosing()
                End If
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the no-file state. Spell checking starts off, the menus allow only Open and
    ''' Convert, the title shows the application version, and the saved font is applied. It also
    ''' records whether ClsLangMaint supplies color and spell-check objects.
    ''' </summary>
    Private Sub frmLangMaint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ffsysFont As Font

        Try

            ' CheckOnClick makes the item flip its own Checked state, which the Click handler then
            ' copies into mbSpellChecked.
            SpellCheckToolStripMenuItem.CheckOnClick = True
            SpellCheckToolStripMenuItem.Checked = False

            If Not SpellCheckToolStripMenuItem.Checked Then
                mbSpellChecked = False
            Else
                mbSpellChecked = True
            End If


            FileMenuStatus(True, False, False, False, True, False, False, False)
            OtherMenuStatus(False, False, False, False, False)
            NavigationButtonStatus(False, False, False, False)

            Call SetToolTip()

            'KEY LIST CAPTION = Language Editor     Version:
            msProductVersion = Application.ProductVersion
            Me.Text = "Language Editor     Version: " + msProductVersion

            mobjLangMaint = New ClsLangMaint

            ' The saved font setting is what the Font menu stores, so a chosen font carries over
            ' to the next run.
            ffsysFont = My.Settings.FontSetting
            MenuStrip1.Font = ffsysFont
            grdLanguage.Font = ffsysFont
            lblVersion.Font = ffsysFont
            ' Mono's grid keeps the cell font it was made with, and its menu strip keeps its size.
            grdLanguage.DefaultCellStyle.Font = ffsysFont
            MenuStrip1.Size = MenuStrip1.GetPreferredSize(Size.Empty)

            lblVersion.Width = grdLanguage.Width
            mbKeyPressed = False

            ' Color handling everywhere else checks this flag instead of testing ColorSettings for
            ' Nothing again.
            If Not mobjLangMaint.ColorSettings Is Nothing Then
                mbColorSettings = True
            Else
                mbColorSettings = False
            End If

            If Not mobjLangMaint.SpellCheck Is Nothing Then
                mbSpellCheck = True
            Else
                mbSpellCheck = False
            End If


        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try


    End Sub
    ''' <summary>
    ''' Shows a font dialog seeded with the saved font. OK applies the chosen font to the same
    ''' controls as at load, resizes the menu strip, and saves the setting at once.
    ''' </summary>
    Private Sub FontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontToolStripMenuItem.Click

        Try
            Dim odlgFontDialog As New FontDialog
            odlgFontDialog.Font = My.Settings.FontSetting
            If odlgFontDialog.ShowDialog = DialogResult.OK Then
                MenuStrip1.Font = odlgFontDialog.Font
                grdLanguage.Font = odlgFontDialog.Font
                lblVersion.Font = odlgFontDialog.Font
                grdLanguage.DefaultCellStyle.Font = odlgFontDialog.Font
                MenuStrip1.Size = MenuStrip1.GetPreferredSize(Size.Empty)
                My.Settings.FontSetting = odlgFontDialog.Font
                My.Settings.Save()


            End If
            odlgFontDialog = Nothing
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Selects the last data row. The grid's final row is the placeholder for new entries, so the
    ''' target is Count - 2; with ten rows that is index 8. Nothing happens with fewer than two data
    ''' rows.
    ''' </summary>
    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click
        Try

            If grdLanguage.Rows.Count > 2 Then

                Dim iIndex As Integer = grdLanguage.Rows.Count - 2


                grdLanguage.FirstDisplayedScrollingRowIndex = grdLanguage.Rows(iIndex).Index
                grdLanguage.Refresh()

                ' Setting CurrentCell also scrolls that cell into view and ends any edit on the
                ' previous row.
                grdLanguage.CurrentCell = grdLanguage.Rows(iIndex).Cells(2)
                grdLanguage.Rows(iIndex).Selected = True

            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Selects the first row and sets mbGoToFirst, so the next Find Next starts again from the top.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirst.Click
        Try

            If grdLanguage.Rows.Count > 0 Then
                Dim iIndex As Integer = 0
                grdLanguage.FirstDisplayedScrollingRowIndex = grdLanguage.Rows(iIndex).Index
                grdLanguage.Refresh()

                grdLanguage.CurrentCell = grdLanguage.Rows(iIndex).Cells(2)
                grdLanguage.Rows(iIndex).Selected = True
                mbGoToFirst = True


            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves down one row, starting from the last search match if one is pending or else from the
    ''' current cell. It stops before the new-entry placeholder: with six rows and the current row
    ''' at 4, the target is 5, which equals Count - 1, so nothing moves.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim iIndex As Integer

        Try
            iIndex = 0

            If mbLastRowSelected Then
                iIndex = mlastRow.Index
                mbLastRowSelected = False
            Else
                iIndex = grdLanguage.CurrentCell.RowIndex
            End If


            If grdLanguage.Rows.Count > 2 Then
                iIndex = iIndex + 1
                If iIndex = (grdLanguage.Rows.Count - 1) Then
                    Exit Sub
                End If


                grdLanguage.Refresh()

                grdLanguage.CurrentCell = grdLanguage.Rows(iIndex).Cells(2)
                grdLanguage.Rows(iIndex).Selected = True
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves up one row from the last search match or the current cell, and stops once the target
    ''' would be -1.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Try
            Dim iIndex As Integer

            iIndex = 0

            If mbLastRowSelected Then
                iIndex = mlastRow.Index
                mbLastRowSelected = False
            Else
                iIndex = grdLanguage.CurrentCell.RowIndex
            End If


            If grdLanguage.Rows.Count > 0 Then
                iIndex = iIndex - 1
                If iIndex = -1 Then
                    Exit Sub
                End If

                grdLanguage.Refresh()

                grdLanguage.CurrentCell = grdLanguage.Rows(iIndex).Cells(2)
                grdLanguage.Rows(iIndex).Selected = True
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores an upper-cased, trimmed file ID in mobjLangMaint and puts it at the front of the
    ''' version label; empty input is ignored. The text kept starts one character before the colon.
    ''' For "ABC :D\ABCENG.LANG", the colon is at 5, so Mid from 4 keeps " :D\ABCENG.LANG", and ID
    ''' XYZ gives "XYZ :D\ABCENG.LANG".
    ''' </summary>
    Private Sub mnuChangeId_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChangeIdToolStripMenuItem.Click
        Dim iIndex As Integer
        Dim sId As String

        Try
            sId = InputBox("Enter Language File ID.")
            sId = UCase(Trim(sId))

            If Len(sId) > 0 Then
                mobjLangMaint.msLangFileID = sId

                iIndex = InStr(1, lblVersion.Text, ":", CompareMethod.Text)

                If iIndex <> 0 Then
                    lblVersion.Text = sId + Mid(lblVersion.Text, iIndex - 1)
                    ' mbChangeId is set only when the label has a colon, so only then does Save
                    ' write the file for the ID change alone.
                    mbChangeId = True
                End If

            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises the version by 0.01 and writes the file at once, without waiting for Save. The label
    ''' is rewritten from its "Version: " marker. InStr gives the 1-based start of the
    ''' nine-character marker, so keeping iIndex + 8 characters ends just after its space; in "X
    ''' Version: 1.01" the marker starts at 3, and 11 characters are kept before the new number.
    ''' </summary>
    Private Sub mnuIncVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncrementVersionToolStripMenuItem.Click
        Dim iIndex As Integer

        Try
            mobjLangMaint.mnVersionNo = mobjLangMaint.mnVersionNo + 0.01
            mobjLangMaint.SaveLanguageFile()

            iIndex = InStr(1, lblVersion.Text, "Version: ", CompareMethod.Text)

            If iIndex <> 0 Then
                lblVersion.Text = Mid(lblVersion.Text, 1, iIndex + 8) + CStr(mobjLangMaint.mnVersionNo)
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a second .lang file into its own ClsLangMaint and shows its messages beside the open
    ''' ones in the Compare Message column. Rows are matched by position: compare message k goes
    ''' into table row k - 1, along with that message's Date. When the compare file has more
    ''' messages, blank rows with the next Ids are added first. For example, five open messages
    ''' against eight compared adds Ids 6, 7 and 8.
    ''' </summary>
    Private Sub OpenCompareFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenCompareFileToolStripMenuItem.Click
        Dim j As Integer
        Dim k As Integer
        Dim sFullPath As String
        Dim sPath As String
        Dim sLangId As String
        Dim sProgramId As String
        Dim objLangMaint As ClsLangMaint
        Dim drRow As DataRow
        Dim drAdded() As DataRow
        Dim drModified() As DataRow

        Try

            With OpenFileDialog1
                'KEY LIST CAPTION = OPEN LANGUAGE FILE
                .Filter = "Language iles (*.lang)|*.lang"
                .FileName = ""
                .CheckFileExists = False
                .ShowDialog()
            End With

            If OpenFileDialog1.FileName <> "" Then
                If Dir(OpenFileDialog1.FileName) <> "" Then
                    sFullPath = OpenFileDialog1.FileName
                    sPath = Path.GetDirectoryName(sFullPath)


                    Dim file As String = Path.GetFileNameWithoutExtension(sFullPath)
                    sLangId = file.Substring(Len(file) - 3, 3)
                    sProgramId = file.Substring(0, Len(file) - 3)

                    objLangMaint = New ClsLangMaint

                    objLangMaint.ProgramID = sProgramId
                    objLangMaint.LanguageID = sLangId
                    objLangMaint.LanguageFilePath = sPath

                    ' Date is unlocked because the compare file's dates are copied over the open
                    ' file's rows below.
                    mobjLangMaint.mFillDataTable.Columns(1).ReadOnly = False

                    If objLangMaint.LoadLanguageFileNewFormat Then
                        ' Rows the user had already added or edited are remembered before the
                        ' padding rows and copied data change their states.
                        drAdded = mobjLangMaint.mFillDataTable.Select("", "", DataViewRowState.Added)
                        drModified = mobjLangMaint.mFillDataTable.Select("", "", DataViewRowState.ModifiedCurrent)

                        If objLangMaint.MessageCount > mobjLangMaint.MessageCount Then
                            For j = 1 To CInt(objLangMaint.MessageCount - mobjLangMaint.MessageCount)
                                Try
                                    drRow = mobjLangMaint.mFillDataTable.NewRow()
                                    drRow("Id") = mobjLangMaint.MessageCount + 1
                                    mobjLangMaint.mFillDataTable.Rows.Add(drRow)
                                    ' AddLanguageId keeps mobjLangMaint's message count in step
                                    ' with the added rows, and the Id of the next padding row is
                                    ' computed from that count.
                                    mobjLangMaint.AddLanguageId()
                                Catch ex As Exception
                                    ' If adding the row throws, the catch gives it a placeholder
                                    ' message numbered by j and adds it again.
                                    drRow("Message") = "*** Duplicate message found hence Removed " + CStr(j)
                                    mobjLangMaint.mFillDataTable.Rows.Add(drRow)
                                End Try
                            Next
                        End If


                        For k = 1 To objLangMaint.MessageCount
                            drRow = mobjLangMaint.mFillDataTable.Rows(k - 1)
                            drRow("Date") = objLangMaint.Date(k)
                            drRow("Compare Message") = Trim("" + objLangMaint.Message(k))
                        Next

                        grdLanguage.Columns(miCompMessage).Visible = True
                        mobjLangMaint.mFillDataTable.Columns(1).ReadOnly = True
                        mobjLangMaint.mFillDataTable.Columns(miCompMessage).ReadOnly = True
                        grdLanguage.Columns(miCompMessage).ReadOnly = True
                        ' Accepting here keeps the copied compare data and padded rows from
                        ' counting as user edits in the save prompts. Rows the user added or
                        ' edited before stay pending.
                        mobjLangMaint.mFillDataTable.AcceptChanges()
                        ' SetAdded and SetModified work only on Unchanged rows, so these calls
                        ' must come after AcceptChanges. They put the user's own pending rows back
                        ' into their earlier states.
                        For Each drRow In drAdded
                            drRow.SetAdded()
                        Next
                        For Each drRow In drModified
                            drRow.SetModified()
                        Next
                        grdLanguage.DataSource = mobjLangMaint.mFillDataTable

                        grdLanguage.Refresh()
                    End If

                    ' Open Compare is turned off and Close Compare on while compare data is shown.
                    FileMenuStatus(False, True, False, True, True, True, True, True)
                    OtherMenuStatus(True, True, True, True, True)
                    NavigationButtonStatus(True, True, True, True)

                End If
            End If

        Catch ex As Exception
            ' Errors here are shown in a message box instead of going to moException.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Hides the compare column and unlocks its column in the table. The copied compare text stays
    ''' in the rows. Open Compare and Convert are re-enabled.
    ''' </summary>
    Private Sub CloseCompareFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseCompareFileToolStripMenuItem.Click
        Try
            grdLanguage.Columns(miCompMessage).Visible = False
            mobjLangMaint.mFillDataTable.Columns(3).ReadOnly = False
            FileMenuStatus(False, True, True, False, True, True, True, True)
            OtherMenuStatus(True, True, True, True, True)
            NavigationButtonStatus(True, True, True, True)

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which is where the save prompt happens.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' The item has already toggled its own Checked state by the time Click runs, so the flag
    ''' follows the new state.
    ''' </summary>
    Private Sub SpellCheckToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpellCheckToolStripMenuItem.Click
        Try
            If Not SpellCheckToolStripMenuItem.Checked Then
                mbSpellChecked = False
            Else
                mbSpellChecked = True
            End If


        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        'KEY LIST CAPTION = Language Editor. All Rights Reserved New Version.
        MsgBox("Language Editor. All Rights Reserved New Version.", MsgBoxStyle.Information, "Language Editor")

    End Sub
    
    Private Sub mnuConvert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConverLangFileToolStripMenuItem.Click
        Call OpenfileToConvert()

    End Sub

    Private Sub frmLangMaint_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            Me.Close()
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same commit-and-prompt sequence as the Close menu. Cancel, or a failed save, sets
    ''' e.Cancel so the form stays open with its edits.
    ''' </summary>
    Private Sub frmLangMaint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'KEY LIST CAPTION = Language Editor 
        'KEY LIST CAPTION = Do you want to save changes ?

        Dim dtAdded As DataTable
        Dim dtChanged As DataTable
        Dim iRetValue As Integer

        Try
            ' With nothing pending, or no file open, the form closes without committing the
            ' current row or prompting.
            If mbSaveFile Or grdLanguage.CurrentCell Is Nothing Then
                Call On_FormClosing()
                Exit Sub
            End If

            'To save the uncommited record in the correct order
            If grdLanguage.CurrentCell.RowIndex = 0 Then
                grdLanguage.CurrentCell = grdLanguage.Rows(grdLanguage.CurrentCell.RowIndex + 1).Cells(grdLanguage.CurrentCell.ColumnIndex)

                If mobjLangMaint.mFillDataTable Is Nothing Then
                    Exit Sub
                End If

                dtAdded = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Added)
                dtChanged = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Modified)

                If (Not dtAdded Is Nothing) Or (Not dtChanged Is Nothing) Then
                    iRetValue = MsgBox("Do you want to save changes ?", MsgBoxStyle.YesNoCancel, "Language Editor")

                    If iRetValue = MsgBoxResult.Yes Then
                        Call SaveLangFile()
                        If Not mbSaveFile Then
                            e.Cancel = True
                            Exit Sub
                        End If

                        Call On_FormClosing()

                    ElseIf iRetValue = MsgBoxResult.Cancel Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        Call On_FormClosing()
                    End If

                Else
                    Call On_FormClosing()
                End If
            Else
                grdLanguage.CurrentCell = grdLanguage.Rows(grdLanguage.CurrentCell.RowIndex - 1).Cells(grdLanguage.CurrentCell.ColumnIndex)

                If mobjLangMaint.mFillDataTable Is Nothing Then
                    Exit Sub
                End If

                dtAdded = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Added)
                dtChanged = mobjLangMaint.mFillDataTable.GetChanges(DataRowState.Modified)

                If (Not dtAdded Is Nothing) Or (Not dtChanged Is Nothing) Then
                    iRetValue = MsgBox("Do you want to save changes ?", MsgBoxStyle.YesNoCancel, "Language Editor")

                    If iRetValue = MsgBoxResult.Yes Then
                        Call SaveLangFile()
                        If Not mbSaveFile Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        Call On_FormClosing()

                    ElseIf iRetValue = MsgBoxResult.Cancel Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        Call On_FormClosing()
                    End If

                Else
                    Call On_FormClosing()
                End If
            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Header clicks use the grid's own sorting. RowIndex -1 marks a header click, after which
    ''' colors are redone for the new row order and the read-only columns.
    ''' </summary>
    Private Sub grdLanguage_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdLanguage.ColumnHeaderMouseClick
        Try

            If mbColorSettings Then
                If e.RowIndex = -1 Then
                    mobjLangMaint.ColorSettings.ApplyColorSettings_AfterSortingColumn(grdLanguage, e.ColumnIndex)
                End If
            End If

            If mbColorSettings Then

                mobjLangMaint.ColorSettings.ApplyColorSettings_ForReadOnlyColumn(grdLanguage)

            End If

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the read-only column colors after any cell click.
    ''' </summary>
    Private Sub grdLanguage_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLanguage.CellClick
        If mbColorSettings Then

            mobjLangMaint.ColorSettings.ApplyColorSettings_ForReadOnlyColumn(grdLanguage)

        End If
    End Sub

    ''' <summary>
    ''' Fires both while the table is first bound and when a new row appears, so the read-only
    ''' colors cover every row.
    ''' </summary>
    Private Sub grdLanguage_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grdLanguage.RowsAdded
        If mbColorSettings Then
            mobjLangMaint.ColorSettings.ApplyColorSettings_ForReadOnlyColumn(grdLanguage)
        End If

    End Sub

    Private Sub MenuStrip1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStrip1.Click

    End Sub

#End Region


End Class
