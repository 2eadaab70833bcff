Imports MySql.Data.MySqlClient

Public Module FunctionsVars
    Private ReadOnly ExportPaths As New Dictionary(Of String, String)

    ''' <summary>
    ''' The folder for one kind of export: Wert of the ofVars row "ExportPath" &amp; Typ, "" when there
    ''' is none. Read once per kind, then kept until ClearCache.
    ''' </summary>
    Public Function SelektiereExportPath(Typ As String) As String
        If Not ExportPaths.ContainsKey(Typ) Then
            Using Command1 As New MySqlCommand("select Wert from ofVars where Name=@Name")
                Command1.Parameters.AddWithValue("Name", "ExportPath" & Typ)
                ExportPaths(Typ) = If(FirstRow(Command1), "").ToString()
            End Using
        End If
        Return ExportPaths(Typ)
    End Function

    Public Sub ClearCache()
        ExportPaths.Clear()
    End Sub
End Module
