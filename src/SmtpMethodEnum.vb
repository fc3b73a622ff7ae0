''' <summary>
''' SMTP connection method: a plain connection, or one upgraded with STARTTLS.
''' </summary>
Public Enum SmtpMethodEnum As Integer
    Plain
    StartTLS
End Enum
