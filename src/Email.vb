''' <summary>
''' One received mail, as ofEmails stores it.
''' </summary>
Public Class Email
    Public Property MessageId As String
    Public Property Subject As String
    Public Property Mailtext As String
    Public Property EmailFrom As String
    Public Property EmailTo As String
    Public Property DateReceived As Date
End Class
