' Stand-in for the HTTP SMS gateway that BradeVik's cSMSHandling sends to; it is NOT a real
' gateway and sends no SMS. It listens on 127.0.0.1 at the port given on its command line and
' answers each GET from its settings file (second argument), lines of "Name=Value":
'   User=<user id>  Password=<password>  Senders=<sender names, comma-separated>
'   Credits=<messages it may still accept, one per recipient>  Log=<file of accepted messages>
' An accepted message is appended to the log as "senderID<TAB>recipients<TAB>text" and answered
' "Status=0"; otherwise the answer is the gateway's refusal for the user id, password, sender
' name or credits.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net

Module SmsGateway

    Private msUser As String = ""
    Private msPassword As String = ""
    Private masSenders() As String = {}
    Private mlCredits As Long
    Private msLog As String = "sms.log"

    Function Main(ByVal asArgs() As String) As Integer
        If asArgs.Length < 2 Then
            Console.Error.WriteLine("Usage: SmsGateway <port> <settings file>")
            Return 2
        End If
        ReadSettings(asArgs(1))
        Dim oListener As New HttpListener
        oListener.Prefixes.Add("http://127.0.0.1:" & CInt(asArgs(0)) & "/")
        oListener.Start()
        Console.WriteLine("Listening on 127.0.0.1:" & asArgs(0))
        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Dim sAnswer As String = Answer(oContext.Request.QueryString)
            Dim abBody() As Byte = Text.Encoding.UTF8.GetBytes(sAnswer)
            oContext.Response.ContentType = "text/plain"
            oContext.Response.OutputStream.Write(abBody, 0, abBody.Length)
            oContext.Response.Close()
        Loop
    End Function

    Private Sub ReadSettings(ByVal sFile As String)
        For Each sLine As String In File.ReadAllLines(sFile)
            Dim iEqual As Integer = sLine.IndexOf("="c)
            If iEqual < 0 Then Continue For
            Dim sValue As String = sLine.Substring(iEqual + 1).Trim()
            Select Case sLine.Substring(0, iEqual).Trim().ToLowerInvariant()
                Case "user" : msUser = sValue
                Case "password" : msPassword = sValue
                Case "senders" : masSenders = Array.ConvertAll(sValue.Split(","c), Function(s) s.Trim())
                Case "credits" : mlCredits = CLng(sValue)
                Case "log" : msLog = sValue
            End Select
        Next
    End Sub

    ''' <summary>Checks the request against the settings in the gateway's order and accepts or refuses it.</summary>
    Friend Function Answer(ByVal oQuery As Specialized.NameValueCollection) As String
        Dim sUser As String = "" & oQuery("user")
        Dim iColon As Integer = sUser.IndexOf(":"c)
        Dim sId As String = If(iColon < 0, sUser, sUser.Substring(0, iColon))
        Dim sPassword As String = If(iColon < 0, "", sUser.Substring(iColon + 1))
        Dim asRecipients As New List(Of String)
        For Each sNumber As String In ("" & oQuery("receipientno")).Split(","c)
            If sNumber.Trim() <> "" Then asRecipients.Add(sNumber.Trim())
        Next

        If sId <> msUser Then Return "Status=1, Invalid UserId"
        If sPassword <> msPassword Then Return "Status=1, Invalid Password"
        If Array.IndexOf(masSenders, "" & oQuery("senderID")) < 0 Then Return "Status=1, Invalid Sender Name"
        If asRecipients.Count = 0 Then Return "Status=1, No recipient"
        If asRecipients.Count > mlCredits Then Return "Status=1,No Sufiicient Credits"

        mlCredits -= asRecipients.Count
        File.AppendAllText(msLog, oQuery("senderID") & ControlChars.Tab & String.Join(",", asRecipients) & ControlChars.Tab & oQuery("msgtxt") & Environment.NewLine)
        Return "Status=0, Accepted for " & asRecipients.Count & " recipient(s), credits left " & mlCredits
    End Function
End Module
