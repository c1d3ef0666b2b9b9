Imports BpNT
''' <summary>
''' Tabelle Vorgangarten. BPVorgangarten_Hash: Art (Integer) -> Bezeichnung.
''' </summary>
Module mdlBPKonstVorgangarten
    ''' <summary>
    ''' BPVorgangarten_Hash maps each document type number to its name. It is rebuilt on each call
    ''' of BPVorgangarten_Initialisieren.
    ''' </summary>
    Public BPVorgangarten As AutoDataSet
    Public BPVorgangarten_Hash As New Hashtable

    Public Function BPVorgangarten_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("Vorgangarten", BPVorgangarten) Then Return False
        ' The hash is refilled even when the table was already open. A NULL Art becomes key 0, and
        ' for a repeated Art the last name wins.
        BPVorgangarten_Hash.Clear()
        BPVorgangarten.First()
        Do Until BPVorgangarten.Eof
            BPVorgangarten_Hash(IntegerNotDBNull(BPVorgangarten.Fields.Item("Art").Value, 0)) = StringNOTDBNull(BPVorgangarten.Fields.Item("Bez").Text, "")
            BPVorgangarten.Next()
        Loop
        Return True
    End Function
End Module
