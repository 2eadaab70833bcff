Public Module ModuleMessages
    ''' <summary>
    ''' Writes the error to the trace log and shows it unless ShowMessage is False.
    ''' </summary>
    Public Sub HandleAppError(ex As Exception, Optional text As String = "", Optional ShowMessage As Boolean = True)
        Trace.TraceError(text & " " & ex.ToString())
        If ShowMessage Then UserMessagePopUp("Fehler", text & " " & ex.Message, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Shows a message box; where no desktop can show one, the text goes to the trace log instead.
    ''' </summary>
    Public Sub UserMessagePopUp(Title As String, Text As String, Style As MsgBoxStyle)
        Try
            MsgBox(Text, Style, Title)
        Catch ex As Exception
            Trace.WriteLine(Text, Title)
        End Try
    End Sub
End Module
