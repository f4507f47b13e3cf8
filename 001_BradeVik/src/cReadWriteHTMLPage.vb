' Fills form controls on a page shown in a WebBrowser with values read from an INI file. The
' caller fills INIKeys with cINIItem entries and sets the file, setup section and data section,
' then calls ReadINISettings and after that WriteDataToHTMLPage. Each key's setup-section value is
' either a direct value or a comma-separated "control, data key, size" entry that is resolved
' against the data section. Both steps report problems through ErrorMessage and append them to a
' log file in the application's startup folder; the first log write of a run replaces the file and
' adds a header.
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports BradeVik.cGlobalGen

Public Class cReadWriteHTMLPage

#Region "Declaration Section"
    Private msINIFileName As String = ""
    Private msErrorMsg As String = ""
    Private msSetupSection As String = ""
    Private msDataSection As String = ""
    Private moException As New cException

    'Private Variable Declarations
    Private msLogPath As String
    ''' <summary>
    ''' Written in Application.StartupPath by WriteLog.
    ''' </summary>
    Private Const msLogFile As String = "BrabetiaLog.Log"
    Private mfsLog As StreamWriter
    ''' <summary>
    ''' Tells WriteLog whether the log has already been recreated in this run; WriteDataToHTMLPage
    ''' resets it to False, so its first message starts a new file.
    ''' </summary>
    Private mbFileOpen As Boolean
    ''' <summary>
    ''' Filled by the caller; ReadINISettings and WriteDataToHTMLPage both walk it by index, and
    ''' FillValue writes results back into the same items.
    ''' </summary>
    Private moINIKeys As New Collection(Of cINIItem)

    'Windows API Section

#Region "Ini File API Declaration"
    ''' <summary>
    ''' The Unicode declaration calls the wide-character variant and passes lpReturnedString as a
    ''' buffer that the API fills; the return value is the number of characters copied.
    ''' </summary>
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias _
       "GetPrivateProfileStringW" (ByVal lpApplicationName As String, _
       ByVal lpKeyName As String, ByVal lpDefault As String, _
       ByVal lpReturnedString As String, ByVal nSize As Integer, _
       ByVal lpFileName As String) As Integer
#End Region

#End Region

#Region "Public Properties"

    Public WriteOnly Property INIFileToRead() As String
        Set(ByVal sINIFileName As String)
            msINIFileName = sINIFileName
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return msErrorMsg
        End Get
    End Property

    Public WriteOnly Property SetupSectionToRead() As String
        Set(ByVal sSection As String)
            msSetupSection = sSection
        End Set
    End Property
    Public WriteOnly Property DataSectionToRead() As String
        Set(ByVal sSection As String)
            msDataSection = sSection
        End Set
    End Property

    Public ReadOnly Property INIKeys() As Collection(Of cINIItem)
        Get
            Return moINIKeys
        End Get
    End Property

#End Region

#Region "Public Function"

#Region "Read Ini Settings"
    ''' <summary>
    ''' Checks the file name, that the file exists, the setup section, the data section and that
    ''' there are keys, in that order. The first failed check sets the message, logs it and returns
    ''' False. Once the keys are read the result is True even if some keys were missing.
    ''' </summary>
    Public Function ReadINISettings() As Boolean
        Dim iCnt As Integer = 0
        ReadINISettings = False
        Try
            Dim sValue As String
            If msINIFileName.Trim <> "" Then
                If File.Exists(msINIFileName) Then
                    If msSetupSection.Trim <> "" Then
                        If msDataSection.Trim <> "" Then
                            If moINIKeys.Count > 0 Then
                                For iCnt = 0 To moINIKeys.Count - 1
                                    sValue = GetINIFileSettings(msINIFileName, msSetupSection, moINIKeys(iCnt).INIKeyName)
                                    ' A key that exists but holds an empty value looks the same as
                                    ' a missing key, because GetINIFileSettings returns "" for
                                    ' both.
                                    If sValue.Trim <> "" Then
                                        FillValue(sValue, iCnt)
                                    Else
                                        msErrorMsg = "INI key to read not found. INI KeyName:-" & moINIKeys(iCnt).INIKeyName
                                        WriteLog()
                                    End If
                                Next
                                ReadINISettings = True
                            Else
                                msErrorMsg = "Please set INI keys to read."
                                WriteLog()
                            End If
                        Else
                            msErrorMsg = "Please set data section name to read."
                            WriteLog()
                        End If
                    Else
                        msErrorMsg = "Please set setup section name to read."
                        WriteLog()
                    End If
                Else
                    msErrorMsg = "File not found :- " & msINIFileName
                    WriteLog()
                End If
            Else
                msErrorMsg = "Please set INI file name to read."
                WriteLog()
            End If
        Catch exp As Exception
            ReadINISettings = False
            moException.HandleException(exp)
        Finally

        End Try
    End Function
#End Region

#Region "Write on HTML page"

    ''' <summary>
    ''' Controls are located by id from HTMLControlNameToWrite. Items without a control name, or a
    ''' browser with no loaded document, are skipped silently. Only a control that cannot be found
    ''' is logged.
    ''' </summary>
    Public Function WriteDataToHTMLPage(ByRef oWebBrowser As WebBrowser) As Boolean
        Dim iCnt As Integer = 0
        WriteDataToHTMLPage = False
        Try
            Dim oHTMLControl As HtmlElement
            Dim sformType As String
            Dim sValue As Object
            Dim sText As String
            mbFileOpen = False

            For iCnt = 0 To moINIKeys.Count - 1
                If Not oWebBrowser.Document Is Nothing Then
                    If Not moINIKeys(iCnt).HTMLControlNameToWrite Is Nothing Then
                        oHTMLControl = oWebBrowser.Document.GetElementById(moINIKeys(iCnt).HTMLControlNameToWrite.Trim)
                        If Not oHTMLControl Is Nothing Then
                            sformType = oHTMLControl.GetAttribute("type")

                            ' Matching is done on upper-case tag names, which is how the
                            ' WebBrowser document reports HTML element tags.
                            Select Case oHTMLControl.TagName
                                Case "INPUT"

                                    If sformType = "text" Then
                                        ' A positive size sets both the visible width and the
                                        ' maximum input length to the same number.
                                        If moINIKeys(iCnt).ControlSizeToSet > 0 Or moINIKeys(iCnt).ControlSizeToSet > 0 Then
                                            oHTMLControl.SetAttribute("maxLength", moINIKeys(iCnt).ControlSizeToSet)
                                            oHTMLControl.SetAttribute("size", moINIKeys(iCnt).ControlSizeToSet)
                                        End If

                                        oHTMLControl.InnerText = moINIKeys(iCnt).Value
                                        ' The change and blur events are raised by hand so the
                                        ' page's own scripts react as if the user had typed the
                                        ' value.
                                        oHTMLControl.RaiseEvent("onchange")
                                        oHTMLControl.RaiseEvent("onBlur")

                                        sText = oHTMLControl.InnerText
                                        sValue = 10

                                    ElseIf sformType = "radio" Then
                                        ' Radio buttons share a name, so every input with that
                                        ' name is searched and the first one whose value attribute
                                        ' equals the INI value is checked.
                                        Dim oInPut As HtmlElementCollection = oWebBrowser.Document.GetElementsByTagName("Input")
                                        Dim oCollection As HtmlElementCollection = oInPut.GetElementsByName(moINIKeys(iCnt).HTMLControlNameToWrite.Trim)
                                        Dim oChildControl As HtmlElement

                                        For Each oChildControl In oCollection
                                            If oChildControl.GetAttribute("Value") = moINIKeys(iCnt).Value Then
                                                ' The checked flag is set through the late-bound DOM
                                                ' object, and the click event then lets page scripts
                                                ' respond.
                                                oChildControl.DomElement.checked = True
                                                oChildControl.RaiseEvent("OnClick")
                                                oChildControl.RaiseEvent("onBlur")
                                                Exit For
                                            End If
                                        Next


                                    ElseIf sformType = "checkbox" Then

                                    End If
                                Case "SELECT"
                                    Dim IItemCnt As Integer = 0
                                    Dim oOption As HtmlElement
                                    ' IItemCnt counts every child element, so a value matching the
                                    ' third child option sets SelectedIndex to 2.
                                    For Each oOption In oHTMLControl.Children
                                        If oOption.TagName = "OPTION" Then
                                            If oOption.GetAttribute("Value") = moINIKeys(iCnt).Value Then
                                                oHTMLControl.SetAttribute("SelectedIndex", IItemCnt)
                                                oHTMLControl.RaiseEvent("onChange")
                                                oHTMLControl.RaiseEvent("onBlur")
                                                Exit For
                                            End If
                                        End If
                                        IItemCnt = IItemCnt + 1
                                    Next
                            End Select
                        Else
                            msErrorMsg = "Control Not Found on the web Page. Control Name :- " & moINIKeys(iCnt).HTMLControlNameToWrite
                            WriteLog()
                        End If
                    End If
                End If
            Next
            ' True means the loop completed, not that every control was found and filled.
            WriteDataToHTMLPage = True
        Catch exp As Exception
            WriteDataToHTMLPage = False
            moException.HandleException(exp)
        Finally
        End Try
    End Function
#End Region

#Region "Get INI File Setting"
    ''' <summary>
    ''' Reads one key with a 1024-character buffer and trims it to the returned count; for a value
    ''' "abc" the count is 3 and Left gives "abc". A missing key returns the empty default, giving
    ''' "".
    ''' </summary>
    Private Function GetINIFileSettings(ByVal INIFileName As String, ByVal INISection As String, ByVal INIKey As String) As String

        Dim sRtn As String = Space(1024)
        Dim lSize As Long = 1024
        Dim sDefault As String = ""
        Dim sCharCount As Integer

        sCharCount = GetPrivateProfileString(INISection, _
                                             INIKey, sDefault, _
                                             sRtn, lSize, INIFileName)
        sRtn = Left(sRtn, sCharCount)

        Return sRtn

    End Function

#End Region

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' A value with commas is split as control name, data-section key, size. For example "txtName,
    ''' NameKey, 20" sets the control to txtName, Value to NameKey's value in the data section and
    ''' the size to 20. A value without commas is used directly, so the item's control name must
    ''' already be set by the caller.
    ''' </summary>
    Private Sub FillValue(ByVal sValue As String, ByVal iIndex As Integer)
        Dim oGlobalGen As New cGlobalGen
        Try
            Dim sTempArray(0) As String

            If sValue.Contains(",") Then
                sTempArray = Split(sValue, ",")
                If sTempArray.Length > 0 Then
                    moINIKeys(iIndex).HTMLControlNameToWrite = sTempArray(0).ToString.Trim
                    If sTempArray.Length > 1 Then
                        moINIKeys(iIndex).ValueToRead = sTempArray(1).ToString.Trim
                        If moINIKeys(iIndex).ValueToRead.Trim <> "" Then
                            ' The second field is a key name in the data section, not the value
                            ' itself, so this is a second INI read.
                            moINIKeys(iIndex).Value = GetINIFileSettings(msINIFileName, msDataSection, moINIKeys(iIndex).ValueToRead.Trim)
                        Else
                            msErrorMsg = "INI key to read not found. INI KeyName:-" & moINIKeys(iIndex).ValueToRead
                            WriteLog()
                            moINIKeys(iIndex).Value = ""
                        End If
                    End If
                    If sTempArray.Length > 2 Then
                        ' The size text is converted by cGlobalGen.CInt1; a two-field entry leaves
                        ' ControlSizeToSet untouched.
                        moINIKeys(iIndex).ControlSizeToSet = oGlobalGen.CInt1(sTempArray(2).ToString.Trim)
                    End If
                End If
            Else
                moINIKeys(iIndex).Value = sValue
            End If
        Catch exp As Exception
            moException.HandleException(exp)
        End Try
    End Sub

#Region "Write Log"
    ''' <summary>
    ''' On the first message of a run the existing file is deleted and recreated with a header;
    ''' later messages reopen it in append mode. The writer is closed after each message, so the
    ''' file is never held open between calls.
    ''' </summary>
    Private Sub WriteLog()

        Dim sLogPath As String = Application.StartupPath & "\" & msLogFile
        Dim sMessage As String = msErrorMsg
        Dim ofile As FileStream

        If File.Exists(sLogPath) Then
            If mbFileOpen Then
                mfsLog = New System.IO.StreamWriter(sLogPath, True)
            Else
                File.Delete(sLogPath)
            End If
        End If
        If Not mbFileOpen Then
            ' CreateNew fails if the file still exists, which is why the existing log is deleted
            ' first.
            ofile = New FileStream(sLogPath, FileMode.CreateNew)
            WriteHeaderInLog(ofile)
            mbFileOpen = True
        End If

        mfsLog.WriteLine(sMessage)

        mfsLog.Close()
        mfsLog = Nothing

    End Sub

    ''' <summary>
    ''' Leaves mfsLog open on the new file, so WriteLog writes the first message beneath the header
    ''' before closing it.
    ''' </summary>
    Private Sub WriteHeaderInLog(ByRef fsFile As FileStream)

        mfsLog = New System.IO.StreamWriter(fsFile)
        mfsLog.WriteLine("Application Name:-BradeVik")
        mfsLog.WriteLine("")
        mfsLog.WriteLine("INI File :-" & msINIFileName)
        mfsLog.WriteLine("")
        mfsLog.WriteLine("------------------------------------------------------------------------------------------------------------------------")
        ' Uses the current culture's date format, so the header text depends on the machine's
        ' regional settings.
        mfsLog.WriteLine("Date And Time : " & Now.ToString)
        mfsLog.WriteLine("------------------------------------------------------------------------------------------------------------------------")
        mfsLog.WriteLine("")

    End Sub
#End Region

#End Region

End Class
