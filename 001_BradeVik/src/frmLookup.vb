' Shows the first table of a caller-supplied DataSet in a grid, either as a pick list whose ticked
' rows come back through SelectedDataSet, or, when ShowAsView is set, as a browse view whose rows
' can be sent to a spreadsheet through cExcelClass. The caller sets the properties before showing
' the form, and the Load handler then builds everything through SetLookup: MenuStatus,
' ApplySelectedDataSet (which binds the table, appends a Boolean "Select" column and calls SetGrid
' or SetGridForView), SetGetLangString, the button visibility and the colours. Ticks live in that
' appended column, which is always the table's last column and is indexed by miSelect, and
' ReturnDataSet copies the ticked rows from it. In combobox mode the grid is built only after an
' entry is chosen: IndexChanged is raised first, then SetLookup rebuilds. Incremental search is
' handed to cSearch, which is given the form, the grid, the DataSet and the current sort column.
Imports BradeVik.cExcelClass

Public Class frmLookup

#Region "Common Properrties"

    ''' <summary>
    ''' Raised with the combobox index and text just before SetLookup rebuilds the grid, both when
    ''' the default entry is applied at load and when the user picks an entry, so a handler can
    ''' react before the rebind.
    ''' </summary>
    Public Event IndexChanged(ByVal iSelectedIndex As Integer, _
                                ByVal sSelectedText As String)
    ''' <summary>
    ''' Search helper shared by txtSearch and btnNext; ApplySelectedDataSet and grdLookup_CellClick
    ''' keep its dataset and sort column current.
    ''' </summary>
    Private mocSearch As New cSearch
    Private mocColorSetting As New cColorSetting

    Private msCaption As String
    Private mbAllowMultiSelect As Boolean

    ''' <summary>
    ''' Receives one table of ticked rows from ReturnDataSet; in view mode without selection,
    ''' btnAccept_Click points it at moDataSet itself instead.
    ''' </summary>
    Private moSelectedDataSet As New DataSet
    Private moDataSet As New DataSet
    Private msSql As String
    ''' <summary>
    ''' Table 0 of moDataSet, the same object as the caller's table, so the "Select" column appended
    ''' in ApplySelectedDataSet or SetGridForView is added to the caller's data as well.
    ''' </summary>
    Private moDataTable As New DataTable

    ''' <summary>
    ''' Index of the tick column, which is the last column of moDataTable after the append; SetGrid
    ''' sets it, and SetGridForView sets it only when ShowSelection is on.
    ''' </summary>
    Private miSelect As Integer
    ''' <summary>
    ''' Grid indexes of the first two visible data columns, taken from miVisibleColumns in
    ''' SetGetLangString and used only for the sort checkbox captions.
    ''' </summary>
    Private miCode As Integer
    Private miName As Integer


    Private mbSaveMenu As Boolean
    Private mbFilterMenu As Boolean
    Private mbArchiveMenu As Boolean
    Private mbHelpMenu As Boolean

#End Region

#Region "Combobox Properties"

    Private mbShowComboBox As Boolean
    Private moLookupComboBox As ComboBox

    Private mbComboBox_SetDefaultLookup As Boolean
    Private miComboBox_SetDefaultLookupIndex As Integer

#End Region

#Region "Search Properties"

    Private mbShowSearchMenu As Boolean

#End Region

#Region "Genral Properties"

    Private moFormIcon As Form

    ''' <summary>
    ''' Names written through the default indexer; the array always keeps one slot more than the
    ''' number of names stored, and the loops that read it stop at Length - 2 to skip that last
    ''' slot.
    ''' </summary>
    Dim msHiddenColumnName() As String
    ''' <summary>
    ''' Number of hidden names stored so far, which is also the highest index the indexer accepts.
    ''' </summary>
    Private miHiddenColIndex As Integer

    ''' <summary>
    ''' Grid indexes of the visible data columns in column order; sized from ColumnCount, which
    ''' counts the tick column, so it has one slot more than the visible data columns when nothing
    ''' else is hidden.
    ''' </summary>
    Private miVisibleColumns() As Integer

    Private msMessageTitle As String

    Private mbShowAsView As Boolean
    Private mbShowMainMenu As Boolean

    ''' <summary>
    ''' Used only in view mode, and only when nonzero, because the Load handler compares these with
    ''' Nothing, which for Single means 0.
    ''' </summary>
    Private mnFormHeight As Single
    Private mnFormWidth As Single

    ''' <summary>
    ''' Per-column header text and width supplied by the caller for view mode, indexed in the same
    ''' order as the table's columns.
    ''' </summary>
    Private Structure ColumnDetails
        Friend nColumnWidth As Single
        Friend sColumnName As String
    End Structure
    ''' <summary>
    ''' Resized to the column count of table 0 whenever DataSet is assigned, so DataSet must be set
    ''' before GridColumnWidth or GridColumnName, or those values are lost.
    ''' </summary>
    Private muaColumnsInfo() As ColumnDetails

    Private mbShowSelection As Boolean
    Private mnGridLength As Single

    Private msReportTitle As String
    Private msComapnyName As String
    ''' <summary>
    ''' Column last clicked outside the tick column, 0 by default; it drives the "Search in" label,
    ''' the column colouring and the sort column used for the export.
    ''' </summary>
    Private miSortColumnIndex As Integer

    Private moException As New cException

    Public Property MessageTitle As String
        Get
            Return msMessageTitle
        End Get
        Set(ByVal value As String)
            msMessageTitle = value
        End Set
    End Property

    Friend Property Caption As String
        Get
            Return msCaption
        End Get
        Set(value As String)
            msCaption = value
        End Set
    End Property

    Friend Property AllowMultiSelect As Boolean
        Get
            Return mbAllowMultiSelect
        End Get
        Set(value As Boolean)
            mbAllowMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Requires Tables(0) to exist. Every assignment discards earlier column details; for example,
    ''' a four-column table gives slots 0 to 3, all with width 0 and no name.
    ''' </summary>
    Friend Property DataSet As DataSet
        Get
            Return moDataSet
        End Get
        Set(value As DataSet)
            moDataSet = value
            ReDim muaColumnsInfo(moDataSet.Tables(0).Columns.Count - 1)
        End Set
    End Property

    Friend Property SaveMenu As Boolean
        Get
            Return mbSaveMenu
        End Get
        Set(value As Boolean)
            mbSaveMenu = value
        End Set
    End Property

    Friend Property FilterMenu As Boolean
        Get
            Return mbFilterMenu
        End Get
        Set(value As Boolean)
            mbFilterMenu = value
        End Set
    End Property

    Friend Property ArchiveMenu As Boolean
        Get
            Return mbArchiveMenu
        End Get
        Set(value As Boolean)
            mbArchiveMenu = value
        End Set
    End Property

    Friend Property HelpMenu As Boolean
        Get
            Return mbHelpMenu
        End Get
        Set(value As Boolean)
            mbHelpMenu = value
        End Set
    End Property

    Friend Property ShowComboBox As Boolean
        Get
            Return mbShowComboBox
        End Get
        Set(value As Boolean)
            mbShowComboBox = value
        End Set
    End Property

    Friend Property LookupComboBox As ComboBox
        Get
            Return moLookupComboBox
        End Get
        Set(value As ComboBox)
            moLookupComboBox = value
        End Set
    End Property

    Friend ReadOnly Property SelectedDataSet As DataSet
        Get
            Return moSelectedDataSet
        End Get
    End Property

    Friend Property ComboBox_SetDefaultLookup As Boolean
        Get
            Return mbComboBox_SetDefaultLookup
        End Get
        Set(value As Boolean)
            mbComboBox_SetDefaultLookup = value
        End Set
    End Property

    Friend Property ComboBox_SetDefaultLookupIndex As Integer
        Get
            Return miComboBox_SetDefaultLookupIndex
        End Get
        Set(value As Integer)
            miComboBox_SetDefaultLookupIndex = value
        End Set
    End Property

    Friend Property ShowSearchMenu As Boolean
        Get
            Return mbShowSearchMenu
        End Get
        Set(value As Boolean)
            mbShowSearchMenu = value
        End Set
    End Property


    Friend Property FormIcon As Form
        Get
            Return moFormIcon
        End Get
        Set(value As Form)
            moFormIcon = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts an index from 0 to the number of names already stored and silently ignores anything
    ''' else. Example: frm(0) = "Id" gives {"Id", Nothing} and a count of 1; frm(1) = "Code" then
    ''' gives {"Id", "Code", Nothing} and a count of 2. In lookup mode each name must be a grid
    ''' column name; in view mode it must be the renamed header.
    ''' </summary>
    Default WriteOnly Property HiddenColumnName(ByVal iHiddenColIndex As Integer) As String
        Set(ByVal value As String)
            If ValidateIndex(iHiddenColIndex) = True Then
                msHiddenColumnName(iHiddenColIndex) = value
                miHiddenColIndex += 1
                ReDim Preserve msHiddenColumnName(miHiddenColIndex)
            End If
        End Set
    End Property

    Public WriteOnly Property ShowAsView As Boolean
        Set(value As Boolean)
            mbShowAsView = value
        End Set
    End Property

    Public WriteOnly Property ShowMainMenu As Boolean
        Set(value As Boolean)
            mbShowMainMenu = value
        End Set
    End Property

    Public Property FormHeight As Single
        Get
            Return mnFormHeight
        End Get
        Set(value As Single)
            mnFormHeight = value
        End Set
    End Property

    Public Property FormWidth As Single
        Get
            Return mnFormWidth
        End Get
        Set(value As Single)
            mnFormWidth = value
        End Set
    End Property

    ''' <summary>
    ''' An out-of-range index makes the getter return 0 and the setter do nothing; the range check
    ''' reads moDataSet.Tables(0), so DataSet must already be set.
    ''' </summary>
    Public Property GridColumnWidth(iColumnIndex As Integer) As Single
        Get
            If ValidateColumnIndex(iColumnIndex) = True Then
                GridColumnWidth = muaColumnsInfo(iColumnIndex).nColumnWidth
            Else
            End If
        End Get
        Set(value As Single)
            If ValidateColumnIndex(iColumnIndex) = True Then
                muaColumnsInfo(iColumnIndex).nColumnWidth = value
            Else
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same index rule as GridColumnWidth, with Nothing returned on a bad index; in view mode
    ''' SetGridForView renames the table column and the grid column to this value.
    ''' </summary>
    Public Property GridColumnName(iColumnIndex As Integer) As String
        Get
            If ValidateColumnIndex(iColumnIndex) = True Then
                GridColumnName = muaColumnsInfo(iColumnIndex).sColumnName
            Else
            End If
        End Get
        Set(value As String)
            If ValidateColumnIndex(iColumnIndex) = True Then
                muaColumnsInfo(iColumnIndex).sColumnName = value
            Else
            End If
        End Set
    End Property

    Public Property ShowSelection As Boolean
        Get
            Return mbShowSelection
        End Get
        Set(value As Boolean)
            mbShowSelection = value
        End Set
    End Property

    Public WriteOnly Property ExcelReportTitle As String
        Set(value As String)
            msReportTitle = value
        End Set
    End Property

    Public WriteOnly Property CompanayName As String
        Set(value As String)
            msComapnyName = value
        End Set
    End Property

#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Starts with a single empty slot, so the hidden-column loops (0 to Length - 2) run zero
        ' times when no names are given.
        ReDim msHiddenColumnName(0)
        msHiddenColumnName(0) = ""
        ' The form's own icon is the default, so SetLookup can copy FormIcon.Icon even when the
        ' caller sets no icon.
        moFormIcon = Me
        ReDim muaColumnsInfo(0)
    End Sub

    ''' <summary>
    ''' Setting up the lookup.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLookup()
        Try
            ' cSearch is wired to the form and the grid only when the search controls are shown.
            If mbShowSearchMenu = True Then
                mocSearch.SourceForm = Me
                mocSearch.SourceGrid = grdLookup
            End If

            ' Order matters: MenuStatus fills the combobox and sets control visibility,
            ' ApplySelectedDataSet binds the grid and fills miVisibleColumns through SetGrid and
            ' SetColWidth, and only after that can SetGetLangString read those indexes.
            MenuStatus()
            ApplySelectedDataSet()

            SetGetLangString()

            SetClearButtons_OnAllowMultiSelect()

            ' Colours are applied after binding because they work on the grid's generated columns.
            mocColorSetting.ApplyColorSetting_ForGrid(grdLookup)
            mocColorSetting.ApplyColorSettings_ForReadOnlyColumn(grdLookup)

            Me.Icon = FormIcon.Icon
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Visibility of the selectall and clearall button
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetClearButtons_OnAllowMultiSelect()
        Try
            ' The select-all and clear-all buttons are shown only for multi-select lookups.
            If mbAllowMultiSelect = False Then
                btnSelectAll.Visible = False
                btnClearAll.Visible = False
            Else
                btnSelectAll.Visible = True
                btnClearAll.Visible = True
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Applies datasource to the grid.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplySelectedDataSet()
        Dim miCount As Integer
        Dim objCol As New DataColumn
        Try
            ' With no DataSet the grid is unbound, and the "Dataset not set." message appears only
            ' in combobox mode.
            If moDataSet IsNot Nothing Then
                With mocSearch
                    .SourceDataSet = moDataSet
                End With
                moDataTable = moDataSet.Tables(0)
            Else
                moDataTable = Nothing
                grdLookup.DataSource = Nothing
                If mbShowComboBox = True Then
                    MsgBox("Dataset not set.", , msMessageTitle)
                End If
            End If
            If moDataTable IsNot Nothing Then

                Me.Text = msCaption

                With grdLookup

                    .DataSource = moDataTable
                    ' The grid's MultiSelect is left off here; SetGrid turns it on later for
                    ' multi-select lookups, after its initial cell selection.
                    If mbAllowMultiSelect = False Then
                        .MultiSelect = mbAllowMultiSelect
                    Else
                        .MultiSelect = False
                    End If

                End With

            End If
            ' In lookup mode a Boolean "Select" column with default False is always appended, and
            ' the table is then bound again so the grid creates a column for it; view mode leaves
            ' the column to SetGridForView.
            If mbShowAsView = False Then
                'Appending the column to the DataTable.
                With objCol
                    .ColumnName = "Select"
                    .DataType = Type.GetType("System.Boolean")
                    .DefaultValue = False
                End With
                moDataTable.Columns.Add(objCol)
                ' Binding again shows the new column on Mono, whose grid misses columns added later.
                grdLookup.DataSource = Nothing
                grdLookup.DataSource = moDataTable
                SetGrid()
            Else
                SetGridForView()
            End If
            ' The search starts on the first visible column by collection index, not by display
            ' index, so the tick column (last in the collection) is reached only if every data
            ' column is hidden. Example: if column 0 is hidden and column 1 is visible, search
            ' uses column 1's table name.
            For miCount = 0 To grdLookup.Columns.Count - 1
                If grdLookup.Columns(miCount).Visible = True Then
                    mocSearch.SourceSortedColumn = moDataTable.Columns(miCount).ColumnName
                    mocSearch.SourceSortedColumnIndex = miCount
                    Exit For
                End If
            Next
            Exit Sub
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets columns width and headers.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetGrid()
        Dim miCount As Integer
        Try
            ' The appended tick column is the table's last column, so its index equals the column
            ' count minus 1.
            miSelect = moDataTable.Columns.Count - 1
            With grdLookup
                If .DataSource IsNot Nothing Then
                    ' Under AutoSize .NET ignores this height; Mono would apply it and hide the headers.
                    If .ColumnHeadersHeightSizeMode <> DataGridViewColumnHeadersHeightSizeMode.AutoSize Then .ColumnHeadersHeight = 5

                    ' DisplayIndex moves the tick column to the far left on screen while its
                    ' collection index stays last, so every loop over data columns can run from 0
                    ' to Count - 2.
                    .Columns(miSelect).DisplayIndex = 0
                    ' Every data column is read-only, leaving the checkbox as the only editable
                    ' cell.
                    For miCount = 0 To grdLookup.Columns.Count - 2
                        .Columns(miCount).ReadOnly = True
                    Next

                    .Columns(miSelect).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                    ' Stops at Length - 2 to skip the trailing empty slot of the hidden-name
                    ' array; each name is looked up as a grid column name.
                    For miCount = 0 To msHiddenColumnName.Length - 2

                        If msHiddenColumnName(miCount).Trim <> "" Then
                            .Columns(msHiddenColumnName(miCount)).Visible = False
                        End If
                    Next
                    'Setting Col width/ Visible/Invisible
                    SetColWidth()

                    .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                    ' Puts the current cell on the first row's checkbox, which requires at least
                    ' one row.
                    .Item(miSelect, 0).Selected = True
                    .SelectionMode = DataGridViewSelectionMode.CellSelect
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToResizeRows = False
                    .AllowUserToResizeColumns = True

                    .RowHeadersVisible = False

                    ' miVisibleColumns has one slot more than the visible data columns, so a
                    ' length of 2 means only one visible data column and nothing to choose
                    ' between. Example: Code and Name with nothing hidden give ColumnCount 3 and a
                    ' length of 3, so both boxes show for multi-select; hiding Name gives a length
                    ' of 2 and hides them.
                    If miVisibleColumns.Length = 2 Then
                        chkSortByCode.Visible = False
                        chkSortByName.Visible = False
                    Else
                        If mbAllowMultiSelect = False Then
                            chkSortByCode.Visible = False
                            chkSortByName.Visible = False
                        Else
                            chkSortByCode.Visible = True
                            chkSortByName.Visible = True
                            ' Sorting by the code column is preselected; the two checkboxes'
                            ' handlers keep at most one of them ticked.
                            chkSortByCode.Checked = True
                        End If
                    End If

                    mocColorSetting.ApplyColorSettings_AfterSortingColumn(grdLookup, 0)

                    ' Multi-select is turned on only after the initial cell selection, and then
                    ' cell (0, 0) is deselected so no data cell starts highlighted.
                    If mbAllowMultiSelect = True Then
                        .MultiSelect = mbAllowMultiSelect
                        .Item(0, 0).Selected = False
                    End If
                End If
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting Column width.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetColWidth()
        Dim miColWidth As Integer
        Dim miColCounter As Integer
        Dim miColToCheck As Integer
        Dim miColCount As Integer
        Try

            miColCount = 0
            ' Width left after subtracting twice the tick column's width is shared equally by the
            ' visible data columns. Example: a 600-pixel grid with a 50-pixel tick column leaves
            ' 500, so four visible columns get 125 each; the same width is also written to hidden
            ' columns.
            miColToCheck = grdLookup.Columns(miSelect).Width
            miColWidth = grdLookup.Width
            miColWidth = miColWidth - (miColToCheck * 2)

            ' Sized as column count minus hidden-name count, which counts the tick column, so the
            ' last slot stays 0 when every non-hidden data column is visible.
            ReDim miVisibleColumns(grdLookup.ColumnCount - (msHiddenColumnName.Length - 1) - 1)
            For miColCounter = 0 To grdLookup.Columns.Count - 2

                If grdLookup.Columns(miColCounter).Visible = True Then
                    miVisibleColumns(miColCount) = miColCounter
                    miColCount += 1
                End If
            Next
            ' Guards the division when every data column is hidden; the width then stays at the
            ' full remainder.
            If miColCount > 0 Then
                miColWidth = CInt(miColWidth / miColCount)
            End If
            For miColCounter = 0 To grdLookup.Columns.Count - 2

                grdLookup.Columns(miColCounter).Width = miColWidth

            Next
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting column width for the view.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetColWidthForView()
        Dim miColumnWidth As Integer
        Dim miCount As Integer
        Dim miCheckCount As Integer
        Dim miColCount As Integer
        Dim miSelectionColWidth As Integer
        Try
            mnGridLength = grdLookup.Width




            ReDim miVisibleColumns(grdLookup.ColumnCount - (msHiddenColumnName.Length - 1) - 1)
            If mbShowSelection = True Then

                miCheckCount = grdLookup.Columns.Count - 2

                miSelectionColWidth = grdLookup.Columns(miSelect).Width
                miColumnWidth = grdLookup.Width - miSelectionColWidth
            Else
                miCheckCount = grdLookup.Columns.Count - 1
                miColumnWidth = grdLookup.Width - grdLookup.RowHeadersWidth
            End If
            For miCount = 0 To miCheckCount


                If grdLookup.Columns(miCount).Visible = True Then
                    miVisibleColumns(miColCount) = miCount
                    miColCount += 1
                End If

            Next
            For miCount = 0 To miCheckCount
                If muaColumnsInfo(miCount).nColumnWidth <> 0 Then
                    grdLookup.Columns(miCount).Width = CInt((muaColumnsInfo(miCount).nColumnWidth * (mnGridLength / miColumnWidth)) + muaColumnsInfo(miCount).nColumnWidth)
                Else
                    grdLookup.Columns(miCount).Width = CInt((grdLookup.Columns(miCount).Width * (mnGridLength / miColumnWidth)) + grdLookup.Columns(miCount).Width)

                End If


            Next

        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Allows to set values for form level variables.' 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetGetLangString()
        Try
            ' Code and name are the first two visible data columns in collection order, whatever
            ' their actual content.
            miCode = miVisibleColumns(0)
            miName = miVisibleColumns(1)

            chkSortByCode.Text = "Sort selected items by " & " " & grdLookup.Columns(miCode).Name & " on accept"
            chkSortByName.Text = "Sort selected items by " & " " & grdLookup.Columns(miName).Name & " on accept"
            lblSearch.Text = "Search"
            lblSelectLookup.Text = "Select Lookup"

        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting Control hints.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetToolTip()
        ' A new ToolTip is built on each call; the Load handler calls this once. The Accept hint
        ' depends on view mode because the same button starts the spreadsheet export there.
        Dim toolTip1 As New ToolTip
        Try
            With toolTip1
                .SetToolTip(btnNext, "Search Next")

                .SetToolTip(btnSelectAll, "Select All")
                .SetToolTip(btnClearAll, "Clear All")
                If mbShowAsView Then
                    .SetToolTip(btnAccept, "Show Excel Report")
                Else
                    .SetToolTip(btnAccept, "Accept")
                End If
                .SetToolTip(btnCancel, "Close")

            End With

            ToolStripBtnSave.ToolTipText = "Save"
            ToolStripBtnOpen.ToolTipText = "Open"
            ToolStripBtnArchive.ToolTipText = "Archive"
            ToolStripBtnFilter.ToolTipText = "Filter"
            ToolStripBtnClearFilter.ToolTipText = "Clear Filter"
            ToolStripBtnHelp.ToolTipText = "Help"
            toolTip1 = Nothing

        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting toolstrip display. 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MenuStatus()
        Dim miCount As Integer
        Try
            ' The combobox copies the caller's LookupComboBox items only while its own list is
            ' empty, so SetLookup running again on each selection adds no duplicates;
            ' LookupComboBox must be set whenever ShowComboBox is on.
            cmbLookup.Visible = mbShowComboBox
            lblSelectLookup.Visible = mbShowComboBox
            ' Next stays disabled until txtSearch_TextChanged finds a first match.
            btnNext.Enabled = False
            If mbShowComboBox = True Then
                If cmbLookup.Items.Count = 0 Then
                    For miCount = 0 To moLookupComboBox.Items.Count - 1
                        cmbLookup.Items.Add(moLookupComboBox.Items(miCount))
                    Next
                End If
            End If
            ToolStripBtnSave.Visible = mbSaveMenu
            ' The Open button follows the SaveMenu flag, not a flag of its own.
            ToolStripBtnOpen.Visible = mbSaveMenu
            ToolStripBtnArchive.Visible = mbArchiveMenu
            ToolStripBtnFilter.Visible = mbFilterMenu
            ToolStripBtnClearFilter.Visible = mbFilterMenu
            ToolStripBtnHelp.Visible = mbHelpMenu
            lblSearch.Visible = mbShowSearchMenu
            txtSearch.Visible = mbShowSearchMenu
            btnNext.Visible = mbShowSearchMenu
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns dataset for each selected row.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReturnDataSet()
        Dim miRow As DataRow
        Dim miCol As Integer
        Dim miCurrentCol As Integer
        Dim muSelect() As DataRow
        Dim msExpr As String
        Dim objCol As DataColumn
        Dim miRowCount As Integer
        Dim dt As New DataTable
        Dim miColCount As Integer
        Try
            muSelect = Nothing
            ' The tick column is the last one, so the filter becomes, for a column named Select,
            ' [Select] = 'True', because concatenating True produces the text "True".
            miCurrentCol = moDataTable.Columns.Count - 1

            msExpr = moDataTable.Columns(miCurrentCol).ColumnName
            msExpr = "[" & msExpr & "] = " & "'" & True & "'"


            muSelect = moDataTable.Select(msExpr)

            ' An empty result adds no table at all; the message appears only in lookup mode, and
            ' in view mode ExportToExcel reports the empty selection instead.
            If muSelect.Length <> 0 Then
                ' Copies the schema of every column except the last (the tick column), keeping
                ' each data type and its null rule, so the returned table has the caller's columns
                ' only.
                For miCol = 0 To muSelect(0).ItemArray.Length - 2
                    objCol = New DataColumn
                    objCol.DataType = Type.GetType(moDataTable.Columns(miCol).DataType.ToString)
                    objCol.AllowDBNull = moDataTable.Columns(miCol).AllowDBNull
                    objCol.ColumnName = moDataTable.Columns(miCol).ColumnName
                    dt.Columns.Add(objCol)
                Next
                ' Values are copied by position into the new rows, in the order Select returned
                ' the matching rows.
                For miRowCount = 0 To muSelect.Length - 1
                    miRow = dt.NewRow
                    For miColCount = 0 To muSelect(miRowCount).ItemArray.Length - 2
                        miRow(miColCount) = muSelect(miRowCount)(miColCount)
                    Next

                    dt.Rows.Add(miRow)
                Next
                ' btnAccept_Click sorts Tables(0) of this DataSet, and ExportToExcel reads it.
                moSelectedDataSet.Tables.Add(dt)
            Else
                If mbShowAsView = False Then
                    MsgBox("Record must be selected. ", , msMessageTitle)
                End If


            End If

            Exit Sub
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles form closing event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmLookup_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' SelectedDataSet is not cleared here, so the caller can still read it after the form
            ' closes.
            moDataTable = Nothing
            moDataSet = Nothing
            moException = Nothing
            mocSearch = Nothing
            moFormIcon = Nothing
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    Private Sub frmLookup_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview, set in the Load handler, lets the form see Escape before the focused control
        ' does.
        If e.KeyCode = Keys.Escape Then
            e.Handled = True

            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Initial Settings for the form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmLookup_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            ' CancelButton also maps Escape to btnCancel, alongside the KeyDown handler.
            Me.CancelButton = btnCancel
            Me.StartPosition = FormStartPosition.CenterScreen

            If moFormIcon IsNot Nothing Then
                Me.Icon = moFormIcon.Icon
            End If

            Me.Text = msCaption
            Me.KeyPreview = True
            SetToolTip()

            ' In lookup mode Accept starts disabled and is enabled by the cell handlers once a box
            ' is ticked; the sort checkboxes and bulk buttons stay hidden until SetGrid and
            ' SetClearButtons_OnAllowMultiSelect decide.
            If mbShowAsView = False Then
                btnAccept.Enabled = False
                chkSortByCode.Visible = False
                chkSortByName.Visible = False

                btnClearAll.Visible = False
                btnSelectAll.Visible = False
                ' Runs before the default-index check because it fills cmbLookup, whose item count
                ' bounds that index.
                MenuStatus()
                ' Without a combobox the grid is built at once; with one, it waits until an entry
                ' is selected.
                If mbShowComboBox = False Then

                    SetLookup()
                Else
                    ' The toolstrip buttons stay hidden while no entry is chosen; the MenuStatus
                    ' call inside SetLookup applies the menu flags again afterwards.
                    ToolStripBtnSave.Visible = False
                    ToolStripBtnOpen.Visible = False
                    ToolStripBtnArchive.Visible = False
                    ToolStripBtnFilter.Visible = False
                    ToolStripBtnClearFilter.Visible = False
                    ToolStripBtnHelp.Visible = False

                    If mbComboBox_SetDefaultLookup Then
                        ' An out-of-range default index leaves the combobox unselected and the
                        ' grid unbuilt.
                        If miComboBox_SetDefaultLookupIndex < 0 Or miComboBox_SetDefaultLookupIndex >= cmbLookup.Items.Count Then
                        Else
                            ' The handler stays off while the index is set, so the entry loads once.
                            RemoveHandler cmbLookup.SelectedIndexChanged, AddressOf cmbLookup_SelectedIndexChanged
                            cmbLookup.SelectedIndex = miComboBox_SetDefaultLookupIndex
                            AddHandler cmbLookup.SelectedIndexChanged, AddressOf cmbLookup_SelectedIndexChanged
                            ' Because the handler was detached, the event and the rebuild are
                            ' triggered here by hand, exactly once.
                            RaiseEvent IndexChanged(cmbLookup.SelectedIndex, cmbLookup.Text)
                            SetLookup()
                        End If

                    End If
                End If
                StatusStrip1.Items("lblStatusLabel").Text = ""

            Else
                ' Nothing compared with a Single means 0, so a size is applied only when the
                ' caller set one.
                If mnFormHeight <> Nothing Then
                    Me.Height = CInt(mnFormHeight)
                End If
                If mnFormWidth <> Nothing Then
                    Me.Width = CInt(mnFormWidth)
                End If
                SetLookup()

                btnAccept.Image = imgIconList.Images("Excel.ico")

                cmbLookup.Visible = False
                lblSelectLookup.Visible = False
                chkSortByCode.Visible = False
                chkSortByName.Visible = False
                ' Without selection there is nothing to tick, so the bulk buttons are hidden and
                ' Accept, which exports, stays enabled; with selection, Accept waits for a tick.
                If mbShowSelection = False Then
                    btnClearAll.Visible = False
                    btnSelectAll.Visible = False

                Else
                    btnAccept.Enabled = False

                End If
                ToolStrip1.Visible = False


                ' moDataTable is set only when a DataSet was supplied, so view mode needs DataSet
                ' before showing.
                StatusStrip1.Items("lblStatusLabel").Text = moDataTable.Rows.Count & " Records found."

                mocColorSetting.ApplyColorSettings_AfterSortingColumn(grdLookup, miSortColumnIndex)


                'Left
                txtSearch.Left = txtSearch.Left + 75
                lblSearch.AutoSize = False
                btnNext.Left = btnNext.Left + 75

                'Top
                txtSearch.Top = txtSearch.Top - 10
                lblSearch.Top = txtSearch.Top
                btnNext.Top = txtSearch.Top

                'Location
                lblSearch.Text = "Search in " & grdLookup.Columns(miSortColumnIndex).HeaderText
                lblSearch.Width = lblSearch.Width + 50
                lblSearch.Height = lblSearch.Height + 25
                lblSearch.TextAlign = ContentAlignment.TopLeft

                ' Centres again because Height and Width may have changed after StartPosition
                ' applied.
                Me.CenterToScreen()
            End If


        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles cell click Event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub grdLookup_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLookup.CellClick
        Try


            ' Clicking any data cell makes its column the search column and the export sort
            ' column; clicks on the tick column leave both unchanged.
            If e.ColumnIndex <> miSelect Then

                mocSearch.SourceSortedColumn = grdLookup.Columns(e.ColumnIndex).HeaderText
                mocSearch.SourceSortedColumnIndex = e.ColumnIndex
                miSortColumnIndex = e.ColumnIndex

            End If
            If mbShowAsView = True Then
                If mbShowSelection = True And e.ColumnIndex <> miSelect Then

                    lblSearch.Text = "Search in " & grdLookup.Columns(miSortColumnIndex).HeaderText
                Else
                    lblSearch.Text = "Search in " & grdLookup.Columns(miSortColumnIndex).HeaderText
                End If
            End If


            Exit Sub
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles cell content click event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub grdLookup_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLookup.CellContentClick
        Dim miRow As Integer
        Dim miCount As Integer
        Dim miColCount As Integer
        Dim mbFalse As Boolean
        Try

            ' In single-select mode a click on the tick column clears every row whose committed
            ' Value is True, above and below the clicked row; the click's own new state is still
            ' pending in the cell's edited value, so a fresh tick on the clicked row survives.
            If mbAllowMultiSelect = False Then
                If e.ColumnIndex <> miSelect Then
                Else
                    For miColCount = 0 To grdLookup.RowCount - 1
                        If miColCount = e.RowIndex Then
                            For miRow = e.RowIndex + 1 To grdLookup.RowCount - 1
                                ' Cells of the view-mode tick column have no default and start as
                                ' DBNull, which cannot be compared with True, hence the check.
                                If grdLookup.Item(miSelect, miRow).Value IsNot DBNull.Value Then
                                    If grdLookup.Item(miSelect, miRow).Value = True Then
                                        grdLookup.Item(miSelect, miRow).Value = CheckState.Unchecked
                                    End If
                                End If
                            Next
                        End If
                        If grdLookup.Item(miSelect, miColCount).Value IsNot DBNull.Value Then
                            If grdLookup.Item(miSelect, miColCount).Value = True Then
                                grdLookup.Item(miSelect, miColCount).Value = CheckState.Unchecked
                            End If
                        End If

                    Next

                End If
            End If

            ' EditedFormattedValue is read rather than Value so that the tick just clicked, not
            ' yet committed, already counts. Accept is enabled when any row is ticked; in view
            ' mode without selection it is always enabled.
            If (mbShowAsView = True And mbShowSelection = True) Or mbShowAsView = False Then
                mbFalse = False

                For miCount = 0 To grdLookup.Rows.Count - 1
                    If grdLookup.Item(miSelect, miCount).EditedFormattedValue = True Then
                        mbFalse = True
                        Exit For
                    End If
                Next
                If mbFalse = True Then
                    btnAccept.Enabled = True
                Else
                    btnAccept.Enabled = False
                End If
            Else
                btnAccept.Enabled = True
            End If
            Exit Sub

        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles next button click.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        Try
            ' Moves to the next match; once SearchNext reports False, Next is disabled until the
            ' search text changes.
            mocSearch.GetNextRow()

            If mocSearch.SearchNext = False Then
                btnNext.Enabled = False
            End If

            Exit Sub
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles select all button click.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAll.Click
        Dim miCount As Integer
        Try
            ' Writes to the DataTable rather than the grid cells, so the ticks are committed at
            ' once and ReturnDataSet sees them; Refresh redraws the grid.
            For miCount = 0 To moDataTable.Rows.Count - 1
                moDataTable.Rows(miCount).Item(miSelect) = True
            Next
            ' An empty table leaves Accept as it was.
            If moDataTable.Rows.Count > 0 Then
                btnAccept.Enabled = True

            End If
            grdLookup.Refresh()
            Exit Sub
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles clear all button click.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClearAll_Click(sender As System.Object, e As System.EventArgs) Handles btnClearAll.Click
        Dim miCount As Integer
        Try

            ' Clears every tick in the table, so Accept is disabled unconditionally.
            For miCount = 0 To moDataTable.Rows.Count - 1
                moDataTable.Rows(miCount).Item(miSelect) = False
            Next
            btnAccept.Enabled = False
            grdLookup.Refresh()
            Exit Sub
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles text changed event of the search textbox and helps in performing incremental search.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtSearch_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSearch.TextChanged
        Dim msSearchText As String

        Try
            ' Next is re-enabled first, then disabled again if the new text gives no further
            ' match.
            If btnNext.Enabled = False Then
                btnNext.Enabled = True
            End If

            ' Surrounding spaces are trimmed, and each text change restarts the search from the
            ' first matching row.
            msSearchText = Trim(txtSearch.Text)
            mocSearch.GetFirstRow(msSearchText)

            If mocSearch.SearchNext = False Then
                btnNext.Enabled = False
            End If
            Exit Sub
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles cancel button click.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles accept button click.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAccept_Click(sender As System.Object, e As System.EventArgs) Handles btnAccept.Click
        Dim miRowCount As Integer
        Dim mbFalse As Boolean
        Try
            If mbShowAsView = False Then

                mbFalse = False
                ' Reads the committed Value, so a tick still being edited in the current cell is
                ' not counted here, unlike in the cell handlers.
                For miRowCount = 0 To grdLookup.RowCount - 1
                    If grdLookup.Item(miSelect, miRowCount).Value IsNot DBNull.Value Then


                        If grdLookup.Item(miSelect, miRowCount).Value = True Then
                            mbFalse = True
                            Exit For

                        End If
                    End If
                Next

                If mbFalse = True Then

                    ' ReturnDataSet adds the ticked rows as Tables(0) of SelectedDataSet before it
                    ' is sorted and the form closes.
                    ReturnDataSet()
                    If moSelectedDataSet IsNot Nothing Then
                        ' Sorting applies only when the checkboxes are shown, and it uses the
                        ' first or second column of the returned table; it sets DefaultView.Sort,
                        ' so a caller sees the order only through DefaultView.
                        If chkSortByCode.Visible = True And chkSortByName.Visible = True Then
                            If chkSortByCode.Checked = True Then
                                moSelectedDataSet.Tables(0).DefaultView.Sort = moSelectedDataSet.Tables(0).Columns(0).ColumnName
                            ElseIf chkSortByName.Checked = True Then
                                moSelectedDataSet.Tables(0).DefaultView.Sort = moSelectedDataSet.Tables(0).Columns(1).ColumnName
                            End If

                        End If


                        Me.Close()
                    End If
                Else


                    MsgBox("Row/s not selected.", , msMessageTitle)

                End If

            Else
                ' With selection, a fresh DataSet is built from the ticked rows; without it, the
                ' whole source DataSet is exported.
                If mbShowSelection = True Then
                    moSelectedDataSet = New DataSet
                    mbFalse = True
                    ReturnDataSet()
                Else
                    moSelectedDataSet = moDataSet
                End If
                ExportToExcel()


            End If


        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    Private Sub grdLookup_CellContentDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLookup.CellContentDoubleClick
        Dim miCount As Integer
        Dim mbFalse As Boolean
        ' Recomputes the Accept state exactly as grdLookup_CellContentClick does, because a double
        ' click on a checkbox also changes its pending state.
        If (mbShowAsView = True And mbShowSelection = True) Or mbShowAsView = False Then
            mbFalse = False
            For miCount = 0 To grdLookup.Rows.Count - 1
                If grdLookup.Item(miSelect, miCount).EditedFormattedValue = True Then
                    mbFalse = True
                    Exit For
                End If
            Next
            If mbFalse = True Then
                btnAccept.Enabled = True
            Else
                btnAccept.Enabled = False
            End If
        Else
            btnAccept.Enabled = True
        End If

    End Sub

#Region "Handles ColumnSorting Events"

    Private Sub grdLookup_ColumnHeaderMouseClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdLookup.ColumnHeaderMouseClick
        Try


            ' The colouring follows the column the grid has just sorted; in view mode the label
            ' names the clicked column.
            mocColorSetting.ApplyColorSettings_AfterSortingColumn(grdLookup, grdLookup.SortedColumn.Index)
            mocColorSetting.ApplyColorSettings_ForReadOnlyColumn(grdLookup)

            If mbShowAsView = True Then
                lblSearch.Text = "Search in " & grdLookup.Columns(e.ColumnIndex).HeaderText

            End If


        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    Private Sub grdLookup_ColumnSortModeChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grdLookup.ColumnSortModeChanged

        Try

            ' Re-applies the sort colouring for whatever column the grid reports as sorted.
            mocColorSetting.ApplyColorSettings_AfterSortingColumn(grdLookup, grdLookup.SortedColumn.Index)


        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Handles form resize event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmLookup_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize

        Try
            ' Only lookup mode re-splits the widths evenly; view mode keeps the widths from
            ' SetGridForView.
            If mbShowAsView = False Then
                SetColWidth()
            Else
            End If

        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

#Region "HandleCheckedEvents"

    Private Sub chkSortByCode_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkSortByCode.CheckedChanged

        Try
            ' Ticking one sort box clears the other, while unticking both is allowed, so Accept
            ' then applies no sort.
            If chkSortByCode.Checked = True Then
                If chkSortByName.Checked = True Then
                    chkSortByName.Checked = False
                End If
            End If

        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    Private Sub chkSortByName_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkSortByName.CheckedChanged
        Try

            If chkSortByName.Checked = True Then
                If chkSortByCode.Checked = True Then
                    chkSortByCode.Checked = False
                End If
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Handles toolstrip events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStripBtnFilter_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripBtnFilter.Click

    End Sub

    ''' <summary>
    ''' Handles combobox selection change event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbLookup_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbLookup.SelectedIndexChanged
        Try
            ' The event is raised before SetLookup so that a handler can swap DataSet or other
            ' settings first.
            If mbShowComboBox = True Then
                RaiseEvent IndexChanged(cmbLookup.SelectedIndex, cmbLookup.Text)
                SetLookup()
            End If
        Catch ex As Exception
            moException.HandleException(ex)

        End Try
    End Sub

    Private Function ValidateIndex(ByVal iHiddenColIndex As Integer) As Boolean
        Try
            ValidateIndex = True
            ' The upper bound is the stored count itself, which is the index of the trailing empty
            ' slot. Example: with two names stored, indexes 0, 1 and 2 pass, and 2 appends a third
            ' name.
            If iHiddenColIndex < 0 Or iHiddenColIndex > miHiddenColIndex Then
                ValidateIndex = False
            End If
        Catch ex As Exception
            ValidateIndex = True
            moException.HandleException(ex)
        Finally

        End Try
    End Function

    Private Function ValidateColumnIndex(ByVal iColIndex As Integer) As Boolean
        Try
            ValidateColumnIndex = True

            ' Valid indexes run from 0 to the column count of table 0 minus 1; with no DataSet the
            ' access throws and the catch returns False.
            If iColIndex < 0 Or iColIndex >= moDataSet.Tables(0).Columns.Count Then
                ValidateColumnIndex = False
            End If
        Catch ex As Exception
            ValidateColumnIndex = False
            moException.HandleException(ex)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Puts value in the select columns.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetGridForView()
        Dim miCount As Integer

        Dim objCol As DataColumn
        Try
            ' The view-mode tick column gets no default value, so its cells start as DBNull until
            ' ticked or set by btnSelectAll.
            If mbShowSelection = True Then
                objCol = New DataColumn
                With objCol
                    .ColumnName = "Select"
                    .DataType = Type.GetType("System.Boolean")
                End With
                moDataTable.Columns.Add(objCol)
                grdLookup.DataSource = Nothing
                grdLookup.DataSource = moDataTable
                ' Set only here in view mode, so without selection miSelect keeps whatever value
                ' it already had.
                miSelect = moDataTable.Columns.Count - 1
                grdLookup.Columns(miSelect).DisplayIndex = 0

            End If

            With grdLookup
                If .DataSource IsNot Nothing Then
                    ' Under AutoSize .NET ignores this height; Mono would apply it and hide the headers.
                    If .ColumnHeadersHeightSizeMode <> DataGridViewColumnHeadersHeightSizeMode.AutoSize Then .ColumnHeadersHeight = 5
                    .ColumnHeadersVisible = True
                    If mbShowSelection = True Then

                        .Columns(miSelect).ReadOnly = False
                        .Columns(miSelect).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                    End If
                    ' muaColumnsInfo was sized before the tick column was added, so the loop
                    ' covers only the data columns; every table and grid column is renamed to the
                    ' caller's GridColumnName, and the names used later for hiding columns and for
                    ' export sorting must be these new names.
                    For miCount = 0 To muaColumnsInfo.Length - 1
                        moDataTable.Columns(miCount).ColumnName = muaColumnsInfo(miCount).sColumnName
                        ' Mono's grid keeps the old column name after the rename.
                        .Columns(miCount).Name = muaColumnsInfo(miCount).sColumnName
                    Next
                    For miCount = 0 To msHiddenColumnName.Length - 2

                        If msHiddenColumnName(miCount).Trim <> "" Then
                            .Columns(msHiddenColumnName(miCount)).Visible = False
                        End If
                    Next
                    ' A width of 0 in ColumnDetails keeps the grid's own width for that column.
                    For miCount = 0 To muaColumnsInfo.Length - 1
                        .Columns(miCount).ReadOnly = True
                        .Columns(miCount).HeaderText = muaColumnsInfo(miCount).sColumnName

                        'Setting Col width/ Visible/Invisible
                        If muaColumnsInfo(miCount).nColumnWidth <> 0 Then
                            .Columns(miCount).Width = CInt(muaColumnsInfo(miCount).nColumnWidth)
                        End If

                    Next
                    .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)

                    ' Whole-row selection is used in view mode, unlike the cell selection of
                    ' lookup mode.
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToResizeRows = False
                    .AllowUserToResizeColumns = True
                    If mbShowSelection = True Then


                        ' Row headers are hidden only when the tick column is present.
                        .RowHeadersVisible = False


                    End If


                    mocColorSetting.ApplyColorSettings_AfterSortingColumn(grdLookup, miSortColumnIndex)

                    'Location
                    lblSearch.Text = "Search in " & grdLookup.Columns(miSortColumnIndex).HeaderText

                End If
            End With
            ' Records the grid width after layout.
            mnGridLength = grdLookup.Width
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    Private Function ExportToExcel() As Boolean
        Dim miCount As Integer
        Dim miColForMerge As Integer
        Dim miRowForMerge As Integer
        ' Local variable that shadows the form's moDataSet field; it holds only the export table.
        Dim moDataSet As New DataSet
        Dim moExportTable As DataTable
        Dim moDataView As DataView
        Dim moExportToExcel As cExcelClass

        Try
            ' Lets pending paint messages run so the form redraws before the export starts.
            Application.DoEvents()
            Dim mbMasters As Boolean
            Dim msColName As String
            Dim moSortOrder As System.Windows.Forms.SortOrder
            Dim miColCount As Integer

            ExportToExcel = False
            moExportToExcel = New cExcelClass

            ' The spreadsheet width excludes the tick column when one exists.
            If mbShowSelection Then
                miColCount = grdLookup.Columns.Count - 1
            Else
                miColCount = grdLookup.Columns.Count
            End If
            ' Export goes ahead only when Tables(0) of SelectedDataSet has at least one row;
            ' otherwise the message is shown.
            If moSelectedDataSet IsNot Nothing Then
                If moSelectedDataSet.Tables.Count > 0 Then
                    If moSelectedDataSet.Tables(0).Rows.Count > 0 Then
                        mbMasters = True
                    End If
                End If
            End If
            If mbMasters = True Then

                grdLookup.Refresh()

                ' The sort uses the header text of the last clicked column as a column name, which
                ' matches in view mode because SetGridForView sets both to the same value; with no
                ' grid sort order the view keeps its row order.
                msColName = grdLookup.Columns(miSortColumnIndex).HeaderText
                moSortOrder = grdLookup.SortOrder

                moSelectedDataSet.Tables(0).DefaultView.ApplyDefaultSort = True

                moDataView = moSelectedDataSet.Tables(0).DefaultView
                If moSortOrder = SortOrder.Ascending Then
                    moDataView.Sort = msColName & " ASC"

                ElseIf moSortOrder = SortOrder.Descending Then
                    moDataView.Sort = msColName & " DESC"
                End If
                ' ToTable copies the rows in view order into a new table, so the export sees the
                ' sorted order.
                moExportTable = moDataView.ToTable


                moDataSet.Tables.Add(moExportTable)

                miColForMerge = 1

                StatusStrip1.Items("lblStatusLabel").Text = ""

                StatusStrip1.Items("lblStatusLabel").Text = "Exporting to Excel..."
                StatusStrip1.Refresh()

                With moExportToExcel
                    .InitExcel()
                    ' Data is written from row 7, leaving the rows above for the three title
                    ' lines, which go in at 1, 3 and 5 as the counter steps by 2 and ends at 7.
                    miRowForMerge = 7
                    .RangeBold(1, 1, miColForMerge, miColCount) = True
                    .ShowPrintPreview = True
                    .SendDataToExcel(moDataSet, miRowForMerge, 1, cExcelClass.EnumExcelExportOptions.ShowOnly, True, True, True)

                    ' The row last written by SendDataToExcel is kept in miRowForMerge and then
                    ' used for the wrap and border ranges.
                    miColForMerge = .LastRowNo
                    miRowForMerge = miColForMerge

                    miColForMerge = 1




                    .MergeCells(miColForMerge, 1, miColForMerge, miColCount, "Company Name : " & msComapnyName)
                    miColForMerge = miColForMerge + 2

                    .MergeCells(miColForMerge, 1, miColForMerge, miColCount, "Report Title : " & msReportTitle)

                    miColForMerge = miColForMerge + 2

                    .MergeCells(miColForMerge, 1, miColForMerge, miColCount, "Date : " & Now.Date)

                    miColForMerge = miColForMerge + 2

                    .RangeHzAlignment(1, 1, miColForMerge, miColCount) = mGlobal.RangeHzAlignment.xlHzLeft

                    .RangeBold(1, 1, miColForMerge, miColCount) = True

                    .RangeWrapText(1, 1, miRowForMerge + 1, miColCount) = True

                    .RangeBorderStyle(miRowForMerge, 1, miColForMerge, miColCount) = mGlobal.RangeBorderStyle.xlContinuous

                    ' The preview is shown before EndExcel releases the spreadsheet object.
                    .ShowPreview()
                    .EndExcel()
                End With
            Else
                MessageBox.Show("Please select rows to export to Excel.", msMessageTitle)

            End If


            ' Restores the record count shown in the status strip after the temporary "Exporting"
            ' text.
            StatusStrip1.Items("lblStatusLabel").Text = moDataTable.Rows.Count & " Records found"
            StatusStrip1.Refresh()
            ' True means no exception occurred, including when the no-rows message was shown
            ' instead of an export.
            ExportToExcel = True

        Catch ex As Exception


            ExportToExcel = False
            moException.HandleException(ex)
        Finally
            ' Runs on both success and failure.
            moExportToExcel = Nothing

        End Try
    End Function

    Private Sub grdLookup_SelectionChanged(sender As Object, e As EventArgs) Handles grdLookup.SelectionChanged
        ' Re-applies the read-only colouring after each selection change, since selection drawing
        ' can override the column colours.
        mocColorSetting.ApplyColorSettings_ForReadOnlyColumn(grdLookup)
    End Sub

End Class
