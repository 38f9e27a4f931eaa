' Fills an Excel sheet with a ledger listing: project header lines from the progetti table, a bold
' row of column titles, one row per record of the recordset opened on TblInput, and a closing
' totals row. Crea_ListaData relies on module-level state set up elsewhere (MyXl, xlSheet, cn,
' TblInput, Id_Progetto, Id_Valuta and the shared recordsets rrcd0 and rrcd5), so the connection
' and workbook must exist before the call. Data rows start at row 9 with fixed column positions,
' and Excel R1C1 formulas compute running totals and the exchange rate. rrcd0 and rrcd5 are opened
' and closed within the call, and an error raised once the error handler is active closes them
' before it is raised again.
Imports Microsoft.Office.Interop
Partial Module Per_excel_mastri
    ''' <summary>
    ''' Stringa first names the sheet to focus and is then reused as a formula buffer; because it is
    ''' ByRef, the caller's variable afterwards holds the last formula written. DateArray must have
    ''' at least 20 elements, and N_Interim must be at least 1 so that N_Interim - 1 is a valid
    ''' index.
    ''' </summary>
    Public Sub Crea_ListaData(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date, Optional ByRef DataInizio As Date = #12:00:00 AM#, Optional ByRef DataFine As Date = #12:00:00 AM#)
        Dim NumeroFattura As String
        NumeroLivelli = 0
        Dim Quadra(500) As Integer
        Dim ccc As Integer
        Dim Amm As Double
        Dim Colonna As Short
        Dim Cd As Short = 0
        Dim cc As Short = 0
        Dim i1 As Short
        Dim cc1 As Short
        Dim idTipoIva As Short
        Dim Tipo As Short
        Dim k As Short
        Dim Conta As Integer
        Dim NumeroFatturaAcquisto As String
        Dim s As String
        Dim NomeConto As String
        Dim NomeTipoIva As String
        Dim Appoggio As String
        Dim ImportoTotale As Decimal
        Dim i As Integer
        Dim NumeroFattura1 As Integer
        Dim DaDovera As Boolean
        Dim Ci As Integer = 0
        Dim Sto As Double = 0.0#
        Dim CC1r As Integer = 0
        Dim w As New ADODB.Recordset
        MyXl.Application.Visible = True
        FocusSheet(Stringa)
        ' Selecting every cell makes the two Selection.Font blocks below format the whole sheet
        ' rather than a single cell.
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        ' The second block repeats the first and also sets size 8, which is the size every cell on
        ' the sheet ends up with.
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        Amm = 0
        cc = 0
        w = New ADODB.Recordset
        ' From here on any runtime error is raised to the caller, so a failed open, a
        ' missing field or an empty result set stops the export.
        On Error GoTo L0
        With w
            ' The client-side keyset cursor lets the header code read field names and lets the
            ' loop walk w to EOF.
            .ActiveConnection = cn
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(TblInput)
        End With
        Dim Intestazione As String = ""
        Dim Intestazione1 As String = ""
        Dim Intestazione2 As String = ""
        Colonna = 0
        ' Id_Progetto is concatenated directly into the SQL text, so it must be a numeric id.
        tblinput1 = "Select * from progetti where id = " & Id_Progetto
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' On an empty result, MoveFirst raises an error, which jumps to L0 and stops the export
        ' before any header is written.
        rrcd0.MoveFirst()
        NumeroFattura = rrcd0("number").Value
        If Not IsNt(rrcd0("titolobreve").Value) Then
            MyXl.Application.Cells(1, 2).Value = "Project :"
            MyXl.Application.Cells(1, 3).Value = rrcd0("titolobreve").Value
        End If


        If Not IsNt(rrcd0("kindofproject").Value) Then
            MyXl.Application.Cells(2, 2).Value = "Kind of Project"
            MyXl.Application.Cells(2, 3).Value = rrcd0("kindofproject").Value
        End If


        If Not IsNt(rrcd0("number").Value) Then
            MyXl.Application.Cells(4, 2).Value = "Project Number:"
            MyXl.Application.Cells(4, 3).Value = rrcd0("number").Value
        End If
        ' Indexes 17 and 18 are the start and end dates, 19 is the possibly extended end, and
        ' N_Interim - 1 is the end of the reporting period.
        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) & " to " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then
            MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        End If
        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
        If Not IsNt(N_revisione) Then
            MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione
        End If
        rrcd0.Close()
        ccc = 0
        cc1 = 1
        'cc1 = Cella Iniziale Scrittura
        For cc1 = 1 To 4 'Scrittura PSC e data 
            ccc += 1
            MyXl.Application.Cells(7, ccc).Font.Bold = True
            MyXl.Application.Cells(7, ccc).Value = w.Fields(cc1).Name
        Next cc1
        For cc1 = 5 To 5 'Scrittura PSC e data 
            ccc += 1
            MyXl.Application.Cells(7, ccc).Font.Bold = True
            MyXl.Application.Cells(7, ccc).Value = w.Fields(cc1).Name
        Next cc1

        ' This loop covers fields 6 to Count - 8, while the data rows always write fields 6 to 8,
        ' so the headers line up with the data only when the recordset has 16 fields.
        For cc1 = 6 To w.Fields.Count - 8
            ccc += 1
            MyXl.Application.Cells(7, ccc).Font.Bold = True
            MyXl.Application.Cells(7, ccc).Value = w.Fields(cc1).Name
        Next cc1

        ' ccc is not advanced here, so "Progr." replaces the last header written by the loop.
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Progr."
        cc1 = 9
        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = w.Fields(cc1).Name

        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Progr. in " & CaricaValore("valute", "descrizione", "id", Id_Valuta)
        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Exchange Rate"
        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Sez.Iva"
        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Tipo"

        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Prot."

        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Nr. Fattura"


        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Data Fatt."

        ccc += 1
        MyXl.Application.Cells(7, ccc).Font.Bold = True
        MyXl.Application.Cells(7, ccc).Value = "Origine"


        'SCRITTURA VALUTA SOPRA PROG. INDENTIFIVATIVO (CON)
        MyXl.Application.Cells(5, 7).Font.Bold = True
        MyXl.Application.Cells(5, 7).Value = "Currency : " & CaricaValore("valute", "descrizione", "id", Id_Valuta)
        ccc = 0
        ' Row 8 is left empty, so on the first data row the running-total formulas read 0 from the
        ' row above.
        cc = 8
        i1 = 0
        Do Until w.EOF
            cc += 1
            MyXl.Application.Cells(cc, 1).Select()
            ccc = 0
            For cc1 = 1 To 5 'Scrittura PSC e data 
                ccc += 1
                MyXl.Application.Cells(cc, ccc).Value = w.Fields(cc1).Value
                If cc1 = 5 Then
                    ' Column 5 is rewritten as field 5 followed by the city that elencosedi gives
                    ' for the row's idsede.
                    MyXl.Application.Cells(cc, ccc).Value = w.Fields(cc1).Value & " " & CaricaValore("elencosedi", "città", "Idsede", w.Fields("idsede").Value)
                    Cd += 1
                End If
            Next cc1
            For cc1 = 6 To 8 'SCRITTURA DATI DI VISUALIZZAZIONE LIVELLO CORREZIONI E UP
                ' SCRITTURA TUTTI GLI ALTRI VALORI
                ccc += 1

                MyXl.Application.Cells(cc, ccc).Value = w.Fields(cc1).Value

            Next

            ' ISCRIZIONE IMPORTO
            ccc += 1
            MyXl.Application.Cells(cc, ccc).Value = w.Fields("Amount").Value
            '        ISCRIZIONE DI VALORE DI IMPORTO PROGRESSIVO VALUTA
            ccc += 1
            MyXl.Application.Cells(cc, ccc).Font.Bold = True
            MyXl.Application.Cells(cc, ccc).Interior.ColorIndex = 34
            ' Running total of column 9: on row 9, J9 = J8 + I9 = I9; on row 10, J10 = J9 + I10,
            ' and so on down the list.
            Stringa = "=R[-1]C+RC[-1]"
            MyXl.Application.Cells(cc, ccc).Value = Stringa
            ' ISCRIZIONE DI VALORE DI IMPORTO PROGRESSIVO
            cc1 = 10
            ccc += 1
            ' Field 10 goes to column 11, and column 12 keeps a running total of it with the same
            ' formula.
            MyXl.Application.Cells(cc, ccc).Value = w.Fields(cc1).Value
            ccc += 1
            Stringa = "=R[-1]C+RC[-1]"
            MyXl.Application.Cells(cc, ccc).Value = Stringa
            MyXl.Application.Cells(cc, ccc).Font.Bold = True
            MyXl.Application.Cells(cc, ccc).Interior.ColorIndex = 34
            ' ISCRIZIONE CAMBIO VALORE VALUTA USA
            ccc += 1
            ' The checks read the cells just written: ccc - 2 is column 11 (field 10) and ccc - 4
            ' is column 9 (Amount). Example: Amount 1000 and field 10 of 800 give =I/K = 1.25; if
            ' either cell is empty, the rate is the constant 1.
            If Not IsNt(MyXl.Application.Cells(cc, ccc - 2).Value) Then
                Stringa = "=RC[-4]/RC[-2]"

            Else
                Stringa = "1"
            End If
            If IsNt(MyXl.Application.Cells(cc, ccc - 4).Value) Then
                Stringa = "1"
            End If
            MyXl.Application.Cells(cc, ccc).Value = Stringa
            MyXl.Application.Cells(cc, ccc).Font.Bold = True
            ' ISCRIZIONE SEZIONE IVA
            ccc += 1
            MyXl.Application.Cells(cc, ccc).Value = w.Fields("SezIva").Value

            'ISCRIZIONE DEL TIPO DI MOVIMENTO  ( PREVISIONALE O CONSUNTIVO)
            ccc += 1
            MyXl.Application.Cells(cc, ccc).Value = w.Fields("tipoiva").Value
            'ISCRIZIONE DEL NUMERO DI PROTOCOLLO 
            ccc += 1
            MyXl.Application.Cells(cc, ccc).Value = w.Fields("NumeroFattura").Value
            ccc += 1
            MyXl.Application.Cells(cc, ccc).Value = w.Fields("NumerofatturaAcquisto").Value

            ccc += 1
            ' Field 15 is placed under the "Data Fatt." header by position, not by name.
            MyXl.Application.Cells(cc, ccc).Value = w.Fields(15).Value

            ' The origin project column is always added and is left blank when no match exists.
            rrcd5.Open("select * from partitadoppia where numerotransazione =" & w.Fields(5).Value & " and idsede =" & w.Fields("idsede").Value, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ccc += 1
            If Not rrcd5.EOF Then
                MyXl.Application.Cells(cc, ccc).Value = CaricaValore("progetti", "titolobreve", "id", rrcd5.Fields("IdProgetto").Value)
            End If
            rrcd5.Close()
            ' Origin account and project appear only when idorigine is set and found. Their
            ' columns are kept on every row, left blank otherwise.
            If Not IsNt(w.Fields("idorigine").Value) Then
                sql = "select * from partitadoppia where idtransazione =" & w.Fields("idorigine").Value
                rrcd5.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd5.EOF Then
                    ' The account and project go into the two columns after "Origine", which have
                    ' no header row titles.
                    MyXl.Application.Cells(cc, ccc + 1).Value = CaricaValore("conti", "Contoreport + ' ' + nomeconto", "idconto", rrcd5.Fields("idconto").Value)
                    MyXl.Application.Cells(cc, ccc + 2).Value = CaricaValore("progetti", "titolobreve", "id", rrcd5.Fields("IdProgetto").Value)
                End If
                rrcd5.Close()
            End If
            ' ccc is reset at the start of the next row, so this step only keeps the column count
            ' consistent within the row.
            ccc += 2
            ImportoTotale = 0


            w.MoveNext()
        Loop

        ' Ci stays 0, so i1 equals the last data row number. Example: 3 records fill rows 9 to 11,
        ' i1 = 11, and the totals row 12 sums rows 1 to 11; text and empty cells above row 9 do
        ' not change the SUM.
        i1 = cc - Ci
        Stringa = "=SUM(R[-" & i1 & "]C:R[-1]C)"
        cc += 1
        MyXl.Application.Cells(cc, 6).Value = "Total Amount"
        MyXl.Application.Cells(cc, 6).Font.Bold = True
        ' The same relative formula totals column 9 (Amount) and column 11 (field 10).
        MyXl.Application.Cells(cc, 9).Value = Stringa
        MyXl.Application.Cells(cc, 9).Font.Bold = True
        MyXl.Application.Cells(cc, 11).Value = Stringa
        MyXl.Application.Cells(cc, 11).Font.Bold = True
        w.Close()
        Exit Sub
' Only rrcd0 and rrcd5 are checked and closed here; the error is then raised again with its
' original number, source and description.
L0:
        If rrcd0.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd0.Close()
        If rrcd5.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd5.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

End Module
