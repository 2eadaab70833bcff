' Handles incoming mails in two ways: it records them in ofEmails, and it files their text as
' customer documents. EmailAlsDokumentSpeichern resolves the recipient to a customer through
' FindeKunde, which relies on ExtractFirstEmail. It then writes the mail text to an .html file
' under the "Emails" export path and checks with LiegtImOrdner that the file stays in that folder.
' Finally it links the file through DokumentSpeichern under table "ofAdressen".
Imports System.Text.RegularExpressions

Public Module ModuleEmail
#Region "Eigenschaften"
    Private ReadOnly EmailRegex As New Regex("[A-Za-z0-9._%+\-]+@[A-Za-z0-9\-]+(\.[A-Za-z0-9\-]+)*\.[A-Za-z]{2,}",
                                              RegexOptions.Compiled Or RegexOptions.CultureInvariant)
#End Region
    ''' <summary>
    ''' Never returns Nothing: the result is either the first match or an empty string.
    ''' </summary>
    Public Function ExtractFirstEmail(input As String) As String
        If String.IsNullOrWhiteSpace(input) Then Return String.Empty
        Dim match As Match = EmailRegex.Match(input)
        Return If(match.Success, match.Value, String.Empty)
    End Function
    ''' <summary>
    ''' Erzeugt einen Datensatz in ofEmails
    ''' </summary>
    ''' <returns>True bei erfolgreicher Speicherung, False wenn Datensatz bereits vorhanden oder nicht gespeicher worden</returns>
    Public Function EmailSpeichern(idnr As String, msg As Email) As Boolean
        Dim messageId As String = msg.MessageId
        Dim Query1 As String = "select count(*) from ofEmails where MessageId = '" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(messageId, "")) & "'"
        Dim count As Integer = FirstRow(Query1)
        ' A count above zero means this MessageId is already stored, so the method returns False
        ' and inserts nothing.
        If count > 0 Then Return False
        Dim Query2 As String = "insert into ofEmails (MessageId, Idnr, Subject, Mailtext, EmailFrom, EmailTo, DateReceived) 
        values (@MessageId, @Idnr, @Subject, @Mailtext, @EmailFrom, @EmailTo, @DateReceived)"
        Using Command2 As New MySql.Data.MySqlClient.MySqlCommand(Query2)
            Command2.Parameters.AddWithValue("@MessageId", messageId)
            Command2.Parameters.AddWithValue("@Idnr", idnr)
            Command2.Parameters.AddWithValue("@Subject", msg.Subject)
            Command2.Parameters.AddWithValue("@Mailtext", msg.Mailtext)
            Command2.Parameters.AddWithValue("@EmailFrom", msg.EmailFrom)
            Command2.Parameters.AddWithValue("@EmailTo", msg.EmailTo)
            Command2.Parameters.AddWithValue("@DateReceived", msg.DateReceived)
            ' Nothing is caught here, so a failing insert reaches the caller instead of returning
            ' False.
            RunSQL(Command2)
        End Using
        Return True
    End Function
    ''' <summary>
    ''' Kopiert eine Mail als Dokument in die Tabelle ofDokumente
    ''' </summary>
    ''' <returns>False wenn keine passende Kunde gefunden worden</returns>
    Public Function EmailAlsDokumentSpeichern(mail As Email) As Boolean
        Try
            Dim ExportPath As String = SelektiereExportPath("Emails")
            Dim idnr As Integer = FindeKunde(mail.EmailTo)
            ' A negative IDNR means no customer was found, so the method returns before any file
            ' is written.
            If idnr < 0 Then Return False
            ' The new GUID is written back into the passed mail, so the caller sees it too.
            If mail.MessageId Is Nothing Then mail.MessageId = Guid.NewGuid().ToString()
            Dim FileName As String = IO.Path.Combine(ExportPath, mail.MessageId & ".html")
            ' MessageId comes from the mail itself. A value such as "..\x" would resolve outside
            ' ExportPath, so the path is rejected, and the exception below turns that into False.
            If Not LiegtImOrdner(ExportPath, FileName) Then
                Throw New ArgumentException("Ungültige MessageId für Dateinamen: " & mail.MessageId)
            End If
            ' An existing file with the same name is overwritten.
            IO.File.WriteAllText(FileName, mail.Mailtext)
            ' The IDNR becomes the filter string, so customer 42 gets a row with TabelleName
            ' "ofAdressen" and FilterString "42".
            DokumentSpeichern("ofAdressen", idnr, FileName)
            UserMessagePopUp("Email gespeichert",
                             $"Email erfolgreich als Dokument in der Kundenmaske vom Kunde mit IDNR {idnr} gespeichert.",
                             MsgBoxStyle.Information)
            Return True
        Catch ex As Exception
            HandleAppError(ex, , False)
        End Try
        Return False
    End Function
    Private Function LiegtImOrdner(basis As String, pfad As String) As Boolean
        ' An empty base falls back to the current directory.
        Dim basisVoll As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(basis), ".", basis))
        ' The trailing separator stops "C:\Export" from accepting "C:\Export2\a.html", because
        ' "C:\Export\" is not a prefix of that path.
        If Not basisVoll.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
            basisVoll &= IO.Path.DirectorySeparatorChar
        End If
        Dim pfadVoll As String = IO.Path.GetFullPath(pfad)
        Return pfadVoll.StartsWith(basisVoll, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Findet die Kunde anhand die Email
    ''' </summary>
    ''' <returns>Negative Wert wenn Kunde nicht gefunden wurde</returns>
    ''' <remarks>Extrahiert die erste Email, wenn mehrere emails in Param email speicheert sind</remarks>
    Public Function FindeKunde(email As String) As Integer
        Try
            Dim mail As String = ExtractFirstEmail(email)
            ' Text with no recognisable address never reaches the database.
            If mail = "" Then Return -1
            Dim Query1 As String = "Select IDNR FROM ofAdressen WHERE Email = @Email"
            Using Command1 As New MySql.Data.MySqlClient.MySqlCommand(Query1)
                Command1.Parameters.AddWithValue("Email", mail)
                Dim idnr As Integer = FirstRow(Command1)
                ' Only a positive IDNR counts as found; zero or no match gives -1.
                If idnr > 0 Then Return idnr
            End Using
            Return -1
        Catch ex As Exception
            HandleAppError(ex, , False)
        End Try
        Return -1
    End Function
End Module
