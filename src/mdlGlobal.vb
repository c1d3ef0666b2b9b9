' Holds the program's process-wide shared state: version and date constants, licence data,
' Firebird connections, per-area sync and background-worker status flags, field-name lists and a
' range of integer identifiers for data adapters. All members are public module fields, so any
' part of the program can read or replace them at any time. Status flags start at AUS, and the
' lists, hashtable and dataset are created empty when the module is first used. Object references
' without an initializer stay Nothing until some other code assigns them.
Imports FirebirdSql.Data.FirebirdClient


Module mdlGlobal
  Public TempOrdner_Artikel As String
  ''' <summary>
  ''' The long number is the short one times 1000 plus 1, so 1535 gives 1535001.
  ''' </summary>
  Public Const InterneProgrammVersionNummerLang As Integer = 1535001
  Public Const InterneProgrammVersionNummerKurz As Integer = 1535
  Public Const ASCFABLAUFDATUM As Date = #10/31/2040#
  ''' <summary>
  ''' Held as text rather than a Date, so it has to be parsed before it can be compared with a date.
  ''' </summary>
  Public Const ASCFMindestDatum As String = "09.04.2017"
  Public Const ProgrammPräfix As String = "ASCF:"

  ''' <summary>
  ''' Starts at zero on every program start.
  ''' </summary>
  Public AutomaticShutDownCounter As Integer = 0

  Public AnzeigeFormular As System.Windows.Forms.Form
  Public Einstform As System.Windows.Forms.Form
  Public DGVStatusDataset As New DataSet
  Public Status_Artikelabgleich As Abgleich_Status = Abgleich_Status.AUS
  Public Status_BestellungAbgleich As Abgleich_Status = Abgleich_Status.AUS
  Public Abbruch_Angefordert_Counter As Integer = 0 '0 = Kein Abbruch angefordert
  ''' <summary>
  ''' Stays False until licence checking sets it.
  ''' </summary>
  Public lizenz As Boolean = False
  Public DBSync_gestartet As Boolean = False

  ''' <summary>
  ''' Licence data. As a structure it is copied on assignment, so changing a local copy leaves
  ''' BrareNoLizenz unchanged. Until filled, its Booleans are False and its date is
  ''' Date.MinValue.
  ''' </summary>
  Public Structure BrareNoLizenzInformation
    Public KDNr As String
    Public KDName As String
    Public KDOrt As String
    Public KDPLZ As String
    Public ProgrammName As String
    Public LizenzEndeDatum As Date
    Public IST_DEMOVERSION As Boolean
    Public AllesOK As Boolean
  End Structure

  ''' <summary>
  ''' Nothing until a connection is assigned, so callers must not use it before the database
  ''' connection has been opened.
  ''' </summary>
  Public FB_CON_byzo As FirebirdSql.Data.FirebirdClient.FbConnection
  Public frmPasswordInputBox As FrmPasswordInputBox
  Public ASCFlexTempFolder As String = ""
  ''' <summary>
  ''' The field-name lists start empty and are filled by the code that reads the respective tables.
  ''' </summary>
  Public ASaddressFeldnamenListe As New List(Of String)
  Public ASebayuserFeldnamenListe As New List(Of String)
  Public ASapOrdersFeldnamenListe As New List(Of String)
  Public AStransactionsFeldnamenListe As New List(Of String)
  Public FBDataBaseConnection_for_Reorg As FbConnection = Nothing
  ''' <summary>
  ''' An untyped Hashtable, so keys and values need casting when read.
  ''' </summary>
  Public FeldzuweisungenHash As New Hashtable
  ''' <summary>
  ''' The five background-worker flags start at AUS, so no worker counts as running until its status
  ''' is set.
  ''' </summary>
  Public BGWUP_LagerundUmsatz_Status As BGW_Status = BGW_Status.AUS
  Public BGWUP_Artikel_Status As BGW_Status = BGW_Status.AUS
  Public BGWDown_Adresse_Status As BGW_Status = BGW_Status.AUS
  Public BGWDown_Order_Status As BGW_Status = BGW_Status.AUS
  Public BGWDown_Versandstatus_Status As BGW_Status = BGW_Status.AUS
  Public ProgrammStartParameter As String
  ''' <summary>
  ''' Holds the structure defaults until filled: AllesOK False, IST_DEMOVERSION False and
  ''' LizenzEndeDatum at Date.MinValue.
  ''' </summary>
  Public BrareNoLizenz As BrareNoLizenzInformation
  Public IntervallBestellungAbgleich As Integer
  Public IntervallArtikelAbgleich As Integer
  ''' <summary>
  ''' The data-adapter identifiers are grouped in steps of ten per area, with related adapters
  ''' numbered consecutively (20 to 23, 50 to 55, 140 and 141). Every value is distinct.
  ''' </summary>
  Public Const FBDataAdapter_BPParameter As Integer = 10
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Articles As Integer = 20
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Einzel As Integer = 21
  Public Const FBDataAdapter_FELDZUWEISUNGEN_StockItem As Integer = 22
  Public Const FBDataAdapter_FELDZUWEISUNGEN_StockItemDetail As Integer = 23

  Public ASStockItemFeldnamenListe As New List(Of String)
  Public ASStandardLager_Stock_ID As Long = 0

  Public Const FBSQLDataAdapter_AlleFelder As Integer = 30
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Gesamt As Integer = 40
  Public Const FBDataAdapter_FELDZUWEISUNGEN As Integer = 50
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Adresse As Integer = 51
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Anschrift_RE As Integer = 52
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Anschrift_LI As Integer = 53
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_RE As Integer = 54
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_LI As Integer = 55

  ''' <summary>
  ''' These continue the 50 block upward from 56 instead of opening a new block of ten.
  ''' </summary>
  Public Const FBDataAdapter_USER_DUBLETTE As Integer = 56
  Public Const FBDataAdapter_Dubletten As Integer = 57
  Public Const FBdataAdapter_Relationen As Integer = 58
  Public Const FBDataAdapter_taxclasses As Integer = 59
  Public Const FBDataAdapter_ShowTables As Integer = 60

  Public Const FBDataAdapter_SmartCategories As Integer = 70

  Public Const FBDataAdapter_address_limited As Integer = 80
  Public Const FBDataAdapter_address As Integer = 81
  Public Const fbDataAdapter_asaddress As Integer = 82

  Public Const FBDataAdapter_FELDZUWEISUNGEN_address As Integer = 90

  Public Const FBDataadapter_sync_n_Artikel As Integer = 100
  Public Const FBDataAdapter_Loeschliste As Integer = 110
  Public Const FBDataAdapter_Statistik As Integer = 120

  Public Const FBDataAdapter_ASorder_limited As Integer = 130
  Public Const FBDataAdapter_ASorder As Integer = 131
  Public Const FBDataAdapter_FELDZUWEISUNGEN_Vorgang As Integer = 140
  Public Const FBDataADapter_Feldzuweisungen_VORGANGPOSITION As Integer = 141

  Public Const FBDataAdapter_AStransactions_limited As Integer = 150
  Public Const FBDataAdapter_AStransactions As Integer = 160

  Public Const FBDataAdapter_ASNeubestellung As Integer = 170
  Public Const FBDataAdapter_ASNeubestellungpos As Integer = 171

  Public Const fbDataAdapter_asuser_re As Integer = 180
  Public Const fbDataAdapter_asuser_LI As Integer = 181

  Public Const FBDataAdapter_ASSonderArtNr As Integer = 190

  Public Const FBDataAdapter_ASVERSANDSTATUS As Integer = 200

  Public Const FBDataAdapter_Items As Integer = 210

  Public Const FBDataAdapter_KORREKTUR As Integer = 220

  Public Const FBDataAdapter_Stock As Integer = 230

  Public Const FBDataAdapter_UsedIdentifiers As Integer = 240
  Public Const FBDataAdapter_BPFelder As Integer = 241

  ''' <summary>
  ''' Pairs a table and field name on the BP side with their counterparts on the ASID side; the
  ''' check date is kept as a string.
  ''' </summary>
  Public Structure BP_ASID_Tabellenvergleich_sync_struct
    Public BPTabellenname As String
    Public ASIDTabellenname As String
    Public BPFeldname As String
    Public ASIDFeldname As String
    Public Prüfdatum_String As String
  End Structure

  ''' <summary>
  ''' Both IDs are 0 until they are assigned.
  ''' </summary>
  Public BPParameter_ID As Long
  Public BPParameter2_ID As Long

  Public MediaQueueFormular As System.Windows.Forms.Form
End Module
