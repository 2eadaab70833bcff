Imports System.Data.Entity
Imports MySql.Data.MySqlClient

Namespace Global.IntraSell_EF
    ''' <summary>
    ''' The Entity Framework context over the IntraSell database; no code reads an entity set yet.
    ''' </summary>
    Public Class IntraSellContext
        Inherits DbContext

        Public Sub New(ConnString As String)
            MyBase.New(New MySqlConnection(ConnString), True)
        End Sub
    End Class
End Namespace
