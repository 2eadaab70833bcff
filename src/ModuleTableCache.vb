''' <summary>
''' Holds a private cache of DataTables by string key; InvalidateCache empties it.
''' </summary>
Public Module ModuleTableCache
    Private ReadOnly Cache As New Dictionary(Of String, DataTable)

    Public Sub InvalidateCache()
        Cache.Clear()
    End Sub
End Module
