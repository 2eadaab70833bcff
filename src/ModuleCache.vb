''' <summary>
''' Resets the caches held by three other modules with one call.
''' </summary>
Module ModuleCache
    Public Sub ResetAll()
        FunctionsVars.ClearCache()
        ModuleArtikel.ResetCache()
        ModuleTableCache.InvalidateCache()
    End Sub
End Module
