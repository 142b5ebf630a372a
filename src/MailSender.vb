' Keeps one shared set of mail settings (sender, recipient, relay host and two flags) and sends
' plain text mail through System.Net.Mail, with or without one file attachment. The constructor is
' private, so callers reach the only instance through GetInstance. They may change its properties
' before calling send. Each send reads the fields at call time, so a change applies to every later
' send.
Imports System
Imports System.Net.Mail

Public Class MailSender
    Private m_bSendFlag As Boolean
    Private m_bAttachFlag As Boolean
    Private m_strFrom As String
    Private m_strTo As String
    Private m_strSMTP As String

    Public Property sendFlag() As Boolean
        Get
            Return m_bSendFlag
        End Get
        Set(ByVal Value As Boolean)
            m_bSendFlag = Value
        End Set
    End Property

    Public Property attachFlag() As Boolean
        Get
            Return m_bAttachFlag
        End Get
        Set(ByVal Value As Boolean)
            m_bAttachFlag = Value
        End Set
    End Property


    Public Property MailFrom() As String
        Get
            Return m_strFrom
        End Get
        Set(ByVal Value As String)
            m_strFrom = Value
        End Set
    End Property

    Public Property MailTo() As String
        Get
            Return m_strTo
        End Get
        Set(ByVal Value As String)
            m_strTo = Value
        End Set
    End Property

    Public Property SMTPServer() As String
        Get
            Return m_strSMTP
        End Get
        Set(ByVal Value As String)
            m_strSMTP = Value
        End Set
    End Property

    ''' <summary>
    ''' Private so no other instance can be made; both flags start off, and the addresses and relay
    ''' host get their starting values.
    ''' </summary>
    Private Sub New()
        m_bSendFlag = False
        m_bAttachFlag = False
        m_strFrom = "someone@demo.example"
        m_strTo = "someone@demo.example"
        m_strSMTP = "relay.demo.example"
    End Sub

    ''' <summary>
    ''' Created by the shared initializer before GetInstance can first return it, so every caller
    ''' gets this same object.
    ''' </summary>
    Private Shared singleton As New MailSender
    Public Shared Function GetInstance() As MailSender
        GetInstance = singleton
    End Function

    ''' <summary>
    ''' Uses the SmtpClient.Send overload that builds the message from four strings; the recipient
    ''' string may list several comma-separated addresses.
    ''' </summary>
    Public Sub send(ByVal subject As String, ByVal body As String)
        ' A new client on each call, so a changed SMTPServer takes effect on the next send; the
        ' library's default port is used.
        Dim mailClient As New SmtpClient(m_strSMTP)
        Try
            mailClient.Send(m_strFrom, m_strTo, subject, body)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' attachFile is a file path; the Attachment constructor throws if the file cannot be opened,
    ''' before the try block is reached.
    ''' </summary>
    Public Sub send(ByVal subject As String, ByVal body As String, ByVal attachFile As String)
        Dim mailClient As SmtpClient
        Dim mailMsg As New MailMessage
        mailClient = New SmtpClient(m_strSMTP)

        mailMsg.From = New MailAddress(m_strFrom)
        ' To.Add also parses a comma-separated list, so MailTo may name several recipients here
        ' too.
        mailMsg.To.Add(m_strTo)
        mailMsg.Subject = subject
        mailMsg.Body = body
        mailMsg.Attachments.Add(New Attachment(attachFile))

        Try
            mailClient.Send(mailMsg)
        Catch ex As Exception
            Throw ex
        Finally
            ' The attachment holds the file open until it is disposed, and the next alert writes the
            ' same file; Mono's MailMessage.Dispose leaves attachments open, so both are disposed.
            mailMsg.Attachments.Dispose()
            mailMsg.Dispose()
        End Try
    End Sub
End Class
