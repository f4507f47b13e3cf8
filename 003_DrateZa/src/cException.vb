' Reports a caught exception in one of two ways, each switched by its own flag. It can show the
' message in a message box titled with the application title, or write the exception to the
' application log. A new instance logs but shows nothing.
Option Explicit On
Public Class cException
    Private mbWriteToLog As Boolean
    Private mbShowMessage As Boolean

    Property ShowMessage() As Boolean
        Get
            ShowMessage = mbShowMessage
        End Get
        Set(ByVal value As Boolean)
            mbShowMessage = value
        End Set
    End Property

    Property WriteToLog() As Boolean
        Get
            WriteToLog = mbWriteToLog
        End Get
        Set(ByVal value As Boolean)
            mbWriteToLog = value
        End Set
    End Property

    Public Sub HandleException(ByVal ex As Exception)
        Dim nlenMsg As Integer
        If mbShowMessage Then
            MsgBox(ex.Message, MsgBoxStyle.Information, My.Application.Info.Title)
        End If
        If mbWriteToLog Then
            ' InStr gives the 1-based start of the message inside the full text. The substring
            ' then starts two characters past the message's end, skipping the line break, so the
            ' log entry's extra text is the rest, usually the stack trace. Min stops the start
            ' from passing the string's end.
            nlenMsg = InStr(ex.ToString, ex.Message)
            My.Application.Log.WriteException(ex, TraceEventType.Error, ex.ToString.Substring(Math.Min(nlenMsg + Len(ex.Message) + 1, Len(ex.ToString))))
        End If
    End Sub

    Public Sub New()
        mbShowMessage = False
        mbWriteToLog = True
    End Sub
End Class
