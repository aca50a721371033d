''' <summary>
''' How the e-mail dialog of Mailer.ShowEmailDialog ended.
''' </summary>
Public Enum SendStatus
    ESCAPEPRESSED = 0
    EMAILSENT = 1
End Enum
