' Shows the program's configurable colors in a three-column grid (serial number, element name,
' color button) and lets the user pick, reset and save them through the shared cColorSetting
' object. Load builds the grid, then fills the color cells from cColorSetting once
' GetColorSettings succeeds. Until a save, each color lives only as a cell's Style.BackColor.
' Clicking a color button opens a ColorDialog and Reset shows the defaults; both set
' mbColorSettingChanged and enable Accept. Accept, or a confirmed close, copies the row colors
' back as ARGB values and calls SaveColorSettings, and a failed save keeps the form open.
Option Explicit On
Public Class frmColorSettings
    '*********************************************************************
    'Usage          : Save color settings in setting (xml) file
    '*********************************************************************
    Private mbColorSettingChanged As Boolean
    ''' <summary>
    ''' Form whose Icon is copied onto this form in Load.
    ''' </summary>
    Private moFormIcon As System.Windows.Forms.Form
    ''' <summary>
    ''' Indexes of the grid's three columns, in the order SetGrid creates them; the click handler
    ''' compares against miColor so that only the color buttons react.
    ''' </summary>
    Private Const miSrNo As Integer = 0
    Private Const miElement As Integer = 1
    Private Const miColor As Integer = 2
    Private moException As New cException

    ''' <summary>
    ''' Nothing until a caller assigns it. Load reads FormIcon.Icon, so if it is left unset Load
    ''' raises an exception that HandleException catches, and the grid is never built.
    ''' </summary>
    Friend Property FormIcon() As System.Windows.Forms.Form
        '*********************************************************************
        'Purpose     :  Icon for form.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Get
            FormIcon = moFormIcon
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            moFormIcon = Value
        End Set
    End Property
    Private Sub SetCaptionToolTip()
        '*********************************************************************
        'Purpose     : Setting title and tooltip.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Dim oToolTip As New ToolTip
        Try
            Me.Text = "Color Settings"

            oToolTip.SetToolTip(btnReset, "Reset to Default")
            oToolTip.SetToolTip(btnAccept, "Accept")
            oToolTip.SetToolTip(btnCancel, "Cancel")

            HelpToolStripMenuItem.Text = "Help"
            HelpToolStripMenuItem.ToolTipText = "Help"
            ToolStripBtnHelp.ToolTipText = "Help"

        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    Private Sub SetSerialNo()
        '*********************************************************************
        'Purpose     :  Setting serial number.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Dim iSrNo As Integer
        Dim i As Integer

        ' Numbers only visible rows, counting 1, 2, 3 and skipping hidden rows, which keep
        ' whatever column 0 already held. A row whose number reaches 12 is then hidden, and that
        ' happens only when all twelve rows are visible. For example, with none hidden, rows 0 to
        ' 10 get 1 to 11 and row 11 gets 12 and disappears; with one row hidden, the last row gets
        ' 11 and stays shown.
        Try
            iSrNo = 0
            With grdColorSettings
                For i = 0 To .RowCount - 1
                    If .Rows(i).Visible = True Then
                        iSrNo = iSrNo + 1
                        .Rows(i).Cells(0).Value = iSrNo
                    End If
                    If .Rows(i).Cells(0).Value = 12 Then
                        .Rows(i).Visible = False
                    End If
                Next
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Sub SetElements()
        '*********************************************************************
        'Purpose     :  Setting Elements name
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Try
            With grdColorSettings
                ' Names are written by fixed row index, and the display and save methods pair row
                ' i with index i of cColorSetting's color arrays. Row 11, the twelfth row SetGrid
                ' creates, gets no name here.
                .Rows(0).Cells(1).Value = "Alternate Odd Row Color"
                .Rows(1).Cells(1).Value = "Alternate Even Row Color"
                .Rows(2).Cells(1).Value = "Selection Fore Color"
                .Rows(3).Cells(1).Value = "Selection Back Color"
                .Rows(4).Cells(1).Value = "Read-only Column Fore Color"
                .Rows(5).Cells(1).Value = "Read-only Column Back Color"
                .Rows(6).Cells(1).Value = "Sorted Column Header Color"
                .Rows(7).Cells(1).Value = "Unsorted Column Header Color"
                .Rows(8).Cells(1).Value = "Textbox Fore Color"
                .Rows(9).Cells(1).Value = "Textbox Back Color"
                .Rows(10).Cells(1).Value = "Value Changed Color"
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Sub SetColumnWidth()
        '*********************************************************************
        'Purpose     : Setting column width of grid.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Try
            With grdColorSettings
                ' Widths follow the grid's current width. A 500-pixel grid gives 100, 294 (500 /
                ' 1.7 = 294.1) and 100, 494 in total. This runs again on every form resize.
                .Columns(0).Width = CInt(.Width / 5)
                .Columns(1).Width = CInt(.Width / 1.7)
                .Columns(2).Width = CInt(.Width / 5)
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Sub SetGrid()
        '*********************************************************************
        'Purpose     : Setting grid.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Dim oBtnColor As New DataGridViewButtonColumn
        Dim i As Integer
        Try
            ' Clearing first lets the grid be rebuilt from scratch. The button column is inserted
            ' at index 2, after the two text columns, so that it matches miColor.
            grdColorSettings.Columns.Clear()
            grdColorSettings.Rows.Clear()

            With oBtnColor
                .CellTemplate = New DataGridViewButtonCell
                .HeaderText = "Color"
                .FlatStyle = FlatStyle.Popup
            End With
            With grdColorSettings
                .Columns.Add("colSrNo", "Sr No")
                .Columns.Add("colElement", "Element")
                .Columns.Insert(2, oBtnColor)
                SetColumnWidth()
                ' Each Font is a new bold copy of the current default font.
                .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                .DefaultCellStyle.Font = New Font(.DefaultCellStyle.Font, FontStyle.Bold)
                .Columns(0).ReadOnly = True
                .Columns(1).ReadOnly = True
                .DefaultCellStyle.BackColor = Color.LightYellow
                ' Twelve rows must exist before SetVisibleStatus, SetSerialNo and SetElements,
                ' which all address rows by index. Visibility is set before numbering because
                ' SetSerialNo skips hidden rows.
                .RowCount = 12
                SetVisibleStatus()
                SetSerialNo()
                SetElements()

                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False

                ' Sorting is turned off on every column; rows must stay in place because the
                ' display and save methods pair row i with color index i.
                For i = 0 To grdColorSettings.ColumnCount - 1
                    .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                .RowHeadersVisible = False
                oBtnColor = Nothing
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Sub SetVisibleStatus()
        '*********************************************************************
        'Purpose     :   Sets visible status of rows.
        '
        'Inputs      :   None
        '
        'Returns     :   None
        '*********************************************************************
        Dim i As Integer
        Try
            With grdColorSettings
                ' VisibleStatusForColors is read 1-based (index i for row i - 1), while Colors and
                ' DefaultColors are read 0-based elsewhere. NoOfColorSet must not exceed the 12
                ' rows, or Rows(i - 1) goes out of range and the loop stops in the handler.
                For i = 1 To cColorSetting.NoOfColorSet
                    If cColorSetting.VisibleStatusForColors(i) = False Then
                        .Rows(i - 1).Visible = False
                    Else
                        .Rows(i - 1).Visible = True
                    End If
                Next
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    Private Sub DisplaysColorsFromConfig()
        '*********************************************************************
        'Purpose     : Dispays colors in grid.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Dim i As Integer
        Try
            With grdColorSettings
                ' Each color is held only as the color cell's Style.BackColor, and SaveRowColors
                ' later reads it back from the same place. This expects GetColorSettings to have
                ' succeeded first, as Load checks.
                For i = 0 To cColorSetting.NoOfColorSet - 1
                    .Rows(i).Cells(2).Style.BackColor = cColorSetting.Colors(i)
                Next
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    Private Sub DisplaysDefaultColorsFromConfig()
        '*********************************************************************
        'Purpose     :   Dispays default colors.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Dim i As Integer
        Try
            With grdColorSettings
                ' Only the grid shows the defaults; nothing is stored until SaveRowColors runs, so
                ' closing and declining the save prompt keeps the previously saved colors.
                For i = 0 To cColorSetting.NoOfColorSet - 1
                    .Rows(i).Cells(2).Style.BackColor = cColorSetting.DefaultColors(i)
                Next
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub
    Private Sub ButtonStatus(ByVal bReset As Boolean, ByVal bAccept As Boolean, _
                              ByVal bCancel As Boolean)
        '*********************************************************************
        'Purpose     : Enables disables buttons.
        '
        'Inputs      : bReset
        '              bAccept
        '              bCancel
        '
        'Returns     : None
        '*********************************************************************
        Try
            ' Callers pass (True, False, True) for the unchanged state and (True, True, True) once
            ' there is something to accept.
            btnReset.Enabled = bReset
            btnAccept.Enabled = bAccept
            btnCancel.Enabled = bCancel
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Function ShowColor(ByRef oColor As System.Drawing.Color) As Boolean
        '*********************************************************************
        'Purpose     :  Displays color dialog if permitted by user.
        '
        'Returns     :  True if user selects color otherwise False.
        '*********************************************************************
        Dim oColorDialog As New ColorDialog

        ' oColor is ByRef: it seeds the dialog and is overwritten only when the dialog returns
        ' anything other than Cancel. If an exception occurs, the function returns its default
        ' False.
        Try
            oColorDialog.Color = oColor
            If oColorDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                ShowColor = False
            Else
                ShowColor = True
                oColor = oColorDialog.Color
            End If
            oColorDialog = Nothing
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Function
    Private Sub SaveRowColors()
        '*********************************************************************
        'Purpose     :  Save colors of element.
        '
        'Inputs      :  None
        '
        'Returns     : None
        '*********************************************************************
        Dim i As Integer
        Try

            With grdColorSettings
                ' Each row's color is stored as an ARGB integer through SetColors, including rows
                ' that SetVisibleStatus or SetSerialNo hid.
                For i = 0 To cColorSetting.NoOfColorSet - 1
                    cColorSetting.SetColors(i) = .Rows(i).Cells(2).Style.BackColor.ToArgb
                Next
            End With

            ' On failure the flag stays True and only ErrMessage is set; FormClosing relies on
            ' this to keep the form open.
            If cColorSetting.SaveColorSettings() = True Then
                mbColorSettingChanged = False
                ButtonStatus(True, False, True)
            Else
                cColorSetting.ErrMessage = "Can not save color settings!"
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        '*********************************************************************
        'Purpose     :  Save colors of elements in xml file.
        '
        'Inputs      : None
        '
        'Returns     :  None
        '*********************************************************************
        Try
            SaveRowColors()
        Catch ex As Exception
            moException.HandleException(ex)
        End Try
    End Sub

    Private Sub frmColorSettings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '*********************************************************************
        'Purpose     : Ensure that reference to Me is released
        '              so that Form can go out of scope.
        '
        'Inputs      : sender, e
        '*********************************************************************
        Try
            ' Emptying the rows and detaching the data source drops the grid's contents once the
            ' form has closed.
            grdColorSettings.RowCount = 0
            grdColorSettings.DataSource = Nothing
            Me.Close()
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub

    Private Sub frmColorSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '*********************************************************************
        'Purpose     :  Check whether changes are saved or not.
        '
        'Inputs      : sender, e
        '
        'Returns     :  None
        '*********************************************************************
        Try
            ' Answering No discards the changes by clearing the flag, so closing proceeds. Yes
            ' saves, and if the save fails the flag is still True and the close is cancelled.
            If mbColorSettingChanged = True Then
                If MsgBox("Do you want to save changes?", _
                     MsgBoxStyle.YesNo, "Color Settings") = MsgBoxResult.No Then
                    mbColorSettingChanged = False
                Else
                    SaveRowColors()
                    If mbColorSettingChanged = True Then
                        e.Cancel = True
                    End If
                End If
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Sub frmColorSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '********************************************************************
        'Purpose     :  Lodas form and shows default values.
        '
        'Inputs      : sender, e
        '
        'Returns     :  None
        '*********************************************************************
        Try

            ' Escape then triggers btnCancel, whose close passes through FormClosing's save
            ' prompt.
            Me.CancelButton = btnCancel
            Me.Icon = FormIcon.Icon
            SetCaptionToolTip()

            ' Accept starts disabled because nothing has changed yet.
            ButtonStatus(True, False, True)

            ' SetGrid must run before the colors are displayed, since it creates the rows that
            ' DisplaysColorsFromConfig writes to.
            SetGrid()

            ' If loading fails, the color cells are left without a color of their own and only
            ' ErrMessage records the problem.
            If cColorSetting.GetColorSettings = True Then
                DisplaysColorsFromConfig()
            Else
                cColorSetting.ErrMessage = "Can not show color settings!"
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '*********************************************************************
        'Purpose     : Close form
        '
        'Inputs      : sender, e
        '
        'Returns     :  None
        '*********************************************************************
        Try
            Me.Close()
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        '*********************************************************************
        'Purpose     : Restore default settings.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Try
            ' Declining leaves the grid and the flag untouched. Accepting reloads the settings
            ' first, then shows the defaults and marks the form changed, so Accept is enabled and
            ' closing asks whether to save.
            If MsgBox("Do you want to restore default colors?", _
                  MsgBoxStyle.YesNo, "Color Settings") = MsgBoxResult.Yes Then

                If cColorSetting.GetColorSettings = True Then
                    DisplaysDefaultColorsFromConfig()
                    ButtonStatus(True, True, True)
                    mbColorSettingChanged = True
                Else
                    cColorSetting.ErrMessage = "Can not show color settings!"
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub

    Private Sub grdColorSettings_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdColorSettings.CellContentClick
        '*********************************************************************
        'Purpose     : Displays color dialog if permitted, to change the color.
        '
        'Inputs      :  None
        '
        'Returns     :  None
        '*********************************************************************
        Dim oColor As Color

        Try
            ' RowIndex -1 is the column header row.
            If e.RowIndex = -1 Then
                Exit Sub
            End If

            With grdColorSettings
                ' Only clicks in the color button column react. In both outcomes the current cell
                ' moves to the element cell of the same row (column index 1).
                If e.ColumnIndex = miColor Then
                    oColor = .Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor
                    If ShowColor(oColor) = True Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = oColor
                        .CurrentCell = .Rows(e.RowIndex).Cells(e.ColumnIndex - 1)
                        mbColorSettingChanged = True
                        ButtonStatus(True, True, True)
                    Else
                        .CurrentCell = .Rows(e.RowIndex).Cells(e.ColumnIndex - 1)
                    End If
                End If
            End With
        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub

    Private Sub ToolStripBtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtnHelp.Click
        '*********************************************************************
        'Purpose     : Help of color settings.
        '
        'Inputs      :  sender, e
        '
        'Returns     :  None
        '*********************************************************************
        MsgBox("Color Settings", MsgBoxStyle.Information, "Color Settings")
    End Sub

    Private Sub frmColorSettings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        '*********************************************************************
        'Purpose     : Change size of column.
        '
        'Inputs      :  sender, e
        '
        'Returns     :  None
        '*********************************************************************
        SetColumnWidth()

    End Sub
End Class
