' Gemeinsame Werte der Tests: wo scripts/firebird.sh die Datenbanken anlegt.
Public Module Testumgebung

    Public ReadOnly Property EigeneDatenbank As String
        Get
            Return If(Environment.GetEnvironmentVariable("BRARENO_FDB"), "/var/lib/firebird/3.0/data/BRARENO.FDB")
        End Get
    End Property

End Module
