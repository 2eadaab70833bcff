Imports System.IO
Imports IntraSell_DLL
Imports MySql.Data.MySqlClient
Imports Xunit

' All tests share the database, so they stay in this one class, which xunit never runs in parallel.
Public Class LibraryTests
    ''' <summary>
    ''' A new GUID per test class instance gives each test its own export folder under the temp
    ''' path, so written mail files cannot mix between tests.
    ''' </summary>
    Private ReadOnly ExportPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    ''' <summary>
    ''' Runs before every test: empties the four tables, seeds customer 101 and stores this
    ''' instance's folder as ExportPathEmails.
    ''' </summary>
    Public Sub New()
        For Each Query1 In {"delete from ofAdressen", "delete from ofDokumente", "delete from ofEmails",
                            "delete from ofVars", "insert into ofAdressen values (101, 'kunde@example.com')"}
            RunSQL(New MySqlCommand(Query1))
        Next
        Directory.CreateDirectory(ExportPath)
        Dim Command1 As New MySqlCommand("insert into ofVars (Name, Wert) values ('ExportPathEmails', @Wert)")
        Command1.Parameters.AddWithValue("Wert", ExportPath)
        RunSQL(Command1)
        ' SelektiereExportPath keeps paths in a module-level dictionary that outlives test
        ' instances, so without this the previous test's folder would be returned.
        ClearCache()
    End Sub

    ''' <summary>
    ''' Builds a mail with fixed content; MessageId stays Nothing unless given.
    ''' </summary>
    Private Function NeueMail(EmailTo As String, Optional MessageId As String = Nothing) As Email
        Return New Email With {.MessageId = MessageId, .Subject = "Angebot", .Mailtext = "<p>Hallo</p>",
            .EmailFrom = "shop@example.com", .EmailTo = EmailTo, .DateReceived = New Date(2026, 12, 1)}
    End Function

    <Fact>
    Public Sub ExtractFirstEmailFindsTheFirstAddress()
        Assert.Equal("a.b@example.com", ExtractFirstEmail("A <a.b@example.com>, c@example.de"))
        Assert.Equal("", ExtractFirstEmail("keine Adresse"))
    End Sub

    <Fact>
    Public Sub FindeKundeMatchesTheFirstAddressOnly()
        Assert.Equal(101, FindeKunde("Kunde <kunde@example.com>, x@example.org"))
        Assert.Equal(-1, FindeKunde("x@example.org"))
        Assert.Equal(-1, FindeKunde("unde@example.com"))
        Assert.Equal(-1, FindeKunde(""))
    End Sub

    <Fact>
    Public Sub EmailSpeichernWritesEachMessageIdOnce()
        Assert.True(EmailSpeichern("101", NeueMail("kunde@example.com", "m1")))
        ' The repeated MessageId is refused, and count(*) arrives as a Long, hence 1L.
        Assert.False(EmailSpeichern("101", NeueMail("kunde@example.com", "m1")))
        Assert.Equal(1L, FirstRow("select count(*) from ofEmails"))
    End Sub

    <Fact>
    Public Sub EmailAlsDokumentSpeichernFilesTheMailForTheCustomer()
        Dim mail As Email = NeueMail("kunde@example.com")
        Assert.True(EmailAlsDokumentSpeichern(mail))
        ' A mail without MessageId is expected to get a GUID, which then names the file.
        Assert.True(Guid.TryParse(mail.MessageId, Nothing))
        Dim FileName As String = Path.Combine(ExportPath, mail.MessageId & ".html")
        Assert.Equal("<p>Hallo</p>", File.ReadAllText(FileName))
        Assert.Equal(FileName, Assert.Single(LadeDokumente("ofAdressen", "101")).DokumenteName)

        ' An unknown recipient and a MessageId that climbs out with "../" are both refused; the
        ' next lines check that no file appeared outside and no second row was stored.
        Assert.False(EmailAlsDokumentSpeichern(NeueMail("fremd@example.org")))
        Assert.False(EmailAlsDokumentSpeichern(NeueMail("kunde@example.com", "../ausserhalb")))
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "ausserhalb.html")))
        Assert.Single(LadeDokumente("ofAdressen", "101"))
    End Sub

    <Fact>
    Public Sub ExportPathIsKeptUntilClearCache()
        Assert.Equal(ExportPath, SelektiereExportPath("Emails"))
        ' The database changes, but the cached path stays until ClearCache.
        RunSQL(New MySqlCommand("update ofVars set Wert = 'anders'"))
        Assert.Equal(ExportPath, SelektiereExportPath("Emails"))
        ClearCache()
        Assert.Equal("anders", SelektiereExportPath("Emails"))
    End Sub

    <Fact>
    Public Sub DokumenteAreListedByIdAndDeleted()
        DokumentSpeichern("ofAdressen", "101", "a.pdf")
        DokumentSpeichern("ofAdressen", "101", "b.pdf")
        ' This row belongs to record 102 and must not show up in 101's list.
        DokumentSpeichern("ofAdressen", "102", "c.pdf")
        Dim Liste As List(Of Dokument) = LadeDokumente("ofAdressen", "101")
        Assert.Equal({"a.pdf", "b.pdf"}, Liste.Select(Function(d) d.DokumenteName))
        ' Deletes by Id, leaving only b.pdf for 101.
        DokumentLoeschen(Liste(0).Id)
        Assert.Equal("b.pdf", Assert.Single(LadeDokumente("ofAdressen", "101")).DokumenteName)
    End Sub
End Class
