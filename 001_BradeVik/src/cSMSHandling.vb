' Builds an HTTP GET request to an SMS gateway from credentials, sender, recipients and message
' settings, sends it, and classifies the gateway's text reply. Callers set the properties, add
' recipients through AddRecipient or ReceipientNo, and then call SendSMS. SendSMS runs
' ValidateData first and then CreateMessageURL. CreateMessageURL joins the recipient array into
' one comma-separated list and appends each value under its query-parameter name; the constructor
' supplies the default names. Outcomes come back through the Boolean result, SMSErrorType and
' ErrorMessage, and exceptions are handed to a cException instance instead of being rethrown.
Imports System.Configuration
Imports System.Net
Imports System.IO


Public Class cSMSHandling
    Private msUserID As String = ""
    Private msPassword As String = ""
    Private msSenderID As String = ""
    Private muMessageType As MessageType = MessageType.TextMessage
    Private msSMSText As String = ""
    Private muApplicationType As ApplicationType = ApplicationType.WindowsApplication
    Private msMessageURL As String = ""
    Private msErrorMessage As String = ""
    Private mlMessageCredit As Long = 0
    Private miMaxMessageLength As Integer = 0 'Maximum size of SMS is defined
    Private muResponseType As ResponseState = ResponseState.SendSMSToMultipleAndGetUniqueID
    Private muDataCodingSchema As DataEncodingSchema = DataEncodingSchema.ForTextSMS
    Private mbIsSMSInHexaDecimalFormat As Boolean = False
    ''' <summary>
    ''' Starts with one slot at index 0 that AddRecipient never fills. Each accepted number goes one
    ''' past the current upper bound, so numbers sit at index 1 and up and the array grows by one
    ''' per number.
    ''' </summary>
    Private msReceipientNo(0) As String

    ''' <summary>
    ''' These fields hold the query-string key names, not values. The constructor fills them with
    ''' defaults, and the *_Parameter setters can replace those defaults before SendSMS builds the
    ''' URL.
    ''' </summary>
    Private msUserID_Parameter As String = ""
    Private msSenderID_Parameter As String = ""
    Private msMessageType_Parameter As String = ""
    Private msSMSText_Parameter As String = ""
    Private msResponseType_Parameter As String = ""
    Private msDataEncodingSchema_Parameter As String = ""
    Private msReceipient_Parameter As String = ""
    Private msIsHexaDecimalFormat_Parameter As String = ""

    Private moException As New cException
    Private msLogFilePath As String = ""

    ''' <summary>
    ''' These hold AppSettings key names, not values. GetDetailsFromWebConfig and
    ''' GetDetailsFromAppConfig look up the user id, password, sender id and base URL under these
    ''' names.
    ''' </summary>
    Private msConfigKey_UserID As String = ""
    Private msConfigKey_Password As String = ""
    Private msConfigKey_SenderID As String = ""
    Private msConfigKey_SMSAPIURL As String = ""
    ''' <summary>
    ''' Only the failure paths assign this field and nothing resets it. After a successful send it
    ''' still holds whatever type an earlier failure set.
    ''' </summary>
    Private muErrorType As ErrorType
    Private moDeliveryReportDataTable As DataTable
    ''' <summary>
    ''' The proxy settings are read only when SendSMS finds mbUseProxy True.
    ''' </summary>
    Private mbUseProxy As Boolean = False
    Private msProxyAddress As String = ""
    Private miPortNo As Integer = 0

    ''' <summary>
    ''' Each *_Parameter setter replaces one of the constructor's default query names, for example
    ''' "user" or "msgtxt".
    ''' </summary>
    Public WriteOnly Property SenderID_Parameter() As String
        Set(ByVal value As String)
            msSenderID_Parameter = value
        End Set
    End Property
    Public WriteOnly Property UserID_Parameter() As String
        Set(ByVal value As String)
            msUserID_Parameter = value
        End Set
    End Property
    Public WriteOnly Property SMS_Parameter() As String
        Set(ByVal value As String)
            msSMSText_Parameter = value
        End Set
    End Property
    Public WriteOnly Property MessageType_Parameter() As String
        Set(ByVal value As String)
            msMessageType_Parameter = value
        End Set
    End Property
    Public WriteOnly Property ResponseType_Parameter() As String
        Set(ByVal value As String)
            msResponseType_Parameter = value
        End Set
    End Property
    Public WriteOnly Property DataEncodingSchema_Parameter() As String
        Set(ByVal value As String)
            msDataEncodingSchema_Parameter = value
        End Set
    End Property
    Public WriteOnly Property Receipient_Parameter() As String
        Set(ByVal value As String)
            msReceipient_Parameter = value
        End Set
    End Property
    Public WriteOnly Property HexaDecimalFormat_Parameter() As String
        Set(ByVal value As String)
            msIsHexaDecimalFormat_Parameter = value
        End Set
    End Property

    'If name of the user id key during developement and during production are different then it would be set using this propert
    Public WriteOnly Property ConfigKey_SMSAPIURL() As String
        Set(ByVal value As String)
            msConfigKey_SMSAPIURL = value
        End Set
    End Property
    Public WriteOnly Property ConfigKey_UserID() As String
        Set(ByVal value As String)
            msConfigKey_UserID = value
        End Set
    End Property
    'If name of the password key during developement and during production are different then it would be set using this propert
    Public WriteOnly Property ConfigKey_Password() As String
        Set(ByVal value As String)
            msConfigKey_Password = value
        End Set
    End Property
    'If name of the sender id key during developement and during production are different then it would be set using this propert
    Public WriteOnly Property ConfigKey_SenderID() As String
        Set(ByVal value As String)
            msConfigKey_SenderID = value
        End Set
    End Property
    ''' <summary>
    ''' CreateMessageURL sends this together with Password as one parameter, in the form
    ''' user=UserID:Password under the default name.
    ''' </summary>
    Public WriteOnly Property UserID() As String
        Set(ByVal value As String)
            msUserID = value
        End Set
    End Property

    Public WriteOnly Property Password() As String
        Set(ByVal value As String)
            msPassword = value
        End Set
    End Property

    Public WriteOnly Property SenderID() As String
        Set(ByVal value As String)
            msSenderID = value
        End Set
    End Property

    ''' <summary>
    ''' ValidateData rejects an application type whose value is 0 before any other check runs.
    ''' </summary>
    Public WriteOnly Property Application_Type() As ApplicationType
        Set(ByVal value As ApplicationType)
            muApplicationType = value
        End Set
    End Property

    ''' <summary>
    ''' Only ValidateData writes this message. Gateway rejections and a blank recipient list set
    ''' SMSErrorType but leave this text unchanged.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return msErrorMessage
        End Get
    End Property


    ''' <summary>
    ''' In CreateMessageURL the message type picks the dcs value, unless a non-default encoding
    ''' schema was set, and it also picks the ishex flag.
    ''' </summary>
    Public WriteOnly Property SMS_MessgaeType() As MessageType
        Set(ByVal Value As MessageType)
            muMessageType = Value
        End Set
    End Property

    ''' <summary>
    ''' The text is trimmed at two points: ValidateData rejects text that is all whitespace, and
    ''' CreateMessageURL trims the text again before escaping it.
    ''' </summary>
    Public WriteOnly Property SMSText() As String
        Set(ByVal Value As String)
            msSMSText = Value
        End Set
    End Property

    Public WriteOnly Property SMSResponseType() As ResponseState
        Set(ByVal Value As ResponseState)
            muResponseType = Value
        End Set
    End Property
    ''' <summary>
    ''' CreateMessageURL chooses the ishex value from the message type, not from this field.
    ''' </summary>
    Public WriteOnly Property IsMessageInHexadecimalFormat() As Boolean
        Set(ByVal Value As Boolean)
            mbIsSMSInHexaDecimalFormat = Value
        End Set
    End Property

    Public WriteOnly Property SMS_DataEncodingSchema() As DataEncodingSchema
        Set(ByVal Value As DataEncodingSchema)
            muDataCodingSchema = Value
        End Set
    End Property

    ''' <summary>
    ''' The parameters are appended straight after this value with no separator before the user
    ''' parameter. The base therefore needs to end in "?" or "&amp;" so that "user=" starts a new
    ''' query parameter.
    ''' </summary>
    Public WriteOnly Property APIURL() As String
        Set(ByVal Value As String)
            msMessageURL = Value
        End Set
    End Property

    ''' <summary>
    ''' Each assignment adds one more number through AddRecipient, so setting this twice gives two
    ''' recipients. A value that fails validation is dropped without any error being set.
    ''' </summary>
    Public WriteOnly Property ReceipientNo() As String
        Set(ByVal value As String)
            Call AddRecipient(value)
        End Set
    End Property

    Public WriteOnly Property MaxLenghtOfSMS() As Integer
        Set(ByVal value As Integer)
            miMaxMessageLength = value
        End Set
    End Property
    Public Property SMSCredit() As Long
        Get
            Return mlMessageCredit
        End Get
        Set(ByVal value As Long)
            mlMessageCredit = value
        End Set
    End Property
    Public ReadOnly Property SMSErrorType() As ErrorType
        Get
            Return muErrorType
        End Get
    End Property

    Public Property UsesProxy() As Boolean
        Get
            Return mbUseProxy
        End Get
        Set(ByVal value As Boolean)
            mbUseProxy = value
        End Set
    End Property

    Public Property PortNo() As Integer
        Get
            Return miPortNo
        End Get
        Set(ByVal value As Integer)
            miPortNo = value
        End Set
    End Property

    Public Property ProxyAddress() As String
        Get
            Return msProxyAddress
        End Get
        Set(ByVal value As String)
            msProxyAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when validation passes, a non-empty URL is built, and the reply contains
    ''' "Status=0" without first matching any of the four failure texts. A reply that matches none
    ''' of the patterns returns False and leaves SMSErrorType unchanged. Network errors and HTTP
    ''' error statuses raise exceptions inside Try, are logged, and make the result False.
    ''' </summary>
    Public Function SendSMS() As Boolean
        Dim bReturn As Boolean = False
        Dim moWebRequest As WebRequest = Nothing
        Dim oHttpWebResponse As HttpWebResponse = Nothing
        Dim oResponseStream As Stream = Nothing
        Dim oReader As StreamReader = Nothing
        Dim psGeneratedURL As String = ""
        Dim psResponseString As String
        Dim moWebProxy As WebProxy

        Try

            If ValidateData() Then
                'Call methods to set parameter of URL and to check validation of data

                psGeneratedURL = CreateMessageURL()

                ' The URL is empty when no recipients were added, in which case
                ' BlankReceipientList is set, or when CreateMessageURL caught an exception.
                If psGeneratedURL.Trim <> "" Then
                    moWebRequest = WebRequest.Create(psGeneratedURL)
                    If mbUseProxy = True Then
                        moWebProxy = New WebProxy()
                        moWebProxy.Address = New Uri(msProxyAddress & ":" & miPortNo)
                        moWebRequest.Proxy = moWebProxy
                    End If

                    ' GetResponse throws a WebException for HTTP error statuses. The Catch below
                    ' turns that exception into a False result.
                    oHttpWebResponse = CType(moWebRequest.GetResponse(), HttpWebResponse)

                    oResponseStream = oHttpWebResponse.GetResponseStream

                    oReader = New StreamReader(oResponseStream)

                    psResponseString = oReader.ReadToEnd

                    ' These are plain substring tests on the raw reply text. Each pattern matches
                    ' only when the gateway's spacing and spelling agree with it character for
                    ' character.
                    If psResponseString.Contains("Status=1, Invalid UserId") Then
                        muErrorType = ErrorType.InValidUserID
                        bReturn = False
                    ElseIf psResponseString.Contains("Status=1, Invalid Password") Then
                        muErrorType = ErrorType.InValidPassword
                        bReturn = False
                    ElseIf psResponseString.Contains("Status=1, Invalid Sender Name") Then
                        muErrorType = ErrorType.InValidSenderName
                        bReturn = False
                    ElseIf psResponseString.Contains("Status=1,No Sufiicient Credits") Then
                        muErrorType = ErrorType.InSufficientCredits
                        bReturn = False
                    ElseIf psResponseString.Contains("Status=0") Then
                        bReturn = True
                    End If
                    oHttpWebResponse.Close()
                    oResponseStream.Close()
                    oReader.Close()
                Else
                    bReturn = False
                End If

            Else
                bReturn = False
            End If

        Catch ex As Exception
            bReturn = False
            moException.HandleException(ex)
        Finally

            If oHttpWebResponse IsNot Nothing Then
                oHttpWebResponse = Nothing
            End If
            If oResponseStream IsNot Nothing Then
                oResponseStream = Nothing
            End If
            If oReader IsNot Nothing Then
                oReader = Nothing
            End If
            If moWebRequest IsNot Nothing Then
                moWebRequest = Nothing
            End If
            ' The return value is assigned in Finally, so every path returns bReturn, including
            ' the exception path.
            SendSMS = bReturn
        End Try
    End Function

    Private Sub GenerateDeliveryReport(ByVal sResponseString As String)

        Try

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Builds the query in a fixed order: user, senderID, receipientno, msgtype, dcs, ishex, msgtxt
    ''' and state. Enum values are concatenated as their numbers. Slots that are Nothing or blank
    ''' are skipped when joining recipients, so {Nothing, "9876543210", "919876543210"} becomes
    ''' "9876543210,919876543210". Only the message text is URL-escaped.
    ''' </summary>
    Private Function CreateMessageURL() As String
        Dim sRecipientString As String = ""
        Dim miCount As Long = 0
        Dim miRecipientCount As Long = 0
        Dim sFinalURL As String = ""

        Try

            ' Slot 0 is always there and empty, so a list with recipients is longer than one.
            If msReceipientNo.Length > 1 Then
                For miCount = 0 To msReceipientNo.Length - 1
                    If msReceipientNo(miCount) IsNot Nothing Then
                        If msReceipientNo(miCount).Trim <> "" Then
                            If miRecipientCount = 0 Then
                                sRecipientString = msReceipientNo(miCount)
                            Else 'Seperate receipient nos with comma
                                sRecipientString = sRecipientString & "," & msReceipientNo(miCount)
                            End If
                            miRecipientCount = miRecipientCount + 1
                        End If
                    End If
                Next
            Else
                ' The result stays empty in this case, so SendSMS returns False without contacting
                ' the gateway.
                muErrorType = ErrorType.BlankReceipientList
            End If

            If sRecipientString.Trim <> "" Then
                sFinalURL = msMessageURL ' Set the URL as given from application

                'Set UserId and Password as parametes of URL
                sFinalURL = sFinalURL & msUserID_Parameter & "=" & msUserID & ":" & msPassword

                'Set Sender id , reciepient no, message type etc as parameters of URL
                sFinalURL = sFinalURL & "&" & msSenderID_Parameter & "=" & msSenderID

                sFinalURL = sFinalURL & "&" & msReceipient_Parameter & "=" & sRecipientString

                'Set message type, datatypeencdoing schema    
                sFinalURL = sFinalURL & "&" & msMessageType_Parameter & "=" & muMessageType

                ' A schema set explicitly to anything other than ForTextSMS is sent as it is.
                ' Otherwise the message type selects a fixed code: 245 for binary, 240 for flash
                ' and 0 for text. Any other type adds no dcs parameter.
                If muDataCodingSchema <> DataEncodingSchema.ForTextSMS Then
                    sFinalURL = sFinalURL & "&" & msDataEncodingSchema_Parameter & "=" & muDataCodingSchema

                ElseIf muMessageType = MessageType.BinaryMessage Then
                    sFinalURL = sFinalURL & "&" & msDataEncodingSchema_Parameter & "=" & 245

                ElseIf muMessageType = MessageType.FlashMessage Then
                    sFinalURL = sFinalURL & "&" & msDataEncodingSchema_Parameter & "=" & 240

                ElseIf muMessageType = MessageType.TextMessage Then
                    sFinalURL = sFinalURL & "&" & msDataEncodingSchema_Parameter & "=" & 0
                End If

                'Decide if given text message is in hexadecimal format
                If muMessageType <> MessageType.BinaryMessage Then
                    sFinalURL = sFinalURL & "&" & msIsHexaDecimalFormat_Parameter & "=0"
                Else
                    sFinalURL = sFinalURL & "&" & msIsHexaDecimalFormat_Parameter & "=1"
                End If


                ' The text is trimmed and URL-encoded, so characters such as & or # reach the gateway.
                sFinalURL = sFinalURL & "&" & msSMSText_Parameter & "=" & Uri.EscapeDataString(msSMSText.Trim)

                'Set response type
                sFinalURL = sFinalURL & "&" & msResponseType_Parameter & "=" & muResponseType

            End If

        Catch ex As Exception
            ' An exception returns an empty URL, which SendSMS treats as a failure.
            sFinalURL = ""
            moException.HandleException(ex)
        Finally
            CreateMessageURL = sFinalURL
        End Try


    End Function

    ''' <summary>
    ''' Checks run in order, and the first failure sets SMSErrorType and ErrorMessage; whitespace
    ''' counts as blank. An application type of 0 is reported as BlankApplicationType.
    ''' </summary>
    Private Function ValidateData() As Boolean
        ' Recipients are not checked in this method. CreateMessageURL detects an empty recipient
        ' list.
        Dim bReturn As Boolean = False

        Try
            'Decide if data is valid to send request for sms
            'If so return true else return false
            If (muApplicationType <> 0) Then

                ' If a config lookup found no key, the value is Nothing and Trim throws here. The
                ' Catch then returns False and leaves SMSErrorType and ErrorMessage as they were.
                If msUserID.Trim <> "" Then

                    If msPassword.Trim <> "" Then

                        If msSenderID.Trim <> "" Then

                            If msSMSText.Trim <> "" Then
                                bReturn = True
                            Else
                                muErrorType = ErrorType.BlankSMS
                                msErrorMessage = "SMS should not be blank."
                            End If
                        Else
                            muErrorType = ErrorType.BlankSenderID
                            msErrorMessage = "Sender ID should not be blank."
                        End If
                    Else
                        muErrorType = ErrorType.BlankPassword
                        msErrorMessage = "Password should not be blank."
                    End If
                Else
                    muErrorType = ErrorType.BlankUserID
                    msErrorMessage = "User ID should not be blank."
                End If
            Else
                muErrorType = ErrorType.BlankApplicationType
                'Add message that applicatio type is undefned
                msErrorMessage = "Application type is not defined."
            End If

        Catch ex As Exception
            bReturn = False
            moException.HandleException(ex)
        Finally
            ValidateData = bReturn
        End Try
    End Function

    ''' <summary>
    ''' Accepts only plain digit strings with a non-zero value that are exactly 10 digits long, or
    ''' 12 digits long and starting with "91". IsNumeric alone would allow signs, spaces or
    ''' exponents, but ULong.Parse with NumberStyles.None throws on them, and the Catch returns
    ''' False. Examples: "9876543210" and "919876543210" pass; "0000000000" is zero and fails;
    ''' "+919876543210" throws and fails.
    ''' </summary>
    Private Function ValidateNumber(ByVal sMobileNo As String) As Boolean
        Dim bReturn As Boolean = False
        Dim iLength As Integer = 0

        Try
            If IsNumeric(sMobileNo) Then
                Dim MobileNo As ULong = ULong.Parse(sMobileNo, Globalization.NumberStyles.None)
                'If Numerals are valid
                If MobileNo <> 0 Then
                    iLength = sMobileNo.Length
                    ' Leading zeros are allowed as long as the value is not zero, so "0876543210"
                    ' passes.
                    If iLength = 10 Then
                        bReturn = True
                    ElseIf iLength = 12 Then
                        If sMobileNo.StartsWith("91") Then
                            bReturn = True
                        Else
                            bReturn = False
                        End If
                    Else
                        bReturn = False
                    End If
                Else
                    bReturn = False
                End If
            Else
                bReturn = False
            End If
        Catch ex As Exception
            bReturn = False
            moException.HandleException(ex)
        Finally
            ValidateNumber = bReturn
        End Try
    End Function

    ''' <summary>
    ''' Reads the four values through AppSettings using the ConfigKey_* names. A missing key yields
    ''' Nothing rather than an exception, so this returns True even when a value is absent.
    ''' </summary>
    Private Function GetDetailsFromWebConfig() As Boolean
        Dim bReturn As Boolean = False

        Try

            msUserID = ConfigurationManager.AppSettings.Item(msConfigKey_UserID)
            msPassword = ConfigurationManager.AppSettings.Item(msConfigKey_Password)
            msSenderID = ConfigurationManager.AppSettings.Item(msConfigKey_SenderID)
            msMessageURL = ConfigurationManager.AppSettings.Item(msConfigKey_SMSAPIURL)

            bReturn = True


        Catch ex As Exception
            bReturn = False
            moException.HandleException(ex)
        Finally
            GetDetailsFromWebConfig = bReturn
        End Try

    End Function
    ''' <summary>
    ''' Performs the same lookups as GetDetailsFromWebConfig. ConfigurationManager.AppSettings reads
    ''' whichever configuration file the host process uses.
    ''' </summary>
    Private Function GetDetailsFromAppConfig() As Boolean
        Dim bReturn As Boolean = False

        Try
            msUserID = ConfigurationManager.AppSettings.Item(msConfigKey_UserID)
            msPassword = ConfigurationManager.AppSettings.Item(msConfigKey_Password)
            msSenderID = ConfigurationManager.AppSettings.Item(msConfigKey_SenderID)
            msMessageURL = ConfigurationManager.AppSettings.Item(msConfigKey_SMSAPIURL)
            bReturn = True

        Catch ex As Exception
            bReturn = False
            moException.HandleException(ex)
        Finally
            GetDetailsFromAppConfig = bReturn
        End Try

    End Function

    ''' <summary>
    ''' Blank and invalid numbers are dropped with no error set, and duplicate numbers are kept, so
    ''' the same number can appear twice in the joined list. A Nothing argument throws on Trim, and
    ''' the exception is logged.
    ''' </summary>
    Public Sub AddRecipient(ByVal sMobileNo As String)

        Dim miIndex As Long = 0  'Store the count of receipent no stored in array

        Try

            miIndex = msReceipientNo.GetUpperBound(0)

            'Validate the mobile no if its not blank then add it to a array of receipent no
            If sMobileNo.Trim <> "" Then

                If ValidateNumber(sMobileNo) Then
                    'Add number to array
                    miIndex = miIndex + 1
                    ' ReDim Preserve allocates a new array one slot longer and copies the existing
                    ' numbers into it.
                    ReDim Preserve msReceipientNo(miIndex)
                    msReceipientNo(miIndex) = sMobileNo
                End If

            End If

        Catch ex As Exception
            moException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the default query-string names, which the *_Parameter properties may override before
    ''' SendSMS is called.
    ''' </summary>
    Public Sub New()
        msUserID_Parameter = "user"
        msSenderID_Parameter = "senderID"
        msMessageType_Parameter = "msgtype"
        msSMSText_Parameter = "msgtxt"
        msResponseType_Parameter = "state"
        msDataEncodingSchema_Parameter = "dcs"
        msReceipient_Parameter = "receipientno"
        msIsHexaDecimalFormat_Parameter = "ishex"

    End Sub
End Class
