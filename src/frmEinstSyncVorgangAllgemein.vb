' A settings form loads its fields from "APPPARAMETER" on Load and writes them back on FormClosing
' through the shared Pure_Formularfelder routines. When shown, it fills a combo box with one entry
' per item of BPSelFeldVorgangPosition, then selects the entry matching the text box. Picking an
' entry copies its prefix into the text box, so the text box holds the stored value and the combo
' only mirrors it.
Option Strict Off
Option Explicit On

#Region "Imports"
Imports System.Windows.Forms
Imports System.Web.Mail
Imports PureComponents
Imports BrareNo.mdlAllgemein
#End Region

Public Class frmEinstSyncVorgangAllgemein
    Inherits System.Windows.Forms.Form

#Region "Form - Allgemein"

    ''' <summary>
    ''' Speichert den Inhalt der Formularfelder vor dem Schließen
    ''' </summary>
    Private Sub frmEinstSyncVorgangAllgemein_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, so the text box value chosen through the combo is saved too.
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Lädt die Inhalte der Formularfelder
    ''' </summary>
    Private Sub frmEinstSyncVorgangAllgemein_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer = 0
        Dim feldname As String = ""
        Dim feldart As String = ""

        Call Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul: Einstellungen->Vorgang Allgemein wurde aufgerufen", 999)
    End Sub

#End Region

#Region "Form - Schließen"

    ''' <summary>
    ''' Füllt die Combobox mit den Selektionsfeldern der Vorgangsposition
    ''' </summary>
    Private Sub frmEinstSyncVorgangAllgemein_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim BPSelFeldVorgangPosition As DictionaryEntry
        Dim BPSelFeldName As String = ""
        Dim whereCondition As String = ""

        ' Outside the IDE the text box is shrunk, not removed, so its text can still be read and
        ' set.
        If IsIde() = False Then
            txtBPVPOSelFeld_AUCID.Size = New Size(0, 0)
        End If

        ComboBPVPOSelFeld_AUCID.Items.Clear()
        For Each BPSelFeldVorgangPosition In mdlBPKonstVorgangposition.BPSelFeldVorgangPosition
            ' BPSelFeld is not declared here; each pass overwrites it.
            BPSelFeld = CType(BPSelFeldVorgangPosition.Value, BPSelFeldStruct)
            BPSelFeldName = "SEL" & BPSelFeld.SelNumber & " - " & BPSelFeld.Fieldinfo & " - " & BPSelFeld.Fieldtype.ToString
            ComboBPVPOSelFeld_AUCID.Items.Add(BPSelFeldName)
        Next

        ' Shown follows Load, so the saved text is in the text box and the combo is filled before
        ' matching.
        Call Comboseleintragen()
    End Sub

    ''' <summary>
    ''' Trägt den Selektionsfeldnamen in das Text-Feld ein.
    ''' </summary>
    Private Sub ComboBPAnspSelFeld_RE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBPVPOSelFeld_AUCID.SelectedIndexChanged
        txtBPVPOSelFeld_AUCID.Focus()
        ' For "SEL3 - Name - String", InStr finds "-" at 6, Left takes 5 characters, and Trim
        ' leaves "SEL3".
        txtBPVPOSelFeld_AUCID.Text = Trim(Strings.Left(ComboBPVPOSelFeld_AUCID.Text, InStr(ComboBPVPOSelFeld_AUCID.Text, "-") - 1))
    End Sub

#End Region

#Region "Sub - Seleinträge in Combo - schreiben"

    Public Sub Comboseleintragen()
        Dim ComboI As Integer = 0
        Dim Gesucht As String = ""

        Gesucht = Trim(txtBPVPOSelFeld_AUCID.Text)

        For ComboI = 0 To ComboBPVPOSelFeld_AUCID.Items.Count - 1
            ' Uses the same prefix rule as the selection handler; with no match the selection is
            ' left unchanged.
            If Trim(Strings.Left(ComboBPVPOSelFeld_AUCID.Items.Item(ComboI).ToString, InStr(ComboBPVPOSelFeld_AUCID.Items.Item(ComboI).ToString, "-") - 1)) = Gesucht Then
                ComboBPVPOSelFeld_AUCID.SelectedIndex = ComboI
                Exit For
            End If
        Next
    End Sub

#End Region

End Class
