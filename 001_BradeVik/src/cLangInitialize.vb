' Keeps one process-wide language configuration in shared fields and connects it to a
' DrateZa.ClsLangMaint instance. LoadLanguage creates that instance, loads the language file and
' copies its language and font settings back into the shared fields. GetLangString loads on demand
' and falls back to the input text when loading fails. LanguageSetup and LanguageSelection reuse
' the instance from LoadLanguage, so one of them can only succeed after LoadLanguage has run. They
' report through their ByRef flags whether the language or font changed.
Imports System.IO
Imports System.Windows.Forms

Public Class cLangInitialize
    Private Shared mobjLang As DrateZa.ClsLangMaint
    Private Shared msLangId As String
    Private Shared moLangLoaded As Boolean
    Private Shared msLanguageFilePath As String
    Private Shared msClientConfigPath As String
    Private Shared msFontName As String
    Private Shared mnFontSize As Single
    Private Shared mnFontCharSet As Single
    Private Shared moLangDefFormIcon As Form

    Public Shared Property LangDefFormIcon() As Form
        Get
            Return moLangDefFormIcon
        End Get
        Set(ByVal value As Form)
            moLangDefFormIcon = value
        End Set
    End Property

    Public Shared Property LanguageId() As String
        Get
            Return msLangId
        End Get
        Set(ByVal value As String)
            ' Changing the language clears the loaded flag, so the next GetLangString call reloads
            ' the file.
            If msLangId <> value Then
                moLangLoaded = False
            End If
            msLangId = value
        End Set
    End Property

    Public Shared Property LanguageFilePath() As String
        Get
            Return msLanguageFilePath
        End Get
        Set(ByVal value As String)
            msLanguageFilePath = value
        End Set
    End Property

    Public Shared Property ClientConfigPath() As String
        Get
            Return msClientConfigPath
        End Get
        Set(ByVal value As String)
            msClientConfigPath = value
        End Set
    End Property

    Public Shared Property FontName() As String
        Get
            Return msFontName
        End Get
        Set(ByVal value As String)
            msFontName = value
        End Set
    End Property

    Public Shared Property FontSize() As Single
        Get
            Return mnFontSize
        End Get
        Set(ByVal value As Single)
            mnFontSize = value
        End Set
    End Property

    Public Shared Property FontCharSet() As Single
        Get
            Return mnFontCharSet
        End Get
        Set(ByVal value As Single)
            mnFontCharSet = value
        End Set
    End Property

    Public Shared Property LanguageLoaded() As Boolean
        Get
            Return moLangLoaded
        End Get
        Set(ByVal value As Boolean)
            moLangLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' Fills in defaults for an empty path and language first. It returns True and marks the
    ''' language loaded only when LoadLanguageFileNewFormat returns True; otherwise it returns False
    ''' and leaves the flag as it was.
    ''' </summary>
    Public Shared Function LoadLanguage() As Boolean
        Dim bCreateNewLangFile As Boolean

        If msLanguageFilePath = "" Then
            msLanguageFilePath = Application.StartupPath & "\LanguageFile"
        End If
        If msLangId = "" Then
            msLangId = "ENG"
        End If

        If True Then
            mobjLang = New DrateZa.ClsLangMaint
            mobjLang.ClientConfigPath = msClientConfigPath
            mobjLang.LoadLangDefinitions()
            mobjLang.ProgramID = "GENUT"

            ' A language ID already set on the new instance takes priority over msLangId. The
            ' value the instance ends up with is copied back after a successful load.
            If mobjLang.LanguageID = "" Then
                mobjLang.LanguageID = msLangId
            End If
            mobjLang.LanguageFilePath = msLanguageFilePath
            bCreateNewLangFile = mobjLang.LoadLanguageFileNewFormat()
            If bCreateNewLangFile Then
                msLangId = mobjLang.LanguageID
                msFontName = mobjLang.FontName
                mnFontSize = mobjLang.FontSize
                mnFontCharSet = mobjLang.FontCharSet
                LoadLanguage = True
                moLangLoaded = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Retries LoadLanguage on every call while loading keeps failing, logging each failure.
    ''' Numeric keys then become empty strings, and any other text is returned unchanged.
    ''' </summary>
    Friend Shared Function GetLangString(ByVal sStr As String) As String
        If Not moLangLoaded Then
            LoadLanguage()
        End If
        If moLangLoaded Then
            GetLangString = mobjLang.GetLanguageString(sStr)
        Else
            My.Application.Log.WriteEntry("Unable to load language file for " & My.Application.Info.AssemblyName)
            If IsNumeric(sStr) Then
                GetLangString = ""
            Else
                GetLangString = sStr
            End If
        End If
    End Function
    Friend Shared Function LanguageSetup(ByRef bChanged As Boolean) As Boolean

        Try

            ' mobjLang must already exist from LoadLanguage; otherwise the property access throws
            ' and the catch returns False.
            Dim oLang As DrateZa.ClsLangMaint = mobjLang

            LanguageSetup = True
            bChanged = False
            mobjLang.ClientConfigPath = msClientConfigPath

            oLang.ProgramID = "GENUT"
            oLang.LanguageID = msLangId
            If Not moLangDefFormIcon Is Nothing Then DrateZa.ClsLangMaint.FormIcon = moLangDefFormIcon
            oLang.LanguageSetup()

            ' Definitions and the language file are reloaded after the setup call, so the settings
            ' it chose are applied.
            oLang.LoadLangDefinitions()
            oLang.LoadLanguageFileNewFormat()

            ' Any difference in language or font settings sets bChanged, and the shared fields are
            ' updated to the new values.
            If (oLang.LanguageID <> msLangId) Or _
                    (oLang.FontName <> msFontName) Or _
                    (oLang.FontSize <> mnFontSize) Or _
                    (oLang.FontCharSet <> mnFontCharSet) Then
                bChanged = True
                msLangId = oLang.LanguageID
                msFontName = oLang.FontName
                mnFontSize = oLang.FontSize
                mnFontCharSet = oLang.FontCharSet
            End If
            oLang = Nothing

        Catch ex As Exception
            Return False
        End Try

    End Function

    Friend Shared Function LanguageSelection(ByRef bLangChanged As Boolean) As Boolean

        Try

            Dim oLang As DrateZa.ClsLangMaint = mobjLang

            bLangChanged = False
            oLang.ClientConfigPath = msClientConfigPath

            oLang.ProgramID = "GENUT"
            oLang.LanguageID = msLangId
            If Not moLangDefFormIcon Is Nothing Then DrateZa.ClsLangMaint.FormIcon = moLangDefFormIcon
            oLang.LanguageSelection()

            ' Only the language ID is compared here. A new language triggers a full LoadLanguage,
            ' whose result becomes the return value.
            If oLang.LanguageID <> msLangId Then
                bLangChanged = True
                msLangId = oLang.LanguageID
                LanguageSelection = LoadLanguage()
            Else
                LanguageSelection = True
            End If
            oLang = Nothing
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
