' Stand-in für den RTF-nach-HTML-Konverter SautinSoft.RtfToHtml (in src/mdlRTF2HTML.vb benutzt).
' Nur die Mitglieder, die src/ aufruft. Die Umwandlung macht das NuGet-Paket RtfPipe; die
' Einstellungen, die das Programm setzt, werden als einfache Eigenschaften gehalten.
Namespace SautinSoft

    Public Class RtfToHtml

        ' Das Programm setzt nur diese Werte (per CType aus Zahlen): Ausgabe 2, Teile 1, Schrift 1,
        ' Kodierung 19. RtfPipe liefert immer ein HTML-Stück (div) mit Inline-Styles.
        Public Enum eOutputFormat
            HTML = 2
        End Enum

        Public Enum eHtmlParts
            NurBody = 1
        End Enum

        Public Enum eFont
            OhneSchrift = 1
        End Enum

        Public Enum eEncoding
            UTF_8 = 19
        End Enum

        Public Class TextStyleEinstellungen
            Public Property InlineCSS As Boolean
            Public Property Font As eFont
        End Class

        Public Class ImageStyleEinstellungen
            Public Property IncludeImageInHtml As Boolean
        End Class

        Public Property Serial As String = ""
        Public Property OutputFormat As eOutputFormat
        Public Property HtmlParts As eHtmlParts
        Public Property Encoding As eEncoding
        Public Property UseNumericCharacterReference As Boolean
        Public ReadOnly Property TextStyle As New TextStyleEinstellungen
        Public ReadOnly Property ImageStyle As New ImageStyleEinstellungen

        ''' <summary>Wandelt einen RTF-Text in HTML um; ein leerer Text gibt "".</summary>
        Public Function ConvertString(rtf As String) As String
            If String.IsNullOrEmpty(rtf) Then Return ""
            Return RtfPipe.Rtf.ToHtml(rtf)
        End Function

    End Class

End Namespace
