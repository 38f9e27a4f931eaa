' Declares only private module-level fields and no procedures, so every procedure of this module
' shares one copy of each field, and values persist between calls until overwritten.
Partial Module ModuleBilancioAllegati
    Dim Valore_Data As String
    Dim TblOutput As String
    Dim tblinput1 As String
    Dim TblInput As String
    Dim TblInput3 As String

    Dim Risposta As String
    Dim ContoMemoria As Integer
    Dim ContattoMemoria As Integer
    Dim ProgressivoEuro As Decimal
    Dim ProgressivoLocal As Decimal
    Dim Passi As Decimal
    Dim Passo_attuale As Decimal
    Dim txtFile As String
    Dim C_Progetto As Double
    Dim MemoryConto As String
    Dim memoryQuadro As String
    Dim memoryGruppo As String
    Dim memoryMastro As String


    Dim RigaProventi As Double
    Dim RigaAttivo As Double
    Dim RigaPassivo As Double
    Dim RigaOneri As Double
    Dim nome As String
    ''' <summary>
    ''' Riga and N are Short, so any row or counter stored in them cannot exceed 32767.
    ''' </summary>
    Dim Riga As Short, NomeTabExc As String
    Dim N As Short

    ''' <summary>
    ''' Holds Nothing until a procedure assigns it a recordset.
    ''' </summary>
    Dim rsconti As ADODB.Recordset
    Dim C_progetto_sede As Short

    Dim titolobreve As String
    Dim RigaInizioMastro As Integer
    Dim RigaInizioQuadro As Integer
    Dim RigaInizioConto As Integer
    Dim z2 As Integer
    Dim z1 As Integer
    Dim z3 As Integer
    Dim Colonna As Integer
    Dim RigaInizioSConto As Integer
    Dim memoria_SConto As String
    Dim MemoriaContatto As Integer
    Dim MemoriaConto As Integer
    ''' <summary>
    ''' Stringa3 also becomes String, because the trailing As clause types every name listed before
    ''' it.
    ''' </summary>
    Dim Stringa3, Stringa1 As String, Stringa2 As String, Stringa4 As String

End Module
