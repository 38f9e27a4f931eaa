''' <summary>
''' Builds a fixed-width text file from records held in module-level structures. CreaRiba must run
''' first. It replaces any file at the given path and keeps the open text stream in RibaT, and every
''' later Aggiungi call writes to that stream. Before each Aggiungi call the caller fills the
''' matching module variable (TIRB, TI14, TI20 and so on) and passes that structure's type name as
''' the key. Aggiungi then joins the variable's character arrays in declaration order and writes the
''' result. The declared widths of every structure add up to 120 characters, so a record keeps that
''' length only if each array is filled to its own width.
''' </summary>
Module ScritturaRiba
    ''' <summary>
    ''' Late-bound TextStream returned by CreateTextFile in CreaRiba, and the only output channel
    ''' Aggiungi uses. If Aggiungi runs before CreaRiba, the Write call fails at run time because
    ''' this is still Nothing.
    ''' </summary>
    Public RibaT
    ''' <summary>
    ''' Working buffer for the record being assembled. Because it is module-level, it still holds
    ''' the last record written after a call returns, and a key that matches no Case leaves it
    ''' unchanged.
    ''' </summary>
    Public Riga As String
    ''' <summary>
    ''' Declared without a type, so it holds the Scripting.FileSystemObject as a plain Object and
    ''' its members are resolved at run time through COM.
    ''' </summary>
    Public Fso1

    ''' <summary>
    ''' Single working header record that the "TIRBR" case of Aggiungi reads. The caller overwrites
    ''' its fields before each write, since Aggiungi takes no record argument.
    ''' </summary>
    Public TIRB As TIRBR
    ''' <summary>
    ''' Array of the same structure kept beside the single instance; Aggiungi reads only the single
    ''' instance, never this array.
    ''' </summary>
    Public TIRBA() As TIRBR

    ''' <summary>
    ''' Each record type below follows the same pattern as TIRB: one instance that Aggiungi
    ''' serialises, plus an array of the same structure.
    ''' </summary>
    Public TI14 As TI14R
    Public TI14A() As TI14R


    Public TI20 As TI20R
    Public TI20A() As TI20R

    Public TI30 As TI30R
    Public TI30A() As TI30R

    Public TI40 As TI40R
    Public TI40A() As TI40R

    Public TI50 As TI50R
    Public TI50A() As TI50R

    Public TI51 As TI51R
    Public TI51A() As TI51R

    Public TI70 As TI70R
    Public TI70A() As TI70R

    Public TIEF As TIEFR
    Public TIEFA() As TIEFR


    ''' <summary>
    ''' Deletes any existing file at Percorso, then creates it afresh and stores the open stream in
    ''' RibaT. Every Aggiungi call depends on this having run first, and all records go to this one
    ''' file until CreaRiba is called again.
    ''' </summary>
    Public Sub CreaRiba(ByRef Percorso As String)
        Fso1 = CreateObject("Scripting.FileSystemObject")

        ' Dir returns an empty string when nothing matches the path, so Kill only runs when a file
        ' is already there.
        If Dir(Percorso) <> "" Then
            Kill(Percorso)
        End If

        Fso1 = CreateObject("Scripting.FileSystemObject")

        ' In CreateTextFile the second argument is the overwrite flag and the third the Unicode
        ' flag. The value 3 is non-zero and counts as True, while 0 counts as False, so the file
        ' is created as ASCII text and would be overwritten if it still existed.
        RibaT = Fso1.CreateTextFile(Percorso, 3, 0)
    End Sub
    Public Sub ModificaRiba(ByRef Percorso As String)
    End Sub
    ''' <summary>
    ''' Quale selects the record type by its structure name; for example, "TI14R" writes TI14. Only
    ''' the exact strings in the Case labels match, and an unknown key writes nothing. Each case
    ''' appends the fields in the order the structure declares them, which is what puts each field
    ''' at its offset in the row.
    ''' </summary>
    Public Sub Aggiungi(ByRef Quale As String)

        ' Only one branch runs per call, so a single call writes at most one record.
        Select Case Quale
            Case "TIRBR"
                ' A Char array widens to a String when concatenated, so each field contributes
                ' exactly its current length. With all ten fields at their declared widths the row
                ' is 1+2+5+5+6+20+6+68+1+6 = 120 characters.
                Riga = TIRB.filler1
                Riga = Riga & TIRB.RRBA
                Riga = Riga & TIRB.RRBB
                Riga = Riga & TIRB.RRBC
                Riga = Riga & TIRB.RRBD
                Riga = Riga & TIRB.RRBE
                Riga = Riga & TIRB.RRBF
                Riga = Riga & TIRB.Filler2
                Riga = Riga & TIRB.RRBG
                Riga = Riga & TIRB.Fil3
                ' Write emits the row exactly as built and adds no line terminator, so the next
                ' Aggiungi call continues directly after it in the file.
                RibaT.Write(Riga)
            Case "TI14R"
                Riga = ""

                ' All twenty fields are appended in declaration order, including R14T and R14U
                ' before R14Q, R14S and R14R. A missing or reordered field would shift every later
                ' offset in the 120-character row.
                Riga = TI14.Filler3
                Riga = Riga & TI14.R14A
                Riga = Riga & TI14.R14B
                Riga = Riga & TI14.R14C
                Riga = Riga & TI14.R14D
                Riga = Riga & TI14.R14E
                Riga = Riga & TI14.R14F
                Riga = Riga & TI14.R14G
                Riga = Riga & TI14.R14H
                Riga = Riga & TI14.R14I
                Riga = Riga & TI14.R14L
                Riga = Riga & TI14.R14M
                Riga = Riga & TI14.R14N
                Riga = Riga & TI14.R14O
                Riga = Riga & TI14.R14P
                Riga = Riga & TI14.R14T
                Riga = Riga & TI14.R14U
                Riga = Riga & TI14.R14Q
                Riga = Riga & TI14.R14S
                Riga = Riga & TI14.R14R
                RibaT.Write(Riga)

            Case "TI20R"                                    '6+2
                ' The first two fields are joined with + and the rest with &. The widths add up to
                ' 1+2+7+24*4+14 = 120 characters.
                Riga = TI20.filler4 + TI20.R20A
                Riga = Riga & TI20.R20B
                Riga = Riga & TI20.R20C1
                Riga = Riga & TI20.R20C2
                Riga = Riga & TI20.R20C3
                Riga = Riga & TI20.R20C4
                Riga = Riga & TI20.filler5
                RibaT.Write(Riga)

            Case "TI30R"                                   '6+2
                ' Widths 1+2+7+30+30+16+34 give 120 characters, the same row length as the header.
                Riga = TI30.filler6
                Riga = Riga & TI30.R30A
                Riga = Riga & TI30.R30B
                Riga = Riga & TI30.R30C1
                Riga = Riga & TI30.R30C2
                Riga = Riga & TI30.R30C3
                Riga = Riga & TI30.filler7
                RibaT.Write(Riga)

            Case "TI40R"                                    '6+2
                ' Widths 1+2+7+30+5+25+30+20 give 120 characters.
                Riga = TI40.Filler8
                Riga = Riga & TI40.R40A
                Riga = Riga & TI40.R40B
                Riga = Riga & TI40.R40C
                Riga = Riga & TI40.R40D
                Riga = Riga & TI40.R40E
                Riga = Riga & TI40.R40F
                Riga = Riga & TI40.filler9
                RibaT.Write(Riga)

            Case "TI50R"                                     '6+2
                ' Filler51, Filler52 and Filler11 are appended like any other field, so whatever
                ' the caller stores in them reaches the file. The widths are 1+2+7+40+40+10+16+4 =
                ' 120.
                Riga = TI50.filler10
                Riga = Riga & TI50.R50A
                Riga = Riga & TI50.R50B
                Riga = Riga & TI50.R50C1
                Riga = Riga & TI50.R50C2
                Riga = Riga & TI50.Filler51
                Riga = Riga & TI50.Filler52
                Riga = Riga & TI50.Filler11
                RibaT.Write(Riga)

            Case "TI51R"                                     '6+2
                ' Eleven fields with widths 1+2+7+10+20+15+10+6+9+6+34 give 120 characters.
                Riga = TI51.Filler12
                Riga = Riga & TI51.R51A
                Riga = Riga & TI51.R51B
                Riga = Riga & TI51.R51C
                Riga = Riga & TI51.R51D
                Riga = Riga & TI51.R51E
                Riga = Riga & TI51.R51F
                Riga = Riga & TI51.R51G
                Riga = Riga & TI51.R51H
                Riga = Riga & TI51.R51I
                Riga = Riga & TI51.filler13
                RibaT.Write(Riga)

            Case "TI70R"
                ' Only three fields precede the filler, and filler15 alone covers positions
                ' 11-120, which is 110 characters.
                Riga = TI70.filler14
                Riga = Riga & TI70.R70A
                Riga = Riga & TI70.R70B
                Riga = Riga & TI70.filler15
                RibaT.Write(Riga)

            Case "TIEFR"
                ' The first seven fields repeat the widths of the TIRBR header (1, 2, 5, 5, 6, 20,
                ' 6), so both rows share the same offsets up to position 45. The total is again
                ' 120.
                Riga = TIEF.filler16
                Riga = Riga & TIEF.REFA
                Riga = Riga & TIEF.REFB
                Riga = Riga & TIEF.REFC
                Riga = Riga & TIEF.REFD
                Riga = Riga & TIEF.REFE
                Riga = Riga & TIEF.filler17
                Riga = Riga & TIEF.REFF
                Riga = Riga & TIEF.REFG
                Riga = Riga & TIEF.REFH
                Riga = Riga & TIEF.REFI
                Riga = Riga & TIEF.filler18
                Riga = Riga & TIEF.REFJ
                Riga = Riga & TIEF.filler19
                RibaT.Write(Riga)

        End Select

        Dim L1 As Double
        L1 = Len(Riga)
    End Sub

    ''' <summary>
    ''' VBFixedString affects only VB file functions such as FilePut and FileGet, and MarshalAs
    ''' affects only interop marshalling. Neither sizes nor pads these arrays when Aggiungi
    ''' concatenates them, so for this and every structure below the caller must supply arrays of
    ''' exactly the declared lengths.
    ''' </summary>
    Public Structure TIRBR
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public filler1() As Char      'pos.1
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Public RRBA() As Char           'pos 2-3        Codice Flusso
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public RRBB() As Char           'pos. 4-8        ABI Cedente
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public RRBC() As Char           'pos.9-13 ABI Banca Mittente
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public RRBD() As Char           'pos.14-19 Data Creazione flusso'
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> _
        Public RRBE() As Char           'pos 20-39 Mittente Flusso
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public RRBF() As Char           'pos 40-45 Filler valorizz. 000000'
        ''' <summary>
        ''' By the declared widths, Filler2 spans positions 46-113, so RRBG falls at position 114
        ''' and Fil3 covers 115-120.
        ''' </summary>
        <VBFixedString(68), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=68)> _
        Public Filler2() As Char
        ''dispositivo del servizio
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public RRBG() As Char           'pos 119 Versione '1
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
       Public Fil3() As Char
    End Structure
    ''Record di tipo 14
    Public Structure TI14R
        ''' <summary>
        ''' Counting the declared widths, R14Q spans positions 98-113, which leaves R14S at 114-119
        ''' and R14R as the 120th and last character.
        ''' </summary>
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public Filler3() As Char 'fil    pos  1        '0-1    N       Filler
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Public R14A() As Char 'pos. 2-3          '2-3    N       Codice Flusso
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public R14B() As Char 'pos.4-10          '4-10   N       Campo 3
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public R14C() As Char 'pos.11-16         '11-16  N       Campo 4
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public R14D() As Char 'pos.17-22         '17-22  N       Data Produzione / Contabile
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public R14E() As Char 'pos.23-28         '23-28  N       Data Scadenza
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public R14F() As Char 'pos.29-33         '29-33          0       CIN
        <VBFixedString(13), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=13)> _
        Public R14G() As Char 'pos.34-46         '34-46          ''CAB Trattario (Copiato in CING inizio e Fine)
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public R14H() As Char 'pos.47  '47      0       Filler
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public R14I() As Char 'pos.48-52         '48-52  N       Numero Intermedio / Lotto  '
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public R14L() As Char 'pos.53-57         '53-57  N       ABI  ' ABI dell' Azienda Mittene ai fini interbancari
        <VBFixedString(12), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=12)> _
        Public R14M() As Char 'pos.58-69         '58-69  P(2)    Importo POSITIVO
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public R14N() As Char 'pos.70-74         '70-74          0       CAB Azienda Mittente ' ' aggiunto 
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public R14O() As Char 'pos.75-79         '75-79          0       ABI Azienda Mittente  'Inserito avendo già utilizzato ABI dell' Azienda Mittene ai fini interbancari
        <VBFixedString(12), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=12)> _
        Public R14P() As Char 'pos.80-91         '80-91          0       Importo SCONTO
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public R14T() As Char 'pos.92-96         '92-96          1       VALUTA / Separazione Fatture Filiale'' Posizioni utilizzate tutte le altre non utilizzate'
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public R14U() As Char 'pos.97                    0       Filler  1 Quando i crediti vengono determinati dall'immissione di singole fatture  "
        <VBFixedString(16), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=16)> _
        Public R14Q() As Char ' Pos.98-113        '98-112 N       Riservato per Informazioni Trattario" + Filler
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public R14S() As Char 'pos.114-118        '114-118        0       Filler
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public R14R() As Char 'pos.119                    1       '0=Scarto del presentatore
    End Structure
    ''Record di tipo 20
    Public Structure TI20R   '6+2
        '6i-2f
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public filler4() As Char        'xxx/ pos. 0-1      '0-1    N       Filler
        ''' <summary>
        ''' Counting the widths, the four 24-character fields take positions 11-106, and filler5
        ''' fills the remaining 14 characters up to 120.
        ''' </summary>
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Public R20A() As Char        'pos. 2-3      '2-3    N       Codice Flusso
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public R20B() As Char        'pos. 4-10     '4-10   N       Campo 3
        <VBFixedString(24), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=24)> _
        Public R20C1() As Char         'pos. 11-34    '11-34  AN      Causale Pagamento  '
        <VBFixedString(24), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=24)> _
        Public R20C2() As Char         'pos. 35-58    '35-58  AN      Rif.esterno   /RifDeb
        <VBFixedString(24), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=24)> _
        Public R20C3() As Char         'pos. 59-82    '59-82  AN      Rif.interno  /RifCred
        <VBFixedString(24), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=24)> _
        Public R20C4() As Char        'pos. 83-106   '83-106 AN Causale ABI   /Note        
        <VBFixedString(14), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=14)> _
        Public filler5() As Char 'XX                               Versione 5 spaces .   ???? se vale 67, toglie 'cent netto' 
    End Structure
    ''Record di tipo 30
    Public Structure TI30R  '6+2
        '6i-2f
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public filler6() As Char    'fil   pos. 0-1       '0-1    N       Filler
        ''' <summary>
        ''' By width, R30C1 covers 11-40, R30C2 41-70, R30C3 71-86 and filler7 87-120.
        ''' </summary>
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Public R30A() As Char    'pos. 2-3       '2-3    N       Codice Flusso
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public R30B() As Char    'pos. 4-10      '4-10   N       Campo 3'
        <VBFixedString(30), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=30)> _
        Public R30C1() As Char     'pos. 11-30      '11-40  P(1)    Limiti Insoluto Magazzino
        <VBFixedString(30), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=30)> _
        Public R30C2() As Char     'pos. 41-70      '41-70  P(1)     impegno di cassa Insoluto Magazzino
        <VBFixedString(16), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=16)> _
        Public R30C3() As Char  'pos. 71-85     09.18   MOmento   Importo Indagine Insoluto
        <VBFixedString(34), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=34)> _
        Public filler7() As Char 'XX

    End Structure

    '' Record 40
    Public Structure TI40R  '6+2
        '0,                       '0-1    N       Filler
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public Filler8() As Char      'Filler8
        ''' <summary>
        ''' By width, R40C is at 11-40, R40D at 41-45, R40E at 46-70, R40F at 71-100 and filler9 at
        ''' 101-120.
        ''' </summary>
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Public R40A() As Char             'pos. 2-3       '2-3    N       Codice Flusso
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public R40B() As Char             'pos. 4-10      '4-10   N       Campo 3'
        <VBFixedString(30), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=30)> _
        Public R40C() As Char              'Cliente
        '                    :30 'AN      Descrizione Beneficiario
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public R40D() As Char              'CAB
        '                     :5  'N       CAB Beneficiario
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> _
        Public R40E() As Char  '   'Cad
        <VBFixedString(30), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=30)> _
        Public R40F() As Char  'Citta'
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> _
        Public filler9() As Char      'Filler9
        '                      :35 'AN      Indirizzo Beneficiario
    End Structure

    ''record 50
    Public Structure TI50R   '6+2
        '6i-2f
        '                    :0,                       '0-1    N       Filler
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public filler10() As Char      'Filler10  
        ''' <summary>
        ''' R50C1 and R50C2 are 40 characters each, covering 11-50 and 51-90. Filler51, Filler52 and
        ''' Filler11 follow at 91-100, 101-116 and 117-120.
        ''' </summary>
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Public R50A() As Char             'pos. 2-3       '2-3    N       Codice Flusso
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public R50B() As Char              'pos. 4-10      '4-10   N       Campo 3
        <VBFixedString(40), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=40)> _
        Public R50C1() As Char            'pos.  11-50     '11-50  AN      Conto Corrente Bancario   /IBAN

        <VBFixedString(40), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=40)> _
        Public R50C2() As Char            'pos.  51-90     '51-90  N       Coordinate bancarie
        '                    :10 'AN      Numero Conto ' Codice della Struttura BIC
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Public Filler51() As Char
        <VBFixedString(16), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=16)> _
        Public Filler52() As Char
        '                     :16 'AN      FISCALE --- Partita IVA '
        <VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=4)> _
        Public Filler11() As Char       '                     :14 'AN      Codice Commerciale SIA
    End Structure


    ''' <summary>
    ''' By width, R51C spans 11-20, R51D 21-40, R51E 41-55, R51F 56-65, R51G 66-71, R51H 72-80, R51I
    ''' 81-86 and filler13 87-120.
    ''' </summary>
    Public Structure TI51R  '6+2
        '0,                       '0-1    N       Filler
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public Filler12() As Char   'non utilizzato
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Public R51A() As Char             'pos. 2-3       '2-3    N       Codice Flusso
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public R51B() As Char               'pos. 4-10      '4-10   N       Campo 3'
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Public R51C() As Char                'pos. 11-20     '11-20  N       Data Effetto
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> _
        Public R51D() As Char              'pos. 21-40     '21-32  N       Importo in cifre(9+2)cifre+2decim.
        '                                              '33-40  AN      Valuta EURO -  EURLitemm"
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=15)> _
        Public R51E() As Char
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Public R51F() As Char
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public R51G() As Char
        <VBFixedString(9), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=9)> _
        Public R51H() As Char
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public R51I() As Char
        <VBFixedString(34), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=34)> _
        Public filler13() As Char
    End Structure
    ''record 70
    Public Structure TI70R
        ''' <summary>
        ''' Like TI14R to TI51R, this record opens with fields of 1, 2 and 7 characters, so
        ''' positions 1-10 line up across all these record types.
        ''' </summary>
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public filler14() As Char   'fil   pos. 0-1       '0-1    N       Filler
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Public R70A() As Char    'pos. 2-3       '2-3    N       Codice Flusso
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public R70B() As Char    'pos. 4-10      '4-10   N       Campo 3'
        <VBFixedString(110), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=110)> _
         Public filler15() As Char
    End Structure
    ''TIEFR
    Public Structure TIEFR
        ''' <summary>
        ''' By width, REFF sits at 46-52, REFG at 53-67, REFH at 68-82, REFI at 83-89, filler18 at
        ''' 90-113, REFJ at 114 and filler19 at 115-120.
        ''' </summary>
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Public filler16() As Char   'fil   pos. 0-1       '0-1    N       Filler
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
           Public REFA() As Char    'pos. 2-3       '2-3    N       Codice Flusso
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Public REFB() As Char
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
       Public REFC() As Char
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public REFD() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> _
        Public REFE() As Char
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
        Public filler17() As Char
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public REFF() As Char
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=15)> _
        Public REFG() As Char
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=15)> _
        Public REFH() As Char
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> _
        Public REFI() As Char
        <VBFixedString(24), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=24)> _
       Public filler18() As Char
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
       Public REFJ() As Char
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> _
       Public filler19() As Char
    End Structure

End Module
