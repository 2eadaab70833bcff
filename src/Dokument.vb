''' <summary>
''' One document attached to a record: a row of ofDokumente.
''' </summary>
Public Class Dokument
    Public Property Id As Integer
    Public Property DokumenteName As String
    Public Property TableName As String
    Public Property FilterString As String
End Class
