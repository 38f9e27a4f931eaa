''' <summary>
''' Global working state shared by the forms and modules of both programs (BraraNia compiles this
''' file in place): the SQL text buffers, the selection one form hands to the next (project,
''' contact, journal transaction and branch, VAT entry ...), the names of the working tables and
''' folders. Each value lasts for the whole run until something overwrites it; Avvio_1 clears the
''' selections with Azzera_Variabili. The names BraraNia's Variabili already holds (Escluso,
''' Variabile_passaggio, Id_sedeGlobale ...) stay there.
''' </summary>
Module VariabiliComuni

    ' SQL text buffers: built with sql = sql & ..., then opened or executed.
    Public sql As String = "", sql1 As String = "", Sql2 As String = ""

    ' Ledger table or view the queries read ("Partitadoppia", set again by Avvio_1).
    Public NomeContabilità As String = "Partitadoppia"

    ' Working folder (temp data, Access report file, exports), the Access file name and its path.
    Public NomeFolderTemp As String = "C:\coge\FilesETS"
    Public NomeDataBaseDati As String = "Ets.accdb"
    Public Percorso_db As String = ""
    Public Database_in_sql As Boolean
    Public UserName As String = "", NomePcOri As String = ""
    Public CondividiSedi As Boolean, NoteDiDebito As Boolean

    ' Names of the per-PC temporary tables.
    Public NomeTemp As String = "", NomeTempTotali As String = "", NomeTableTemp As String = ""
    Public NomeTempFattura As String = "", NomeTempTestaFattura As String = ""
    Public NomeTabella As String = "", NomeTabellaRate As String = "", Nome_Tabella As String = ""

    ' The current selection handed from one form to the next (0 = none).
    Public Id_Progetto As Double, Id_Fornitore As Double, Id_Cliente As Double, Id_Valuta As Double
    Public Id_conto As Double, Id_gruppoMastro As Double, Id_Area As Double, Id_Tipo As Double
    Public Id_Stato As Double, Id_Scelta As Integer, Id_Anno As Integer, AnnoDich As Integer
    Public N_transizione As Double, Sede_Passaggio As Double, Id_Transizione As Double, Id_Transazione As Double
    Public Id_Distinta As Double, Id_GruppoBanca As Double, Id_banca As Double, Id_Debito As Double
    Public Id_Cespite As Double, Id_Nota As Double, Id_ConInfo As Double, Id_conto_Co_finanziatore As Double
    Public Id_Transferhq As Double, Id_Busta As Double, Id_Acquisto As Double
    Public Id_SedeAmm As Double, Id_SedeComp As Double, Id_Contatto As Double, F_sede As Double
    Public C_fornitore_2 As Object, N_riga As Object

    ' The VAT entry picked in a list: register type ("C", "A", "V" ...), journal, invoice, dates.
    Public C_TipoIva As String = ""
    Public C_Sezionale_Iva As Double, C_fattura As Object, Data_fattura As Object, Data_Nota As Object

    ' Account range of the ledger (mastri) reports.
    Public ContoInizio As String = "", ContoFine As String = ""

    ' Accounting period (0 start, 1 end), the locked date and the report end date.
    Public DateContab(1) As Date, DataDef As Date, DataFineReport As Date

    ' State the MovimentiFiltri_Pd shortcuts hand to the entry form or printout they open.
    Public C_ValutaDC As Double, C_SedeCompetenzaDebitoDC As Double, C_SedeAmmDebitoDC As Double, C_ContattoDebitoDC As Double
    Public Id_FiltraI As Double, Id_FiltraV As Double, Id_FiltraP As Double, Id_FiltraC As Double, Id_FiltraA As Double

    ' Counters: loops, grid rows, Excel rows of the budget report blocks, progress bars.
    Public i As Integer, C_rig As Integer, Reof As Integer
    Public rr As Integer, rrA As Integer, rrB As Integer, rrC As Integer, rrD As Integer
    Public Passi As Decimal, Passo_attuale As Decimal, passi_attuale As Decimal
    Public N_revisione As Integer

    ' Flags and the import lines of the journal.
    Public DataRep As Boolean, ErrOpen As Boolean, Risultato_Data As Boolean, verofalso As Boolean
    Public StringaImportPd() As String

    ''' <summary>
    ''' Clears the selections handed between forms, as Avvio_1 does when it loads: no project,
    ''' contact, transaction, VAT entry, account range or filter is picked any longer. The names of
    ''' the folders and working tables, the ledger name and the flags read at start stay.
    ''' </summary>
    Public Sub Azzera_Variabili()
        sql = "" : sql1 = "" : Sql2 = ""
        Id_Progetto = 0 : Id_Fornitore = 0 : Id_Cliente = 0 : Id_Valuta = 0
        Id_conto = 0 : Id_gruppoMastro = 0 : Id_Area = 0 : Id_Tipo = 0 : Id_Stato = 0 : Id_Scelta = 0
        N_transizione = 0 : Sede_Passaggio = 0 : Id_Transizione = 0 : Id_Transazione = 0
        Id_Distinta = 0 : Id_GruppoBanca = 0 : Id_banca = 0 : Id_Debito = 0
        Id_Cespite = 0 : Id_Nota = 0 : Id_ConInfo = 0 : Id_conto_Co_finanziatore = 0
        Id_Transferhq = 0 : Id_Busta = 0 : Id_Acquisto = 0
        Id_SedeAmm = 0 : Id_SedeComp = 0 : Id_Contatto = 0 : F_sede = 0
        C_fornitore_2 = Nothing : N_riga = Nothing
        C_TipoIva = "" : C_Sezionale_Iva = Nothing : C_fattura = Nothing : Data_fattura = Nothing : Data_Nota = Nothing
        ContoInizio = "" : ContoFine = ""
        C_ValutaDC = 0 : C_SedeCompetenzaDebitoDC = 0 : C_SedeAmmDebitoDC = 0 : C_ContattoDebitoDC = 0
        Id_FiltraI = 0 : Id_FiltraV = 0 : Id_FiltraP = 0 : Id_FiltraC = 0 : Id_FiltraA = 0
        Variabile_passaggio = 0 : Variabile_passaggio1 = 0 : Stringa_passaggio = ""
    End Sub

End Module
