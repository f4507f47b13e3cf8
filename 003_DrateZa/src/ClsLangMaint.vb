Option Explicit On
Imports System.IO
Imports System.Globalization

''' <summary>
''' Language files and language definitions. A language file is
''' &lt;LanguageFilePath&gt;\&lt;ProgramID&gt;&lt;LanguageID&gt;.lang: UTF-8 text, a header line
''' "FileID[TAB]Version", then one line a message "Id[TAB]Date[TAB]Message". The old .lng file
''' holds the message lines only. Messages are 1-based and the index is the message Id.
''' </summary>
Public Class ClsLangMaint

#Region " Variables and constants "

    Private Const msLangDefFileName As String = "LanguageDefinitions.txt"
    Private Const msDateFormat As String = "yyyy-MM-dd HH:mm:ss"

    Private Shared moFormIcon As Form
    Private Shared msClientConfigPath As String
    Private Shared miModeOfOperation As Integer = 2
    Private Shared mbAllowAddLanguage As Boolean = True
    Private Shared moColorSettings As Object
    Private Shared moSpellCheck As Object

    Private msProgramID As String = ""
    Private msLanguageFilePath As String = ""
    Private msLanguageID As String = ""
    Private msLanguageName As String = ""
    Private msFontName As String = "MS Sans Serif"
    Private mnFontSize As Single = 8
    Private mnFontCharSet As Single = 0

    ' Definition slots, 1-based (index 0 unused), and the current slot (0 = none).
    Private masLangId() As String = {""}
    Private masLangName() As String = {""}
    Private masFontName() As String = {""}
    Private manFontSize() As Single = {0}
    Private manFontCharSet() As Single = {0}
    Private miTotalLanguages As Integer
    Private miCurrentLangPointer As Integer

    ' Messages, 1-based (index 0 unused).
    Private miMessageCount As Integer
    Private maiMessageId() As Integer = {0}
    Private masMessage() As String = {""}
    Private madtDate() As Date = {Date.MinValue}

    Public mFillDataTable As DataTable
    ' The new row that the grid started, until a value is put in it.
    Private moUntouchedRow As DataRow
    ' Mono's DataGridView starts and ends a new row unlike .NET's; only there the table helps it.
    Private Shared ReadOnly mbMonoGrid As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
    Public mnVersionNo As Single = 1.0
    Public msDisplayString As String = ""
    Public msLangFileID As String = ""
    Public mbCreateNewFile As Boolean

#End Region

#Region " Shared properties "

    ''' <summary>Form whose icon frmLangDefSetup shows.</summary>
    Public Shared Property FormIcon() As Form
        Get
            Return moFormIcon
        End Get
        Set(ByVal value As Form)
            moFormIcon = value
        End Set
    End Property

    ''' <summary>Folder of the language-definition store; the program's folder when not set.</summary>
    Public Property ClientConfigPath() As String
        Get
            If msClientConfigPath = "" Then Return AppDomain.CurrentDomain.BaseDirectory
            Return msClientConfigPath
        End Get
        Set(ByVal value As String)
            msClientConfigPath = value
        End Set
    End Property

    ''' <summary>1 = Select, 2 = Setup.</summary>
    Public ReadOnly Property ModeOfOperation() As Integer
        Get
            Return miModeOfOperation
        End Get
    End Property

    Public ReadOnly Property AllowAddLanguage() As Boolean
        Get
            Return mbAllowAddLanguage
        End Get
    End Property

    ''' <summary>Colour hook (cColorSetting's API); Nothing unless a caller hands one in.</summary>
    Public Shared Property ColorSettings() As Object
        Get
            Return moColorSettings
        End Get
        Set(ByVal value As Object)
            moColorSettings = value
        End Set
    End Property

    ''' <summary>Speller hook (SpellCheck(ByRef s) As Boolean); Nothing unless a caller hands one in.</summary>
    Public Shared Property SpellCheck() As Object
        Get
            Return moSpellCheck
        End Get
        Set(ByVal value As Object)
            moSpellCheck = value
        End Set
    End Property

#End Region

#Region " Language properties "

    Public Property ProgramID() As String
        Get
            Return msProgramID
        End Get
        Set(ByVal value As String)
            msProgramID = value
        End Set
    End Property

    Public Property LanguageFilePath() As String
        Get
            Return msLanguageFilePath
        End Get
        Set(ByVal value As String)
            msLanguageFilePath = value
        End Set
    End Property

    Public Property LanguageID() As String
        Get
            Return msLanguageID
        End Get
        Set(ByVal value As String)
            msLanguageID = value
        End Set
    End Property

    Public ReadOnly Property LanguageID(ByVal i As Integer) As String
        Get
            Return masLangId(i)
        End Get
    End Property

    Public Property LanguageName() As String
        Get
            Return msLanguageName
        End Get
        Set(ByVal value As String)
            msLanguageName = value
        End Set
    End Property

    Public ReadOnly Property LanguageName(ByVal i As Integer) As String
        Get
            Return masLangName(i)
        End Get
    End Property

    Public Property FontName() As String
        Get
            Return msFontName
        End Get
        Set(ByVal value As String)
            msFontName = value
        End Set
    End Property

    Public ReadOnly Property FontName(ByVal i As Integer) As String
        Get
            Return masFontName(i)
        End Get
    End Property

    Public Property FontSize() As Single
        Get
            Return mnFontSize
        End Get
        Set(ByVal value As Single)
            mnFontSize = value
        End Set
    End Property

    Public ReadOnly Property FontSize(ByVal i As Integer) As Single
        Get
            Return manFontSize(i)
        End Get
    End Property

    Public Property FontCharSet() As Single
        Get
            Return mnFontCharSet
        End Get
        Set(ByVal value As Single)
            mnFontCharSet = value
        End Set
    End Property

    Public ReadOnly Property FontCharSet(ByVal i As Integer) As Single
        Get
            Return manFontCharSet(i)
        End Get
    End Property

    Public ReadOnly Property CurrentLangPointer() As Integer
        Get
            Return miCurrentLangPointer
        End Get
    End Property

    Public ReadOnly Property TotalLanguages() As Integer
        Get
            Return miTotalLanguages
        End Get
    End Property

#End Region

#Region " Messages "

    Public ReadOnly Property MessageCount() As Integer
        Get
            Return miMessageCount
        End Get
    End Property

    Public Property MessageId(ByVal i As Integer) As Integer
        Get
            Return maiMessageId(i)
        End Get
        Set(ByVal value As Integer)
            maiMessageId(i) = value
        End Set
    End Property

    Public Property Message(ByVal i As Integer) As String
        Get
            Return masMessage(i)
        End Get
        Set(ByVal value As String)
            masMessage(i) = value
        End Set
    End Property

    Public Property [Date](ByVal i As Integer) As Date
        Get
            Return madtDate(i)
        End Get
        Set(ByVal value As Date)
            madtDate(i) = value
        End Set
    End Property

    ''' <summary>Adds an empty slot at MessageCount + 1 for the caller to fill.</summary>
    Public Sub AddLanguageId()
        miMessageCount += 1
        ReDim Preserve maiMessageId(miMessageCount)
        ReDim Preserve masMessage(miMessageCount)
        ReDim Preserve madtDate(miMessageCount)
        maiMessageId(miMessageCount) = miMessageCount
        masMessage(miMessageCount) = ""
        madtDate(miMessageCount) = DateTime.Now
    End Sub

    ''' <summary>The text of message Id sStr, "" for an unknown Id; text that is no number comes back as it is.</summary>
    Public Function GetLanguageString(ByVal sStr As String) As String
        Dim iId As Integer
        If Not IsNumeric(sStr) Then Return sStr
        iId = CInt(sStr)
        If iId < 1 OrElse iId > miMessageCount Then Return ""
        Return masMessage(iId)
    End Function

    Public Sub CreateDataTable(ByVal sLangId As String)
        mFillDataTable = New DataTable(sLangId)
        With mFillDataTable.Columns
            .Add("Id", GetType(Integer))
            .Add("Date", GetType(DateTime))
            .Add("Message", GetType(String)).MaxLength = 80
            .Add("Compare Message", GetType(String))
        End With
        mFillDataTable.Columns("Date").ReadOnly = True
        AddHandler mFillDataTable.TableNewRow, AddressOf NewMessageRow
        If mbMonoGrid Then
            AddHandler mFillDataTable.ColumnChanged, AddressOf MessageTyped
            AddHandler mFillDataTable.RowChanged, AddressOf MessageRowAdded
        End If
    End Sub

    ''' <summary>A row that the grid adds for a new message takes the next Id and the time.</summary>
    Private Sub NewMessageRow(ByVal sender As Object, ByVal e As DataTableNewRowEventArgs)
        Dim oLastId As Object = mFillDataTable.Compute("MAX(Id)", "")
        e.Row("Id") = If(IsDBNull(oLastId), 0, CInt(oLastId)) + 1
        e.Row("Date") = DateTime.Now
        moUntouchedRow = e.Row
    End Sub

    ''' <summary>
    ''' Mono's grid cancels the pending edit of the row it leaves when it starts a new row, and so
    ''' loses what was typed: a typed message goes into the table at once.
    ''' </summary>
    Private Sub MessageTyped(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        If e.Row Is moUntouchedRow Then moUntouchedRow = Nothing
        If e.Column.ColumnName <> "Message" Then Exit Sub
        If e.Row.RowState = DataRowState.Detached Then
            mFillDataTable.Rows.Add(e.Row)
        Else
            e.Row.EndEdit()
        End If
    End Sub

    ''' <summary>Mono's grid may start a second new row and so commit the first one untouched: it is dropped.</summary>
    Private Sub MessageRowAdded(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        If e.Action = DataRowAction.Add AndAlso e.Row Is moUntouchedRow Then
            moUntouchedRow = Nothing
            mFillDataTable.Rows.Remove(e.Row)
        End If
    End Sub

#End Region

#Region " Language files "

    Private Function LanguageFileName(ByVal sExtension As String) As String
        Return Path.Combine(msLanguageFilePath, msProgramID & msLanguageID & sExtension)
    End Function

    Private Sub ClearMessages()
        miMessageCount = 0
        ReDim maiMessageId(0)
        ReDim masMessage(0)
        ReDim madtDate(0)
    End Sub

    Private Sub ReadMessageLine(ByVal sLine As String)
        Dim asField() As String = sLine.Split(New Char() {ControlChars.Tab}, 3)
        Dim iId As Integer
        If asField.Length < 3 OrElse Not IsNumeric(asField(0)) Then Exit Sub
        iId = CInt(asField(0))
        If iId < 1 Then Exit Sub
        ' The index is the Id: Ids missing from the file become empty messages.
        Do While miMessageCount < iId
            AddLanguageId()
        Loop
        madtDate(iId) = DateTime.ParseExact(asField(1), msDateFormat, CultureInfo.InvariantCulture)
        masMessage(iId) = asField(2)
    End Sub

    ''' <summary>Reads the old .lng file into the messages; False if it is missing.</summary>
    Public Function LoadLanguageFile() As Boolean
        Dim sFile As String = LanguageFileName(".lng")
        If Not File.Exists(sFile) Then Return False
        ClearMessages()
        For Each sLine As String In File.ReadAllLines(sFile, Text.Encoding.UTF8)
            ReadMessageLine(sLine)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Reads the .lang file into the messages, the file ID, the version and the display string, and
    ''' fills mFillDataTable with its changes accepted; False if the file is missing.
    ''' </summary>
    Public Function LoadLanguageFileNewFormat() As Boolean
        Dim sFile As String = LanguageFileName(".lang")
        Dim asLine() As String
        Dim asHeader() As String
        If Not File.Exists(sFile) Then Return False
        asLine = File.ReadAllLines(sFile, Text.Encoding.UTF8)
        ClearMessages()
        If asLine.Length > 0 Then
            asHeader = asLine(0).Split(ControlChars.Tab)
            msLangFileID = asHeader(0)
            If asHeader.Length > 1 Then mnVersionNo = Single.Parse(asHeader(1), CultureInfo.InvariantCulture)
        End If
        For i As Integer = 1 To asLine.Length - 1
            ReadMessageLine(asLine(i))
        Next
        SetDisplayString()

        CreateDataTable(msLanguageID)
        mFillDataTable.Columns("Date").ReadOnly = False
        For i As Integer = 1 To miMessageCount
            mFillDataTable.Rows.Add(maiMessageId(i), madtDate(i), masMessage(i))
        Next
        mFillDataTable.Columns("Date").ReadOnly = True
        mFillDataTable.AcceptChanges()
        Return True
    End Function

    ''' <summary>Writes messages 1..MessageCount to the .lang file; an I/O failure throws.</summary>
    Public Sub SaveLanguageFile()
        Dim oLines As New List(Of String)
        If msLangFileID = "" Then msLangFileID = UCase(msProgramID)
        mnVersionNo = CSng(Math.Round(mnVersionNo, 2))
        oLines.Add(msLangFileID & ControlChars.Tab & mnVersionNo.ToString(CultureInfo.InvariantCulture))
        For i As Integer = 1 To miMessageCount
            oLines.Add(maiMessageId(i) & ControlChars.Tab & madtDate(i).ToString(msDateFormat, CultureInfo.InvariantCulture) & ControlChars.Tab & Replace(Replace("" & masMessage(i), vbCr, " "), vbLf, " "))
        Next
        File.WriteAllLines(LanguageFileName(".lang"), oLines.ToArray(), New Text.UTF8Encoding(False))
        mbCreateNewFile = False
        SetDisplayString()
    End Sub

    Private Sub SetDisplayString()
        If msLangFileID = "" Then msLangFileID = UCase(msProgramID)
        msDisplayString = msLangFileID & " :" & UCase(msLanguageFilePath & "\" & msProgramID & msLanguageID) & ".LANG Version: " & CStr(mnVersionNo)
    End Sub

#End Region

#Region " Language definitions "

    Private ReadOnly Property LangDefFile() As String
        Get
            Return Path.Combine(ClientConfigPath, msLangDefFileName)
        End Get
    End Property

    Private Sub AddSlot(ByVal sId As String, ByVal sName As String, ByVal sFontName As String, ByVal nFontSize As Single, ByVal nFontCharSet As Single)
        miTotalLanguages += 1
        ReDim Preserve masLangId(miTotalLanguages)
        ReDim Preserve masLangName(miTotalLanguages)
        ReDim Preserve masFontName(miTotalLanguages)
        ReDim Preserve manFontSize(miTotalLanguages)
        ReDim Preserve manFontCharSet(miTotalLanguages)
        SetSlot(miTotalLanguages, sId, sName, sFontName, nFontSize, nFontCharSet)
    End Sub

    Private Sub SetSlot(ByVal i As Integer, ByVal sId As String, ByVal sName As String, ByVal sFontName As String, ByVal nFontSize As Single, ByVal nFontCharSet As Single)
        masLangId(i) = sId
        masLangName(i) = sName
        masFontName(i) = sFontName
        manFontSize(i) = nFontSize
        manFontCharSet(i) = nFontCharSet
    End Sub

    Private Function FindSlot(ByVal sLangId As String) As Integer
        For i As Integer = 1 To miTotalLanguages
            If masLangId(i) = sLangId Then Return i
        Next
        Return 0
    End Function

    ''' <summary>Reads the slots; a missing store gives English as the current language.</summary>
    Private Sub ReadLangDefinitions()
        Dim asField() As String
        Dim asLine() As String
        miTotalLanguages = 0
        miCurrentLangPointer = 0
        If File.Exists(LangDefFile) Then
            asLine = File.ReadAllLines(LangDefFile, Text.Encoding.UTF8)
            If asLine.Length > 0 Then miCurrentLangPointer = CInt(Val(asLine(0)))
            For i As Integer = 1 To asLine.Length - 1
                asField = asLine(i).Split(ControlChars.Tab)
                If asField.Length >= 5 Then
                    AddSlot(asField(0), asField(1), asField(2), Single.Parse(asField(3), CultureInfo.InvariantCulture), Single.Parse(asField(4), CultureInfo.InvariantCulture))
                End If
            Next
        Else
            AddSlot("ENG", "English", "MS Sans Serif", 8, 0)
            miCurrentLangPointer = 1
        End If
        If miCurrentLangPointer > miTotalLanguages Then miCurrentLangPointer = 0
    End Sub

    Private Sub WriteLangDefinitions()
        Dim oLines As New List(Of String)
        oLines.Add(CStr(miCurrentLangPointer))
        For i As Integer = 1 To miTotalLanguages
            oLines.Add(masLangId(i) & ControlChars.Tab & masLangName(i) & ControlChars.Tab & masFontName(i) & ControlChars.Tab & _
                manFontSize(i).ToString(CultureInfo.InvariantCulture) & ControlChars.Tab & manFontCharSet(i).ToString(CultureInfo.InvariantCulture))
        Next
        File.WriteAllLines(LangDefFile, oLines.ToArray(), New Text.UTF8Encoding(False))
    End Sub

    ''' <summary>Loads the slots and makes the current slot's ID, name and font the unindexed values.</summary>
    Public Sub LoadLangDefinitions()
        ReadLangDefinitions()
        If miCurrentLangPointer > 0 Then
            msLanguageID = masLangId(miCurrentLangPointer)
            msLanguageName = masLangName(miCurrentLangPointer)
            msFontName = masFontName(miCurrentLangPointer)
            mnFontSize = manFontSize(miCurrentLangPointer)
            mnFontCharSet = manFontCharSet(miCurrentLangPointer)
        End If
    End Sub

    ''' <summary>Stores the staged ID, name and font in a new slot or in the slot of that ID, and saves.</summary>
    Public Sub SaveLangDefinition(ByVal bAddNew As Boolean)
        Dim iSlot As Integer
        If miTotalLanguages = 0 Then ReadLangDefinitions()
        iSlot = FindSlot(msLanguageID)
        If bAddNew OrElse iSlot = 0 Then
            AddSlot(msLanguageID, msLanguageName, msFontName, mnFontSize, mnFontCharSet)
        Else
            SetSlot(iSlot, msLanguageID, msLanguageName, msFontName, mnFontSize, mnFontCharSet)
        End If
        If miCurrentLangPointer = 0 Then miCurrentLangPointer = 1
        WriteLangDefinitions()
    End Sub

    ''' <summary>Removes the staged ID's slot and saves; the current language is then none.</summary>
    Public Sub DeleteLanguage()
        Dim iSlot As Integer
        If miTotalLanguages = 0 Then ReadLangDefinitions()
        iSlot = FindSlot(msLanguageID)
        If iSlot = 0 Then Exit Sub
        For i As Integer = iSlot To miTotalLanguages - 1
            SetSlot(i, masLangId(i + 1), masLangName(i + 1), masFontName(i + 1), manFontSize(i + 1), manFontCharSet(i + 1))
        Next
        miTotalLanguages -= 1
        If miCurrentLangPointer = iSlot Then
            miCurrentLangPointer = 0
        ElseIf miCurrentLangPointer > iSlot Then
            miCurrentLangPointer -= 1
        End If
        WriteLangDefinitions()
    End Sub

    ''' <summary>Makes the slot of sLangId the current language and saves.</summary>
    Public Sub SetCurrentLangPointer(ByVal sLangId As String)
        Dim iSlot As Integer
        If miTotalLanguages = 0 Then ReadLangDefinitions()
        iSlot = FindSlot(sLangId)
        If iSlot = 0 Then Exit Sub
        miCurrentLangPointer = iSlot
        WriteLangDefinitions()
    End Sub

    Public Sub LanguageSetup()
        ShowLangDefSetup(2)
    End Sub

    Public Sub LanguageSelection()
        ShowLangDefSetup(1)
        LoadLangDefinitions()
    End Sub

    Private Sub ShowLangDefSetup(ByVal iMode As Integer)
        Dim ofrmLangDefSetup As New frmLangDefSetup
        miModeOfOperation = iMode
        If moFormIcon Is Nothing Then
            ofrmLangDefSetup.FormIcon = ofrmLangDefSetup
        Else
            ofrmLangDefSetup.FormIcon = moFormIcon
        End If
        ofrmLangDefSetup.ShowDialog()
        ofrmLangDefSetup.Dispose()
    End Sub

#End Region

End Class
