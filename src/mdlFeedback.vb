''' <summary>
''' Holds SMTP settings in a structure with one module-wide instance; until assigned, its strings
''' are Nothing, port is 0 and SSL is off.
''' </summary>
Module mdlFeedback

    Structure FeedbackStruct
        Public SMTPAbsender As String
        Public SMTPPort As Integer
        Public SMTPEmpfaenger As String
        Public SMTPAuthPassword As String
        Public SMTPAuthUser As String
        Public SMTPServer As String
        Public SMTPEnableSSL As Boolean

    End Structure

    Public FeedbackReceiver As New FeedbackStruct

End Module
