' Searches the first table of a bound DataSet for rows whose value in one chosen column matches a
' search string, and moves a DataGridView's selection to those rows one at a time. GetFirstRow
' builds a DataTable.Select filter suited to the column's data type, stores the matching rows, and
' selects the first grid row whose value in that column equals one of them. GetNextRow resumes
' from the row after the previous hit. The two methods share the match array and the last-index
' counters, so GetNextRow depends on GetFirstRow having run first. Each hit also sets
' cGridNavigate.SelectedRowIndex and cGridNavigate.Search.
Imports System.Windows.Forms

Public Class cSearch
    Private mbNext As Boolean
    Private moDataTable As DataTable
    ''' <summary>
    ''' Rows returned by DataTable.Select for the current search. This stays Nothing when
    ''' GetFirstRow built no filter.
    ''' </summary>
    Private moDataRowFound() As DataRow
    Private msFilterExpression As String

    Private moSourceForm As Form
    Private moSourceDataSet As DataSet
    Private msSourceSortedColumn As String
    ''' <summary>
    ''' Used as a column index both in the DataTable and in DataRowView items. It must refer to the
    ''' same column that msSourceSortedColumn names, because that name is used for the filter and
    ''' for the grid cell.
    ''' </summary>
    Private miSourceSortedColumnIndex As Integer
    Private moSourceGrid As DataGridView
    Private mbSearchFound As Boolean     'to check whether record is found while searching
    ''' <summary>
    ''' Holds one past the index of the grid row last selected, so it is the row where GetNextRow
    ''' starts scanning.
    ''' </summary>
    Private miGridLastRowIndex As Integer 'Hold the last index of grid while searching
    Private miDataRowLastRowIndex As Integer 'Hold the last index of datatable row while searching
    Private moException As New cException

    Public WriteOnly Property SourceForm() As Form
        Set(ByVal Value As Form)
            moSourceForm = Value
        End Set
    End Property

    Public WriteOnly Property SourceDataSet() As DataSet
        Set(ByVal Value As DataSet)
            moSourceDataSet = Value
        End Set
    End Property

    Public WriteOnly Property SourceSortedColumn() As String
        Set(ByVal Value As String)
            msSourceSortedColumn = Value
        End Set
    End Property

    Public WriteOnly Property SourceSortedColumnIndex() As Integer
        Set(ByVal Value As Integer)
            miSourceSortedColumnIndex = Value
        End Set
    End Property

    Public WriteOnly Property SourceGrid() As DataGridView
        Set(ByVal Value As DataGridView)
            moSourceGrid = Value
        End Set
    End Property

    Public ReadOnly Property SearchNext() As Boolean
        Get
            Return mbNext
        End Get
    End Property

    Public ReadOnly Property SearchFound() As Boolean
        Get
            Return mbSearchFound
        End Get
    End Property


    ''' <summary>
    ''' SourceForm, SourceGrid, SourceDataSet, and the column name and index all need to be set
    ''' first. The CurrencyManager lookup runs before Try, so a missing form or grid throws to the
    ''' caller.
    ''' </summary>
    Public Sub GetFirstRow(ByVal sSearchString As String)
        Dim miColumnCount As Integer
        Dim moCurrencyManager As CurrencyManager = CType(moSourceForm.BindingContext(moSourceGrid.DataSource), CurrencyManager)
        Dim moDataRowView As DataRowView
        Dim miGridCount As Integer
        Dim miDatatableRowCount As Integer
        Dim mbFound As Boolean

        Try

            miDatatableRowCount = 0
            miGridCount = 0
            miDataRowLastRowIndex = 0
            miGridLastRowIndex = 0
            mbNext = True
            mbFound = False
            mbSearchFound = False
            moCurrencyManager.Refresh()
            ' Only grid row 0 is deselected here. A grid with no rows throws, and the exception is
            ' logged.
            moSourceGrid.Rows(miGridCount).Selected = False 'Deselect the rows in grid as new search starts
            moDataRowFound = Nothing

            moDataTable = moSourceDataSet.Tables(0)

            'Loop through the datatable columns to find datatype of the column being searched
            For miColumnCount = 0 To moDataTable.Columns.Count - 1
                If miColumnCount = miSourceSortedColumnIndex Then
                    'Depending upon the datatype selct the express to search
                    Call SelectDataType(sSearchString, moDataTable.Columns(miColumnCount).DataType.Name)
                    Exit For
                End If
            Next

            'If column type is found match then expression to search is prepared then find if any record exists in datatable
            If msFilterExpression <> "" Then
                moDataRowFound = moDataTable.Select(msFilterExpression)
                'if record is found then select the first row in the grid that matches the searched row
                If moDataRowFound.Length <> 0 Then
                    moDataRowView = moSourceDataSet.Tables(0).DefaultView(moCurrencyManager.Position)
                    ' Rows are matched by the ToString value of the chosen column, so the first
                    ' view row in grid order whose value equals any found row wins. Different rows
                    ' with equal values are treated as the same row.
                    For miGridCount = 0 To moCurrencyManager.Count - 1
                        For miDatatableRowCount = 0 To moDataRowFound.GetUpperBound(0)
                            moDataRowView = moSourceDataSet.Tables(0).DefaultView(miGridCount)

                            'if the row in datatable and row in dataview(grid) matches then select that row in Datagrid
                            If moDataRowView(miSourceSortedColumnIndex).ToString = moDataRowFound(miDatatableRowCount).Item(miSourceSortedColumnIndex).ToString Then
                                moSourceGrid.Refresh()
                                moSourceGrid.CurrentCell = moSourceGrid.Rows(miGridCount).Cells(msSourceSortedColumn)
                                moSourceGrid.Rows(miGridCount).Selected = True

                                mbSearchFound = True 'Record is found
                                cGridNavigate.SelectedRowIndex = miGridCount
                                cGridNavigate.Search = True

                                miGridLastRowIndex = miGridCount + 1
                                miDataRowLastRowIndex = miDataRowLastRowIndex + 1

                                ' For example, with 3 found rows the third hit sets SearchNext to
                                ' False.
                                If miDataRowLastRowIndex = moDataRowFound.Length Then
                                    mbNext = False
                                End If
                                mbFound = True
                                Exit For
                            End If
                        Next
                        If mbFound = True Then
                            Exit For
                        End If
                    Next
                Else 'if no record is found which matches searched string
                    mbNext = False
                    mbSearchFound = False  'Record is not found
                End If
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    Private Sub SelectDataType(ByVal sSearchString As String, ByVal sDataType As String)

        Try
            msFilterExpression = ""

            If sSearchString <> "" Then

                Select Case sDataType
                    Case "Int16", "Int32", "Int64", "Single", "Double"
                        ' The search string is inserted unquoted, for example "[Qty] = 5".
                        ' Non-numeric text makes Select throw, and the exception is logged with
                        ' nothing selected.
                        msFilterExpression = "[" & msSourceSortedColumn & "] = " & sSearchString & ""
                    Case "String"
                        ' The search matches anywhere in the text. After escaping and quote
                        ' doubling, "50%" becomes "[Name] Like '%50[%]%'".
                        msFilterExpression = "[" & msSourceSortedColumn & "] Like '%" & EscapeLikeValue(sSearchString).Replace("'", "''") & "%'"
                    Case "DateTime"
                        If IsDate(sSearchString) Then
                            ' A date is wrapped in # as a DataColumn expression literal, and only
                            ' when IsDate accepts the text. Other column types, such as Decimal or
                            ' Boolean, leave the filter empty, so no search takes place.
                            msFilterExpression = "[" & msSourceSortedColumn & "] = #" & sSearchString & "#"
                        End If
                End Select
            End If

        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the Like wildcard and bracket characters in brackets so they match literally.
    ''' </summary>
    Private Function EscapeLikeValue(ByVal sValue As String) As String
        ' For example, "a*b" becomes "a[*]b".
        Dim oBuilder As New System.Text.StringBuilder
        For Each cSearchChar As Char In sValue
            Select Case cSearchChar
                Case "["c, "]"c, "*"c, "%"c
                    oBuilder.Append("[").Append(cSearchChar).Append("]")
                Case Else
                    oBuilder.Append(cSearchChar)
            End Select
        Next
        Return oBuilder.ToString()
    End Function

    ''' <summary>
    ''' Uses the same value matching as GetFirstRow, starting at miGridLastRowIndex. If no filter
    ''' was built, moDataRowFound is Nothing, and the Length check throws and is logged. When the
    ''' start index is past the last grid row, nothing is selected and SearchNext is left unchanged.
    ''' </summary>
    Public Sub GetNextRow()
        Dim moCurrencyManager As CurrencyManager = CType(moSourceForm.BindingContext(moSourceGrid.DataSource), CurrencyManager)
        Dim moDataRowView As DataRowView
        Dim miGridCount As Integer
        Dim miDataTableCount As Integer
        Dim mbFound As Boolean

        Try
            mbFound = False
            ' The stored index is one past the previous hit, so subtracting 1 deselects that
            ' previous row.
            If miGridLastRowIndex <> 0 Then
                moSourceGrid.Rows(miGridLastRowIndex - 1).Selected = False
            Else
                moSourceGrid.Rows(miGridLastRowIndex).Selected = False
            End If

            If moDataRowFound.Length <> 0 Then
                moDataRowView = moSourceDataSet.Tables(0).DefaultView(moCurrencyManager.Position)

                For miGridCount = miGridLastRowIndex To moCurrencyManager.Count - 1

                    For miDataTableCount = 0 To moDataRowFound.GetUpperBound(0)
                        moDataRowView = moSourceDataSet.Tables(0).DefaultView(miGridCount)
                        If moDataRowView(miSourceSortedColumnIndex).ToString = moDataRowFound(miDataTableCount).Item(miSourceSortedColumnIndex).ToString Then
                            moSourceGrid.Refresh()
                            ' Sets RowHeaderSelect on every hit; GetFirstRow does not change the
                            ' selection mode.
                            moSourceGrid.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                            moSourceGrid.CurrentCell = moSourceGrid.Rows(miGridCount).Cells(msSourceSortedColumn)
                            moSourceGrid.Rows(miGridCount).Selected = True
                            cGridNavigate.SelectedRowIndex = miGridCount
                            cGridNavigate.Search = True
                            miGridLastRowIndex = miGridCount + 1
                            miDataRowLastRowIndex = miDataRowLastRowIndex + 1
                            If miDataRowLastRowIndex = moDataRowFound.Length Then
                                mbNext = False
                            End If
                            mbFound = True
                            Exit For
                        End If
                    Next
                    If mbFound = True Then
                        Exit For
                    End If
                Next
            Else
                mbNext = False
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
End Class
