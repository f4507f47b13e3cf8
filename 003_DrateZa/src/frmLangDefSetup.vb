''' <summary>
''' A Windows Forms dialog that either picks the current language or maintains stored language
''' definitions, depending on the mode that ClsLangMaint reports when the form loads. In mode 1 it
''' hides the definition frame and the Add and Delete buttons, and Accept records the chosen id as
''' current and closes. In mode 2 it lists stored languages in cboLanguage, shows the selected one's
''' id, name and font, and Accept writes the edited fields back through mobjLangMaint and then
''' rebuilds the list. mbAddNew switches between editing a stored language and adding one picked
''' from the fixed list in cboLangID. Escape or Cancel first leaves add mode and closes the form
''' only when not adding.
''' </summary>
Public Class frmLangDefSetup
    ''' <summary>
    ''' Created in the Load handler and shared by every handler, both as the store of definitions
    ''' and as the staging area that Accept and Delete fill before saving.
    ''' </summary>
    Dim mobjLangMaint As ClsLangMaint
    ''' <summary>
    ''' True from an Add click until a successful Accept or a cancel; it decides whether Accept
    ''' checks for duplicates, which combo must be non-empty and what is passed to
    ''' SaveLangDefinition.
    ''' </summary>
    Dim mbAddNew As Boolean
    ''' <summary>
    ''' Copied from ClsLangMaint at load; the code treats 1 as selection and 2 as setup.
    ''' </summary>
    Dim miModeOfOperation As Integer
    ''' <summary>
    ''' Set only outside mode 2; Accept does nothing while it is empty.
    ''' </summary>
    Dim msSelectedLangId As String
    ''' <summary>
    ''' Rebuilt by FillLanguages and shown in cboLanguage after load in selection mode.
    ''' </summary>
    Dim msCurrentLanguage As String
    ''' <summary>
    ''' The Load handler reads this form's Icon, so it must be set before the form is shown;
    ''' otherwise the rest of the load is skipped and the error goes to moException.
    ''' </summary>
    Private moFormIcon As Form
    Private moException As New cException

    ''' <summary>
    ''' Name and id pair bound to both combos; the bindings name the properties by string, so
    ''' renaming LangName or LangId breaks the display and value members.
    ''' </summary>
    Private Class LangDef
        Private sLangName As String
        Private sLangId As String
        ReadOnly Property LangName() As String
            Get
                Return sLangName
            End Get
        End Property
        ReadOnly Property LangId() As String
            Get
                Return sLangId
            End Get
        End Property
        Public Sub New(ByVal sLngName As String, ByVal sLngId As String)
            sLangName = sLngName
            sLangId = sLngId
        End Sub
    End Class
    Friend Property FormIcon() As Form
        Get
            Return moFormIcon
        End Get
        Set(ByVal value As Form)
            moFormIcon = value
        End Set
    End Property
    ''' <summary>
    ''' Lets the caller swap in its own handler; the form starts with a new instance.
    ''' </summary>
    Public WriteOnly Property Exception() As cException
        Set(ByVal value As cException)
            moException = value
        End Set
    End Property
#Region "Private Sub Routines"
    ''' <summary>
    ''' Binds the fixed list of eleven candidate languages, plus a trailing blank entry, to
    ''' cboLangID so an added language can only take one of these ids.
    ''' </summary>
    Private Sub LoadLangID()
        Dim alLangToLoad As New ArrayList
        Dim objLangDef As LangDef
        Try
            objLangDef = New LangDef("English", "ENG")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("Spanish", "SPN")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("Portuguese", "POR")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("Italian", "ITA")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("French", "FRE")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("German", "GER")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("Russian", "RUS")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("Chinese", "CHI")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("Japanese", "JAP")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("Polish", "POL")
            alLangToLoad.Add(objLangDef)
            objLangDef = New LangDef("Turkish", "TRK")
            alLangToLoad.Add(objLangDef)
            ' Choosing the blank entry empties the id and name boxes and disables name editing and
            ' the font button.
            objLangDef = New LangDef("", "")
            alLangToLoad.Add(objLangDef)
            Me.cboLangID.DataSource = alLangToLoad
            Me.cboLangID.DisplayMember = "LangName"
            Me.cboLangID.ValueMember = "LangId"
            cboLangID.Text = ""
        Catch pobjException As Exception
            moException.HandleException(pobjException)
        End Try
    End Sub
#End Region
    Private Sub frmLangDefSetup_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            CancelAction()
        End If
    End Sub
    Private Sub frmLangDefSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ToolTip1 As ToolTip
        Try
            Me.Icon = Me.FormIcon.Icon
            ToolTip1 = New ToolTip()
            ToolTip1.SetToolTip(cmdAccept, "Accept")
            ToolTip1.SetToolTip(cmdAdd, "Add")
            ToolTip1.SetToolTip(cmdDelete, "Delete")
            ToolTip1.SetToolTip(cmdCancel, "Cancel")
            ToolTip1 = Nothing
            mbAddNew = False
            mobjLangMaint = New ClsLangMaint
            ' The mode must be known before the layout and lists are set up, since both depend on
            ' it.
            miModeOfOperation = mobjLangMaint.ModeOfOperation
            If miModeOfOperation = 1 Then 'Select
                Me.Text = "Language Selection"
                Me.fraLangDefinition.Visible = False
                Me.cmdAdd.Visible = False
                Me.cmdDelete.Visible = False
                ' Shrinks the form by the hidden frame's height and lifts the buttons by the same
                ' amount; with a frame 120 pixels tall, both move up 120.
                Me.Height = Me.Height - Me.fraLangDefinition.Height
                Me.fraButtons.Top = Me.fraButtons.Top - Me.fraLangDefinition.Height
            Else
                Me.Text = "Language Setup"
                ' When adding is not allowed, cboLangID stays unbound, so no candidate can be
                ' chosen.
                If mobjLangMaint.AllowAddLanguage Then
                    LoadLangID()
                End If
            End If
            ' SetInitialState clears the combo text, so the current language has to be written
            ' back afterwards.
            FillLanguages()
            SetInitialState()
            If miModeOfOperation = 1 Then 'Select
                cboLanguage.Text = msCurrentLanguage
            End If
        Catch pobjException As Exception
            moException.HandleException(pobjException)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds cboLanguage from the 1-based entries up to TotalLanguages, skipping blank names,
    ''' and remembers the name whose index equals CurrentLangPointer.
    ''' </summary>
    Private Sub FillLanguages()
        Dim iCount As Integer
        Dim sLangName As String
        Dim sLangID As String
        Dim objLangDef As LangDef
        Dim iCurrentLangIndx As Integer
        Dim alLanguages As New ArrayList
        Try
            ' Reset first so a previous name does not survive when no entry matches the pointer.
            msCurrentLanguage = ""
            mobjLangMaint.LoadLangDefinitions()
            iCurrentLangIndx = mobjLangMaint.CurrentLangPointer
            For iCount = 1 To mobjLangMaint.TotalLanguages
                If mobjLangMaint.LanguageName(iCount) <> "" Then
                    sLangName = mobjLangMaint.LanguageName(iCount)
                    sLangID = mobjLangMaint.LanguageID(iCount)
                    objLangDef = New LangDef(sLangName, sLangID)
                    alLanguages.Add(objLangDef)
                    If iCount = iCurrentLangIndx Then
                        msCurrentLanguage = sLangName
                    End If
                End If
            Next iCount

        Catch pobjException As Exception
            moException.HandleException(pobjException)
        Finally
            ' The list is bound even after an error; if nothing loaded it holds English plus the
            ' blank entry.
            If alLanguages.Count = 0 Then
                objLangDef = New LangDef("English", "ENG")
                alLanguages.Add(objLangDef)
            End If
            objLangDef = New LangDef("", "")
            alLanguages.Add(objLangDef)
            Me.cboLanguage.DataSource = alLanguages
            Me.cboLanguage.DisplayMember = "LangName"
            Me.cboLanguage.ValueMember = "LangId"
        End Try

    End Sub
    ''' <summary>
    ''' Copies the chosen candidate into the id and name boxes and clears the font labels, so a new
    ''' language starts from the defaults Accept applies.
    ''' </summary>
    Private Sub cboLangID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLangID.SelectedIndexChanged
        Dim objLangDef As LangDef
        objLangDef = cboLangID.SelectedItem
        txtLangName.Text = objLangDef.LangName
        txtLangID.Text = objLangDef.LangId
        Me.lblFontNameDisplay.Text = ""
        Me.lblFontSizeDisplay.Text = ""
        Me.lblFontCharSet.Text = ""
        If cboLangID.Text <> "" Then
            cmdAccept.Enabled = True
            txtLangName.Enabled = True
            cmdChangeFont.Enabled = True

        Else
            txtLangName.Enabled = False
            cmdChangeFont.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' HandleState runs before ClearAllValues, which then also clears cboLanguage and the id box.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        mbAddNew = True
        HandleState(True)
        ClearAllValues()
        cmdAccept.Enabled = False
    End Sub
    ''' <summary>
    ''' True locks the stored-language combo and unlocks the candidate combo; False does the
    ''' reverse. Both paths clear cboLangID.
    ''' </summary>
    Private Sub HandleState(ByVal bAddNew As Boolean)
        If bAddNew Then
            cboLanguage.Text = ""
            cboLanguage.Enabled = False
            txtLangName.Text = ""
            cboLangID.Text = ""
            cboLangID.Enabled = True
            lblFontNameDisplay.Text = ""
            lblFontSizeDisplay.Text = ""
        Else
            cboLanguage.Enabled = True
            cboLangID.Text = ""
            cboLangID.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' In mode 2 this finds the selected id by a linear search of the stored entries and fills the
    ''' edit fields; the blank entry matches nothing, so the fields keep their earlier values. In
    ''' any other mode it only records the id for Accept.
    ''' </summary>
    Private Sub cboLanguage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLanguage.SelectedIndexChanged
        Dim objLangDef As LangDef
        Dim sLangId As String
        Dim iCount As Integer
        Try
            objLangDef = cboLanguage.SelectedItem
            sLangId = objLangDef.LangId
            If miModeOfOperation = 2 Then
                With mobjLangMaint
                    For iCount = 1 To .TotalLanguages
                        If sLangId = .LanguageID(iCount) Then
                            txtLangID.Text = sLangId
                            txtLangName.Text = .LanguageName(iCount)
                            Me.lblFontNameDisplay.Text = .FontName(iCount)
                            Me.lblFontSizeDisplay.Text = .FontSize(iCount)
                            Me.lblFontCharSet.Text = .FontCharSet(iCount)
                            Exit For
                        End If
                    Next iCount
                End With
                HandleState(False)
                ' ENG can never be deleted here, matching the English fallback in FillLanguages.
                If sLangId = "ENG" Then
                    cmdDelete.Enabled = False
                Else
                    cmdDelete.Enabled = (cboLanguage.Text <> "")
                End If
                If cboLanguage.Text = "" Then
                    Me.txtLangName.Enabled = False
                    Me.cmdChangeFont.Enabled = False
                Else
                    Me.txtLangName.Enabled = True
                    Me.cmdChangeFont.Enabled = True
                End If
            Else
                msSelectedLangId = sLangId
            End If
        Catch pobjException As Exception
            moException.HandleException(pobjException)
        End Try
    End Sub
    ''' <summary>
    ''' Seeds the font dialog with the shown font, or MS Sans Serif at 8 when the labels are empty,
    ''' and on OK writes the chosen name, size and GDI character set into the labels.
    ''' </summary>
    Private Sub cmdChangeFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeFont.Click
        Dim dblFontSize As Single
        Dim strFontName As String
        Dim objFont As Font
        Try
            If Me.lblFontNameDisplay.Text <> "" Then
                strFontName = Me.lblFontNameDisplay.Text
            Else
                strFontName = "MS Sans Serif"
            End If
            If Me.lblFontSizeDisplay.Text <> "" Then
                dblFontSize = CInt(Me.lblFontSizeDisplay.Text)
            Else
                dblFontSize = 8
            End If
            objFont = New Font(strFontName, dblFontSize)
            With DlgFont
                .Font = objFont
                .FontMustExist = True

                If .ShowDialog() = DialogResult.OK Then
                    If .Font.Name <> "" Then
                        Me.lblFontNameDisplay.Text = .Font.Name
                        ' CInt rounds half to even, so a chosen size of 10.5 is stored as 10 and
                        ' 9.5 as 10.
                        Me.lblFontSizeDisplay.Text = CStr(CInt(.Font.Size))
                        Me.lblFontCharSet.Text = .Font.GdiCharSet
                        Me.cmdAccept.Enabled = True
                    End If
                End If
            End With
        Catch pobjException As Exception
            moException.HandleException(pobjException)
        End Try
    End Sub
    ''' <summary>
    ''' In mode 2, bIsDuplicate actually means the save may go ahead: in add mode it starts as the
    ''' negation of IsDupliate, then an empty combo turns it off. Outside mode 2 Accept sets the
    ''' current language and closes.
    ''' </summary>
    Private Sub cmdAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAccept.Click
        Dim bIsDuplicate As Boolean
        Dim objLangMaint As ClsLangMaint
        Try
            If miModeOfOperation = 2 Then
                bIsDuplicate = True
                If mbAddNew Then
                    bIsDuplicate = Not IsDupliate()
                End If
                If bIsDuplicate Then
                    If mbAddNew Then
                        If cboLangID.Text = "" Then
                            MsgBox("Please select language to add")
                            bIsDuplicate = False
                        End If
                    Else
                        If cboLanguage.Text = "" Then
                            MsgBox("Please select language")
                            bIsDuplicate = False
                        End If
                    End If
                End If
                If bIsDuplicate Then
                    ' Refers to the same object as mobjLangMaint, so the properties set below
                    ' stage the values that SaveLangDefinition reads.
                    objLangMaint = mobjLangMaint
                    With objLangMaint
                        .LanguageID = txtLangID.Text
                        .LanguageName = txtLangName.Text
                        ' Empty labels fall back to size 8, MS Sans Serif and character set 0.
                        If lblFontSizeDisplay.Text = "" Then
                            .FontSize = 8
                        Else
                            .FontSize = CInt(lblFontSizeDisplay.Text)
                        End If
                        If Me.lblFontNameDisplay.Text = "" Then
                            .FontName = "MS Sans Serif"
                        Else
                            .FontName = lblFontNameDisplay.Text
                        End If
                        If Trim(Me.lblFontCharSet.Text) = "" Then
                            .FontCharSet = 0
                        Else
                            .FontCharSet = CInt(lblFontCharSet.Text)
                        End If
                        .SaveLangDefinition(mbAddNew)
                        ' Reloads so the combo shows the saved change, then returns the form to
                        ' edit mode with nothing selected.
                        FillLanguages()
                        ClearAllValues()
                        HandleState(False)
                        cmdAccept.Enabled = False
                        mbAddNew = False
                    End With
                End If
            Else
                If msSelectedLangId <> "" Then
                    mobjLangMaint.SetCurrentLangPointer(msSelectedLangId)
                    Me.Close()
                End If
            End If
        Catch pobjException As Exception
            moException.HandleException(pobjException)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True and shows a message when the candidate's id already exists among the stored
    ''' languages; for example, choosing English after ENG is stored returns True, and Accept
    ''' refuses to save.
    ''' </summary>
    Private Function IsDupliate() As Boolean
        Dim bIsDuplicate As Boolean
        Dim iCount As Integer
        Dim objLangDef As LangDef
        Dim sLangId As String
        Try
            bIsDuplicate = False
            objLangDef = cboLangID.SelectedItem
            sLangId = objLangDef.LangId
            With mobjLangMaint
                For iCount = 1 To .TotalLanguages
                    If sLangId = .LanguageID(iCount) Then
                        MsgBox("Language Id Already Exists")
                        bIsDuplicate = True
                        Exit For
                    End If
                Next iCount
            End With
            IsDupliate = bIsDuplicate
        Catch pobjException As Exception
            moException.HandleException(pobjException)
        End Try
    End Function
    ''' <summary>
    ''' Deletes by the id of the selected stored entry. ENG and the blank entry are kept out because
    ''' cboLanguage_SelectedIndexChanged disables this button for them.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim objLangDef As LangDef
        Dim sLanguageID As String
        Try
            objLangDef = cboLanguage.SelectedItem
            sLanguageID = objLangDef.LangId
            mobjLangMaint.LanguageID = sLanguageID
            mobjLangMaint.DeleteLanguage()
            FillLanguages()
            ClearAllValues()
            cmdAccept.Enabled = False
            cmdDelete.Enabled = False
        Catch pobjException As Exception
            moException.HandleException(pobjException)
        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        CancelAction()
    End Sub
    ''' <summary>
    ''' Leaves name editing, the font button and Accept disabled until a new selection enables them.
    ''' </summary>
    Private Sub ClearAllValues()
        cboLanguage.Text = ""
        cboLangID.Text = ""
        txtLangName.Text = ""
        lblFontNameDisplay.Text = ""
        lblFontSizeDisplay.Text = ""
        lblFontCharSet.Text = ""
        txtLangID.Text = ""
        txtLangName.Enabled = False
        cmdChangeFont.Enabled = False
        cmdAccept.Enabled = False
    End Sub
    ''' <summary>
    ''' In selection mode Accept starts enabled, since a choice in cboLanguage is all it needs.
    ''' </summary>
    Private Sub SetInitialState()
        ClearAllValues()
        cmdAccept.Enabled = False
        cmdDelete.Enabled = False
        cmdAdd.Enabled = True
        txtLangName.Enabled = False
        cmdChangeFont.Enabled = False
        If miModeOfOperation = 1 Then
            cmdAccept.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Only typing in the box enables Accept; text set by the combo handlers happens while another
    ''' control is active.
    ''' </summary>
    Private Sub txtLangName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLangName.TextChanged
        If Me.ActiveControl Is txtLangName Then
            cmdAccept.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' In add mode the first Escape or Cancel only returns to edit mode, and a second one closes
    ''' the form.
    ''' </summary>
    Private Sub CancelAction()
        If mbAddNew Then
            ClearAllValues()
            HandleState(False)
            mbAddNew = False
        Else
            Me.Close()
        End If
    End Sub
End Class
