' Each test instance starts its own SMS gateway process on a free loopback port, set up by an INI
' file in a fresh temp folder, and kills it in Dispose, so every test starts with full credits and
' no log. Tests build a cSMSHandling through NewSms, which points it at that gateway with
' credentials the gateway accepts, and then check the gateway's sent log or the error type that
' SendSMS sets.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>SendSMS against the SMS gateway stand-in under stubs/, started on a free loopback port.</summary>
Public Class SmsTests
    Implements IDisposable

    Private ReadOnly moGateway As Process
    Private ReadOnly msUrl As String
    Private ReadOnly msLog As String

    Public Sub New()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "sms" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        msLog = Path.Combine(sFolder, "sent.log")
        ' The asserts fit three credits spent one per recipient: one number, then two valid
        ' numbers, which leaves one credit and too few for a send to two numbers.
        File.WriteAllLines(Path.Combine(sFolder, "gateway.ini"), New String() {"User=fdapp", "Password=s3cret", "Senders=FDINFO,BANKFD", "Credits=3", "Log=" & msLog})
        ' Port 0 lets the system choose a free port, and the listener is stopped at once so that
        ' the gateway can bind to it.
        Dim oPort As New TcpListener(IPAddress.Loopback, 0)
        oPort.Start()
        Dim iPort As Integer = CType(oPort.LocalEndpoint, IPEndPoint).Port
        oPort.Stop()
        ' The gateway runs under mono with the port and the INI path as arguments, and its
        ' standard output is redirected so that the constructor can wait on it.
        moGateway = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmsGateway.exe") & """ " & iPort & " """ & Path.Combine(sFolder, "gateway.ini") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' This blocks until the gateway prints its first line, so no test sends before the gateway
        ' has written its first output.
        moGateway.StandardOutput.ReadLine()
        msUrl = "http://127.0.0.1:" & iPort & "/send?"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moGateway.Kill()
        moGateway.WaitForExit()
    End Sub

    Private Function NewSms(ByVal ParamArray asNumbers() As String) As cSMSHandling
        Dim oSms As New cSMSHandling
        oSms.Application_Type = mCommonGlobals.ApplicationType.WindowsApplication
        oSms.APIURL = msUrl
        oSms.UserID = "fdapp"
        oSms.Password = "s3cret"
        oSms.SenderID = "FDINFO"
        oSms.SMSText = "Rates & dates #1"
        For Each sNumber As String In asNumbers
            ' Each assignment adds a number instead of replacing the last one, as the comma-joined
            ' log line shows.
            oSms.ReceipientNo = sNumber
        Next
        Return oSms
    End Function

    <Fact>
    Public Sub MessagesAreSentToOneAndToSeveralNumbers()
        UiThread.Run(
            Sub()
                Assert.True(NewSms("9876543210").SendSMS())
                ' The five-digit 12345 is left out, so only two numbers reach the gateway.
                Assert.True(NewSms("9876543211", "919876543212", "12345").SendSMS())
                Assert.Equal(New String() {"FDINFO" & vbTab & "9876543210" & vbTab & "Rates & dates #1", "FDINFO" & vbTab & "9876543211,919876543212" & vbTab & "Rates & dates #1"}, File.ReadAllLines(msLog))
                Dim oNoCredit As cSMSHandling = NewSms("9876543213", "9876543214")
                ' Two numbers with one credit left makes SendSMS fail with InSufficientCredits.
                Assert.False(oNoCredit.SendSMS())
                Assert.Equal(mCommonGlobals.ErrorType.InSufficientCredits, oNoCredit.SMSErrorType)
            End Sub)
    End Sub

    <Fact>
    Public Sub GatewayRefusalsAreReported()
        UiThread.Run(
            Sub()
                Dim oSms As cSMSHandling = NewSms("9876543210")
                oSms.UserID = "someone"
                Assert.False(oSms.SendSMS())
                Assert.Equal(mCommonGlobals.ErrorType.InValidUserID, oSms.SMSErrorType)
                oSms = NewSms("9876543210")
                oSms.Password = "wrong"
                Assert.False(oSms.SendSMS())
                Assert.Equal(mCommonGlobals.ErrorType.InValidPassword, oSms.SMSErrorType)
                oSms = NewSms("9876543210")
                oSms.SenderID = "OTHER"
                Assert.False(oSms.SendSMS())
                Assert.Equal(mCommonGlobals.ErrorType.InValidSenderName, oSms.SMSErrorType)
                ' Refused messages write nothing to the gateway's log.
                Assert.False(File.Exists(msLog))
            End Sub)
    End Sub

    <Fact>
    Public Sub BlankFieldsAndRecipientsAreRefusedBeforeSending()
        UiThread.Run(
            Sub()
                Dim oSms As cSMSHandling = NewSms("9876543210")
                oSms.UserID = " "
                Assert.False(oSms.SendSMS())
                Assert.Equal(mCommonGlobals.ErrorType.BlankUserID, oSms.SMSErrorType)
                oSms = NewSms("9876543210")
                ' Application type 0 is reported as BlankApplicationType.
                oSms.Application_Type = 0
                Assert.False(oSms.SendSMS())
                Assert.Equal(mCommonGlobals.ErrorType.BlankApplicationType, oSms.SMSErrorType)
                ' Neither the five-digit number nor the empty one counts, so the list of
                ' recipients is blank.
                oSms = NewSms("12345", "")
                Assert.False(oSms.SendSMS())
                Assert.Equal(mCommonGlobals.ErrorType.BlankReceipientList, oSms.SMSErrorType)
                ' All three refusals happen before a request is sent, so the log was never
                ' created.
                Assert.False(File.Exists(msLog))
            End Sub)
    End Sub
End Class
