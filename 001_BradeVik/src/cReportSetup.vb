' Loads, holds and saves report appearance settings in the appSettings section of the running
' program's own config file, keeping them in Shared fields so the process has a single set.
' GetReportSettings reads each key through ReadFromConfig and fills in default fonts where values
' are missing. The public Shared properties expose the loaded values for reading and changing.
' SaveReportSetup writes every value back, one key at a time, through WriteSettingToConfig. Call
' GetReportSettings before SaveReportSetup, because saving reads the Name, Size and Style of both
' font fields and these stay Nothing until a load runs.
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Class cReportSetup
    '*******************************************************************
    'Module Summary - Begin
    'Purpose of this module is
    'Enable user to change Report Setup on Event/Module basis.
    'Report Setup setting are stored in Config file for each Event/Module.
    'Module Description - End
    '*******************************************************************
#Region " Class Level Variables  "

    ''' <summary>
    ''' Opened by GetReportSettings and cleared by SaveReportSetup. ReadFromConfig and
    ''' WriteSettingToConfig each open their own Configuration object instead of using this one.
    ''' </summary>
    Private Shared moConfig As Configuration
    ''' <summary>
    ''' Shared exception handler used by the Shared methods. ReadFromConfig and WriteSettingToConfig
    ''' create their own cException instances instead.
    ''' </summary>
    Private Shared mocException As New cException
    Private Shared moFormIcon As Form
    Private Shared msCaption As String
    Private Shared msErrorMsg As String
    ''' <summary>
    ''' Scratch output of GetFont. Callers must copy it right after each call, because the next
    ''' GetFont call overwrites it.
    ''' </summary>
    Private Shared moFont As Font
    Private Shared msUserName As String
    Private Shared msHeaderInfo As String
    Private Shared msCustomerLogoFilePath As String
    Private Shared moCustomerLogoAlignment As mCommonGlobals.Alignments
    Private Shared moHeaderFont As Font
    Private Shared moHeaderFontColor As Color
    Private Shared moDetailFont As Font
    Private Shared moDetailFontColor As Color
    Private Shared mbDisplayPageNo As Boolean
    Private Shared mbDisplayDate As Boolean

#End Region
#Region "Keys in config file"
    Private Const msKeyUserName As String = "UserName"
    Private Const msKeyHeaderInfo As String = "HeaderInfo"
    Private Const msKeyCustLogoFilePath As String = "CustomerLogoFilePath"
    Private Const msKeyCustLogoAlignment As String = "CustomerLogoAlignment"

    Private Const msKeyHeaderFontName As String = "HeaderFontName"
    Private Const msKeyHeaderFontSize As String = "HeaderFontSize"
    Private Const msKeyHeaderFontStyle As String = "HeaderFontStyle"
    Private Const msKeyHeaderFontColor As String = "HeaderFontColor"

    Private Const msKeyDetailFontName As String = "DetailFontName"
    Private Const msKeyDetailFontSize As String = "DetailFontSize"
    Private Const msKeyDetailFontStyle As String = "DetailFontStyle"
    Private Const msKeyDetailFontColor As String = "DetailFontColor"

    Private Const msKeyDisplayPageNo As String = "DisplayPageNo"
    Private Const msKeyDisplayDate As String = "DisplayDate"
#End Region
#Region "Class level Variables which contains visibility settings to options on frmReportSetup"
    ''' <summary>
    ''' In VB, an upper bound of 6 gives 7 slots (0 to 6) and an upper bound of 3 gives 4 slots (0
    ''' to 3). The enum values used as indexes must fall inside these ranges.
    ''' </summary>
    Private Shared mbVisibleReportSetupOptions(6) As Boolean
    Private Shared mbVisibleCustomerLogoAlignOptions(3) As Boolean
#End Region
#Region "Public Properties"
    ''' <summary>
    ''' Indexes the Shared array directly with the enum value. A value outside 0 to 6 throws
    ''' IndexOutOfRangeException in both the getter and the setter.
    ''' </summary>
    Public Shared Property VisibleReportSetupOptions(ByVal uiReportSetupOptions As mGlobal.EnumReportSetupOptions) As Boolean
        Get
            Return mbVisibleReportSetupOptions(uiReportSetupOptions)
        End Get
        Set(ByVal value As Boolean)
            mbVisibleReportSetupOptions(uiReportSetupOptions) = value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as the property above, but the alignment enum value must fall between 0 and 3.
    ''' </summary>
    Public Shared Property VisibleCustomerLogoAlignOptions(ByVal uiCustLogoAlignOptions As mCommonGlobals.Alignments) As Boolean
        Get
            Return mbVisibleCustomerLogoAlignOptions(uiCustLogoAlignOptions)
        End Get
        Set(ByVal value As Boolean)
            mbVisibleCustomerLogoAlignOptions(uiCustLogoAlignOptions) = value
        End Set
    End Property
    Public Shared Property UserName() As String
        Get
            Return msUserName
        End Get
        Set(ByVal Value As String)
            msUserName = Value
        End Set
    End Property

    Public Shared Property HeaderInfo() As String
        Get
            Return msHeaderInfo
        End Get
        Set(ByVal Value As String)
            msHeaderInfo = Value
        End Set
    End Property
    Public Shared Property CustomerLogoFilePath() As String
        Get
            Return msCustomerLogoFilePath
        End Get
        Set(ByVal Value As String)
            msCustomerLogoFilePath = Value
        End Set
    End Property

    Public Shared Property CustomerLogoAlignment() As mCommonGlobals.Alignments
        Get
            Return moCustomerLogoAlignment
        End Get
        Set(ByVal Value As mCommonGlobals.Alignments)
            moCustomerLogoAlignment = Value
        End Set
    End Property

    Public Shared Property DisplayPageNo() As Boolean
        Get
            Return mbDisplayPageNo
        End Get
        Set(ByVal Value As Boolean)
            mbDisplayPageNo = Value
        End Set
    End Property

    Public Shared Property DisplayDate() As Boolean
        Get
            Return mbDisplayDate
        End Get
        Set(ByVal Value As Boolean)
            mbDisplayDate = Value
        End Set
    End Property
    Public Shared Property HeaderFont() As System.Drawing.Font
        Get
            Return moHeaderFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            moHeaderFont = Value
        End Set
    End Property
    Public Shared Property HeaderFontColor() As System.Drawing.Color
        Get
            Return moHeaderFontColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moHeaderFontColor = Value
        End Set
    End Property
    Public Shared Property DetailFont() As System.Drawing.Font
        Get
            Return moDetailFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            moDetailFont = Value
        End Set
    End Property
    Public Shared Property DetailFontColor() As System.Drawing.Color
        Get
            Return moDetailFontColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            moDetailFontColor = Value
        End Set
    End Property
    Public Shared Property FormIcon() As System.Windows.Forms.Form
        Get
            Return moFormIcon
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            moFormIcon = Value
        End Set
    End Property
    Public Shared Property Caption() As String
        Get
            Return msCaption
        End Get
        Set(ByVal Value As String)
            msCaption = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the Catch in SaveReportSetup assigns this text. A later successful save does not clear
    ''' it.
    ''' </summary>
    Public Shared ReadOnly Property ErrorMsg() As String
        Get
            Return msErrorMsg
        End Get
    End Property
#End Region
#Region "Constructor"
    ''' <summary>
    ''' Although this is an instance constructor, it writes the Shared arrays. Each New cReportSetup
    ''' therefore sets these options back to visible, so hide options after constructing. Array
    ''' slots not named here keep their current value, which is False at start.
    ''' </summary>
    Sub New()
        VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.UserName) = True
        VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.CustomerLogo) = True
        VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.HeaderInfo) = True
        VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.HeaderFont) = True
        VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.DetailFont) = True
        VisibleReportSetupOptions(mGlobal.EnumReportSetupOptions.DisplayPageOptions) = True

        VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.LeftAlign) = True
        VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.CenterAlign) = True
        VisibleCustomerLogoAlignOptions(mCommonGlobals.Alignments.RightAlign) = True
    End Sub
#End Region
#Region "Public Method to call frmReportSetup"
    ''' <summary>
    ''' Shows the editor form modally and blocks until the user closes it. The explicit Dispose is
    ''' needed because a form shown with ShowDialog is not disposed when it closes. Errors go to the
    ''' Shared handler, and nothing is returned to the caller.
    ''' </summary>
    Public Sub ShowEditor_ReportSetup()
        Dim ofrmMail As frmReportSetup
        Try
            ofrmMail = New frmReportSetup
            With ofrmMail
                .ShowInTaskbar = False
                .ShowDialog()
                .Dispose()
            End With
            ofrmMail = Nothing
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub
#End Region


#Region "Private Member Functions"

    ''' <summary>
    ''' Returns False for a missing file, and also when File.Exists throws or an inaccessible path
    ''' makes it report False.
    ''' </summary>
    Friend Shared Function CheckFileExists(ByVal sFilePath As String) As Boolean
        'Purpose	: Check whether given file exists   
        Dim bReturn As Boolean
        Try
            bReturn = False
            If File.Exists(sFilePath) Then
                bReturn = True
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            CheckFileExists = bReturn
        End Try
    End Function
    ''' <summary>
    ''' Loads every setting into the Shared fields. A key with an empty or missing value leaves the
    ''' current field value unchanged. The two fonts are built through GetFont, with fallbacks when
    ''' the name or size is missing.
    ''' </summary>
    Public Shared Function GetReportSettings() As Boolean
        'Purpose	: Gets Report Setup Settings from Config File
        Dim bReturn As Boolean
        Dim iFontSize As Single
        Dim sFontName As String
        Dim sFontStyleValue As String
        Dim sConfigPath As String
        Dim sValue As String
        Dim koConfig As KeyValueConfigurationCollection
        Try
            bReturn = False
            ' Opens the config file of the running executable, the same file that
            ' WriteSettingToConfig later saves into.
            moConfig = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            If moConfig IsNot Nothing Then
                koConfig = moConfig.AppSettings.Settings
                sConfigPath = moConfig.FilePath
                If File.Exists(sConfigPath) = True Then
                    ' Reading needs no write access, so a read-only file is still loaded.
                    bReturn = True
                Else
                    bReturn = False
                End If

                ' When the config file is absent, every field keeps its earlier value, and the
                ' font fields stay Nothing if no load has ever succeeded.
                If (bReturn = True) Then
                    '**** Get User Name
                    sValue = ""
                    ' Each ReadFromConfig call opens the config file again, and it sets sValue to
                    ' "" first, so a missing key comes back as "".
                    ReadFromConfig(msKeyUserName, sValue)
                    ' The shared value changes only when the file holds non-empty text. Otherwise
                    ' a value set earlier through the property survives the load.
                    If (sValue <> "") Then
                        msUserName = sValue
                    End If

                    '**** Get Header Info
                    ReadFromConfig(msKeyHeaderInfo, sValue)
                    If (sValue <> "") Then
                        msHeaderInfo = sValue
                    End If
                    '**** Get CustomerLogo File Path
                    ReadFromConfig(msKeyCustLogoFilePath, sValue)
                    If (sValue <> "") Then
                        msCustomerLogoFilePath = sValue
                    End If
                    '**** Get CustomerLogo Alignment
                    ReadFromConfig(msKeyCustLogoAlignment, sValue)
                    If (sValue <> "") Then
                        ' SaveReportSetup writes the enum as its number text, which converts back
                        ' here. Non-numeric text throws InvalidCastException, and the Catch then
                        ' skips every key after this one.
                        moCustomerLogoAlignment = CType(sValue, mCommonGlobals.Alignments)
                    End If
                    '**** Get Header Font
                    sFontName = ""
                    iFontSize = 0
                    sFontStyleValue = ""
                    '**** Get Header Font Name
                    ReadFromConfig(msKeyHeaderFontName, sValue)
                    If (sValue <> "") Then
                        sFontName = sValue
                    End If
                    '**** Get Font size
                    ReadFromConfig(msKeyHeaderFontSize, sValue)
                    If (sValue <> "") Then
                        ' CSng parses using the current culture, so the size text must use the
                        ' same decimal separator that CStr produced when it was saved.
                        iFontSize = CSng(sValue)
                    End If
                    '**** Get Font Style
                    ReadFromConfig(msKeyHeaderFontStyle, sValue)
                    If (sValue <> "") Then
                        sFontStyleValue = sValue
                    End If
                    'Font Name and Size both should not empty
                    If (sFontName = "" Or CInt(iFontSize) = 0) Then
                        sFontName = "Microsoft Sans Serif"
                        iFontSize = 12
                        sFontStyleValue = "0"
                    End If

                    'Set the moFont variable by specifying font name and font size
                    Call GetFont(sFontName, iFontSize, sFontStyleValue)
                    moHeaderFont = moFont
                    '**** Get Header Font Color
                    sFontName = ""
                    iFontSize = 0
                    sFontStyleValue = ""
                    ReadFromConfig(msKeyHeaderFontColor, sValue)
                    If (sValue <> "") Then
                        ' The stored text is a signed ARGB integer. For example, "-16777216" is
                        ' the value of Color.Black.ToArgb and gives opaque black.
                        moHeaderFontColor = Color.FromArgb(CInt(sValue))
                    End If
                    '**** Get Detail Font
                    '**** Get Detail Font Name
                    ReadFromConfig(msKeyDetailFontName, sValue)
                    If (sValue <> "") Then
                        sFontName = sValue
                    End If
                    '**** Get Font size
                    ReadFromConfig(msKeyDetailFontSize, sValue)
                    If (sValue <> "") Then
                        iFontSize = CSng(sValue)
                    End If
                    '**** Get Font Style
                    ReadFromConfig(msKeyDetailFontStyle, sValue)
                    If (sValue <> "") Then
                        sFontStyleValue = sValue
                    End If
                    'Font Name and Size both shoud not be empty
                    If (sFontName = "" Or CInt(iFontSize) = 0) Then
                        sFontName = "Microsoft Sans Serif"
                        iFontSize = 8
                        sFontStyleValue = "0"
                    End If

                    'Set the moFont variable by specifying font name and font size
                    Call GetFont(sFontName, iFontSize, sFontStyleValue)
                    moDetailFont = moFont
                    '**** Get Detail Font Color
                    ReadFromConfig(msKeyDetailFontColor, sValue)
                    If (sValue <> "") Then
                        moDetailFontColor = Color.FromArgb(CInt(sValue))
                    End If
                    '**** Display page no 
                    ReadFromConfig(msKeyDisplayPageNo, sValue)
                    If (sValue <> "") Then
                        ' CBool accepts the "True" or "False" text that SaveReportSetup writes.
                        ' Other non-numeric text throws, and the Catch ends the load.
                        mbDisplayPageNo = CBool(sValue)
                    End If
                    '**** Display date
                    ReadFromConfig(msKeyDisplayDate, sValue)
                    If (sValue <> "") Then
                        mbDisplayDate = CBool(sValue)
                    End If

                End If
                koConfig = Nothing
            End If
            ' Whenever no exception reaches the Catch, the result is True, whether or not the
            ' config file was found. Only an exception leaves it False.
            bReturn = True
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            GetReportSettings = bReturn
        End Try
    End Function
    'Gets Font is given parameters.
    Private Shared Sub GetFont(ByVal sFontName As String, ByVal iFontSize As Single, ByVal sFontStyleValue As String)
        Dim moFontStyle As System.Drawing.FontStyle
        If sFontStyleValue <> "" Then
            Select Case sFontStyleValue
                Case "1" 'Bold Font
                    moFontStyle = FontStyle.Bold
                Case "2" 'Italic
                    moFontStyle = FontStyle.Italic
                Case "0" 'Regular
                    moFontStyle = FontStyle.Regular
                Case "3" 'Bold and Italic 
                    moFontStyle = FontStyle.Bold Or FontStyle.Italic
            End Select
        End If
        'Set the font
        moFont = New Font(sFontName, iFontSize, moFontStyle, GraphicsUnit.Point, 0)
    End Sub
    ''' <summary>
    ''' Writes all 14 settings, each through its own open, write and save of the config file, and
    ''' returns True only if every write succeeded.
    ''' </summary>
    Friend Shared Function SaveReportSetup() As Boolean
        'Purpose	: Save font and colour settings to Config File.
        Dim bReturn As Boolean
        Try
            bReturn = False

            'save user name
            If (WriteSettingToConfig(msKeyUserName, msUserName) = True) Then
                bReturn = True
            Else
                bReturn = False
            End If

            'save HeaderInfo
            If (WriteSettingToConfig(msKeyHeaderInfo, msHeaderInfo) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If

            'save CustomerLogo FilePath
            If (WriteSettingToConfig(msKeyCustLogoFilePath, msCustomerLogoFilePath) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If

            'save CustomerLogo Alignment 
            If (WriteSettingToConfig(msKeyCustLogoAlignment, CStr(moCustomerLogoAlignment)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If

            'save HeaderFont Name
            If (WriteSettingToConfig(msKeyHeaderFontName, moHeaderFont.Name) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save HeaderFont  Size
            If (WriteSettingToConfig(msKeyHeaderFontSize, CStr(moHeaderFont.Size)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save HeaderFont Style
            If (WriteSettingToConfig(msKeyHeaderFontStyle, CStr(moHeaderFont.Style)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save HeaderFont Color
            If (WriteSettingToConfig(msKeyHeaderFontColor, CStr(moHeaderFontColor.ToArgb)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save DetailFont Name
            If (WriteSettingToConfig(msKeyDetailFontName, moDetailFont.Name) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save DetailFont Size
            If (WriteSettingToConfig(msKeyDetailFontSize, CStr(moDetailFont.Size)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save DetailFont Style
            If (WriteSettingToConfig(msKeyDetailFontStyle, CStr(moDetailFont.Style)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save DetailFont Color
            If (WriteSettingToConfig(msKeyDetailFontColor, CStr(moDetailFontColor.ToArgb)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save Display Page No
            If (WriteSettingToConfig(msKeyDisplayPageNo, CStr(mbDisplayPageNo)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            'save Display Date
            If (WriteSettingToConfig(msKeyDisplayDate, CStr(mbDisplayDate)) = True) AndAlso bReturn Then
                bReturn = True
            Else
                bReturn = False
            End If
            ' Clears the Shared Configuration opened by GetReportSettings. The Finally clears it
            ' again when an exception skips this line.
            moConfig = Nothing
        Catch ex As Exception
            bReturn = False
            ' Appends the log hint only when the handler is set to write to its log, so the text
            ' points the user to the log only when one is written.
            msErrorMsg = "Error occured in saving report setup."
            If mocException.WriteToLog = True Then
                msErrorMsg = msErrorMsg + " See log file for details"
            End If
            mocException.HandleException(ex)
        Finally
            SaveReportSetup = bReturn
            moConfig = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Loads the colors, user name, header info, logo settings and display flags straight from the
    ''' appSettings collection, using a sorted key array and BinarySearch to test whether each key
    ''' is present. Fonts are not read here.
    ''' </summary>
    Private Shared Sub SetValues()
        Dim bReturn As Boolean
        ' This local variable hides the Shared moConfig, so the Shared field is not touched here.
        Dim moConfig As Configuration
        Dim sConfigPath As String
        Dim koConfig As KeyValueConfigurationCollection
        Dim soKey() As String
        Dim sFileExport As String
        Try
            moConfig = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            If moConfig IsNot Nothing Then
                sConfigPath = moConfig.FilePath
                bReturn = True
                If Not moConfig Is Nothing Then
                    koConfig = moConfig.AppSettings.Settings
                    ' Nothing compared with an Integer means 0, so this goes on only when at least
                    ' one key exists.
                    If Not koConfig.AllKeys.Length = Nothing Then
                        soKey = koConfig.AllKeys
                        ' BinarySearch needs the array sorted with the same default comparer that
                        ' it searches with, which is why this sort comes first.
                        System.Array.Sort(soKey)
                        If File.Exists(sConfigPath) = True Then
                            'check that file is not readonly.
                            If (File.GetAttributes(sConfigPath) And FileAttributes.ReadOnly) Then
                                sFileExport = "Cannot save settings to : " & sConfigPath & " file.Please check file attributes."
                                MsgBox(sFileExport, MsgBoxStyle.OkOnly, msCaption)
                                bReturn = False
                            End If
                        End If
                        If bReturn Then
                            ' A missing key or a Nothing value sets the color to black instead of
                            ' leaving the earlier color. An empty value string makes CInt throw,
                            ' and the Catch ends the load.
                            If System.Array.BinarySearch(soKey, msKeyHeaderFontColor) >= 0 Then
                                If (koConfig.Item(msKeyHeaderFontColor).Value Is Nothing) Then
                                    moHeaderFontColor = Color.Black
                                Else
                                    moHeaderFontColor = Color.FromArgb(CInt((koConfig.Item(msKeyHeaderFontColor).Value) & ""))
                                End If
                            Else
                                moHeaderFontColor = Color.Black
                            End If
                            If System.Array.BinarySearch(soKey, msKeyDetailFontColor) >= 0 Then
                                If (koConfig.Item(msKeyDetailFontColor).Value Is Nothing) Then
                                    moDetailFontColor = Color.Black
                                Else
                                    moDetailFontColor = Color.FromArgb(CInt((koConfig.Item(msKeyDetailFontColor).Value) & ""))
                                End If
                            Else
                                moDetailFontColor = Color.Black
                            End If
                            ' A missing key or a Nothing value clears the user name.
                            If System.Array.BinarySearch(soKey, msKeyUserName) >= 0 Then
                                If (koConfig.Item(msKeyUserName).Value Is Nothing) Then
                                    msUserName = ""
                                Else
                                    msUserName = (koConfig.Item(msKeyUserName).Value) & ""
                                End If
                            Else
                                msUserName = ""
                            End If

                            'Get Header Info
                            If System.Array.BinarySearch(soKey, msKeyHeaderInfo) >= 0 Then
                                If (koConfig.Item(msKeyHeaderInfo).Value Is Nothing) Then
                                    msHeaderInfo = ""
                                Else
                                    msHeaderInfo = (koConfig.Item(msKeyHeaderInfo).Value) & ""
                                End If
                            End If

                            'Get CustomerLogo FilePath
                            If System.Array.BinarySearch(soKey, msKeyCustLogoFilePath) >= 0 Then
                                If (koConfig.Item(msKeyCustLogoFilePath).Value Is Nothing) Then
                                    msCustomerLogoFilePath = ""
                                Else
                                    msCustomerLogoFilePath = (koConfig.Item(msKeyCustLogoFilePath).Value) & ""
                                End If
                            End If

                            'Get CustomerLogo Alignment
                            If System.Array.BinarySearch(soKey, msKeyCustLogoAlignment) >= 0 Then
                                If (koConfig.Item(msKeyCustLogoAlignment).Value Is Nothing) Then
                                    moCustomerLogoAlignment = mCommonGlobals.Alignments.LeftAlign
                                Else
                                    ' Only number text converts to the enum. Other text throws,
                                    ' and the Catch skips the display flags that follow.
                                    moCustomerLogoAlignment = CType((koConfig.Item(msKeyCustLogoAlignment).Value) & "", mCommonGlobals.Alignments)
                                End If
                            End If

                            'Get Display PageNo
                            If System.Array.BinarySearch(soKey, msKeyDisplayPageNo) >= 0 Then
                                ' A key present with a Nothing value turns page numbers on.
                                If (koConfig.Item(msKeyDisplayPageNo).Value Is Nothing) Then
                                    mbDisplayPageNo = True
                                Else
                                    mbDisplayPageNo = CBool((koConfig.Item(msKeyDisplayPageNo).Value) & "")
                                End If
                            End If

                            'Get Display Date
                            If System.Array.BinarySearch(soKey, msKeyDisplayDate) >= 0 Then
                                If (koConfig.Item(msKeyDisplayDate).Value Is Nothing) Then
                                    mbDisplayDate = True
                                Else
                                    mbDisplayDate = CBool((koConfig.Item(msKeyDisplayDate).Value) & "")
                                End If
                            End If
                        End If
                    End If
                    koConfig = Nothing
                End If
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Returns the value of sKey through the ByRef sValue, or "" when the key is missing or an
    ''' error occurs. The config file is opened again on each call.
    ''' </summary>
    Private Shared Sub ReadFromConfig(ByVal sKey As String, ByRef sValue As String)
        'PURPOSE: Get string value of a key from config file.
        Dim moConfig As System.Configuration.Configuration
        Dim soKey() As String
        Dim sMsg As String = ""
        Dim oException As New cException
        Try
            oException.WriteToLog = True
            oException.ShowMessage = True
            ' Cleared first, so a missing key, an empty collection or an exception all leave the
            ' caller with "".
            sValue = ""
            moConfig = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            If moConfig IsNot Nothing Then
                soKey = moConfig.AppSettings.Settings.AllKeys
                If (soKey.Length > 0) Then
                    ' BinarySearch needs a sorted array. A negative result means the key was not
                    ' found.
                    System.Array.Sort(soKey)
                    ' Nothing compared with an Integer means 0, so this tests for a found index of
                    ' 0 or more.
                    If System.Array.BinarySearch(soKey, sKey) >= Nothing Then
                        ' Concatenating "" turns a Nothing value into an empty string, so callers
                        ' only need to test for "".
                        sValue = CStr(moConfig.AppSettings.Settings(sKey).Value) & ""
                    End If
                End If
            Else
                sMsg = "Configuration object cannot open."
                MsgBox(sMsg, MsgBoxStyle.OkOnly, msCaption)
            End If
        Catch ex As Exception
            oException.HandleException(ex)
        Finally
            moConfig = Nothing
            oException = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Replaces one appSettings key with the given value and saves the file right away. It returns
    ''' False when the file is read-only or an exception occurs.
    ''' </summary>
    Private Shared Function WriteSettingToConfig(ByVal sKey As String, ByVal sValue As String) As Boolean
        'Purpose	: Write a setting to config file
        Dim bReturn As Boolean
        Dim moConfig As System.Configuration.Configuration
        Dim sConfigPath As String = ""
        Dim strExport As String = ""
        Dim oException As New cException
        Try
            oException.WriteToLog = True
            oException.ShowMessage = True
            bReturn = False
            moConfig = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            If moConfig IsNot Nothing Then
                sConfigPath = moConfig.FilePath
                ' Starts as True, so a config file that does not exist yet does not block the
                ' write. Only the read-only check can turn it False.
                bReturn = True
                If File.Exists(sConfigPath) = True Then
                    'check that file is not readonly.
                    If (File.GetAttributes(sConfigPath) And FileAttributes.ReadOnly) Then
                        strExport = "Cannot save settings to : " & sConfigPath & " file.Please check file attributes."
                        MsgBox(strExport, MsgBoxStyle.OkOnly, msCaption)
                        bReturn = False
                    End If
                End If
                If bReturn Then
                    'Removes key & then adds specified value,finally saves it
                    moConfig.AppSettings.Settings.Remove(sKey)
                    moConfig.AppSettings.Settings.Add(sKey, sValue)
                    ' Saves the whole file for this single key, which is why SaveReportSetup
                    ' causes one save per setting.
                    moConfig.Save()
                End If
            Else
                strExport = "Configuration object cannot open."
                MsgBox(strExport, MsgBoxStyle.OkOnly, msCaption)
            End If
        Catch ex As Exception
            bReturn = False
            oException.HandleException(ex)
        Finally
            moConfig = Nothing
            oException = Nothing
            ' The value is set in Finally, so the False set by the Catch still reaches the caller
            ' after an exception.
            WriteSettingToConfig = bReturn
        End Try
    End Function

#End Region
End Class
