''' <summary>
''' Holds one shared set of SMTP settings (sender, recipient, server, port, credentials, SSL flag)
''' for sending feedback mail.
''' </summary>
Friend Module mdlFeedback

    Structure FeedbackStruct
        Public SMTPAbsender As String
        Public SMTPPort As Integer
        Public SMTPEmpfaenger As String
        Public SMTPAuthPassword As String
        Public SMTPAuthUser As String
        Public SMTPServer As String
        Public SMTPEnableSSL As Boolean

    End Structure

    Public FeedbackReceiver As FeedbackStruct


End Module
