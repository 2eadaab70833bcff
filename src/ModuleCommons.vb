Imports System.Configuration
Imports MySql.Data.MySqlClient

Public Module ModuleCommons
    ''' <summary>
    ''' The connection string named "IntraSell" in the calling program's config file.
    ''' </summary>
    Public Function GetConnString() As String
        Return ConfigurationManager.ConnectionStrings("IntraSell").ConnectionString
    End Function

    ''' <summary>
    ''' Runs the command on a connection of its own and returns all rows.
    ''' </summary>
    Public Function OpenRecordsetInMemory(Command As MySqlCommand) As DataTable
        Using Connection1 As New MySqlConnection(GetConnString())
            Command.Connection = Connection1
            Dim dt1 As New DataTable
            Using Adapter1 As New MySqlDataAdapter(Command)
                Adapter1.Fill(dt1)
            End Using
            Return dt1
        End Using
    End Function

    Public Sub RunSQL(Command As MySqlCommand)
        Using Connection1 As New MySqlConnection(GetConnString())
            Connection1.Open()
            Command.Connection = Connection1
            Command.ExecuteNonQuery()
        End Using
    End Sub

    Public Function FirstRow(Query As String) As Object
        Using Command1 As New MySqlCommand(Query)
            Return FirstRow(Command1)
        End Using
    End Function

    ''' <summary>
    ''' The first column of the first row; Nothing when there is no row.
    ''' </summary>
    Public Function FirstRow(Command As MySqlCommand) As Object
        Dim dt1 As DataTable = OpenRecordsetInMemory(Command)
        If dt1.Rows.Count = 0 Then Return Nothing
        Return dt1.Rows(0)(0)
    End Function
End Module
