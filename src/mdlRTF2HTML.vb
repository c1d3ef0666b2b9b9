Imports SautinSoft
Imports System.Text
Module mdlRTF2HTML


    ''' <summary>
    ''' Converts RTF to HTML with RtfToHtml. The input is split at each "{\rtf1\", so concatenated
    ''' RTF documents are converted one by one and their HTML is joined. Empty input returns "" at
    ''' once.
    ''' </summary>
    Public Function ConvertRTF2HTML(RTFtext As String, Optional SchriftartUebernehmen As String = "") As String
        '#ModelId0049
        If RTFtext = "" Then Return ""
        Dim return_html As String
        Dim rtfConv As RtfToHtml = New RtfToHtml()
        Dim i As Integer
        Dim RTFSplitSTRING() As String
        RTFSplitSTRING = Split(RTFtext, "{\rtf1\")

        rtfConv.Serial = "<SAUTINSOFT-SERIAL>"
        rtfConv.OutputFormat = CType(2, RtfToHtml.eOutputFormat)
        rtfConv.HtmlParts = CType(1, RtfToHtml.eHtmlParts)
        rtfConv.TextStyle.InlineCSS = True
        ' Without SchriftartUebernehmen, the RTFNOFONT program parameter decides the font option.
        ' Otherwise only the text FALSE, in any case, changes it.
        If SchriftartUebernehmen = "" Then
            If CBool(FBHashGetProgrammParameter("RTFNOFONT", FBProgramParameterType.BOOLEAN)) Then rtfConv.TextStyle.Font = CType(1, RtfToHtml.eFont)
        Else
            If SchriftartUebernehmen.ToUpper = "FALSE" Then rtfConv.TextStyle.Font = CType(1, RtfToHtml.eFont)
        End If

        rtfConv.Encoding = CType(19, RtfToHtml.eEncoding)
        rtfConv.UseNumericCharacterReference = True

        'Picture 
        rtfConv.ImageStyle.IncludeImageInHtml = True

        return_html = ""
        For i = 0 To RTFSplitSTRING.Length - 1
            If RTFSplitSTRING(i).Length > 0 Then
                ' Split removes the separator, so it is added back. An empty piece, such as the
                ' one before a leading separator, is skipped.
                RTFSplitSTRING(i) = "{\rtf1\" & RTFSplitSTRING(i)
                return_html = return_html & rtfConv.ConvertString(RTFSplitSTRING(i))
            End If
        Next
        return_html = Replacestr(return_html, vbNewLine, "")
        ' An empty result from non-empty input is logged with the full RTF text, and "" is still
        ' returned.
        If return_html = "" AndAlso Len(RTFtext) > 0 Then
            Meldung = "Konvertierung des RTF Textes Textes fehlgeschlagen: " & RTFtext
            Protokoll.WriteErrorEntry("ConvertRTF2HTML: RTF2HTML Konvertierung: " & Meldung)
        End If
        Return return_html
    End Function

End Module
