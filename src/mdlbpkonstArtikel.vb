' Declares three AutoDataSet variables that any code in this assembly can reach without naming the
' module.
Option Explicit On
Option Strict On



Partial Module mdlbpkonstArtikel
    Public BPArtikel As BpNT.AutoDataSet
    Public BPArtikelFTP As BpNT.AutoDataSet
    Public BPArtikelHaupt As BpNT.AutoDataSet
End Module
