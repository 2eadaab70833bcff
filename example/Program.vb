Imports IntraSell_DLL

' Files one received mail as the calling program does: example FROM TO SUBJECT TEXT [MESSAGEID]
Module Program
    Sub Main(args As String())
        Dim mail As New Email With {.EmailFrom = args(0), .EmailTo = args(1), .Subject = args(2),
            .Mailtext = args(3), .MessageId = If(args.Length > 4, args(4), Nothing), .DateReceived = Now}
        Dim idnr As Integer = FindeKunde(mail.EmailTo)
        Console.WriteLine("FindeKunde: " & idnr)
        Console.WriteLine("EmailAlsDokumentSpeichern: " & EmailAlsDokumentSpeichern(mail))
        Console.WriteLine("EmailSpeichern: " & EmailSpeichern(idnr, mail))
        For Each Item As Dokument In LadeDokumente("ofAdressen", idnr)
            Console.WriteLine(Item.Id & " " & Item.DokumenteName)
        Next
    End Sub
End Module
