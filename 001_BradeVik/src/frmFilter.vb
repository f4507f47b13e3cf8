' A Windows Forms dialog that lays out a five-column filter grid when it loads: a field picker,
' then two pairs of condition and value columns. Load runs SetToolTip and then SetGrid. SetGrid
' places each column through ApplyCellTemplate at the position given by the index constants, then
' sizes the columns by those same positions. Each method sends its exceptions to the shared
' moException handler, which is released when the form closes.
Imports DrateZa
Imports System.Drawing
Public Class frmFilter
#Region "Declarations"

    ''' <summary>
    ''' Column positions in grdFilter, passed to ApplyCellTemplate as insert indexes; the literal
    ''' indexes used for widths in SetGrid must match them.
    ''' </summary>
    Const miField As Integer = 0
    Const miCondition1 As Integer = 1
    Const miValue1 As Integer = 2
    Const miCondition2 As Integer = 3
    Const miValue2 As Integer = 4

    Private moException As New cException

#End Region

    Private Sub frmFilter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Drops the shared handler, so no handler calls can follow once the form is closing.
        moException = Nothing
    End Sub

    Private Sub frmFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetToolTip()
            SetGrid()
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    Private Sub SetToolTip()
        Dim oToolTip As New ToolTip
        Try
            oToolTip.SetToolTip(Me.btnClear, "Clear")
            oToolTip.SetToolTip(Me.btnAccept, "Accept")
            oToolTip.SetToolTip(Me.btnCancel, "Cancel")
            Me.ToolStripBtnHelp.ToolTipText = "Help"
            oToolTip = Nothing
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    Private Sub SetGrid()
        Try
            ' The calls run in ascending index order, and each one inserts rather than appends. If
            ' the grid starts with no columns, inserting index 3 before index 2 would exceed the
            ' column count and throw.
            ApplyCellTemplate(miField, "Field", Me.grdFilter, "ComboBoxField")
            ApplyCellTemplate(miCondition1, "Conditon1", Me.grdFilter, "ComboBoxCondition")
            ApplyCellTemplate(miValue1, "Value1", Me.grdFilter, "TextBox")

            ApplyCellTemplate(miCondition2, "Conditon2", Me.grdFilter, "ComboBoxCondition")
            ApplyCellTemplate(miValue2, "Value2", Me.grdFilter, "TextBox")

            ' Widths follow the constants: the field and value columns get 100 and the condition
            ' columns get 70.
            Me.grdFilter.Columns(0).Width = 100
            Me.grdFilter.Columns(1).Width = 70
            Me.grdFilter.Columns(2).Width = 100
            Me.grdFilter.Columns(3).Width = 70
            Me.grdFilter.Columns(4).Width = 100

            ' Builds a bold copy of the existing header font, so its family and size are kept.
            Me.grdFilter.ColumnHeadersDefaultCellStyle.Font = New Font(Me.grdFilter.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    Public Sub ApplyCellTemplate(ByVal iColIndex As Integer, ByVal sHeaderText As String, ByVal grd As DataGridView, ByVal ColumnStyle As String)

        Dim txtCol As New DataGridViewTextBoxColumn
        Dim cmb As New DataGridViewComboBoxColumn
        Dim chk As New DataGridViewCheckBoxColumn
        Try
            ' A style string that matches no case inserts nothing, which leaves a gap that later
            ' indexes and widths would rely on.
            Select Case ColumnStyle
                Case "TextBox"

                    With txtCol
                        .HeaderText = sHeaderText
                        .CellTemplate = New DataGridViewTextBoxCell
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    grd.Columns.Insert(iColIndex, txtCol)
                    txtCol = Nothing

                Case "ComboBoxField"
                    With cmb

                        .HeaderText = sHeaderText
                        .CellTemplate = New DataGridViewComboBoxCell
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ' No items are added here, so the field choices must be filled in
                        ' elsewhere before this column offers any.
                        .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                    End With

                    grd.Columns.Insert(iColIndex, cmb)
                    cmb = Nothing

                Case "ComboBoxCondition"

                    With cmb

                        .HeaderText = sHeaderText
                        .CellTemplate = New DataGridViewComboBoxCell
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ' The same seven comparison operators are offered in both condition
                        ' columns.
                        .Items.Add("=")
                        .Items.Add("<")
                        .Items.Add(">")
                        .Items.Add("<=")
                        .Items.Add(">=")
                        .Items.Add("<>")
                        .Items.Add("Like")

                        .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                    End With

                    grd.Columns.Insert(iColIndex, cmb)
                    cmb = Nothing


            End Select
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click

    End Sub
End Class
