' Sends HTML mail, optionally with calendar data, by posting a JSON description of the message to
' a mail web service and reading back which recipients succeeded or failed. SendDKIMSMTPMail takes
' a MailRequest and a recipient list. It fills a Post_SendMail with fixed SMTP and DKIM settings
' plus the caller's body, calendar and subject override, and hands it to GetResponse. GetResponse
' serializes that object, POSTs it and deserializes the reply into a SuccessTrackerResponse.
' Nothing here catches network or parsing errors, so they reach whoever called SendDKIMSMTPMail.
Imports System.Net.Mail
Imports System.Web.Script.Serialization
Imports System.Web
Imports System.Net

Imports System.Security.Cryptography

Module Mailer

    ''' <summary>
    ''' Caller-supplied part of a message: the HTML body, calendar data and subject override are
    ''' what SendDKIMSMTPMail copies from it into the outgoing payload.
    ''' </summary>
    Public Class MailRequest
        Public Property HTMLMessageString() As String
            Get
                Return m_HTMLMessageString
            End Get
            Set(value As String)
                m_HTMLMessageString = Value
            End Set
        End Property
        Private m_HTMLMessageString As String
        Public Property Recipients() As List(Of String)
            Get
                Return m_Recipients
            End Get
            Set(value As List(Of String))
                m_Recipients = Value
            End Set
        End Property
        ''' <summary>
        ''' Starts as an empty list rather than Nothing, so Recipients can be read or appended to on
        ''' a new instance without a null check.
        ''' </summary>
        Private m_Recipients As New List(Of String)
        Public Property SuccessfullSendLogPrefix() As String
            Get
                Return m_SuccessfullSendLogPrefix
            End Get
            Set(value As String)
                m_SuccessfullSendLogPrefix = Value
            End Set
        End Property
        Private m_SuccessfullSendLogPrefix As String
        Public Property CalendarInfo() As iCal
            Get
                Return m_CalendarInfo
            End Get
            Set(value As iCal)
                m_CalendarInfo = value
            End Set
        End Property
        Private m_CalendarInfo As iCal
        Public Property SubjectOverride() As String
            Get
                Return m_SubjectOverride
            End Get
            Set(value As String)
                m_SubjectOverride = value
            End Set
        End Property
        Private m_SubjectOverride As String

    End Class

    ''' <summary>
    ''' Reply from the mail service, holding the addresses that were sent to and those that were
    ''' not. JavaScriptSerializer matches these property names against the reply's JSON keys. The
    ''' early-return path of SendDKIMSMTPMail hands back an instance with both lists empty.
    ''' </summary>
    Public Class SuccessTrackerResponse
        Public Property succeeded() As List(Of String)
            Get
                Return m_succeeded
            End Get
            Set(value As List(Of String))
                m_succeeded = value
            End Set
        End Property
        ''' <summary>
        ''' Initialized here, so a freshly constructed instance yields an empty list instead of
        ''' Nothing. This includes one deserialized from a reply that omits this key.
        ''' </summary>
        Private m_succeeded As New List(Of String)
        Public Property failed() As List(Of String)
            Get
                Return m_failed
            End Get
            Set(value As List(Of String))
                m_failed = value
            End Set
        End Property
        Private m_failed As New List(Of String)
    End Class

    ''' <summary>
    ''' Plain holder for DKIM signing settings and a sender gateway, with no logic of its own.
    ''' </summary>
    Public Class SMTPDKIMInfo
        Public Property SMTPDKIMDomain() As String
            Get
                Return m_SMTPDKIMDomain
            End Get
            Set(value As String)
                m_SMTPDKIMDomain = Value
            End Set
        End Property
        Private m_SMTPDKIMDomain As String
        Public Property SMTPDKIMSelector() As String
            Get
                Return m_SMTPDKIMSelector
            End Get
            Set(value As String)
                m_SMTPDKIMSelector = Value
            End Set
        End Property
        Private m_SMTPDKIMSelector As String
        Public Property SMTPDKIMPrivateKey() As String
            Get
                Return m_SMTPDKIMPrivateKey
            End Get
            Set(value As String)
                m_SMTPDKIMPrivateKey = Value
            End Set
        End Property
        Private m_SMTPDKIMPrivateKey As String
        Public Property SMTPDKIMSenderGateway() As String
            Get
                Return m_SMTPDKIMSenderGateway
            End Get
            Set(value As String)
                m_SMTPDKIMSenderGateway = Value
            End Set
        End Property
        Private m_SMTPDKIMSenderGateway As String
    End Class

    ''' <summary>
    ''' Calendar event details carried alongside the HTML body. JavaScriptSerializer writes each
    ''' property under its own name, and it writes the two DateTime values in its
    ''' \/Date(milliseconds)\/ form.
    ''' </summary>
    Public Class iCal
        Public Property StartDate() As DateTime
            Get
                Return m_StartDate
            End Get
            Set(value As DateTime)
                m_StartDate = Value
            End Set
        End Property
        Private m_StartDate As DateTime
        Public Property EndDate() As DateTime
            Get
                Return m_EndDate
            End Get
            Set(value As DateTime)
                m_EndDate = Value
            End Set
        End Property
        Private m_EndDate As DateTime
        Public Property Location() As String
            Get
                Return m_Location
            End Get
            Set(value As String)
                m_Location = Value
            End Set
        End Property
        Private m_Location As String
        Public Property Description() As String
            Get
                Return m_Description
            End Get
            Set(value As String)
                m_Description = Value
            End Set
        End Property
        Private m_Description As String
        Public Property Subject() As String
            Get
                Return m_Subject
            End Get
            Set(value As String)
                m_Subject = Value
            End Set
        End Property
        Private m_Subject As String
        Public Property ID() As String
            Get
                Return m_ID
            End Get
            Set(value As String)
                m_ID = Value
            End Set
        End Property
        Private m_ID As String
        Public Property Organizer() As String
            Get
                Return m_Organizer
            End Get
            Set(value As String)
                m_Organizer = Value
            End Set
        End Property
        Private m_Organizer As String
        ''' <summary>
        ''' Sequence and IsCancel travel to the service exactly as the caller set them, because
        ''' nothing in this code increments or changes them.
        ''' </summary>
        Public Property Sequence() As Integer
            Get
                Return m_Sequence
            End Get
            Set(value As Integer)
                m_Sequence = Value
            End Set
        End Property
        Private m_Sequence As Integer
        Public Property IsCancel() As Boolean
            Get
                Return m_IsCancel
            End Get
            Set(value As Boolean)
                m_IsCancel = Value
            End Set
        End Property
        Private m_IsCancel As Boolean

    End Class

    ''' <summary>
    ''' Full JSON body that GetResponse POSTs. JavaScriptSerializer emits every public property
    ''' under its own name, so renaming or adding a property here changes what the mail service
    ''' receives. Besides the message itself, it carries the SMTP host, port, login, TLS flag and
    ''' DKIM signing data.
    ''' </summary>
    Public Class Post_SendMail
        Public Property Host() As String
            Get
                Return m_Host
            End Get
            Set(value As String)
                m_Host = Value
            End Set
        End Property
        Private m_Host As String
        Public Property Port() As Integer
            Get
                Return m_Port
            End Get
            Set(value As Integer)
                m_Port = Value
            End Set
        End Property
        Private m_Port As Integer
        Public Property Username() As String
            Get
                Return m_Username
            End Get
            Set(value As String)
                m_Username = Value
            End Set
        End Property
        Private m_Username As String
        Public Property Password() As String
            Get
                Return m_Password
            End Get
            Set(value As String)
                m_Password = Value
            End Set
        End Property
        Private m_Password As String
        Public Property Subject() As String
            Get
                Return m_Subject
            End Get
            Set(value As String)
                m_Subject = Value
            End Set
        End Property
        Private m_Subject As String
        Public Property Footer() As String
            Get
                Return m_Footer
            End Get
            Set(value As String)
                m_Footer = Value
            End Set
        End Property
        Private m_Footer As String
        Public Property HTMLMessageString() As String
            Get
                Return m_HTMLMessageString
            End Get
            Set(value As String)
                m_HTMLMessageString = Value
            End Set
        End Property
        Private m_HTMLMessageString As String
        Public Property Recipients() As List(Of String)
            Get
                Return m_Recipients
            End Get
            Set(value As List(Of String))
                m_Recipients = Value
            End Set
        End Property
        Private m_Recipients As New List(Of String)
        Public Property DKIMDomain() As String
            Get
                Return m_DKIMDomain
            End Get
            Set(value As String)
                m_DKIMDomain = Value
            End Set
        End Property
        Private m_DKIMDomain As String
        Public Property DKIMSelector() As String
            Get
                Return m_DKIMSelector
            End Get
            Set(value As String)
                m_DKIMSelector = Value
            End Set
        End Property
        Private m_DKIMSelector As String
        Public Property DKIMPrivateKey() As String
            Get
                Return m_DKIMPrivateKey
            End Get
            Set(value As String)
                m_DKIMPrivateKey = Value
            End Set
        End Property
        Private m_DKIMPrivateKey As String
        Public Property UseSslTls() As Boolean
            Get
                Return m_UseSslTls
            End Get
            Set(value As Boolean)
                m_UseSslTls = Value
            End Set
        End Property
        Private m_UseSslTls As Boolean
        Public Property CalendarInfo() As iCal
            Get
                Return m_CalendarInfo
            End Get
            Set(value As iCal)
                m_CalendarInfo = Value
            End Set
        End Property
        Private m_CalendarInfo As iCal
        Public Property SubjectOverride() As String
            Get
                Return m_SubjectOverride
            End Get
            Set(value As String)
                m_SubjectOverride = Value
            End Set
        End Property
        Private m_SubjectOverride As String

    End Class

    ''' <summary>
    ''' Returns an empty SuccessTrackerResponse without contacting the service when emailRecipiants
    ''' is Nothing or has no entries; otherwise it returns whatever the service reports. The request
    ''' argument must not be Nothing once recipients are present, since its properties are read
    ''' unconditionally.
    ''' </summary>
    Public Function SendDKIMSMTPMail(ByVal request As MailRequest, ByVal emailRecipiants As List(Of String)) As SuccessTrackerResponse
        Dim successTrackerResponse As New SuccessTrackerResponse()
        ' OrElse short-circuits, so Count is never read on a Nothing list.
        If emailRecipiants Is Nothing OrElse emailRecipiants.Count = 0 Then
            Return successTrackerResponse
        End If

        ' Server, port, TLS and DKIM settings are fixed here. Only the body, recipients, calendar
        ' and subject override vary from call to call.
        Dim post As New Post_SendMail()
        post.UseSslTls = True
        post.Host = "mail.lakeviewftp.example"
        post.Port = 2525
        post.Username = "ftpsend@lakeviewftp.example"
        post.Password = "<SMTP_PASSWORD>"

        post.Subject = "Lakeview Secured File"
        post.Footer = ""
        post.DKIMDomain = "lakeviewftp.example"
        post.DKIMPrivateKey = "<DKIM_PRIVATE_KEY>"
        post.DKIMSelector = "dkimsoe"
        post.HTMLMessageString = request.HTMLMessageString
        ' Assigns the caller's list object itself, so the serialized recipients are exactly the
        ' entries in emailRecipiants at the moment GetResponse runs.
        post.Recipients = emailRecipiants

        post.CalendarInfo = request.CalendarInfo
        post.SubjectOverride = request.SubjectOverride

        ' Replaces the empty tracker created above with the deserialized reply.
        successTrackerResponse = GetResponse(post)

        Return successTrackerResponse

    End Function

    ''' <summary>
    ''' Serializes the payload to JSON, POSTs it as UTF-8 and deserializes the reply body into a
    ''' SuccessTrackerResponse. The request body is fully written and its stream closed before
    ''' GetResponse is called. A non-success HTTP status makes HttpWebRequest.GetResponse throw a
    ''' WebException, and that exception propagates out unhandled.
    ''' </summary>
    Private Function GetResponse(request As Post_SendMail) As SuccessTrackerResponse
        Dim js As New JavaScriptSerializer()
        Dim jsRequest As String = js.Serialize(request)
        ' ContentLength below must be the byte count, not the string length. For example, a body
        ' containing one "é" has one more UTF-8 byte than it has characters.
        Dim jsRequestBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(jsRequest)
        ' The FTPSEND_MAILER_URL environment variable overrides the endpoint when it is set. If()
        ' falls back to the built-in address only when the lookup returns Nothing.
        Dim httpRequest As HttpWebRequest = WebRequest.Create(If(Environment.GetEnvironmentVariable("FTPSEND_MAILER_URL"), "https://mailer.lakeview.example/api/sendmail"))
        httpRequest.Method = "POST"
        httpRequest.ContentType = "application/json; charset=utf-8"
        httpRequest.ContentLength = jsRequestBytes.Length
        ' The Using block closes the request stream, which completes the upload before the
        ' response is requested.
        Using requestStream As IO.Stream = httpRequest.GetRequestStream
            requestStream.Write(jsRequestBytes, 0, jsRequestBytes.Length)
        End Using
        Using responseFromServer As HttpWebResponse = httpRequest.GetResponse
            Using responseStream As IO.Stream = responseFromServer.GetResponseStream
                Using responseReader As New IO.StreamReader(responseStream)
                    Dim responseString As String = responseReader.ReadToEnd()
                    ' Reuses the same serializer. Reply keys named succeeded or failed fill those
                    ' lists, and a key absent from the reply leaves its list empty.
                    Dim responseObj As SuccessTrackerResponse = js.Deserialize(Of SuccessTrackerResponse)(responseString)
                    Return responseObj
                End Using
            End Using
        End Using
    End Function

End Module
