' Holds one IntraSellContext, built from GetConnString and shared through this module.
Imports IntraSell_EF

Module ModuleIntraSellEF
    Public IntraSellContext As New IntraSell_EF.IntraSellContext(GetConnString)
End Module
