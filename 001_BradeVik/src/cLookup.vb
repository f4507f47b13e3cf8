' Wraps the frmLookup dialog so a caller can configure it through plain properties, show it once
' and read back the result. The caller sets a caption and either a data set (list mode) or a
' filled combo box (combo mode), plus menu flags and optional hidden column names. ShowLookup
' checks those settings, copies them onto the form, shows it modally and keeps the form's
' SelectedDataSet. While the dialog is open, the form's IndexChanged event is relayed as
' GetChangedIndex so handlers can reconfigure the lookup, and the result is pushed back to the
' form. Failures come back as a False result with ErrorMsg set, not as thrown exceptions.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports system.data

Public Class cLookup


#Region " GetChangedIndex event "

    ''' <summary>
    ''' Carries the index and text that frmLookup reports through its IndexChanged event, passed on
    ''' unchanged.
    ''' </summary>
    Public Delegate Sub GetChangedIndexEventHandler(ByVal iSelectedIndex As Integer, ByVal sSelectedText As String)
    ''' <summary>
    ''' Raised only from moFrmLookup_IndexChanged, after the settings fields have been reset, so
    ''' handlers see a clean state to fill in.
    ''' </summary>
    Public Event GetChangedIndex As GetChangedIndexEventHandler

#End Region


#Region " Private Variable Declaration "

    ''' <summary>
    ''' Created in New and disposed after a successful ShowLookup. WithEvents lets
    ''' moFrmLookup_IndexChanged receive the form's IndexChanged event.
    ''' </summary>
    Private WithEvents moFrmLookup As frmLookup
    Private msCaption As String
    Private mbAllowMultiSelect As Boolean
    Private msFileName As String
    Private moDataSet As DataSet
    Private moSelectedDataSet As DataSet
    Private msErrorMsg As String
    Private mbSaveMenu As Boolean
    Private mbFilterMenu As Boolean
    Private mbArchiveMenu As Boolean
    Private mbHelpMenu As Boolean
    Private mbShowComboBox As Boolean
    ''' <summary>
    ''' New creates an empty ComboBox here, so combo mode is refused by ShowLookup until the caller
    ''' adds items or supplies a filled box.
    ''' </summary>
    Private moLookupComboBox As ComboBox
    ''' <summary>
    ''' These two settings reach the form only in combo mode; in list mode ShowLookup never passes
    ''' them.
    ''' </summary>
    Private mbComboBox_SetDefaultLookup As Boolean
    Private miComboBox_SetDefaultLookupIndex As Integer
    Private mbShowSearchMenu As Boolean
    ''' <summary>
    ''' Used as the dialog's icon source; when Nothing, ShowLookup gives the form itself.
    ''' </summary>
    Private moFormIcon As Form
    Private moVBApp As Boolean
    ''' <summary>
    ''' Holds the hidden column names, always with one spare empty slot at the end; miHiddenColIndex
    ''' is the index of that spare and starts at 0.
    ''' </summary>
    Private msHidddenColumnName() As String
    Private miHiddenColIndex As Integer
    Private msMessageTitle As String
    ''' <summary>
    ''' Receives every caught exception; its WriteToLog flag decides whether ErrorMsg mentions the
    ''' log file.
    ''' </summary>
    Private moException As cException


#End Region


#Region " Public Properties "

    Public Property MessageTitle() As String
        Get
            Return msMessageTitle
        End Get
        Set(ByVal Value As String)
            msMessageTitle = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return msCaption
        End Get
        Set(ByVal Value As String)
            msCaption = Value
        End Set
    End Property

    Public Property AllowMultiSelect() As Boolean
        Get
            Return mbAllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            mbAllowMultiSelect = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return msFileName
        End Get
        Set(ByVal Value As String)
            msFileName = Value
        End Set
    End Property

    Public Property DataSet() As DataSet
        Get
            Return moDataSet
        End Get
        Set(ByVal Value As DataSet)
            moDataSet = Value
        End Set
    End Property

    Public Property SaveMenu() As Boolean
        Get
            Return mbSaveMenu
        End Get
        Set(ByVal Value As Boolean)
            mbSaveMenu = Value
        End Set
    End Property

    Public Property FilterMenu() As Boolean
        Get
            Return mbFilterMenu
        End Get
        Set(ByVal Value As Boolean)
            mbFilterMenu = Value
        End Set
    End Property

    Public Property ArchiveMenu() As Boolean
        Get
            Return mbArchiveMenu
        End Get
        Set(ByVal Value As Boolean)
            mbArchiveMenu = Value
        End Set
    End Property

    Public Property HelpMenu() As Boolean
        Get
            Return mbHelpMenu
        End Get
        Set(ByVal Value As Boolean)
            mbHelpMenu = Value
        End Set
    End Property

    Public Property ShowComboBox() As Boolean
        Get
            Return mbShowComboBox
        End Get
        Set(ByVal Value As Boolean)
            mbShowComboBox = Value
        End Set
    End Property

    Public Property LookupComboBox() As ComboBox
        Get
            Return moLookupComboBox
        End Get
        Set(ByVal Value As ComboBox)
            moLookupComboBox = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by ShowLookup after the dialog closes, or set to Nothing when the form's selection
    ''' has no tables.
    ''' </summary>
    Public Property SelectedDataSet() As DataSet
        Get
            Return moSelectedDataSet
        End Get
        Set(ByVal Value As DataSet)
            moSelectedDataSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Cleared at the start of each ShowLookup call, so it describes only the latest failure.
    ''' </summary>
    Public ReadOnly Property ErrorMsg() As String
        Get
            Return msErrorMsg
        End Get
    End Property

    Public Property ComboBox_SetDefaultLookup() As Boolean
        Get
            Return mbComboBox_SetDefaultLookup
        End Get
        Set(ByVal Value As Boolean)
            mbComboBox_SetDefaultLookup = Value
        End Set
    End Property

    Public Property ComboBox_SetDefaultLookupIndex() As Integer
        Get
            Return miComboBox_SetDefaultLookupIndex
        End Get
        Set(ByVal Value As Integer)
            miComboBox_SetDefaultLookupIndex = Value
        End Set
    End Property

    Public Property ShowSearchMenu() As Boolean
        Get
            Return mbShowSearchMenu
        End Get
        Set(ByVal Value As Boolean)
            mbShowSearchMenu = Value
        End Set
    End Property

    Public Property FormIcon() As Form
        Get
            Return moFormIcon
        End Get
        Set(ByVal Value As Form)
            moFormIcon = Value
        End Set
    End Property

    ''' <summary>
    ''' The index must lie between 0 and miHiddenColIndex, and other indexes are ignored. An
    ''' assignment to the spare slot grows the array by one, and one to an existing entry
    ''' overwrites it, so the last slot is always an empty spare. For example, setting 0 and then
    ''' 1 leaves miHiddenColIndex at 2 and the array length at 3.
    ''' </summary>
    Default Public WriteOnly Property HiddenColumnName(ByVal iHiddenColIndex As Integer) As String
        Set(ByVal Value As String)
            If ValidateIndex(iHiddenColIndex) Then
                msHidddenColumnName(iHiddenColIndex) = Value.Trim
                If iHiddenColIndex = miHiddenColIndex Then
                    miHiddenColIndex += 1
                    ReDim Preserve msHidddenColumnName(miHiddenColIndex)
                End If
            End If
        End Set
    End Property

#End Region


#Region " Public Function ShowLookup"

    ''' <summary>
    ''' Returns False without showing the dialog when a check fails. Checks run in order: caption
    ''' first, then either the data set (list mode) or the combo box and its items (combo mode), and
    ''' only the first failure's message is kept.
    ''' </summary>
    Public Function ShowLookup() As Boolean

        Try
            msErrorMsg = ""
            ShowLookup = True
            Dim oLookup As frmLookup
            oLookup = moFrmLookup

            ' A caption that was never set is Nothing, which VB string comparison treats as equal
            ' to "", so it is refused too.
            If msCaption = "" Then
                msErrorMsg = "Lookup caption must not be empty."
                ShowLookup = False
            End If

            If ShowLookup Then
                If Not mbShowComboBox Then
                    If moDataSet Is Nothing Then
                        msErrorMsg = "Dataset not set."
                        ShowLookup = False
                    End If
                Else
                    If mbShowComboBox Then
                        If moLookupComboBox Is Nothing Then
                            msErrorMsg = "Items not set for Lookup Combo Box."
                            ShowLookup = False
                        ElseIf moLookupComboBox.Items.Count = 0 Then
                            msErrorMsg = "Items not set for Lookup Combo Box."
                            ShowLookup = False
                        End If
                    End If
                End If
            End If

            ' Runs even when validation failed, so in combo mode the menu and multi-select flags
            ' on this object are switched off whether or not the dialog is shown.
            If mbShowComboBox Then
                mbSaveMenu = False
                mbFilterMenu = False
                mbArchiveMenu = False
                mbHelpMenu = False
                mbAllowMultiSelect = False
            End If

            If ShowLookup Then
                Dim iCnt As Integer

                oLookup.Caption = msCaption
                oLookup.AllowMultiSelect = mbAllowMultiSelect
                oLookup.LookupComboBox = Nothing
                oLookup.LookupComboBox = moLookupComboBox
                oLookup.SaveMenu = mbSaveMenu
                oLookup.FilterMenu = mbFilterMenu
                oLookup.ArchiveMenu = mbArchiveMenu
                oLookup.HelpMenu = mbHelpMenu
                oLookup.ShowSearchMenu = mbShowSearchMenu
                oLookup.ShowComboBox = mbShowComboBox
                oLookup.MessageTitle = msMessageTitle
                ' The data set goes to the form only in list mode; in combo mode the form gets the
                ' default-lookup settings.
                If Not mbShowComboBox Then
                    oLookup.DataSet = moDataSet
                Else
                    oLookup.ComboBox_SetDefaultLookup = mbComboBox_SetDefaultLookup
                    oLookup.ComboBox_SetDefaultLookupIndex = miComboBox_SetDefaultLookupIndex
                End If
                ' Falls back to the lookup form itself, so the dialog always receives an icon
                ' source.
                If Not moFormIcon Is Nothing Then
                    oLookup.FormIcon = moFormIcon
                Else
                    oLookup.FormIcon = moFrmLookup
                End If

                ' Stops before the last slot because that slot is the empty spare. With names set
                ' at 0 and 1 the array length is 3, so the loop visits 0 and 1.
                For iCnt = 0 To msHidddenColumnName.Length - 2
                    If Not msHidddenColumnName(iCnt).Trim = "" Then
                        ' Only names present as columns of the data set's first table reach the
                        ' form. In combo mode moDataSet can be Nothing; ValidateColumnName then
                        ' catches the error and returns False, so the name is skipped.
                        If ValidateColumnName(iCnt) Then
                            ' Uses the form's default indexed property with the same slot number
                            ' as here.
                            oLookup(iCnt) = msHidddenColumnName(iCnt)
                        End If
                    End If
                Next iCnt

                ' Blocks until the dialog closes; IndexChanged events raised meanwhile are handled
                ' by moFrmLookup_IndexChanged.
                oLookup.ShowDialog()

                ' An empty selection is reported as Nothing rather than as a data set with no
                ' tables.
                If oLookup.SelectedDataSet.Tables.Count = 0 Then
                    moSelectedDataSet = Nothing
                Else
                    moSelectedDataSet = oLookup.SelectedDataSet
                End If
            End If

            ' The form is released once shown, so each cLookup instance shows the dialog once. A
            ' later ShowLookup call ends in the Catch below and returns False. A refused call keeps
            ' the form, so the caller can correct the settings and call again.
            If ShowLookup Then
                If oLookup IsNot Nothing Then oLookup.Dispose()
                moFrmLookup = Nothing
            End If
            oLookup = Nothing
        Catch Exp As Exception
            msErrorMsg = "An exception has occurred."
            If moException.WriteToLog Then
                msErrorMsg &= " See log file for details"
            End If
            moException.HandleException(Exp)
            ShowLookup = False

        End Try

    End Function

#End Region


#Region " Sub New() "

    ''' <summary>
    ''' Defaults: list mode, multi-select and search menu on, other menus off, message title taken
    ''' from the application's product name.
    ''' </summary>
    Public Sub New()
        moFrmLookup = New frmLookup
        moLookupComboBox = New ComboBox
        moException = New cException
        mbAllowMultiSelect = True
        mbSaveMenu = False
        mbFilterMenu = False
        mbArchiveMenu = False
        mbHelpMenu = False
        mbShowComboBox = False
        msMessageTitle = Application.ProductName
        mbComboBox_SetDefaultLookup = False
        mbShowSearchMenu = True
        ' miHiddenColIndex is still 0 here, so this creates a one-element array whose only slot is
        ' the empty spare.
        ReDim msHidddenColumnName(miHiddenColIndex)
        msHidddenColumnName(miHiddenColIndex) = ""
    End Sub

#End Region


#Region " Private Sub moFrmLookup_IndexChanged "

    ''' <summary>
    ''' The settings are reset before the event is raised so values from the previous lookup do not
    ''' carry over; the data set and icon are kept. Whatever the handlers leave in the fields is
    ''' applied to the form. If no handler sets them, the form receives an empty caption.
    ''' </summary>
    Private Sub moFrmLookup_IndexChanged(ByVal iSelectedIndex As Integer, ByVal sSelectedText As String) Handles moFrmLookup.IndexChanged

        Try

            msCaption = ""
            mbAllowMultiSelect = False
            mbSaveMenu = False
            mbFilterMenu = False
            mbArchiveMenu = False
            mbHelpMenu = False
            mbShowSearchMenu = True

            ' Handlers run synchronously, and whatever they assign to this object's properties is
            ' read back just below.
            RaiseEvent GetChangedIndex(iSelectedIndex, sSelectedText)

            Dim oLookup As frmLookup

            oLookup = moFrmLookup

            oLookup.Caption = msCaption
            oLookup.AllowMultiSelect = mbAllowMultiSelect
            oLookup.DataSet = moDataSet
            oLookup.SaveMenu = mbSaveMenu
            oLookup.FilterMenu = mbFilterMenu
            oLookup.ArchiveMenu = mbArchiveMenu
            oLookup.HelpMenu = mbHelpMenu
            ' Unlike ShowLookup, no fallback is applied here, so a Nothing icon is passed through
            ' as it is.
            oLookup.FormIcon = moFormIcon
            oLookup.ShowSearchMenu = mbShowSearchMenu
            oLookup = Nothing

        Catch Exp As Exception
            msErrorMsg = "An exception has occurred."
            If moException.WriteToLog Then
                msErrorMsg &= " See log file for details"
            End If
            moException.HandleException(Exp)

        End Try

    End Sub

#End Region


#Region " Private Function ValidateColumnName "

    ''' <summary>
    ''' Returns True only when the name in the given slot is a column of the data set's first table.
    ''' A missing data set or table raises an exception that is logged, and the result is False.
    ''' </summary>
    Private Function ValidateColumnName(ByVal iColIndex As Integer) As Boolean

        Try
            ValidateColumnName = False

            If moDataSet.Tables(0).Columns.Contains(msHidddenColumnName(iColIndex)) Then
                ValidateColumnName = True
            End If

        Catch exp As Exception
            ValidateColumnName = False
            moException.HandleException(exp)
        Finally

        End Try

    End Function

#End Region


#Region " Private Function ValidateIndex "

    ''' <summary>
    ''' Accepts any index from 0 up to the spare slot. For example, after slots 0 and 1 are filled,
    ''' miHiddenColIndex is 2, so 2 is accepted and 3 is rejected.
    ''' </summary>
    Private Function ValidateIndex(ByVal iHiddenColIndex As Integer) As Boolean

        Try
            ValidateIndex = True

            If iHiddenColIndex < 0 Or iHiddenColIndex > miHiddenColIndex Then
                ValidateIndex = False
            End If

        Catch exp As Exception
            ValidateIndex = True
            moException.HandleException(exp)
        Finally

        End Try

    End Function

#End Region

End Class
