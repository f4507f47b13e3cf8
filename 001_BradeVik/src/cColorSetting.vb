Option Explicit On
Imports System.Configuration
Imports System.Drawing
Imports DrateZa

''' <summary>
''' Holds one set of grid and text box colours for the whole application in shared fields, read
''' from and written to appSettings of the executable's config file. The Apply methods are
''' instance members but only touch shared state, so every instance sees the same colours.
''' </summary>
Public Class cColorSetting

    Private Shared moConfig As Configuration 'configuration object used for adding new key value to config app file 
    Private Shared msErrMsg As String 'error message
    Private Shared moFormIcon As Form
    Private Shared moOddColor As Color
    Private Shared moEvenColor As Color
    Private Shared moForeColor As Color
    Private Shared moBackColor As Color
    Private Shared moReadOnlyColumnForeColor As Color
    Private Shared moReadOnlyColumnBackColor As Color
    Private Shared moSortColumnHeaderColor As Color
    Private Shared moUnSortColumnHeaderColor As Color
    Private Shared moTextBoxForeColor As Color
    Private Shared moTextBoxBackColor As Color
    Private Shared moValueChangedColor As Color
    'public default color
    Private Shared moDefaultOddColor As Color
    Private Shared moDefaultEvenColor As Color
    Private Shared moDefaultForeColor As Color
    Private Shared moDefaultBackColor As Color
    Private Shared moDefaultReadOnlyColumnForeColor As Color
    Private Shared moDefaultReadOnlyColumnBackColor As Color
    Private Shared moDefaultSortColumnHeaderColor As Color
    Private Shared moDefaultUnSortColumnHeaderColor As Color
    Private Shared moDefaultTextBoxForeColor As Color
    Private Shared moDefaultTextBoxBackColor As Color
    Private Shared moDefaultValueChangedColor As Color
    'key string contant to save settings of color in config file
    Const msDefaultOddColor As String = "DefaultOddColor"
    Const msDefaultEvenColor As String = "DefaultEvenColor"
    Const msDefaultForeColor As String = "DefaultForeColor"
    Const msDefaultBackColor As String = "DefaultBackColor"
    Const msDefaultReadOnlyColumnForeColor As String = "DefaultReadOnlyColumnForeColor"
    Const msDefaultReadOnlyColumnBackColor As String = "DefaultReadOnlyColumnBackColor"
    Const msDefaultSortColumnHeaderColor As String = "DefaultSortColumnHeaderColor"
    Const msDefaultUnSortColumnHeaderColor As String = "DefaultUnSortColumnHeaderColor"
    Const msDefaultTextBoxForeColor As String = "DefaultTextBoxForeColor"
    Const msDefaultTextBoxBackColor As String = "DefaultTextBoxBackColor"
    Const msDefaultValueChangedColor As String = "DefaultValueChangedColor"
    Const msOddColor As String = "OddColor"
    Const msEvenColor As String = "EvenColor"
    Const msForeColor As String = "ForeColor"
    Const msBackColor As String = "BackColor"
    Const msReadOnlyColumnForeColor As String = "ReadOnlyColumnForeColor"
    Const msReadOnlyColumnBackColor As String = "ReadOnlyColumnBackColor"
    Const msSortColumnHeaderColor As String = "SortColumnHeaderColor"
    Const msUnSortColumnHeaderColor As String = "UnSortColumnHeaderColor"
    Const msTextBoxForeColor As String = "TextBoxForeColor"
    Const msTextBoxBackColor As String = "TextBoxBackColor"
    Const msValueChangedColor As String = "ValueChangedColor"

    'index of color 
    Const miIndexOddColor As Integer = 0
    Const miIndexEvenColor As Integer = 1
    Const miIndexForeColor As Integer = 2
    Const miIndexBackColor As Integer = 3
    Const miIndexReadOnlyColumnForeColor As Integer = 4
    Const miIndexReadOnlyColumnBackColor As Integer = 5
    Const miIndexSortColumnHeaderColor As Integer = 6
    Const miIndexUnSortColumnHeaderColor As Integer = 7
    Const miIndexTextBoxForeColor As Integer = 8
    Const miIndexTextBoxBackColor As Integer = 9
    Const miIndexValueChangedColor As Integer = 10

    'Array definations
    'define default color array
    Private Shared moColor() As Color = {moOddColor, moEvenColor, moForeColor, moBackColor, _
                                    moReadOnlyColumnForeColor, moReadOnlyColumnBackColor, _
                                    moSortColumnHeaderColor, moUnSortColumnHeaderColor, _
                                    moTextBoxForeColor, moTextBoxBackColor, moValueChangedColor}
    ''' <summary>
    ''' moColor above and this array are filled at type start with copies of the fields, since
    ''' Color is a structure. Writing a field through its property does not change the array,
    ''' nor the reverse. The two only agree after GetColorSettings copies the array entries back
    ''' into the fields. The element order must follow the miIndex constants.
    ''' </summary>
    Private Shared moDefaultColor() As Color = {moDefaultOddColor, moDefaultEvenColor, moDefaultForeColor, moDefaultBackColor, _
                                     moDefaultReadOnlyColumnForeColor, moDefaultReadOnlyColumnBackColor, _
                                     moDefaultSortColumnHeaderColor, moDefaultUnSortColumnHeaderColor, _
                                     moDefaultTextBoxForeColor, moDefaultTextBoxBackColor, moDefaultValueChangedColor}
    'key string collections
    Private Shared msDefaultColorKey() As String = {msDefaultOddColor, msDefaultEvenColor, msDefaultForeColor, msDefaultBackColor, _
                                                    msDefaultReadOnlyColumnForeColor, msDefaultReadOnlyColumnBackColor, _
                                                    msDefaultSortColumnHeaderColor, msDefaultUnSortColumnHeaderColor, _
                                                    msDefaultTextBoxForeColor, msDefaultTextBoxBackColor, msDefaultValueChangedColor}

    ''' <summary>
    ''' Entry i of both key arrays names the config key for entry i of moColor and
    ''' moDefaultColor and of the seed table in GetColorSettings. Adding a colour means
    ''' extending all of them, and the index constants, in the same order.
    ''' </summary>
    Private Shared msColorKey() As String = {msOddColor, msEvenColor, msForeColor, msBackColor, _
                                        msReadOnlyColumnForeColor, msReadOnlyColumnBackColor, _
                                        msSortColumnHeaderColor, msUnSortColumnHeaderColor, _
                                        msTextBoxForeColor, msTextBoxBackColor, msValueChangedColor}

    ''' <summary>
    ''' Equals the key count, 11. Because it is an Object, loops such as For i = 0 To
    ''' miTotalColor - 1 rely on late binding.
    ''' </summary>
    Private Shared miTotalColor As Object = msDefaultColorKey.Length

    ''' <summary>
    ''' A Visual Basic array bound is the upper index, so a bound of 11 gives 12 slots, indexes
    ''' 0 to 11.
    ''' </summary>
    Private Shared mbVisibleColors(CInt(miTotalColor)) As Boolean
    ''' <summary>
    ''' Holds the ARGB integers that SaveColorSettings writes. Only slots 0 to 10 are written,
    ''' one per entry of msColorKey.
    ''' </summary>
    Private Shared miSetColor(CInt(miTotalColor)) As Integer

    'exception handling
    Private Shared moException As New cException

    'color properties
    'PUBLIC FUNCTION PROPERTIES

    Public Shared Property DefaultColors(ByVal iIndex As Integer) As System.Drawing.Color
        Get
            ' iIndex runs 0 to 10 in the order of the miIndex constants; other values throw
            ' IndexOutOfRangeException.
            Return moDefaultColor(iIndex)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultColor(iIndex) = Value
        End Set
    End Property

    Public Shared Property Colors(ByVal iIndex As Integer) As System.Drawing.Color
        Get
            ' Reads the array filled by GetColorSettings, which can differ from the matching
            ' property such as OddColor.
            Return moColor(iIndex)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Changes only the array entry. The next GetColorSettings call replaces it with
            ' the value from config.
            moColor(iIndex) = Value
        End Set
    End Property

    'set color number / index
    Public Shared Property SetColors(ByVal iIndex As Integer) As Integer
        Get
            Return miSetColor(iIndex)
        End Get
        Set(ByVal Value As Integer)
            miSetColor(iIndex) = Value
        End Set
    End Property


    'total colors 
    Public Shared ReadOnly Property NoOfColorSet()
        Get
            Return miTotalColor
        End Get
    End Property

    'get/set colors & supporting display
    'property for visibling color item visible status for supporting display
    Public Shared Property VisibleStatusForColors(ByVal iIndex As mGlobal.EnumColorSettings) As Boolean
        Get
            Return mbVisibleColors(iIndex)
        End Get
        Set(ByVal value As Boolean)
            mbVisibleColors(iIndex) = value
        End Set
    End Property

    'property to set and get error message
    Public Shared Property ErrMessage()
        Get
            Return msErrMsg
        End Get
        Set(ByVal Value)
            msErrMsg = CStr(Value)
        End Set
    End Property
    'component properties
    'property to pass form whose icon is shared by form used for color editing
    Public Shared Property FormIcon() As Form
        Get
            Return moFormIcon
        End Get
        Set(ByVal Value As Form)
            moFormIcon = Value
        End Set
    End Property
    'odd color
    'property to set & get odd color 
    Public Shared Property OddColor() As System.Drawing.Color
        Get
            Return moOddColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moOddColor = Value
        End Set
    End Property
    'evencolor
    'property to set & get color of color
    Public Shared Property EvenColor() As System.Drawing.Color
        Get
            Return moEvenColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moEvenColor = Value
        End Set
    End Property
    'forecolor
    'property for forecolor used for grid control
    Public Shared Property ForeColor() As System.Drawing.Color
        Get
            Return moForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moForeColor = Value
        End Set
    End Property
    'backcolor
    'used for highlighting particular row
    Public Shared Property BackColor() As System.Drawing.Color
        Get
            Return moBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moBackColor = Value
        End Set
    End Property
    'readonly column order
    'property used for differentiating read only column from read write
    Public Shared Property ReadOnlyColumnForeColor() As System.Drawing.Color
        Get
            Return moReadOnlyColumnForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moReadOnlyColumnForeColor = Value
        End Set
    End Property
    'readonly column backcolor
    'property used for differentiating read only column from read write
    Public Shared Property ReadOnlyColumnBackColor() As System.Drawing.Color
        Get
            Return moReadOnlyColumnBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moReadOnlyColumnBackColor = Value
        End Set
    End Property
    'sortcolumnheadercolor
    'property aids for highlightning particular column header on which column sorting is done
    Public Shared Property SortColumnHeaderColor() As System.Drawing.Color
        Get
            Return moSortColumnHeaderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moSortColumnHeaderColor = Value
        End Set
    End Property
    'unsortcolumnheadercolor
    'property aids for highlightning header column on which sortin has not done
    Public Shared Property UnSortColumnHeaderColor() As System.Drawing.Color
        Get
            Return moUnSortColumnHeaderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moUnSortColumnHeaderColor = Value
        End Set
    End Property
    'textboxforecolor
    'property for forecolor used for textboxes
    Public Shared Property TextBoxForeColor() As System.Drawing.Color
        Get
            Return moTextBoxForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moTextBoxForeColor = Value
        End Set
    End Property
    'textboxbackcolor
    'property for backcolor used for textboxes
    Public Shared Property TextBoxBackColor() As System.Drawing.Color
        Get
            Return moTextBoxBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moTextBoxBackColor = Value
        End Set
    End Property
    'valuechangedcolor
    'property for changeing color when text in textbox is changed
    Public Shared Property ValueChangedColor() As System.Drawing.Color
        Get
            Return moValueChangedColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moValueChangedColor = Value
        End Set
    End Property

    'default color setting for all color list
    'defaultoddcolor
    'property to set default odd color
    Public Shared Property DefaultOddColor() As System.Drawing.Color
        Get
            Return moDefaultOddColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultOddColor = Value
        End Set
    End Property
    'default evencolor 
    'property to set default even color
    Public Shared Property DefaultEvenColor() As System.Drawing.Color
        Get
            Return moDefaultEvenColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultEvenColor = Value
        End Set
    End Property
    'default forecolor
    'property for forecolour used for grid control
    Public Shared Property DefaultForeColor() As System.Drawing.Color
        Get
            Return moDefaultForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultForeColor = Value
        End Set
    End Property
    'default back color
    'used for highlighting particular row
    Public Shared Property DefaultBackColor() As System.Drawing.Color
        Get
            Return moDefaultBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultBackColor = Value
        End Set
    End Property
    'default readonlycolumnerforecolor 
    'property used for differentiating read only column from read write
    Public Shared Property DefaultReadOnlyColumnForeColor() As System.Drawing.Color
        Get
            Return moDefaultReadOnlyColumnForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultReadOnlyColumnForeColor = Value
        End Set
    End Property
    'default readonlycolumnerorder
    'property used for differentiating read only column from read write
    Public Shared Property DefaultReadOnlyColumnBackColor() As System.Drawing.Color
        Get
            Return moDefaultReadOnlyColumnBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultReadOnlyColumnBackColor = Value
        End Set
    End Property
    'default sortcolumnsheadercolor
    'property aids for highlightning particular column header on which column sorting is done
    Public Shared Property DefaultSortColumnHeaderColor() As System.Drawing.Color
        Get
            Return moDefaultSortColumnHeaderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultSortColumnHeaderColor = Value
        End Set
    End Property
    'default DefaultUnSortColumnHeaderColor
    'property aids for highlightning header column on which sortin has not done
    Public Shared Property DefaultUnSortColumnHeaderColor() As System.Drawing.Color
        Get
            Return moDefaultUnSortColumnHeaderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultUnSortColumnHeaderColor = Value
        End Set
    End Property
    'default DefaultTextBoxForeColor 
    'property for forecolour used for textboxes
    Public Shared Property DefaultTextBoxForeColor() As System.Drawing.Color
        Get
            Return moDefaultTextBoxForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultTextBoxForeColor = Value
        End Set
    End Property
    'default DefaultTextBoxBackColor 
    'property for backcolor used for textboxes
    Public Shared Property DefaultTextBoxBackColor() As System.Drawing.Color
        Get
            Return moDefaultTextBoxBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultTextBoxBackColor = Value
        End Set
    End Property
    'default DefaultValueChangedColor
    'property for changeing color when text in textbox is changed
    Public Shared Property DefaultValueChangedColor() As System.Drawing.Color
        Get
            Return moDefaultValueChangedColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDefaultValueChangedColor = Value
        End Set
    End Property

    '================================================================================
    ' Business Rules 
    '================================================================================
    'showcoloreditor
    'procedure for calling form with embeded color setting component
    Public Sub ShowColorEditor()

        ' Shows the dialog modally, so this returns only once the user closes it.
        Try
            'get form object
            Dim oFrm As New frmColorSettings

            'set attributes of form
            oFrm.ShowInTaskbar = False
            'check weather you have set formicon property of something and set accordingly
            If moFormIcon Is Nothing Then
                ' With no FormIcon set, the dialog is given itself as the icon source.
                oFrm.FormIcon = oFrm
            Else
                oFrm.FormIcon = moFormIcon
            End If

            'activate form as dialog
            oFrm.ShowDialog()

            'destroy form object
            oFrm.Dispose()
            oFrm = Nothing

        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try

    End Sub

    'applycolorsetting_forgrid
    'procedure for formating datagrid
    Public Sub ApplyColorSetting_ForGrid(ByVal grd As DataGridView)

        Dim i As Integer

        ' When the settings cannot be read, the grid is left as it is.
        Try

            'get color setting 
            If GetColorSettings() Then
                'desgin particular data grid according to color settings 
                With grd
                    ' Without this the grid draws headers with the system visual style and
                    ' ignores the header cell BackColor set below.
                    .EnableHeadersVisualStyles = False
                    ' Rows with even index, starting at row 0, take OddColor, and the
                    ' alternating style gives rows 1, 3 and 5 EvenColor. So the first row
                    ' shown counts as odd.
                    .DefaultCellStyle.BackColor = moOddColor
                    .AlternatingRowsDefaultCellStyle.BackColor = moEvenColor
                    .DefaultCellStyle.SelectionBackColor = moBackColor
                    .DefaultCellStyle.SelectionForeColor = moForeColor
                    ' Only columns present now get the header colour; columns added later keep
                    ' their own style.
                    For i = 0 To grd.Columns.Count - 1
                        .Columns.Item(i).HeaderCell.Style.BackColor = moUnSortColumnHeaderColor
                    Next
                End With
            End If

        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try

    End Sub
    'ApplyColorSettings_ForReadOnlyColumn
    'procedure for change color of read only colum
    Public Sub ApplyColorSettings_ForReadOnlyColumn(ByVal grd As DataGridView)
        Dim i As Integer, iRow As Integer
        Try
            'check weather any color seting is available
            If GetColorSettings() Then
                'change color of particular column header as per colorsetting
                With grd
                    'For all the columns applied read only coloui with readyonly backcolour
                    For i = 0 To .Columns.Count - 1
                        If .Columns.Item(i).ReadOnly Then
                            ' Cell styles are set row by row because a cell's own style
                            ' outranks the alternating row style, which in turn outranks the
                            ' column default. With the column BackColor alone, EvenColor would
                            ' show on every second row.
                            For iRow = 0 To .RowCount - 1
                                'Added ".Style" so that assignment will be proper
                                .Rows(iRow).Cells.Item(i).Style.BackColor = moReadOnlyColumnBackColor
                            Next
                            ' The column defaults cover rows added after this call, but on
                            ' those rows the alternating row colour still wins over the column
                            ' back colour. Call this again after loading rows.
                            .Columns.Item(i).DefaultCellStyle.ForeColor = moReadOnlyColumnForeColor
                            .Columns.Item(i).DefaultCellStyle.BackColor = moReadOnlyColumnBackColor
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try

    End Sub
    'applycolorsetting_afterSortingColumn
    'procedure for changing color of header column after sorting
    Public Sub ApplyColorSettings_AfterSortingColumn(ByVal grd As DataGridView, ByVal iCurrentColHeaderIndex As Integer)
        Dim i As Integer
        Try

            If GetColorSettings() Then
                'change color of particular column header as per colorsetting
                With grd
                    .EnableHeadersVisualStyles = False
                    For i = 0 To .Columns.Count - 1
                        ' An index outside 0 to Count - 1 matches no column, so every header
                        ' gets the unsorted colour.
                        If i = iCurrentColHeaderIndex Then
                            .Columns.Item(iCurrentColHeaderIndex).HeaderCell.Style.BackColor = moSortColumnHeaderColor
                        Else
                            .Columns.Item(i).HeaderCell.Style.BackColor = moUnSortColumnHeaderColor
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try

    End Sub

    'applycolor_fortextboxes
    'for applyng color to textboxes in particular container if it is applyed to form atlest applies to all the objects
    Public Sub ApplyColor_ForTextBoxes(ByVal Container As Control)
        ' Unlike the grid methods this does not call GetColorSettings and uses the fields as
        ' they stand. Until that has run they hold Color.Empty.
        Try
            Dim oControls As Control
            For Each oControls In Container.Controls

                ' TypeOf also matches classes derived from TextBox. RichTextBox and
                ' MaskedTextBox derive from TextBoxBase instead and are left alone.
                If TypeOf oControls Is TextBox Then
                    oControls.ForeColor = moTextBoxForeColor
                    oControls.BackColor = moTextBoxBackColor
                End If
                'added by 0001 to take care of grouping part of controls
                If oControls.Controls.Count Then
                    ' Recursion reaches text boxes inside panels, group boxes and other
                    ' containers at any depth. A nonzero count converts to True.
                    ApplyColor_ForTextBoxes(oControls)
                End If
            Next

        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try
    End Sub
    'applycolor_forvaluechange
    'change forecolour when text in text box is changed
    Private Sub ValueChangeColor(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' sender is late-bound, so this works for any sender with a ForeColor property. A
            ' sender without one throws and goes to the handler.
            sender.ForeColor = moValueChangedColor
        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try
    End Sub
    'is used to handling textchange even for value
    Public Sub ApplyColor_ForValueChange(ByVal Container As Control)
        Dim oControls As Control
        Dim oEventHandler As New System.EventHandler(AddressOf ValueChangeColor)

        Try

            For Each oControls In Container.Controls

                If TypeOf oControls Is TextBox Then
                    ' TextChanged also fires when code assigns Text, so text boxes filled
                    ' after this call already show the changed colour. Attach after loading
                    ' values. Each call adds one more subscription to the same text boxes.
                    AddHandler oControls.TextChanged, oEventHandler
                End If
                'added 
                If oControls.Controls.Count Then
                    ApplyColor_ForValueChange(oControls)
                End If
            Next

        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try
    End Sub
    'applycolor_forGridCell value change
    'procedure that aplied color when there is change in value in the text
    'this implies that user has to have the flag self that the value of cell
    'is changed by user 
    Public Sub ApplyColor_ForGridCellValueChange(ByVal grd As DataGridView)
        Try
            ' With no current cell, CurrentCell is Nothing and the access throws into the
            ' handler. The cell keeps this forecolour until its style is reset.
            grd.CurrentCell.Style.ForeColor = moValueChangedColor
        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try
    End Sub

    '================================================================================
    ' Utility Rules 
    '================================================================================
    'GetColorSettings
    'read color settings from config file
    'added 23 Oct 2006
    Public Shared Function GetColorSettings() As Boolean

        'constant integer 
        'added by 0001
        Dim miDefaultColor() As Integer = {-1, _
                                        -1053218, _
                                        -1, _
                                        -13538619, _
                                        -16777216, _
                                        -52, _
                                        -1, _
                                        -1053218, _
                                        -16777216, _
                                        -1, _
                                        -65536}
        ' The table above holds signed 32-bit ARGB integers as read back by
        ' Color.FromArgb(Int32), with alpha in the top byte. Alpha 255 sets the sign bit, so
        ' any opaque colour is stored as a negative number. The same table seeds both the
        ' default keys and the user keys, so on first run the user colours equal the defaults.
        Try
            GetColorSettings = False
            'open configuration object
            moConfig = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            'set app settings collection if configuratioin  coll is available
            If moConfig IsNot Nothing Then
                ' ConfigurationUserLevel.None opened the application-level file beside the
                ' executable, shared by all users of that install, not a per-user file.
                Dim mosetting As KeyValueConfigurationCollection = moConfig.AppSettings.Settings

                Dim iPos As Integer, i As Integer

                'get count of key element in config file
                Dim iTotalElements As Integer = CInt(mosetting.AllKeys.Length)
                ' AllKeys is a snapshot, so keys added in the loops below do not show up in
                ' sKey. That is why the list is read and sorted again after saving. Array.Sort
                ' and Array.BinarySearch both use the default comparer here; searching with
                ' another comparer than the sort used would miss keys.
                Dim sKey() As String = mosetting.AllKeys
                'inorder to searc for required key sort keys
                Array.Sort(sKey)

                For i = 0 To miTotalColor - 1
                    iPos = Array.BinarySearch(sKey, msDefaultColorKey(i))
                    ' Only missing keys are added, so values already saved are never
                    ' overwritten by the seed table.
                    If iPos < 0 Then
                        mosetting.Add(msDefaultColorKey(CInt(i)), CStr(miDefaultColor(CInt(i))))
                    End If
                Next

                'add missing color settings
                For i = 0 To miTotalColor - 1
                    iPos = Array.BinarySearch(sKey, msColorKey(CInt(i)))
                    If iPos < 0 Then
                        mosetting.Add(msColorKey(CInt(i)), CStr(miDefaultColor(i)))
                    End If
                Next

                'save configuration
                If mosetting.AllKeys.Length <> iTotalElements Then moConfig.Save()

                'get latest key to get list of key available
                'get count of key element in config file
                iTotalElements = CInt(mosetting.AllKeys.Length)
                ' The save above runs only when a key was missing: on Mono, saving a configuration
                ' with no change writes an empty file.
                sKey = mosetting.AllKeys
                'inorder to searc for required key sort keys
                Array.Sort(sKey)

                'get default color settings call array
                For i = 0 To miTotalColor - 1
                    iPos = Array.BinarySearch(sKey, msDefaultColorKey(i))
                    If iPos >= 0 Then
                        ' CInt parses the stored text, and a value it cannot read throws. The
                        ' function then ends through the handler with False: array entries
                        ' already read stay changed, while the individual fields below keep
                        ' their old values.
                        moDefaultColor(i) = Color.FromArgb(CInt(mosetting.Item(sKey(iPos)).Value))
                    End If
                Next

                For i = 0 To miTotalColor - 1
                    iPos = Array.BinarySearch(sKey, msColorKey(CInt(i)))
                    If iPos >= 0 Then
                        moColor(i) = Color.FromArgb(CInt(mosetting.Item(sKey(iPos)).Value))
                    End If
                Next
                'copy array values to the individual colors
                moDefaultOddColor = moDefaultColor(miIndexOddColor)
                moDefaultEvenColor = moDefaultColor(miIndexEvenColor)
                moDefaultForeColor = moDefaultColor(miIndexForeColor)
                moDefaultBackColor = moDefaultColor(miIndexBackColor)
                moDefaultReadOnlyColumnForeColor = moDefaultColor(miIndexReadOnlyColumnForeColor)
                moDefaultReadOnlyColumnBackColor = moDefaultColor(miIndexReadOnlyColumnBackColor)
                moDefaultSortColumnHeaderColor = moDefaultColor(miIndexSortColumnHeaderColor)
                moDefaultUnSortColumnHeaderColor = moDefaultColor(miIndexUnSortColumnHeaderColor)
                moDefaultTextBoxForeColor = moDefaultColor(miIndexTextBoxForeColor)
                moDefaultTextBoxBackColor = moDefaultColor(miIndexTextBoxBackColor)
                moDefaultValueChangedColor = moDefaultColor(miIndexValueChangedColor)

                ' Here the fields used by the Apply methods take the values read from config,
                ' replacing anything set earlier through OddColor and the other properties.
                ' The grid methods call GetColorSettings first, so values set that way are
                ' replaced before they reach a grid.
                moOddColor = moColor(miIndexOddColor)
                moEvenColor = moColor(miIndexEvenColor)
                moForeColor = moColor(miIndexForeColor)
                moBackColor = moColor(miIndexBackColor)
                moReadOnlyColumnForeColor = moColor(miIndexReadOnlyColumnForeColor)
                moReadOnlyColumnBackColor = moColor(miIndexReadOnlyColumnBackColor)
                moSortColumnHeaderColor = moColor(miIndexSortColumnHeaderColor)
                moUnSortColumnHeaderColor = moColor(miIndexUnSortColumnHeaderColor)
                moTextBoxForeColor = moColor(miIndexTextBoxForeColor)
                moTextBoxBackColor = moColor(miIndexTextBoxBackColor)
                moValueChangedColor = moColor(miIndexValueChangedColor)
                '----------------------------------------------
                moConfig = Nothing

                ' True means the config file opened and every colour key present was parsed.
                GetColorSettings = True
                'destroy column setting object
                mosetting = Nothing

            End If

        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try

    End Function
    'SaveColorSettings
    'procedure for saving color settings
    Public Shared Function SaveColorSettings() As Boolean
        Dim iTotalElements As Integer, i As Integer, iPos As Integer
        Dim sKey() As String
        Try
            SaveColorSettings = False
            'open configuration object
            moConfig = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            'set app settings collection if configuratioin  coll is available
            If moConfig IsNot Nothing Then
                'Added by 0001
                Dim msFilePath As String = moConfig.FilePath
                ' A read-only file would stop the save. The user is told instead and the
                ' function returns False before anything is changed. When the file does not
                ' exist, no check is made and Save creates it.
                If System.IO.File.Exists(msFilePath) Then
                    If ((System.IO.File.GetAttributes(msFilePath) And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly) Then
                        MsgBox("Cannot save the changes in a file " & msFilePath & " file" & vbCrLf & "File is read only. Please change the attributes of file to save changes.", MsgBoxStyle.Information, "Color Settings")
                        Exit Function
                    End If
                End If
                '
                Dim mosetting As KeyValueConfigurationCollection = moConfig.AppSettings.Settings

                'remove color settings available in config file
                iTotalElements = mosetting.AllKeys.Length
                ' Existing user colour keys are removed first so that the adds below write a
                ' single fresh value per key. Default keys are never touched here.
                sKey = mosetting.AllKeys
                'inorder to searc for required key sort keys
                Array.Sort(sKey)
                'iterated for fixed number of keys
                For i = 0 To miTotalColor - 1
                    iPos = Array.BinarySearch(sKey, msColorKey(CInt(i)))
                    If iPos >= 0 Then
                        mosetting.Remove(sKey(iPos))
                    End If
                Next

                'add existing color setting to config file 
                iTotalElements = CInt(mosetting.AllKeys.Length)
                ' After the removal none of the user keys is in the list, so every one of them
                ' is added.
                sKey = mosetting.AllKeys
                'inorder to searc for required key sort keys
                Array.Sort(sKey)
                'iterated for fixed number of keys
                For i = 0 To miTotalColor - 1
                    iPos = Array.BinarySearch(sKey, msColorKey(CInt(i)))
                    If iPos < 0 Then
                        ' Values come from SetColors, not from Colors or the individual
                        ' properties. Callers must fill SetColors(0) to SetColors(10) with
                        ' ARGB integers first. The fields stay as they were until
                        ' GetColorSettings reads the file again.
                        mosetting.Add(msColorKey(i), CStr(miSetColor(i)))
                    End If
                Next
                'destroy setting object
                mosetting = Nothing
                'save config info
                moConfig.Save()
                moConfig = Nothing
                SaveColorSettings = True

            Else
                Return False
            End If

        Catch ex As Exception
            Call moException.HandleException(ex)
        End Try

    End Function
    'New Initialize part

    Public Sub New()

        Dim i As Integer

        ' The flags are shared, so each New sets them again for every user of the class.
        For i = 1 To miTotalColor
            mbVisibleColors(i) = True
        Next

    End Sub
End Class
