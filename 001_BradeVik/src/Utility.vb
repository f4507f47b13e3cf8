' Provides shared helpers for Windows Forms code: error reporting and logging, form caption and
' font resets, typed reads from a DataSet, SQL literal quoting, and forgiving type conversion.
' cGlobalGen owns one cException and sends every exception it catches to HandleException, so
' helpers log problems instead of throwing them. The DataSet_GetFieldValue overloads read a cell
' as text and pass it through the matching CInt1/CLng1/CSng1/cDate1/cBool1 converter. That way
' null or non-numeric cells become 0, False or the default Date. cException either writes to the
' application log or, when flagged as a web application, appends to its own log file.
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateFormat
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Decides how a caught exception is reported: an optional message box, plus either the
''' My.Application log or a text file under LogPath.
''' </summary>
Public Class cException

    Private mbWriteToLog As Boolean
    Private mbShowMessage As Boolean
    Private fsLog As StreamWriter
    Private msLogPath As String
    ''' <summary>
    ''' The log file name is fixed, and only its folder is configurable through LogPath.
    ''' </summary>
    Const msLogFile As String = "BrabetiaLog.Log"
    Private mbWebApplication As Boolean = False

    ''' <summary>
    ''' Empty by default, which makes WriteLog leave the version out of its entry header.
    ''' </summary>
    Private msProductVersion As String = ""

    Public Sub New()
        mbShowMessage = False
        mbWriteToLog = True
    End Sub

    Public WriteOnly Property ProductVersion() As String
        Set(ByVal Value As String)
            msProductVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Logs only the part of ex.ToString after the message, which is normally the stack trace, so
    ''' the message is not repeated.
    ''' </summary>
    Public Sub HandleException(ByVal ex As Exception)
        Dim iPosition As Integer
        If mbShowMessage Then
            MsgBox(ex.Message, MsgBoxStyle.Information, My.Application.Info.Title)
        End If
        If mbWriteToLog Then
            iPosition = InStr(ex.ToString, ex.Message)
            ' InStr is 1-based, so this skips the message plus the two characters after it. For
            ' example, "X: boom" followed by CR LF gives position 4, length 4, start 9. Math.Min
            ' keeps Substring within range when nothing follows the message.
            Dim iStart As Integer = Math.Min(iPosition + Len(ex.Message) + 1, Len(ex.ToString))
            If mbWebApplication Then
                WriteLog(ex.ToString.Substring(iStart), "", "")
            Else
                My.Application.Log.WriteException(ex, TraceEventType.Error, ex.ToString.Substring(iStart))
            End If

        End If
    End Sub

    Public Property ShowMessage() As Boolean
        Get
            Return mbShowMessage
        End Get
        Set(ByVal Value As Boolean)
            mbShowMessage = Value
        End Set
    End Property

    Public Property WriteToLog() As Boolean
        Get
            Return mbWriteToLog
        End Get
        Set(ByVal Value As Boolean)
            mbWriteToLog = Value
        End Set
    End Property

    Public Property IsWebApplication() As Boolean
        Get
            Return mbWebApplication
        End Get
        Set(ByVal Value As Boolean)
            mbWebApplication = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the full file path, but the setter takes only the folder. Assigning the
    ''' getter's result back would add the file name twice.
    ''' </summary>
    Public Property LogPath() As String
        Get
            Return msLogPath & "\" & msLogFile
        End Get
        Set(ByVal Value As String)
            msLogPath = Value
        End Set
    End Property

    ''' <summary>
    ''' The three parts are joined with no separators, so callers must include any spacing they
    ''' want. A new entry header is written before every line.
    ''' </summary>
    Public Sub WriteLog(ByVal errClass As String, ByVal srno As String, ByVal sMessage As String)
        Dim vNow As Date
        Dim FileInStream As FileStream = Nothing
        Dim vMessage As String = ""

        Dim vFileName As String = msLogPath & "\" & msLogFile
        Dim sLineToWrite As String = ">> " & errClass & srno & sMessage
        ' An existing file is opened for append and gets a separator block with the date and, if
        ' set, the product version. A missing file is created with CreateNew and gets the header
        ' from WriteHeaderInLog.
        If System.IO.File.Exists(vFileName) Then
            fsLog = New StreamWriter(vFileName, True)
            fsLog.WriteLine("------------------------------------------------------------------------------------------------------------------------")
            If msProductVersion.Trim <> "" Then
                fsLog.WriteLine(" - New Entry on " & FormatDateTime(Now.ToString, DateFormat.LongDate) & " For Product Version:- " & msProductVersion)
            Else
                fsLog.WriteLine(" - New Entry on " & FormatDateTime(Now.ToString, DateFormat.LongDate))
            End If
            fsLog.WriteLine("------------------------------------------------------------------------------------------------------------------------")
        Else
            FileInStream = New FileStream(vFileName, FileMode.CreateNew)
            WriteHeaderInLog(FileInStream)
        End If

        ' fsLog must already have been set by one of the two branches above; WriteHeaderInLog
        ' assigns it for the new-file case.
        fsLog.WriteLine(sLineToWrite)

        ' Closing the StreamWriter also closes the FileStream it wraps in the new-file case.
        fsLog.Close()
        fsLog = Nothing
    End Sub
    ''' <summary>
    ''' Wraps the new file's stream in the shared fsLog field and leaves it open, so WriteLog can
    ''' add the entry line and then close it.
    ''' </summary>
    Private Sub WriteHeaderInLog(ByRef fsFile As FileStream)
        fsLog = New StreamWriter(fsFile)
        fsLog.WriteLine("")
        fsLog.WriteLine("------------------------------------------------------------------------------------------------------------------------")
        fsLog.WriteLine(" - New Entry on " & FormatDateTime(Now.ToString, DateFormat.LongDate))
        fsLog.WriteLine("------------------------------------------------------------------------------------------------------------------------")
        fsLog.WriteLine("")
    End Sub

End Class
Public Class cGlobalGen

    ''' <summary>
    ''' Every helper below reports its caught exceptions here; callers can change ShowMessage or
    ''' WriteToLog through the Exception property.
    ''' </summary>
    Private moException As New cException
    Public ReadOnly Property Exception() As cException
        Get
            Return moException
        End Get
    End Property

    ''' <summary>
    ''' Adds a backslash only when the path lacks one. For example, "C:\a" and "b.txt" give
    ''' "C:\a\b.txt", and so does "C:\a\".
    ''' </summary>
    Public Function GetFilename(ByVal sPath As String, ByVal sFileName As String) As String
        If Right(sPath, 1) = "\" Then
            Return (sPath & sFileName)
        Else
            Return (sPath & "\" & sFileName)
        End If
    End Function


    Public Sub ClearCaptionsAndTooltips(ByRef currform As Form)
        ' All text is cleared from the form and all its child controls.
        ' Tooltips are cleared for all controls on the form

        Dim aControl As Control
        Dim oToolTip As ToolTip
        Dim oField As Reflection.FieldInfo

        Try

            currform.Text = ""
            ' Only the form's direct children are visited; controls nested inside containers keep
            ' their text and tips.
            For Each aControl In currform.Controls
                aControl.Text = ""
                ' The tips are held by the form's own ToolTip components.
                For Each oField In currform.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
                    oToolTip = TryCast(oField.GetValue(currform), ToolTip)
                    If oToolTip IsNot Nothing Then oToolTip.SetToolTip(aControl, "")
                Next
            Next


        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recursively replaces fonts on all descendants of Control, but not on Control itself. Bold is
    ''' the only style kept; italic or underline becomes Regular. The size is in points and the
    ''' character set is converted to a byte.
    ''' </summary>
    Public Sub SetFontForAllControls(ByRef Control As Control, ByVal sFontName As String, ByVal nFontChar As Single, ByVal nFontSize As Single)
        Dim aControl As Control
        Try

            Dim newFont As Font
            For Each aControl In Control.Controls
                If aControl.Font.Bold = True Then
                    newFont = New Font(sFontName, nFontSize, FontStyle.Bold, GraphicsUnit.Point, CType(nFontChar, Byte))
                Else
                    newFont = New Font(sFontName, nFontSize, FontStyle.Regular, GraphicsUnit.Point, CType(nFontChar, Byte))
                End If
                aControl.Font = newFont

                If aControl.Controls.Count > 0 Then
                    SetFontForAllControls(aControl, sFontName, nFontChar, nFontSize)
                End If
            Next

        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' All overloads read from the first table, with a zero-based row index. A missing table, row
    ''' or column throws inside the Try and is logged, so the caller sees only the fallback value.
    ''' </summary>
    Public Sub DataSet_GetFieldValue(ByRef sValue As String, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        sValue = ""
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                ' Concatenating with "" turns a DBNull cell into an empty string, which the
                ' converters map to their defaults.
                sValue = "" & dr.Item(iFieldNumber)
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef sValue As String, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        sValue = ""
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                sValue = "" & dr.Item(sFieldName)
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef iValue As Integer, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        iValue = 0
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                iValue = CInt1("" & dr.Item(iFieldNumber))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef iValue As Integer, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        iValue = 0
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                iValue = CInt1("" & dr.Item(sFieldName))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the String and Integer overloads, this and the later overloads do not reset the
    ''' output first. The caller's value is left unchanged when ds is Nothing or an error occurs.
    ''' </summary>
    Public Sub DataSet_GetFieldValue(ByRef lValue As Long, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                lValue = CLng1("" & dr.Item(iFieldNumber))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef lValue As Long, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                lValue = CLng1("" & dr.Item(sFieldName))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef nValue As Single, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                nValue = CSng1("" & dr.Item(iFieldNumber))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef nValue As Single, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                nValue = CSng1("" & dr.Item(sFieldName))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef dtValue As Date, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                dtValue = cDate1("" & dr.Item(iFieldNumber))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef dtValue As Date, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                dtValue = cDate1("" & dr.Item(sFieldName))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef bValue As Boolean, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                bValue = cBool1("" & dr.Item(iFieldNumber))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef bValue As Boolean, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        Try
            If Not (ds Is Nothing) Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                bValue = cBool1("" & dr.Item(sFieldName))
            End If
        Catch ex As Exception
            Me.moException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a SQL literal from a value. For example, " O'Neil " becomes 'O''Neil' and a blank
    ''' value becomes the unquoted word Null.
    ''' </summary>
    Public Function QuotedString(ByVal sStr As String, Optional ByVal bDoNotStrip As Boolean = False) As String
        Dim iIndex As Integer
        Dim sQuote As String = Chr(39)
        Dim sChar As String
        Dim sNewStr As String
        Dim iLen As Integer
        Dim sNewTrimmedStr As String
        If Not (sStr Is Nothing) Then
            sNewTrimmedStr = sStr.Trim()
            If String.IsNullOrEmpty(sNewTrimmedStr) Then
                Return "Null"
            Else
                ' Numeric or date text is quoted as given, without trimming or apostrophe
                ' doubling.
                If (IsNumeric(sStr) Or IsDate(sStr)) Then
                    Return sQuote & sStr & sQuote
                End If
            End If

            ' Trimming is skipped only when the caller asks to keep the surrounding spaces.
            If bDoNotStrip Then
            Else
                sStr = sStr.Trim
            End If

            sNewStr = ""
            ' Each apostrophe is doubled so it stays inside the quoted literal; text without one
            ' is used as is.
            If InStr(1, sStr, "'") > 0 Then
                iLen = Len(sStr)
                For iIndex = 1 To iLen
                    sChar = Mid(sStr, iIndex, 1)

                    If sChar = "'" Then sChar = sChar & sChar

                    sNewStr = sNewStr & sChar

                Next
            Else
                sNewStr = sStr
            End If
            Return sQuote & sNewStr & sQuote
        Else
            Return "Null"
        End If
    End Function
    ''' <summary>
    ''' Calls ToString on vTemp, so Nothing is not accepted. CInt rounds halves to even, so "12.5"
    ''' gives 12; "abc" gives 0.
    ''' </summary>
    Public Function CInt1(ByVal vTemp As Object) As Integer
        If vTemp.ToString() = "" Then
            Return (0)
        ElseIf Not IsNumeric(vTemp) Then
            Return (0)
        Else
            Return (CInt(vTemp))
        End If
    End Function
    Public Function CLng1(ByVal vTemp As Object) As Long
        If vTemp.ToString() = "" Then
            Return (0)
        ElseIf Not IsNumeric(vTemp) Then
            Return (0)
        Else
            Return (CLng(vTemp))
        End If
    End Function
    Public Function CDbl1(ByVal vTemp As Object) As Double
        If vTemp.ToString() = "" Then
            Return (0)
        ElseIf Not IsNumeric(vTemp) Then
            Return (0)
        Else
            Return (CDbl(vTemp))
        End If
    End Function
    ''' <summary>
    ''' Empty or unparseable input returns the default Date value, not an error.
    ''' </summary>
    Public Function cDate1(ByVal vTemp As Object) As Date
        Dim dateTemp As Date
        If vTemp.ToString() = "" Then
        ElseIf IsDate(vTemp) Then
            dateTemp = CDate(vTemp)
        End If
        Return (dateTemp)
    End Function
    Public Function CSng1(ByVal vTemp As Object) As Single
        If vTemp.ToString() = "" Then
            Return (0)
        ElseIf Not IsNumeric(vTemp) Then
            Return (0)
        Else
            Return (CSng(vTemp))
        End If
    End Function
    ''' <summary>
    ''' There is no numeric check here. "True" and "1" give True, but text such as "abc" makes CBool
    ''' throw.
    ''' </summary>
    Public Function cBool1(ByVal vTemp As Object) As Boolean
        If vTemp.ToString() = "" Then
            Return (False)
        Else
            Return (CBool(vTemp))
        End If
    End Function


End Class
