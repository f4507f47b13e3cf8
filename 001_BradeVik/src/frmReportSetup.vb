' Runs a WinForms dialog that edits report settings held by the shared cReportSetup object: user
' name, header text, customer logo file and alignment, header and detail fonts and colours, and
' page-number and date flags. On load it sets captions and tooltips, hides the option groups
' cReportSetup does not want and collapses the layout around them, hooks change handlers, and
' copies the stored settings into the controls. The Accept button's Enabled state serves as the
' unsaved-changes flag: any edit enables it, and a successful save or the end of loading disables
' it again. WriteValues copies the controls back into cReportSetup before each SaveReportSetup
' call, and ReadValues reloads them afterwards.
Imports BradeVik.mCommonGlobals
Imports BradeVik.mGlobal

Public Class frmReportSetup
    Private mocException As New cException
    ''' <summary>
    ''' Holds the font style for the header font. Its labels show only name and size, so WriteValues
    ''' takes the style from here when it rebuilds the Font.
    ''' </summary>
    Private moHeaderFontStyle As FontStyle
    Private moDetailFontStyle As FontStyle
    ''' <summary>
    ''' Caption chosen in SetGetLangString and used as the title of every message box the form
    ''' shows.
    ''' </summary>
    Private msFormCaption As String
#Region "Form Control Events"
    ''' <summary>
    ''' Every hooked edit event runs ButtonStatus(True, True, True), so Accept is enabled and the
    ''' form counts as changed. Any key at all counts as an edit here, navigation keys included.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ButtonStatus(True, True, True)
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ButtonStatus(True, True, True)
    End Sub

    Private Sub oControl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ButtonStatus(True, True, True)
    End Sub

    Private Sub oControl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ButtonStatus(True, True, True)
    End Sub

    ''' <summary>
    ''' Walks the control tree recursively and attaches the change handlers. Font name and size
    ''' labels fire TextChanged, and colour swatches fire BackColorChanged, so picking a font or
    ''' colour also enables Accept. Anything that later sets these controls from code fires the same
    ''' handlers.
    ''' </summary>
    Private Sub AddChanges(ByVal container As Control)
        Dim oKeyDown As New System.Windows.Forms.KeyEventHandler(AddressOf TextBox_KeyDown)
        Dim oKeyPress As New System.Windows.Forms.KeyPressEventHandler(AddressOf TextBox_KeyPress)
        Dim oCheckChanged As New System.EventHandler(AddressOf oControl_CheckedChanged)
        Dim oTextChanged As New System.EventHandler(AddressOf oControl_TextChanged)
        Dim ctrl As New Control

        Try
            For Each ctrl In container.Controls
                If TypeOf ctrl Is TextBox Then
                    AddHandler ctrl.KeyDown, oKeyDown
                    AddHandler ctrl.KeyPress, oKeyPress
                ElseIf TypeOf ctrl Is RadioButton Then
                    AddHandler rdbLeftAlign.CheckedChanged, oCheckChanged
                    AddHandler rdbCenterAlign.CheckedChanged, oCheckChanged
                    AddHandler rdbRightAlign.CheckedChanged, oCheckChanged
                ElseIf TypeOf ctrl Is CheckBox Then
                    AddHandler chkDisplayPageNo.CheckedChanged, oCheckChanged
                    AddHandler chkDisplayDate.CheckedChanged, oCheckChanged
                ElseIf TypeOf ctrl Is Label Then
                    AddHandler ctrl.TextChanged, oTextChanged
                    AddHandler ctrl.BackColorChanged, oTextChanged
                End If

                ' Recurses into group boxes and other containers, so controls nested at any depth
                ' get hooked.
                If ctrl.Controls.Count <> 0 Then AddChanges(ctrl)
            Next
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Sets the form title from cReportSetup.Caption, or "Report Setup" when that is empty, and
    ''' writes the result back, so cReportSetup.Caption and msFormCaption always match the title
    ''' shown.
    ''' </summary>
    Private Sub SetGetLangString()
        Try
            If cReportSetup.Caption <> "" Then Text = cReportSetup.Caption Else Text = "Report Setup"
            cReportSetup.Caption = Text
            msFormCaption = Text
            grpUserName.Text = "User Name"
            lblUserName.Text = "User Name"
            grpHeaderInfo.Text = "Header Information"
            lblHeaderInfo.Text = "Header Information"

            grpCustLogoDetails.Text = "Customer Logo Details"
            lblCustLogoFileName.Text = "Customer Logo File Name"
            lblCustLogoAlign.Text = "Customer Logo Alignment"
            rdbLeftAlign.Text = "Left"
            rdbCenterAlign.Text = "Center"
            rdbRightAlign.Text = "Right"
            grpHeaderFont.Text = "Header Font"
            lblHeaderFontName.Text = "Font"
            lblHeaderFontSize.Text = "Font Size"
            lblHeaderFontColor.Text = "Font Color"
            grpDetailFont.Text = "Detail Font"
            lblDetailFontName.Text = "Font"
            lblDetailFontSize.Text = "Font Size"
            lblDetailFontColor.Text = "Font Color"
            grpDisplayOptions.Text = "Display Options"
            chkDisplayPageNo.Text = "Display Page No"
            chkDisplayDate.Text = "Display Date"
            mnuItmHelp.Text = "Help"
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One ToolTip component covers the form's buttons. The toolbar Help button is a ToolStrip
    ''' item, not a Control, so it gets its text through its own ToolTipText property.
    ''' </summary>
    Private Sub SetToolTip()
        Dim ToolTip1 As New ToolTip()
        Try
            With ToolTip1
                .SetToolTip(btnAccept, "Accept")
                .SetToolTip(btnClear, "Clear")
                .SetToolTip(btnClose, "Close")

                .SetToolTip(btnSelectLogoFile, "Select Logo File")
                .SetToolTip(btnSelectHeaderFont, "Select Header Font")
                .SetToolTip(btnSelectHeaderFontColor, "Select Header Font Color")
                .SetToolTip(btnSelectDetailFont, "Select Detail Font")
                .SetToolTip(btnSelectDetailFontColor, "Select Detail Font Color")
                toolStripBtnHelp.ToolTipText = "Help"
            End With
            ToolTip1 = Nothing
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every field to blank or default: no alignment, no page or date flags, and Microsoft
    ''' Sans Serif 8 in black for both fonts. These changes fire the hooked handlers, and
    ''' btnClear_Click then sets the button states.
    ''' </summary>
    Private Sub ClearControls()
        Try
            txtUserName.Text = ""
            txtHeaderInfo.Text = ""
            lblCustLogoFileNameDisp.Text = ""
            rdbLeftAlign.Checked = False
            rdbCenterAlign.Checked = False
            rdbRightAlign.Checked = False
            lblHeaderFontNameDisp.Text = "Microsoft Sans Serif"
            lblHeaderFontSizeDisp.Text = 8
            lblHeaderFontColorDisp.BackColor = Color.Black
            lblDetailFontNameDisp.Text = GetLangString(107)
            lblDetailFontNameDisp.Text = "Microsoft Sans Serif"
            lblDetailFontSizeDisp.Text = 8
            lblDetailFontColorDisp.BackColor = Color.Black
            chkDisplayPageNo.Checked = False
            chkDisplayDate.Checked = False

            ' Repeats the radio-button shuffle from SetControlPositionsDynamically, so the visible
            ' alignment options stay packed to the left.
            If lblCustLogoAlign.Visible Then
                If Not rdbLeftAlign.Visible Then
                    rdbCenterAlign.Left = rdbLeftAlign.Left
                    rdbRightAlign.Left = rdbCenterAlign.Right + 35
                End If
                If Not rdbCenterAlign.Visible Then rdbRightAlign.Left = rdbCenterAlign.Left
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only ever called with explicit states; the Accept state doubles as the dirty flag that
    ''' btnAccept_Click and FormClosing test.
    ''' </summary>
    Private Sub ButtonStatus(ByVal bEnableClear As Boolean, ByVal bEnableAccept As Boolean, ByVal bEnableClose As Boolean)
        Try
            btnClear.Enabled = bEnableClear
            btnAccept.Enabled = bEnableAccept
            btnClose.Enabled = bEnableClose
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Caps typed input at 15 characters for the user name and 50 for the header text.
    ''' </summary>
    Private Sub SetMaxLength()
        txtUserName.MaxLength = 15
        txtHeaderInfo.MaxLength = 50
    End Sub

    ''' <summary>
    ''' Shows or hides each option group according to cReportSetup.VisibleReportSetupOptions. Inside
    ''' the logo group it does the same for each alignment radio button.
    ''' </summary>
    Private Sub SetVisibleControls()
        Try
            grpHeaderInfo.Visible = cReportSetup.VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.HeaderInfo)
            grpUserName.Visible = cReportSetup.VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.UserName)
            grpCustLogoDetails.Visible = cReportSetup.VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.CustomerLogo)
            If grpCustLogoDetails.Visible Then
                rdbLeftAlign.Visible = cReportSetup.VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.LeftAlign)
                rdbCenterAlign.Visible = cReportSetup.VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.CenterAlign)
                rdbRightAlign.Visible = cReportSetup.VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.RightAlign)
                ' With no alignment option visible, the alignment caption is hidden and the logo
                ' group shrinks by two caption heights. The Else branch grows it back only if the
                ' caption had been hidden, so the group never grows twice.
                If Not rdbLeftAlign.Visible And Not rdbCenterAlign.Visible And Not rdbRightAlign.Visible Then
                    lblCustLogoAlign.Visible = False
                    grpCustLogoDetails.Height -= (lblCustLogoAlign.Height * 2)
                Else
                    If Not lblCustLogoAlign.Visible Then
                        lblCustLogoAlign.Visible = True
                        grpCustLogoDetails.Height += (lblCustLogoAlign.Height * 2)
                    End If
                End If
            End If
            grpHeaderFont.Visible = cReportSetup.VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.HeaderFont)
            grpDetailFont.Visible = cReportSetup.VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.DetailFont)
            grpDisplayOptions.Visible = cReportSetup.VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.DisplayPageOptions)

            ' Layout has to run after the visibility flags are final, because it reads them to
            ' decide what to collapse.
            SetControlPositionsDynamically()
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collapses hidden groups and restacks the rest top to bottom: user name, logo, header info,
    ''' the two font groups side by side, then display options, with 3-pixel gaps. Each hidden group
    ''' takes its height plus 8 off the form and is set to height 0, so the Top chain below lays the
    ''' next group where it would have been. For example, a hidden 40-pixel user-name group shrinks
    ''' the form by 48, and the logo group then starts at grpUserName.Top + 3.
    ''' </summary>
    Private Sub SetControlPositionsDynamically()
        Try
            If Not grpHeaderInfo.Visible Then
                Me.Height -= (grpHeaderInfo.Height + 8)
                grpHeaderInfo.Height = 0
            End If
            If Not grpUserName.Visible Then
                Me.Height -= (grpUserName.Height + 8)
                grpUserName.Height = 0
            End If
            If Not grpCustLogoDetails.Visible Then
                Me.Height -= (grpCustLogoDetails.Height + 8)
                grpCustLogoDetails.Height = 0
            End If
            ' The font groups share one row, so the form loses that row only when both are hidden.
            If Not grpHeaderFont.Visible And Not grpDetailFont.Visible Then
                Me.Height -= (grpHeaderFont.Height + 8)
                grpHeaderFont.Height = 0
                grpDetailFont.Height = 0
            End If
            ' The display-options group keeps its height. When it is hidden, the buttons are
            ' placed under the font row instead.
            If Not grpDisplayOptions.Visible Then
                Me.Height -= (grpDisplayOptions.Height + 8)
            End If

            ' With only the header font hidden, the detail font group moves into its left-hand
            ' slot.
            If Not grpHeaderFont.Visible Then grpDetailFont.Left = grpHeaderFont.Left

            ' grpUserName is never moved; it anchors the chain.
            grpCustLogoDetails.Top = grpUserName.Bottom + 3
            grpHeaderInfo.Top = grpCustLogoDetails.Bottom + 3
            grpHeaderFont.Top = grpHeaderInfo.Bottom + 3
            grpDetailFont.Top = grpHeaderInfo.Bottom + 3
            grpDisplayOptions.Top = grpHeaderFont.Bottom + 3

            If Not grpDisplayOptions.Visible Then
                btnClear.Top = grpHeaderFont.Bottom + 5
            Else
                btnClear.Top = grpDisplayOptions.Bottom + 5
            End If
            btnAccept.Top = btnClear.Top
            btnClose.Top = btnClear.Top


            ' Packs the visible alignment buttons to the left. If Left is hidden, Center moves to
            ' Left's x position and Right sits 35 pixels past Center. If Center is also hidden,
            ' Right then takes Center's new x position, which is Left's original one.
            If lblCustLogoAlign.Visible Then
                If Not rdbLeftAlign.Visible Then
                    rdbCenterAlign.Left = rdbLeftAlign.Left
                    rdbRightAlign.Left = rdbCenterAlign.Right + 35
                End If
                If Not rdbCenterAlign.Visible Then rdbRightAlign.Left = rdbCenterAlign.Left
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads stored settings into the controls only when cReportSetup.GetReportSettings succeeds.
    ''' Otherwise the controls keep their current values.
    ''' </summary>
    Private Sub ReadValues()
        Dim oCustLogoAlign As Alignments
        Dim lBkGroundColor As Color
        Try
            If cReportSetup.GetReportSettings Then
                txtUserName.Text = cReportSetup.UserName
                txtHeaderInfo.Text = cReportSetup.HeaderInfo
                lblCustLogoFileNameDisp.Text = cReportSetup.CustomerLogoFilePath
                oCustLogoAlign = cReportSetup.CustomerLogoAlignment
                If oCustLogoAlign = mCommonGlobals.Alignments.LeftAlign Then
                    rdbLeftAlign.Checked = True
                ElseIf oCustLogoAlign = mCommonGlobals.Alignments.CenterAlign Then
                    rdbCenterAlign.Checked = True
                ElseIf oCustLogoAlign = mCommonGlobals.Alignments.RightAlign Then
                    rdbRightAlign.Checked = True
                Else
                    If cReportSetup.VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.LeftAlign) Then
                        rdbLeftAlign.Checked = True
                    ElseIf cReportSetup.VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.CenterAlign) Then
                        rdbCenterAlign.Checked = True
                    ElseIf cReportSetup.VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.RightAlign) Then
                        rdbRightAlign.Checked = True
                    End If
                End If

                ' With no stored header font, the labels show Microsoft Sans Serif 8 in regular
                ' style. The detail font below falls back to size 10.
                If cReportSetup.HeaderFont Is Nothing Then
                    lblHeaderFontNameDisp.Text = "Microsoft Sans Serif"
                    lblHeaderFontSizeDisp.Text = 8
                    moHeaderFontStyle = FontStyle.Regular
                Else
                    lblHeaderFontNameDisp.Text = cReportSetup.HeaderFont.Name
                    lblHeaderFontSizeDisp.Text = cReportSetup.HeaderFont.Size
                    moHeaderFontStyle = cReportSetup.HeaderFont.Style
                End If

                lBkGroundColor = cReportSetup.HeaderFontColor
                ' An ARGB value of 0 (transparent black, which is also Color.Empty) is treated as
                ' unset and shown as opaque black.
                If lBkGroundColor.ToArgb = 0 Then
                    lblHeaderFontColorDisp.BackColor = Color.Black
                Else
                    lblHeaderFontColorDisp.BackColor = cReportSetup.HeaderFontColor
                End If

                If cReportSetup.DetailFont Is Nothing Then
                    lblDetailFontNameDisp.Text = "Microsoft Sans Serif"
                    lblDetailFontSizeDisp.Text = 10
                    moDetailFontStyle = FontStyle.Regular
                Else
                    lblDetailFontNameDisp.Text = cReportSetup.DetailFont.Name
                    lblDetailFontSizeDisp.Text = cReportSetup.DetailFont.Size
                    moDetailFontStyle = cReportSetup.DetailFont.Style
                End If

                lBkGroundColor = cReportSetup.DetailFontColor
                If lBkGroundColor.ToArgb = 0 Then
                    lblDetailFontColorDisp.BackColor = Color.Black
                Else
                    lblDetailFontColorDisp.BackColor = cReportSetup.DetailFontColor
                End If

                chkDisplayPageNo.Checked = cReportSetup.DisplayPageNo
                chkDisplayDate.Checked = cReportSetup.DisplayDate
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a FontDialog preset to oFont and returns the chosen font through the ByRef parameter.
    ''' Any result other than Cancel counts as accepted. If an exception occurs, the function stays
    ''' False and oFont is left unchanged.
    ''' </summary>
    Private Function ShowFontDialog(ByRef oFont As Font) As Boolean
        Dim oResult As Integer
        Dim oFontDlg As New System.Windows.Forms.FontDialog
        Try
            ShowFontDialog = False
            oFontDlg.Font = oFont

            oResult = oFontDlg.ShowDialog
            If Not oResult = Windows.Forms.DialogResult.Cancel Then
                ShowFontDialog = True
                oFont = oFontDlg.Font
            Else
                ShowFontDialog = False
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as ShowFontDialog, but for a colour: returns True and updates oColor unless the
    ''' dialog is cancelled.
    ''' </summary>
    Private Function ShowColorDialog(ByRef oColor As Color) As Boolean
        Dim oResult As Integer
        Dim oColorDlg As New ColorDialog
        Try
            ShowColorDialog = False
            oColorDlg.Color = oColor

            oResult = oColorDlg.ShowDialog
            If Not oResult = Windows.Forms.DialogResult.Cancel Then
                ShowColorDialog = True
                oColor = oColorDlg.Color
            Else
                ShowColorDialog = False
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Copies the controls into cReportSetup in a fixed order. If nothing in alignment is checked,
    ''' the stored alignment is left as it was.
    ''' </summary>
    Private Sub WriteValues()
        Dim oNewFont As Font
        Try
            cReportSetup.UserName = Trim(txtUserName.Text)
            cReportSetup.HeaderInfo = Trim(txtHeaderInfo.Text)
            cReportSetup.CustomerLogoFilePath = Trim(lblCustLogoFileNameDisp.Text)
            If rdbCenterAlign.Checked Then
                cReportSetup.CustomerLogoAlignment = mCommonGlobals.Alignments.CenterAlign
            ElseIf rdbLeftAlign.Checked Then
                cReportSetup.CustomerLogoAlignment = mCommonGlobals.Alignments.LeftAlign
            ElseIf rdbRightAlign.Checked Then
                cReportSetup.CustomerLogoAlignment = mCommonGlobals.Alignments.RightAlign
            End If
            ' Val reads the leading number from the size label and CInt rounds it, so "9.75"
            ' becomes 10. An empty or zero size makes the Font constructor throw. The handler then
            ' catches it, and none of the later settings (header colour, detail font, detail
            ' colour, display flags) are written on that call.
            oNewFont = New Font(Trim(lblHeaderFontNameDisp.Text), CInt(Val(lblHeaderFontSizeDisp.Text)), moHeaderFontStyle, GraphicsUnit.Point, 0)
            cReportSetup.HeaderFont = oNewFont
            cReportSetup.HeaderFontColor = lblHeaderFontColorDisp.BackColor
            oNewFont = New Font(Trim(lblDetailFontNameDisp.Text), CInt(Val(lblDetailFontSizeDisp.Text)), moDetailFontStyle, GraphicsUnit.Point, 0)
            cReportSetup.DetailFont = oNewFont
            cReportSetup.DetailFontColor = lblDetailFontColorDisp.BackColor

            cReportSetup.DisplayPageNo = chkDisplayPageNo.Checked
            cReportSetup.DisplayDate = chkDisplayDate.Checked
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Function ValidateData() As Boolean
        Try
            ValidateData = False
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Function

    ''' <summary>
    ''' The colour is applied only to the swatch's BackColor. Its BackColorChanged handler is what
    ''' enables Accept.
    ''' </summary>
    Private Sub btnSelectHeaderFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectHeaderFontColor.Click
        Try
            Dim oColor As System.Drawing.Color
            oColor = lblHeaderFontColorDisp.BackColor
            If ShowColorDialog(oColor) Then
                lblHeaderFontColorDisp.BackColor = oColor
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

#End Region

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Try
            ' Guards against a click arriving while Accept is disabled.
            If Not btnAccept.Enabled Then Exit Sub
            Call WriteValues()
            ' On a failed save the message comes from cReportSetup.ErrorMsg, and the form stays
            ' dirty so the user can retry.
            If Not cReportSetup.SaveReportSetup() Then
                Call MsgBox(cReportSetup.ErrorMsg, MsgBoxStyle.OkOnly, msFormCaption)
                Exit Sub
            End If
            ' Reloads the settings as stored. That reload fires the change handlers, so the button
            ' reset has to come after it.
            Call ReadValues()
            ButtonStatus(True, False, True)
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close, including btnClose and Esc. An enabled Accept means unsaved edits, so
    ''' the user is asked whether to save.
    ''' </summary>
    Private Sub frmReportSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If btnAccept.Enabled Then
                If MsgBox("'Do you want to save changes?", vbYesNo, msFormCaption) = vbYes Then
                    Call WriteValues()
                    If Not cReportSetup.SaveReportSetup() Then
                        Call MsgBox(cReportSetup.ErrorMsg, MsgBoxStyle.OkOnly, msFormCaption)
                        ' Cancelling the close keeps the form open when the save fails, so no
                        ' edits are lost.
                        e.Cancel = True
                        Exit Sub
                    Else
                        ButtonStatus(False, False, True)
                    End If
                Else
                    ButtonStatus(False, False, True)
                End If
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. Visibility and layout are set before handlers are hooked, and ReadValues
    ''' runs after hooking. Its control updates therefore fire the handlers and enable Accept, and
    ''' the final ButtonStatus call puts the form back into an unchanged state.
    ''' </summary>
    Private Sub frmReportSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not cReportSetup.FormIcon Is Nothing Then
                Me.Icon = cReportSetup.FormIcon.Icon
            Else
                Me.Icon = Me.Icon
            End If
            ' Makes Esc click btnClose, which goes through the save prompt in FormClosing.
            CancelButton = btnClose
            Call SetGetLangString()
            Call SetToolTip()
            Call SetVisibleControls()
            Call AddChanges(Me)
            Call SetMaxLength()
            Call ReadValues()
            ButtonStatus(True, False, True)
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The dialog is preset from the stored cReportSetup.HeaderFont, not from the label values, so
    ''' it opens on the saved font even after an unsaved change. The size is rounded for display, so
    ''' a chosen 9.75 shows as 10.
    ''' </summary>
    Private Sub btnSelectHeaderFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectHeaderFont.Click
        Dim oFont As System.Drawing.Font
        Try
            oFont = Nothing
            If Not cReportSetup.HeaderFont Is Nothing Then oFont = cReportSetup.HeaderFont
            If ShowFontDialog(oFont) Then
                lblHeaderFontNameDisp.Text = oFont.Name
                lblHeaderFontSizeDisp.Text = CInt(oFont.Size)
                moHeaderFontStyle = oFont.Style()
                ButtonStatus(True, True, True)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    Private Sub btnSelectDetailFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDetailFontColor.Click
        Try
            Dim oColor As System.Drawing.Color
            oColor = lblDetailFontColorDisp.BackColor
            If ShowColorDialog(oColor) Then
                lblDetailFontColorDisp.BackColor = oColor
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the header font picker, but uses the stored DetailFont and moDetailFontStyle.
    ''' </summary>
    Private Sub btnSelectDetailFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDetailFont.Click
        Dim oFont As System.Drawing.Font
        Try
            oFont = Nothing
            If Not cReportSetup.DetailFont Is Nothing Then oFont = cReportSetup.DetailFont
            If ShowFontDialog(oFont) Then
                lblDetailFontNameDisp.Text = oFont.Name
                lblDetailFontSizeDisp.Text = CInt(oFont.Size)
                moDetailFontStyle = oFont.Style()
                ButtonStatus(True, True, True)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog itself does not require the file to exist, so any typed name is accepted there.
    ''' Existence is then checked by cReportSetup.CheckFileExists. A missing file clears the label,
    ''' which fires TextChanged and enables Accept, and shows a message.
    ''' </summary>
    Private Sub btnSelectLogoFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectLogoFile.Click
        Dim oFileDialog As New OpenFileDialog()
        Dim sFilePath As String
        Try
            With oFileDialog
                .Filter = "Logo Files(*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF|All files (*.*)|*.*"
                .FileName = ""
                .CheckFileExists = False
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    sFilePath = .FileName
                    If Trim(sFilePath) <> "" Then
                        If Not cReportSetup.CheckFileExists(sFilePath) Then
                            lblCustLogoFileNameDisp.Text = ""
                            Call MsgBox("File not found. Please select the correct file path.", MsgBoxStyle.OkOnly, msFormCaption)
                        Else
                            lblCustLogoFileNameDisp.Text = sFilePath
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ClearControls fires the change handlers. The call that follows then disables Clear and
    ''' leaves Accept enabled, so the cleared values can be saved.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ClearControls()
        ButtonStatus(False, True, True)
    End Sub

End Class
