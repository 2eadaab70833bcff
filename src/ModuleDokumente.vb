''' <summary>
''' Reads, inserts and deletes rows of ofDokumente, where each row links a stored file name to a
''' table name and a filter string. LadeDokumente lists the rows for one table and filter pair,
''' DokumentSpeichern adds a row, and DokumentLoeschen removes one by Id.
''' </summary>
Public Module ModuleDokumente
    ''' <summary>
    ''' Returns the matching rows ordered by Id, or an empty list when none match. It returns
    ''' Nothing when the query or a field conversion throws, after the error has been passed to
    ''' HandleAppError.
    ''' </summary>
    Public Function LadeDokumente(TabelleName As String, FilterString As String) As List(Of Dokument)
        Try
            Dim Query As String = "select Id, DokumenteName, TabelleName, FilterString  
from ofDokumente 
where TabelleName=@TabelleName and FilterString=@FilterString order by Id"
            Using Command = New MySql.Data.MySqlClient.MySqlCommand(Query)
                Command.Parameters.AddWithValue("TabelleName", TabelleName)
                Command.Parameters.AddWithValue("FilterString", FilterString)
                Dim dt1 As DataTable = ModuleCommons.OpenRecordsetInMemory(Command)
                Dim ls1 As New List(Of Dokument)
                For Each row1 As DataRow In dt1.Rows
                    Dim Item As New Dokument
                    ' The column name is written as "ID" but the lookup still finds the Id column,
                    ' because a DataRow name lookup falls back to a case-insensitive match.
                    Item.Id = row1("ID")
                    Item.DokumenteName = row1("DokumenteName")
                    Item.TableName = row1("TabelleName")
                    Item.FilterString = row1("FilterString")
                    ls1.Add(Item)
                Next
                Return ls1
            End Using
        Catch ex As Exception
            ModuleMessages.HandleAppError(ex)
        End Try
        Return Nothing
    End Function 'LadeDokumente

    ''' <summary>
    ''' This method has no error handling of its own, so a failing delete reaches the caller. An Id
    ''' that matches no row deletes nothing.
    ''' </summary>
    Public Sub DokumentLoeschen(id As Integer)
        Dim Query1 As String = "delete from ofDokumente where Id=@Id"
        Using Command1 = New MySql.Data.MySqlClient.MySqlCommand(Query1)
            Command1.Parameters.AddWithValue("Id", id)
            ModuleCommons.RunSQL(Command1)
        End Using
    End Sub

    ''' <summary>
    ''' Id is not written here. FileName is stored as the document name; EmailAlsDokumentSpeichern
    ''' passes a full path, and there the filter string is a customer IDNR.
    ''' </summary>
    Public Sub DokumentSpeichern(tabelleName As String, filterString As String, FileName As String)
        Dim Query1 As String = "Insert into ofDokumente (DokumenteName, TabelleName, FilterString)
values(@DokumenteName, @TabelleName, @FilterString)"
        Using Command1 = New MySql.Data.MySqlClient.MySqlCommand(Query1)
            Command1.Parameters.AddWithValue("DokumenteName", FileName)
            Command1.Parameters.AddWithValue("TabelleName", tabelleName)
            Command1.Parameters.AddWithValue("FilterString", filterString)
            ModuleCommons.RunSQL(Command1)
        End Using
    End Sub 'DokumentSpeichern
End Module
