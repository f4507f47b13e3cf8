' Shared helpers for a Windows Forms application: joining paths, blanking form captions and
' tooltips, setting fonts through a control tree, reading typed values from a DataSet's first
' table, quoting SQL literals, and lenient conversions. The UI and DataSet helpers send any
' exception to one cException instance instead of throwing. By default that instance only logs, so
' the caller carries on with the fallback value. Each DataSet_GetFieldValue overload turns the
' field into a string and passes it to the matching converter further down.
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data
Imports System.Reflection
Imports System.Collections.Generic
Public Class cGlobalGen

    ''' <summary>
    ''' Shared by every handler in this class; callers change its ShowMessage and WriteToLog flags
    ''' through the Exception property.
    ''' </summary>
    Dim moException As New cException
    Public ReadOnly Property Exception() As cException
        Get
            Exception = moException
        End Get
    End Property

    Public Function GetFilename(ByVal sPath As String, ByVal sFileName As String) As String
        ' A separator is added only when the path lacks one: both "C:\data" and "C:\data\" with
        ' "a.txt" give "C:\data\a.txt".
        If Right(sPath, 1) = "\" Then
            GetFilename = sPath & sFileName
        Else
            GetFilename = sPath & "\" & sFileName
        End If
    End Function

    Public Sub ClearCaptionsAndTooltips(ByRef currform As Form)
        'Clear all text: form title and controls
        Dim ctl As Control
        Dim t As System.Windows.Forms.ToolTip
        Try
            'Title
            currform.Text = ""
            ' Tooltips are found once, before the loop, because the lookup uses reflection over
            ' the form's fields.
            Dim tips As List(Of ToolTip) = FormToolTips(currform)

            'Controls
            For Each ctl In currform.Controls
                ' Only the form's direct children are cleared; controls nested inside containers
                ' keep their text and tooltips.
                ctl.Text = ""
                For Each t In tips
                    ' Setting empty text removes that control's tooltip from each ToolTip
                    ' component.
                    t.SetToolTip(ctl, "")
                Next t
            Next ctl
        Catch ex As System.Exception
            moException.HandleException(ex)
        End Try
    End Sub
    Private Function FormToolTips(ByVal currform As Form) As List(Of ToolTip)
        'Tooltip components declared as fields of the form
        Dim tips As New List(Of ToolTip)
        ' ToolTip components are not controls, so they are found through the form's instance
        ' fields, public or not. Private fields declared in a base form class are not returned by
        ' this call.
        For Each fi As FieldInfo In currform.GetType().GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If GetType(ToolTip).IsAssignableFrom(fi.FieldType) Then
                Dim tip As ToolTip = TryCast(fi.GetValue(currform), ToolTip)
                ' Two fields that refer to the same ToolTip add it only once, and unset fields are
                ' skipped.
                If tip IsNot Nothing AndAlso Not tips.Contains(tip) Then tips.Add(tip)
            End If
        Next
        Return tips
    End Function
    Public Sub SetFontForAllControls(ByRef Control As Control, ByVal sFontName As String, ByVal nFontChar As Single, ByVal nFontSize As Single)
        'cycles through every control in the form to set the font and character properties
        'If using any font other than Arial, must pass the character value in nFontChar
        Dim ctl As Control, ctlFont As Font

        Try
            For Each ctl In Control.Controls
                ' Only boldness is carried over; any italic or underline style on the control is
                ' lost.
                If ctl.Font.Bold Then
                    ' The character set value is rounded to a Byte; a value outside 0 to 255
                    ' throws, and the handler then skips the rest of this level's controls.
                    ctlFont = New Font(sFontName, nFontSize, FontStyle.Bold, GraphicsUnit.Point, CType(nFontChar, Byte))
                Else
                    ctlFont = New Font(sFontName, nFontSize, FontStyle.Regular, GraphicsUnit.Point, CType(nFontChar, Byte))
                End If
                ' The control passed in keeps its own font; only its children, at every depth, are
                ' changed.
                ctl.Font = ctlFont
                If ctl.Controls.Count > 0 Then
                    ' Each recursive call has its own Try, so a failure in a child container does
                    ' not stop the parent's loop.
                    SetFontForAllControls(ctl, sFontName, nFontChar, nFontSize)
                End If
            Next ctl
        Catch ex As System.Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef sValue As String, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        ' The output is reset first, so a Nothing DataSet, a bad row index or a bad field leaves
        ' an empty string.
        sValue = ""
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                ' Concatenating with "" turns DBNull into an empty string instead of throwing.
                sValue = "" & dr(iFieldNumber)
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef sValue As String, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        sValue = ""
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                sValue = "" & dr(sFieldName)
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef iValue As Integer, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        iValue = 0
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                ' Empty or non-numeric text becomes 0 through CInt1; an out-of-range number throws
                ' and is handled here, leaving 0.
                iValue = CInt1("" & dr(iFieldNumber))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef iValue As Integer, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        iValue = 0
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                iValue = CInt1("" & dr(sFieldName))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' This overload, and the Single, Date and Boolean ones below, do not reset the output. On
    ''' failure the caller's previous value stays.
    ''' </summary>
    Public Sub DataSet_GetFieldValue(ByRef lValue As Long, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                lValue = CLng1("" & dr(iFieldNumber))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef lValue As Long, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                lValue = CLng1("" & dr(sFieldName))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef nValue As Single, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                nValue = CSng1("" & dr(iFieldNumber))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef nValue As Single, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                nValue = CSng1("" & dr(sFieldName))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub

    Public Sub DataSet_GetFieldValue(ByRef dtValue As DateTime, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                ' An empty or unparseable field makes cDate1 return the default Date, not keep the
                ' previous value.
                dtValue = cDate1("" & dr(iFieldNumber))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef dtValue As DateTime, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                dtValue = cDate1("" & dr(sFieldName))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef bValue As Boolean, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal iFieldNumber As Integer)
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                ' Text that is neither a Boolean word nor a number makes cBool1 throw; the handler
                ' then leaves the previous value.
                bValue = cBool1("" & dr(iFieldNumber))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Sub DataSet_GetFieldValue(ByRef bValue As Boolean, ByVal ds As DataSet, ByVal iRowNumber As Integer, ByVal sFieldName As String)
        Try
            If ds IsNot Nothing Then
                Dim dr As DataRow = ds.Tables(0).Rows(iRowNumber)
                bValue = cBool1("" & dr(sFieldName))
            End If
        Catch ex As Exception
            Exception.HandleException(ex)
        End Try
    End Sub
    Public Function QuotedString(ByVal sStr As String, Optional ByVal bDoNotStrip As Boolean = False) As String
        'Purpose: Returns the string with single quotes at the begining and the end.
        'Any single quote inside the string is replaced by two single quotes.
        'Trailing and leading spaces are removed
        Dim cQuote As String = "'" ' single quote
        Dim sNewStr As String
        Dim sTemp As String
        Dim sStripedStr As String

        ' The result is a ready SQL literal. Nothing or whitespace-only input becomes the bare
        ' word Null without quotes.
        If Not sStr Is Nothing Then
            sStripedStr = sStr.Trim
            If String.IsNullOrEmpty(sStripedStr) Then
                QuotedString = ("Null")
            ElseIf IsNumeric(sStr) Or IsDate(sStr) Then
                QuotedString = (cQuote & sStr & cQuote)
            Else
                If bDoNotStrip Then
                Else
                    ' Trimming is skipped only when bDoNotStrip is True.
                    sStr = sStr.Trim
                End If
                sNewStr = ""
                ' Each single quote is doubled: " O'Neil " gives 'O''Neil' after trimming.
                If InStr(1, sStr, "'") > 0 Then
                    For ict As Integer = 1 To Len(sStr)
                        sTemp = Mid(sStr, ict, 1)
                        If sTemp = "'" Then
                            sTemp = sTemp & sTemp
                        End If
                        sNewStr = sNewStr & sTemp
                    Next
                Else
                    sNewStr = sStr
                End If
                QuotedString = cQuote & sNewStr & cQuote

            End If
        Else
            QuotedString = ("Null")
        End If
    End Function
    Public Function CInt1(ByVal vTemp As Object) As Integer
        ' A Nothing argument throws at ToString, since only the empty string is checked.
        If vTemp.ToString = "" Then
            CInt1 = 0
        ElseIf Not IsNumeric(vTemp) Then
            CInt1 = 0
        Else
            ' The conversion rounds half to even: "2.5" gives 2 and "3.5" gives 4. Text outside
            ' the Integer range throws here.
            CInt1 = CType(vTemp, Integer)
        End If
    End Function
    Public Function CLng1(ByVal vTemp As Object) As Long
        If vTemp.ToString = "" Then
            CLng1 = 0
        ElseIf Not IsNumeric(vTemp) Then
            CLng1 = 0
        Else
            ' Fractions round as in CInt1; values outside the Long range throw.
            CLng1 = CType(vTemp, Long)
        End If
    End Function
    Public Function CDbl1(ByVal vTemp As Object) As Double
        If vTemp.ToString = "" Then
            CDbl1 = 0
        ElseIf Not IsNumeric(vTemp) Then
            CDbl1 = 0
        Else
            ' Empty or non-numeric input gives 0, the same as the other numeric converters.
            CDbl1 = CType(vTemp, Double)
        End If
    End Function
    Public Function cDate1(ByVal vTemp As Object) As Date
        ' When the text is empty or not a date, no assignment happens and the function returns the
        ' default Date value.
        If vTemp.ToString <> "" Then
            If IsDate(vTemp) Then
                cDate1 = CType(vTemp, DateTime)
            End If
        End If
    End Function
    Public Function CSng1(ByVal vTemp As Object) As Single
        If vTemp.ToString = "" Then
            CSng1 = 0
        ElseIf Not IsNumeric(vTemp) Then
            CSng1 = 0
        Else
            ' Values too large for Single throw instead of returning 0.
            CSng1 = CType(vTemp, Single)
        End If
    End Function
    Public Function cBool1(ByVal vTemp As Object) As Boolean
        If vTemp.ToString = "" Then
            cBool1 = False
        Else
            ' "True" and "False" convert directly, and numeric text gives True for any non-zero
            ' value, so "0" gives False. Other text throws InvalidCastException.
            cBool1 = CType(vTemp, Boolean)
        End If
    End Function
End Class
