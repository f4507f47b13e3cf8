''' <summary>
''' Holds the settings for a lookup grid shown as a modal view, then copies them onto a new
''' frmLookup and shows it. Dataset must be assigned first, because its setter sizes the per-column
''' name and width array from the first table's column count. The indexed column properties and
''' ShowView both rely on that array. ShowView disposes the form once the dialog closes, so each
''' call builds a fresh one.
''' </summary>
Public Class cView
    Inherits cLookup

    Private moException As New cException
    Private mbShowSelection As Boolean
    Private mnFormHeight As Single
    Private mnFormWidth As Single
    Private moFormIcon As System.Windows.Forms.Form
    ''' <summary>
    ''' Holds one entry per column of the first table and is reset whenever a non-null DataSet is
    ''' assigned.
    ''' </summary>
    Private muaColumnsInfo() As ColumnDetails
    Private moDataSet As DataSet
    Private msReportTitle As String
    Private msComapnyName As String

    Private Structure ColumnDetails
        Friend nColumnWidth As Single
        Friend sColumnName As String
    End Structure

    ''' <summary>
    ''' Returns True only after the dialog closes. With no DataSet it shows nothing and returns
    ''' False, and any error is passed to moException and also returns False.
    ''' </summary>
    Public Function ShowView() As Boolean
        Dim oView As frmLookup
        Dim lCounter As Integer
        Try

            If moDataSet Is Nothing = False Then
                oView = New frmLookup
                With oView
                    .ShowAsView = True
                    .DataSet = moDataSet
                    .ShowSearchMenu = True
                    .AllowMultiSelect = Me.AllowMultiSelect
                    .ShowSelection = mbShowSelection
                    .Caption = Me.Caption
                    .FormHeight = mnFormHeight
                    .FormWidth = mnFormWidth
                    If moFormIcon Is Nothing = False Then
                        .FormIcon = moFormIcon
                    End If
                    .CompanayName = msComapnyName
                    .ExcelReportTitle = msReportTitle
                    ' Columns never named or sized still pass their defaults to the form: Nothing
                    ' for the name and 0 for the width.
                    For lCounter = 0 To muaColumnsInfo.Length - 1
                        .GridColumnName(lCounter) = muaColumnsInfo(lCounter).sColumnName
                        .GridColumnWidth(lCounter) = muaColumnsInfo(lCounter).nColumnWidth

                    Next


                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()

                End With
                ShowView = True
            End If

        Catch ex As Exception
            ShowView = False
            moException.HandleException(ex)
        Finally
            ' oView is still Nothing here if no DataSet was set or the form's constructor threw,
            ' hence the check before disposing.
            If oView Is Nothing = False Then
                oView.Dispose()
            End If
            oView = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Accepts indexes from 0 to the first table's column count minus one, so with three columns,
    ''' index 3 fails. If no DataSet is set, reading Tables(0) throws, moException reports it, and
    ''' the index counts as invalid.
    ''' </summary>
    Private Function ValidateColumnIndex(ByVal iColIndex As Integer) As Boolean
        Try
            ValidateColumnIndex = True
            If iColIndex < 0 Or iColIndex >= moDataSet.Tables(0).Columns.Count Then
                ValidateColumnIndex = False
            Else
            End If
        Catch ex As Exception
            ValidateColumnIndex = False
            moException.HandleException(ex)
        End Try

    End Function
    Public Property FormHeight() As Single
        Get
            FormHeight = mnFormHeight
        End Get
        Set(ByVal value As Single)
            mnFormHeight = value
        End Set
    End Property

    Public Property FormWidth() As Single
        Get
            FormWidth = mnFormWidth
        End Get
        Set(ByVal value As Single)
            mnFormWidth = value
        End Set
    End Property

    Public Property FormIcon() As System.Windows.Forms.Form
        Get
            FormIcon = moFormIcon
        End Get
        Set(ByVal oForm As System.Windows.Forms.Form)
            moFormIcon = oForm
        End Set
    End Property

    Public Property ShowSelection() As Boolean
        Get
            ShowSelection = mbShowSelection
        End Get
        Set(ByVal value As Boolean)
            mbShowSelection = value
        End Set
    End Property

    ''' <summary>
    ''' As the default property, view(i) reads or writes column i's width. An invalid index makes
    ''' the getter return 0 and the setter ignore the value.
    ''' </summary>
    Default Public Property GridColumnWidth(ByVal iColumnIndex As Integer) As Single
        Get
            If ValidateColumnIndex(iColumnIndex) Then
                GridColumnWidth = muaColumnsInfo(iColumnIndex).nColumnWidth
            Else
            End If
        End Get
        Set(ByVal value As Single)
            If ValidateColumnIndex(iColumnIndex) Then
                muaColumnsInfo(iColumnIndex).nColumnWidth = value
            Else
            End If
        End Set
    End Property

    ''' <summary>
    ''' An invalid index makes the getter return Nothing and the setter ignore the value.
    ''' </summary>
    Public Property GridColumnName(ByVal iColumnIndex As Integer) As String
        Get
            If ValidateColumnIndex(iColumnIndex) Then
                GridColumnName = muaColumnsInfo(iColumnIndex).sColumnName
            Else
            End If
        End Get
        Set(ByVal value As String)
            If ValidateColumnIndex(iColumnIndex) Then
                muaColumnsInfo(iColumnIndex).sColumnName = value
            Else
            End If
        End Set
    End Property
    Public Property Dataset() As DataSet
        Get
            Dataset = moDataSet
        End Get
        Set(ByVal value As DataSet)
            moDataSet = value
            If moDataSet Is Nothing = False Then
                ' ReDim without Preserve clears every stored name and width, so column settings
                ' must be made after this assignment. Assigning Nothing keeps the old array.
                ReDim muaColumnsInfo(moDataSet.Tables(0).Columns.Count - 1)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored only to be handed to the form when ShowView runs; CompanayName below is handled the
    ''' same way.
    ''' </summary>
    Public WriteOnly Property ExcelReportTitle() As String

        Set(ByVal value As String)
            msReportTitle = value
        End Set
    End Property
    Public WriteOnly Property CompanayName() As String

        Set(ByVal value As String)
            msComapnyName = value
        End Set
    End Property


End Class
