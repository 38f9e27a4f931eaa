''' <summary>
''' Holds program-wide state as Public module variables that every part of the project can read and
''' change, such as branch ids, file and form names, transaction strings and flags. Most start with
''' an explicit default; Booleans declared without one start False.
''' </summary>
Module Variabili


    ' Se le variabili a livello modulo iniziano in caratteri, 
    ' vengono considerate private, usare in questo caso il 
    ' modificatore Public
    Public Nuovo_db As String = "", Tabella_Buste As String = "", Tabella_Percipienti As String = "", numero As String = "", Nome_Budget As String = "", Tipo_view As Short = 0
    Public tipo As String = "", StringaBeginTrans As String = "", StringaCommitTrans As String = ""
    Public Variabile_passaggio As Double = 0, Variabile_passaggio1 As Double = 0, ImportoConVirgola As String = ""
    ''' <summary>
    ''' IdSedeGlobale starts at 1, while Id_sedeGlobale below starts at 0; the names differ by an
    ''' underscore, so they are two separate variables.
    ''' </summary>
    Public Stringa_passaggio As String = "", varrtn As String = "", IdSedeGlobale As Double = 1
    Public Sede_PassaggioGC As Double = 0, Valuta_sede As Double = 0, InfoEuro As Boolean
    Public trovato As Boolean, Escluso As Boolean, ValoreAdodc As Integer = 0, Val_Data As String = ""
    Public NumArr As Integer = 0, Mensile As Boolean, ScadenziarioYN As Boolean, ScadenziarioTemp As Boolean
    Public ErrArchivia As Boolean, Spuntati As Boolean
    Public iTries As Integer = 0
    Public Trovata As Boolean
    ''' <summary>
    ''' The first character of NomeFileOrigine is used as the drive letter for the initial path of
    ''' the zip file dialog.
    ''' </summary>
    Public NomeFileOrigine As String = "", NomeForm As String = "", NomeApp As String = "", NomeControl As String = ""
    Public Id_sedeGlobale As Double

End Module
