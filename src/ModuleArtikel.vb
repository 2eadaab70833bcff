''' <summary>
''' Holds a private string-keyed cache, which ResetCache empties completely.
''' </summary>
Public Module ModuleArtikel
    Private ReadOnly Cache As New Dictionary(Of String, Object)

    Public Sub ResetCache()
        Cache.Clear()
    End Sub
End Module
