Imports ADODB
Imports Microsoft.Office.Interop
Partial Module Per_excel_mastri

    ''' <summary>
    ''' DateArray must reach at least index 19: indexes 17, 18 and 19 give the dates shown as
    ''' project duration and extension, and index N_Interim - 1 ends the reporting period, so
    ''' N_Interim must be at least 1. Stringa is ByRef and is reused as a scratch string for
    ''' formulas, payee names and the second sheet name, so the caller's variable comes back
    ''' changed. DataInizio and DataFine affect only the second sheet's query.
    ''' </summary>
    Public Sub Crea_Excel_EEP(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date, Optional ByRef DataInizio As Date = Nothing, Optional ByRef DataFine As Date = Nothing)
        Dim MyRange As Excel.Range
        Dim definedname200 As String

        NumeroLivelli = 0

        ' Holds the sheet row of each subtotal written, in slots 0 to 500; the grand total formula
        ' is assembled from these entries.
        Dim ArrayRigheTotale(500) As Integer

        Dim N_riga As Integer
        Dim Cumulato_Dare As Double
        Dim Cumulato_Avere As Double
        Dim Conto As Integer
        Dim I As Short
        Dim riga As Short
        Dim IndirizzoCellaDare As Short
        Dim IndirizzoCellaAvere As Short
        Dim Sottoconto_P As String
        Dim Sottoconto_M As String
        Dim sottoconto As Integer
        Dim Suffisso As String
        Dim Ws As Object
        Dim IndirizzoCella As Short = 0
        Dim Dare As Double
        Dim Avere As Double
        Dim Conto_Gest As Boolean
        Dim Gruppo_Uno As Boolean
        Dim Gruppo_due As Boolean
        Dim ReDim_Numero As Boolean
        Dim SommaScript As String
        Dim TestoInteressi As String
        Dim SommaTag As String
        Dim SottoTotale As Boolean
        Dim Totale_ScritteUtilizzate As Boolean
        Dim RigaCumulo As Short = 0
        Dim TotaleManodopera As Decimal
        Dim Totale_Dare As Double
        Dim Totale_Avere As Double
        Dim Totale_Importo As Double
        Dim Tipo As String
        Dim Sigla As String
        Dim Nome As String
        Dim Costo As String
        Dim Selna As String
        Dim QT As String
        Dim Prezzo As Double
        Dim Totale_Quantita As Double
        Dim Trovato As String
        Dim Selnq As String
        Dim Selnp As String
        Dim Cta As Integer
        Dim RecordNone As Boolean
        Dim RigaSuccessiva As Short
        Dim Color As Boolean
        Dim PrimaRiga As Integer = 0
        Dim C As Integer
        Dim Colonna As Integer
        Dim RigaVecchia As String
        Dim Nome_progetto As String
        Dim importo1 As Decimal
        Dim Ext As Boolean
        Dim CambioOperativo As Double
        Dim RigaCorrente As Integer
        Dim VecchiaData As String
        Dim lavoro As Double
        Dim Array54(9) As String
        Dim N_Conto As String
        Dim Deposito As Boolean
        Dim TotalePrelievi As Decimal
        Dim RigaEOL As String
        Dim Colonna_N_Cta As Integer
        Dim TotaleUscite As Double
        Dim TotaleScorte As Double
        Dim Stringa1 As String
        Dim rrd As New ADODB.Recordset
        Dim Sql As String
        Dim Appoggio As String
        Dim Stringa2 As String
        Dim pr As ADODB.Recordset
        Dim N_Conto_per_appoggio As String
        Dim Salvato As Double
        Dim Indirizzo As String
        Dim IdProgetto As String
        Dim NomeProgetto As String
        Dim vettore(30) As String
        Dim Rigacorrente1 As Integer
        C = 0
        IndirizzoCellaDare = 0
        IndirizzoCellaAvere = 0
        riga = 0
        C = 0
        Cumulato_Dare = 0
        Conto = 0
        Colonna = 0
        ' Excel is shown before writing starts, so rows appear as they are filled.
        MyXl.Application.Visible = True
        ' Every later cell write goes through MyXl.Application.Cells and Selection, which address
        ' the active sheet, so the output lands on whichever sheet is active after
        ' FocusSheet(Stringa).
        FocusSheet(Stringa)
        ' Selecting every cell and setting the font leaves the whole sheet in Times New Roman size
        ' 8; header, subtotal and total rows raise the size later.
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        Dim definedname100 As String
        Cumulato_Dare = 0
        IndirizzoCella = 0
        ' rrd runs the query text the caller left in the module-level TblInput; the cursor is
        ' client-side.
        rrd = New ADODB.Recordset
        ' From here on any runtime error jumps to vbErrHandler, which shows the message and
        ' resumes at the next statement, so one failure does not stop the rest of the export.
        On Error GoTo vbErrHandler
        With rrd
            .ActiveConnection = cn
            .CursorType = ADODB.CursorTypeEnum.adOpenDynamic
            .LockType = ADODB.LockTypeEnum.adLockOptimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(TblInput)
        End With

        VecchiaData = ""
        Dim definedname101 As String
        definedname101 = ""
        Dim definedname102 As String
        definedname102 = ""
        I = 0
        tblinput1 = "Select * from progetti where id = " & Id_Progetto

        ' The project row is read only for the header. If no row matches, MoveFirst raises, the
        ' handler shows the message, and execution carries on with the following statements.
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rrcd0.MoveFirst()
        Nome_progetto = rrcd0.Fields("number").Value
        ' Each header label and value is written only when the field is not IsNt, so a missing
        ' location or kind leaves rows 1 and 2 blank.
        If Not IsNt(rrcd0.Fields("projectlocation").Value) Then
            MyXl.Application.Cells(1, 2).Value = "Project Location :"
            MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("projectlocation").Value
        End If
        If Not IsNt(rrcd0.Fields("kindofproject").Value) Then
            MyXl.Application.Cells(2, 2).Value = "Kind of Project"
            MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("kindofproject").Value
        End If
        If Not IsNt(rrcd0.Fields("number").Value) Then
            MyXl.Application.Cells(4, 2).Value = "Project Number:"
            MyXl.Application.Cells(4, 3).Value = rrcd0.Fields("number").Value
        End If
        ' Row 5 shows the span from DateArray(17) to DateArray(18). When DateArray(19) differs
        ' from DateArray(18), its value is also written in column 6 as the extension date.
        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) &
        " to " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        ' The reporting period shown in column 8 ends at DateArray(N_Interim - 1).
        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
        If Not IsNt(N_revisione) Then MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione
        rrcd0.Close()
        ' Column headings go in row 7. Colonna jumps by 3 after column 1 and after column 8, so
        ' headings land in columns 1, 4 to 8 and 11 to 16, and the data rows use the same columns.
        Colonna = 0
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "Document Ref (See attached)"

        Colonna = Colonna + 3
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "Date of Transaction"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "TRANSACTION REFERENCE (invoice no., etc.)"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "Budget Line"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "Description"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "COST excl. VAT / (TZS)"
        Colonna = Colonna + 3
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "CURRENCY FX RATE (InforEuro)"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "GROSS COST (EUR)"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "VAT (EUR)"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "PAYEE"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "COMMENTS"
        Colonna = Colonna + 1
        MyXl.Application.Cells(7, Colonna).Font.Bold = True
        MyXl.Application.Cells(7, Colonna).Value = "Currency"
        Colonna = 0

        I = 8
        Rigacorrente1 = 0
        ' Records must arrive sorted by the group key Fields(6); a new block starts whenever the
        ' key differs from the previous record's, so equal keys that are not adjacent form
        ' separate blocks.
        While Not rrd.EOF
            With rrd
                I = I + 1
                ' se le date sono diverse creaula riga con il totale
                If Not IsNt(VecchiaData) And VecchiaData <> rrd.Fields(6).Value Then
                    riga = I - PrimaRiga

                    Stringa = "=SUM(R[" & "-" & riga & "]C" & ":R[-1]C)"

                    I = I + 1

                    ' The subtotal row is stored for the grand total. Rigacorrente1 stops rising
                    ' at 500, so from then on each further subtotal overwrites slot 500.
                    ArrayRigheTotale(Rigacorrente1) = I
                    If Rigacorrente1 < 500 Then
                        Rigacorrente1 = Rigacorrente1 + 1
                    End If
                    ' Subtotals go in columns 8, 9, 10, 12 and 13; the rate column 11 is not
                    ' summed.
                    MyXl.Application.Cells(I, 6).Value = "Total Amount"
                    MyXl.Application.Cells(I, 6).Font.Bold = True
                    MyXl.Application.Cells(I, 8).Value = Stringa
                    MyXl.Application.Cells(I, 8).Font.Bold = True
                    MyXl.Application.Cells(I, 9).Value = Stringa
                    MyXl.Application.Cells(I, 9).Font.Bold = True

                    MyXl.Application.Cells(I, 10).Value = Stringa
                    MyXl.Application.Cells(I, 10).Font.Bold = True

                    MyXl.Application.Cells(I, 12).Value = Stringa
                    MyXl.Application.Cells(I, 12).Font.Bold = True

                    MyXl.Application.Cells(I, 13).Value = Stringa
                    MyXl.Application.Cells(I, 13).Font.Bold = True

                    ' The subtotal row becomes the base of the next block's SUM range, so that
                    ' range starts just after it.
                    PrimaRiga = I

                    ' setto la riga corrente + 1
                    I = I + 2

                    ' The new block header, two rows below the subtotal, is bolded, set to size 12
                    ' and filled with colour index 33 across columns 1 to 16. Each cell is
                    ' selected first because the font and fill are applied through Selection.
                    For IndirizzoCella = 1 To 16
                        MyXl.Application.Cells(I, IndirizzoCella).Select()
                        MyXl.Application.Cells(I, IndirizzoCella).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next
                    MyXl.Application.Cells(I, 1).Select()
                    ' HPageBreaks.Add breaks above the given cell's row, so every block after the
                    ' first starts on a new printed page.
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)
                    ' salvo la variabile per il confronto
                    VecchiaData = rrd.Fields(6).Value

                    ' creao della riga con il budget Item aqquunto 

                    MyXl.Application.Cells(I, 5).Value = "Budget Item"

                    MyXl.Application.Cells(I, 5).Font.Bold = True

                    ' The header text is the new key followed by the CaricaValore result for the
                    ' conti table's NomeConto at this record's idconto.
                    MyXl.Application.Cells(I, 6).Value = rrd.Fields(6).Value & " " & CaricaValore("conti", "NomeConto", "Idconto", rrd.Fields("idconto").Value)
                    MyXl.Application.Cells(I, 6).Font.Bold = True
                    I = I + 1

                End If
                ' se la variabile di confronto e vuota aggiungo l'intestazione 
                If IsNt(VecchiaData) Then

                    'aggiungo la prima riga
                    PrimaRiga = 8
                    I = 9
                    For IndirizzoCella = 1 To 16
                        MyXl.Application.Cells(I, IndirizzoCella).Select()
                        MyXl.Application.Cells(I, IndirizzoCella).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next

                    VecchiaData = rrd.Fields(6).Value

                    MyXl.Application.Cells(I, 5).Value = "Budget Item"
                    MyXl.Application.Cells(I, 5).Font.Bold = True
                    MyXl.Application.Cells(I, 6).Value = rrd.Fields(6).Value & " " & CaricaValore("conti", "NomeConto", "Idconto", rrd.Fields("idconto").Value)
                    MyXl.Application.Cells(I, 6).Font.Bold = True

                    I = I + 1
                End If

                ' Selecting the row's first cell keeps the visible window following the rows being
                ' written.
                MyXl.Application.Cells(I, 1).Select()

                Colonna = 0

                ' popolo le colonne
                Colonna = Colonna + 1
                ' Column 1 holds the transaction number NrPn, then the CaricaValore result from
                ' elencosedi for the record's idsede.
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("NrPn").Value & " " & CaricaValore("elencosedi", "città", "Idsede", rrd.Fields("idsede").Value)

                Colonna = Colonna + 3
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("DataRep").Value
                Colonna = Colonna + 1
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("Ref_Nr").Value
                ' Column 5 starts with Ref_Nr and appends the purchase invoice number and the
                ' document date unless they are IsNt. For example, Ref_Nr R12 with invoice 45
                ' gives "R12 Inv. Nr. 45".
                If Not IsNt(rrd.Fields("NumerofatturaAcquisto").Value) Then MyXl.Application.Cells(I, Colonna).Value = MyXl.Application.Cells(I, Colonna).Value & " " & "Inv. Nr. " & rrd.Fields("NumerofatturaAcquisto").Value
                If Not IsNt(rrd.Fields("DataDoc").Value) Then MyXl.Application.Cells(I, Colonna).Value = MyXl.Application.Cells(I, Colonna).Value & " " & "Doc Date " & rrd.Fields("DataDoc").Value
                Colonna = Colonna + 1
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("BudgetItem").Value
                Colonna = Colonna + 1

                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("Description").Value
                Colonna = Colonna + 1

                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("Amount").Value
                Colonna = Colonna + 3

                ' Column 11 gets the rate from F_TassoInforEuroP for the record's IdValuta and the
                ' month and year of DataRep.
                MyXl.Application.Cells(I, Colonna).Value = Funzioni_Tassi_Di_cambio.F_TassoInforEuroP(rrd.Fields("IdValuta").Value, Month(rrd.Fields("DataRep").Value), Year(rrd.Fields("DataRep").Value))

                Colonna = Colonna + 1

                ' Column 12 divides the column H amount by the column K rate on the same row. Row
                ' 10, for example, gets =H10/K10, so 1000 at a rate of 2.5 shows 400.
                Stringa = "=H" & I & "/K" & I

                MyXl.Application.Cells(I, Colonna).Value = Stringa
                Colonna = Colonna + 1
                Stringa = "=I" & I & "/K" & I

                MyXl.Application.Cells(I, Colonna).Value = Stringa
                Colonna = Colonna + 1
                ' ricava beneficiario

                TblInput = "SELECT     "
                ' The payee query finds every NomeContabilità line with this record's transaction
                ' number and site whose account has IdMacro between 2 and 3. The join to contatti
                ' is a left join, so lines without a contact still return their account name.
                TblInput = TblInput & " conti.NomeConto, "
                TblInput = TblInput & " contatti.NomeSocietà"

                TblInput = TblInput &
                         " FROM         "
                TblInput = TblInput & NomeContabilità
                TblInput = TblInput & " INNER JOIN conti ON " &
                                          NomeContabilità & ".IDConto = conti.IdConto "
                TblInput = TblInput & " LEFT OUTER JOIN contatti ON  " &
                                     NomeContabilità & ".IDContatto =  contatti.IdContatto"

                TblInput = TblInput &
                             " WHERE     "
                TblInput = TblInput &
                       " (" & NomeContabilità & ".NumeroTransazione = " & rrd.Fields("NrPn").Value & ") "
                TblInput = TblInput &
                    " AND (" & NomeContabilità & ".IdSede = " & rrd.Fields("idsede").Value & ") "
                TblInput = TblInput &
                             " AND (conti.IdMacro BETWEEN 2 AND 3)"


                ' Stringa is emptied here and then gathers one name per matching line, each
                ' preceded by a space: the company name, or the account name when the company is
                ' IsNt. For example, a line for supplier X plus a line for account Y with no
                ' company give " X Y".
                Stringa = ""
                ' apro il recordset
                With rrcd2
                    ' The query is opened once per report record, so the number of payee lookups
                    ' grows with the number of records.
                    .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    While Not .EOF

                        If Not IsNt(.Fields("nomesocietà").Value) Then

                            Stringa = Stringa & " " & .Fields("nomesocietà").Value

                        Else
                            Stringa = Stringa & " " & .Fields("nomeconto").Value

                        End If
                        .MoveNext()
                    End While
                    ' rrcd2 is closed after each lookup so the next record can reopen it.
                    .Close()
                End With

                MyXl.Application.Cells(I, Colonna).Value = Stringa

                ' Column 15 is skipped; column 16 gets the currency description for IdValuta in
                ' bold.
                Colonna = Colonna + 1
                Colonna = Colonna + 1
                MyXl.Application.Cells(I, Colonna).Font.Bold = True
                MyXl.Application.Cells(I, Colonna).Value = CaricaValore("valute", "descrizione", "id", rrd.Fields("IdValuta").Value)
            End With
            TotaleManodopera = 0
            rrd.MoveNext()
        End While
        riga = I - PrimaRiga
        Stringa = "=SUM(R[" & "-" & riga & "]C" & ":R[-1]C)"
        I = I + 1

        ArrayRigheTotale(Rigacorrente1) = I
        If Rigacorrente1 < 500 Then
            Rigacorrente1 = Rigacorrente1 + 1
        End If
        MyXl.Application.Cells(I, 6).Value = "Total Amount"
        MyXl.Application.Cells(I, 6).Font.Bold = True
        MyXl.Application.Cells(I, 8).Value = Stringa
        MyXl.Application.Cells(I, 8).Font.Bold = True
        MyXl.Application.Cells(I, 9).Value = Stringa
        MyXl.Application.Cells(I, 9).Font.Bold = True
        MyXl.Application.Cells(I, 10).Value = Stringa
        MyXl.Application.Cells(I, 10).Font.Bold = True
        MyXl.Application.Cells(I, 12).Value = Stringa
        MyXl.Application.Cells(I, 12).Font.Bold = True
        MyXl.Application.Cells(I, 13).Value = Stringa
        MyXl.Application.Cells(I, 13).Font.Bold = True

        ' The grand total sits two rows below the last subtotal.
        I = I + 2
        riga = 2
        Stringa = "="
        ' The grand total lists subtotal rows by A1 address: slot 0 starts the formula and slots 1
        ' to Rigacorrente1 follow with a plus sign. Subtotals at rows 13 and 20, for example, give
        ' =H13+H20.
        For RigaCumulo = 0 To 0
            If IsNt(ArrayRigheTotale(RigaCumulo)) Then Exit For
            riga = I - ArrayRigheTotale(RigaCumulo)
            Stringa = Stringa & "H" & ArrayRigheTotale(RigaCumulo)
        Next
        For RigaCumulo = 1 To Rigacorrente1
            If Not IsNt(ArrayRigheTotale(RigaCumulo)) Then
                riga = I - ArrayRigheTotale(RigaCumulo)
                Stringa = Stringa & "+H" & ArrayRigheTotale(RigaCumulo)
            End If
        Next
        MyXl.Application.Cells(I, 6).Value = "Total Amount"
        MyXl.Application.Cells(I, 6).Font.Bold = True
        MyXl.Application.Cells(I, 8).Value = Stringa
        MyXl.Application.Cells(I, 8).Font.Bold = True
        riga = 2
        Stringa = Replace(Stringa, "H", "I")
        MyXl.Application.Cells(I, 9).Value = Stringa
        MyXl.Application.Cells(I, 9).Font.Bold = True
        Stringa = Replace(Stringa, "I", "J")
        MyXl.Application.Cells(I, 10).Value = Stringa
        MyXl.Application.Cells(I, 10).Font.Bold = True
        Stringa = Replace(Stringa, "J", "L")
        MyXl.Application.Cells(I, 12).Value = Stringa
        MyXl.Application.Cells(I, 12).Font.Bold = True
        Stringa = Replace(Stringa, "L", "M")
        MyXl.Application.Cells(I, 13).Value = Stringa
        MyXl.Application.Cells(I, 13).Font.Bold = True
        ' The grand total row is styled over columns 1 to 16 with fill colour index 41, font
        ' colour index 2 and size 14.
        For C = 1 To 16

            MyXl.Application.Cells(I, C).Interior.ColorIndex = 41

            MyXl.Application.Cells(I, C).Font.ColorIndex = 2

            MyXl.Application.Cells(I, C).Font.Size = 14

        Next C
        ' rrd is closed so the same object can be reopened on the second sheet's query.
        rrd.Close()

        MyXl.Application.Visible = True

        ' For the second pass, NomeTabella names the sheet, and the counters, names and Stringa
        ' are reset before FocusSheet switches to it.
        NomeTabella = "DettaglioMovimentiPatr"

        RigaCumulo = 0
        IndirizzoCella = 0
        C = 0
        IndirizzoCellaDare = 0
        IndirizzoCellaAvere = 0
        riga = 0
        C = 0
        PrimaRiga = 0
        Cumulato_Dare = 0
        Conto = 0
        Colonna = 0
        VecchiaData = ""
        definedname101 = ""
        definedname102 = ""
        definedname100 = ""
        I = 0
        Stringa = NomeTabella
        FocusSheet(Stringa)
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        Cumulato_Dare = 0
        IndirizzoCella = 0

        ' The project header in rows 1 to 6 is written again on this sheet from the same progetti
        ' row and DateArray entries.
        sql1 = "Select * from progetti where id = " & Id_Progetto

        rrcd0.Open(sql1, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rrcd0.MoveFirst()
        Nome_progetto = rrcd0.Fields("number").Value
        If Not IsNt(rrcd0.Fields("projectlocation").Value) Then
            MyXl.Application.Cells(1, 2).Value = "Project Location :"
            MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("projectlocation").Value
        End If
        If Not IsNt(rrcd0.Fields("kindofproject").Value) Then
            MyXl.Application.Cells(2, 2).Value = "Kind of Project"
            MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("kindofproject").Value
        End If
        If Not IsNt(rrcd0.Fields("number").Value) Then
            MyXl.Application.Cells(4, 2).Value = "Project Number:"
            MyXl.Application.Cells(4, 3).Value = rrcd0.Fields("number").Value
        End If
        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) &
        " to " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
        If Not IsNt(N_revisione) Then MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione
        rrcd0.Close()
        ' ArrayRigheTotale is cleared so subtotal rows of the first sheet do not enter this
        ' sheet's grand total.
        For RigaCumulo = 0 To 500
            ArrayRigheTotale(RigaCumulo) = 0
        Next

        ' The loop below reads fields by position, so the column order matters: 0 idprogetto, 1
        ' supplier name as Conto, 2 Budget Item, 3 Data Mov, 4 Data Report, 5 N Trans, 6
        ' Description, 7 Ref_Nr, 8 Currency, 9 Amount and 10 Converted, then the VAT and invoice
        ' fields and idsede.
        TblInput = "Select "
        TblInput = TblInput &
        " Conti.idprogetto,"
        TblInput = TblInput &
        " Contatti.Nomesocietà As Conto,"
        TblInput = TblInput &
        " Conti.ContoReport As [Budget Item],"
        TblInput = TblInput & " " & NomeContabilità & ".DataTransazione as [Data Mov],"
        TblInput = TblInput & " " & NomeContabilità & ".DataReport as [Data Report],"
        TblInput = TblInput & " " & NomeContabilità & ".NumeroTransazione As [N Trans],"
        TblInput = TblInput & " " & NomeContabilità & ".Description,"
        TblInput = TblInput & " " & NomeContabilità & ".Ref_Nr,"
        TblInput = TblInput &
        " valute.descrizione as Currency,"
        ' Amount is ImportoDepositi minus ImportoPrelievi and Converted is DareRendiconto minus
        ' AvereRendiconto. A line with ImportoDepositi 0 and ImportoPrelievi 300, for example,
        ' gives -300.
        TblInput = TblInput & " " & NomeContabilità & ".ImportoDepositi- " & NomeContabilità & ".ImportoPrelievi AS Amount,"
        TblInput = TblInput & " " & NomeContabilità & ".DareRendiconto- " & NomeContabilità & ".AvereRendiconto AS [Converted],"
        TblInput = TblInput & " " & NomeContabilità & ".SezIva,"
        TblInput = TblInput & " " & NomeContabilità & ".TipoIva, "
        TblInput = TblInput & " " & NomeContabilità & ".NumeroFattura,"
        TblInput = TblInput & " " & NomeContabilità & ".NumerofatturaAcquisto, "
        TblInput = TblInput & " " & NomeContabilità & ".DataFattura,"

        TblInput = TblInput & " " & NomeContabilità & ".idsede"


        TblInput = TblInput &
        " FROM "
        TblInput = TblInput & " " & NomeContabilità
        TblInput = TblInput &
      " INNER JOIN Conti "
        TblInput = TblInput &
        " ON Conti.IdConto= " & NomeContabilità & ".IDConto"
        TblInput = TblInput & " left join contatti on contatti.idcontatto =  " & NomeContabilità & ".idcontatto"
        TblInput = TblInput & " INNER JOIN valute "
        TblInput = TblInput &
        " ON valute.Id= " & NomeContabilità & ".IDValuta"
        TblInput = TblInput & " WHERE (1=1)"
        ' The date filter is added only when neither DataInizio nor DataFine is IsNt. A line
        ' qualifies when its transaction date or its report date falls inside the range, and
        ' BETWEEN includes both bounds.
        If Not IsNt(DataInizio) And Not IsNt(DataFine) Then

            TblInput = TblInput & " And ("

            TblInput = TblInput & " ("
            TblInput = TblInput & " " & NomeContabilità & ".datatransazione between "
            ' Dates enter the SQL text through StringaData, passed via the module-level
            ' DataComodo.
            DataComodo = DataInizio
            TblInput = TblInput & StringaData(DataComodo)
            DataComodo = DataFine
            TblInput = TblInput & " and"
            TblInput = TblInput & StringaData(DataComodo)
            TblInput = TblInput & " )"
            TblInput = TblInput & " Or "

            TblInput = TblInput & " ("
            TblInput = TblInput & " " & NomeContabilità & ".DataReport between "
            DataComodo = DataInizio
            TblInput = TblInput & StringaData(DataComodo)
            DataComodo = DataFine
            TblInput = TblInput & " and"
            TblInput = TblInput & StringaData(DataComodo)
            TblInput = TblInput & " )"
            TblInput = TblInput & " )"
        End If
        TblInput = TblInput & " And"
        TblInput = TblInput & " (("
        ' Both parts of the UNION keep only lines of the current project with Idcontatto above 0.
        TblInput = TblInput & " " & NomeContabilità & ".IdProgetto)=" & Id_Progetto
        TblInput = TblInput & " )"
        TblInput = TblInput & " And"
        TblInput = TblInput & "  ("
        TblInput = TblInput & " " & NomeContabilità & ".Idcontatto>0"
        TblInput = TblInput & " )"
        ' NOT EXISTS drops every line of a transaction, matched on NumeroTransazione and idsede,
        ' when any of its lines belongs to one of the three groups returned by Id_GruppoApertura,
        ' Id_GruppoChiusuraE and Id_GruppoChiusuraP. Whole transactions are excluded, not just the
        ' matching lines.
        TblInput = TblInput & " and (NOT EXISTS"
        TblInput = TblInput & " (SELECT  * FROM   " & NomeContabilità & " AS B "
        TblInput = TblInput & "  WHERE"
        TblInput = TblInput & " B.NumeroTransazione =  " & NomeContabilità & ".NumeroTransazione"
        TblInput = TblInput & " and B.idsede =  " & NomeContabilità & ".idsede"
        TblInput = TblInput & " and ("
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP()
        TblInput = TblInput & " )))"

        ' The second part adds one "From previous period" row per project, supplier, budget item,
        ' currency and site, summing everything dated before DataInizio that is not listed as a
        ' movement above. UNION also drops rows
        ' that are identical in every selected column.
        TblInput = TblInput & " UNION Select "
        TblInput = TblInput &
        " Conti.idprogetto,"
        TblInput = TblInput &
        " Contatti.Nomesocietà As Conto,"
        TblInput = TblInput &
        " Conti.ContoReport As [Budget Item],"
        ' The carry-forward rows use DataInizio as both dates, 0 as the transaction number and
        ' blanks for the VAT and invoice columns. This gives them the same 17 columns in the same
        ' order as the first part, whose column names the UNION uses.
        TblInput = TblInput & " " & StringaData(DataInizio) & " as [Data Mov],"
        TblInput = TblInput & " " & StringaData(DataInizio) & " as [Data Report],"
        TblInput = TblInput & " 0 as [N Trans],"
        TblInput = TblInput & "  'From previous period' as Desription,"
        TblInput = TblInput & "' ' as Ref_Nr,"
        TblInput = TblInput &
        " valute.descrizione as Currency,"
        TblInput = TblInput & " Sum(" & NomeContabilità & ".ImportoDepositi- " & NomeContabilità & ".ImportoPrelievi) AS Amount,"
        TblInput = TblInput & " Sum(" & NomeContabilità & ".DareRendiconto- " & NomeContabilità & ".AvereRendiconto) AS [Converted],"
        TblInput = TblInput & "0 as seziva,"
        TblInput = TblInput & "' ' as TipoIva, "
        TblInput = TblInput & "' ' as NumeroFattura,"
        TblInput = TblInput & "' ' as NumerofatturaAcquisto, "
        TblInput = TblInput & "' ' as DataFattura,"
        TblInput = TblInput & NomeContabilità & ".idsede"


        TblInput = TblInput &
        " FROM "
        TblInput = TblInput & " " & NomeContabilità
        TblInput = TblInput &
      " INNER JOIN Conti "
        TblInput = TblInput &
        " ON Conti.IdConto= " & NomeContabilità & ".IDConto"
        TblInput = TblInput & " left join contatti on contatti.idcontatto =  " & NomeContabilità & ".idcontatto"
        TblInput = TblInput & " INNER JOIN valute "
        TblInput = TblInput &
        " ON valute.Id= " & NomeContabilità & ".IDValuta"
        TblInput = TblInput & " WHERE (1=1) "
        ' A carry-forward line needs one of its two dates before DataInizio, and it is then
        ' dropped if either date lies in the period, with ISNULL falling back to the other date
        ' when one is missing. For example, a transaction dated before DataInizio but reported
        ' inside the period appears as a movement above and is kept out of this sum, so it is not
        ' counted twice.
        If Not IsNt(DataInizio) And Not IsNt(DataFine) Then
            TblInput = TblInput & " And ("

            TblInput = TblInput & " ("
            TblInput = TblInput & " " & NomeContabilità & ".datatransazione < "
            TblInput = TblInput & StringaData(DataInizio)
            TblInput = TblInput & " )"
            TblInput = TblInput & " Or "

            TblInput = TblInput & " ("
            TblInput = TblInput & " " & NomeContabilità & ".DataReport < "
            TblInput = TblInput & StringaData(DataInizio)
            TblInput = TblInput & " )"
            TblInput = TblInput & " )"
            TblInput = TblInput & " And Not ("
            TblInput = TblInput & " ISNULL(" & NomeContabilità & ".datatransazione, " & NomeContabilità & ".DataReport) between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
            TblInput = TblInput & " Or ISNULL(" & NomeContabilità & ".DataReport, " & NomeContabilità & ".datatransazione) between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
            TblInput = TblInput & " )"
        End If
        TblInput = TblInput & " And"
        TblInput = TblInput & " (("
        TblInput = TblInput & " " & NomeContabilità & ".IdProgetto)=" & Id_Progetto
        TblInput = TblInput & " )"
        TblInput = TblInput & " And"
        TblInput = TblInput & "  ("
        TblInput = TblInput & " " & NomeContabilità & ".Idcontatto>0"
        TblInput = TblInput & " )"
        TblInput = TblInput & " and (NOT EXISTS"
        TblInput = TblInput & " (SELECT  * FROM   " & NomeContabilità & " AS B "
        TblInput = TblInput & "  WHERE"
        TblInput = TblInput & " B.NumeroTransazione =  " & NomeContabilità & ".NumeroTransazione"
        TblInput = TblInput & " and B.idsede =  " & NomeContabilità & ".idsede"
        TblInput = TblInput & " and ("
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE()
        TblInput = TblInput & " )))"
        ' Grouping by project, supplier, budget item, currency and site yields one summed
        ' carry-forward row per combination.
        TblInput = TblInput & " GROUP BY "
        TblInput = TblInput &
        " Conti.idprogetto,"
        TblInput = TblInput &
        " Contatti.Nomesocietà,"
        TblInput = TblInput &
        " Conti.ContoReport ,"
        TblInput = TblInput &
        " valute.descrizione,"

        TblInput = TblInput & NomeContabilità & ".idsede"


        ' Rows are sorted by supplier before budget item, so each supplier makes one group.
        TblInput = TblInput & " ORDER BY"
        TblInput = TblInput &
        " conti.idprogetto desc, contatti.nomesocietà,Conti.ContoReport,"
        TblInput = TblInput & " " & NomeContabilità & ".DataReport,"
        TblInput = TblInput & " " & NomeContabilità & ".NumeroTransazione,"
        TblInput = TblInput & " " & NomeContabilità & ".idsede,"
        TblInput = TblInput & " " & NomeContabilità & ".Description,"
        TblInput = TblInput &
        " valute.descrizione"
        ' The row logic repeats the first sheet's, except that the group key is Fields(1), the
        ' supplier name.
        VecchiaData = ""
        I = 8
        ' rrd is reopened on the new query with a dynamic cursor on cn.
        rrd.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rrd.EOF
            With rrd
                I = I + 1
                ' se le date sono diverse creaula riga con il totale
                If Not IsNt(VecchiaData) And VecchiaData <> rrd.Fields(1).Value Then
                    riga = I - PrimaRiga

                    Stringa = "=SUM(R[" & "-" & riga & "]C" & ":R[-1]C)"

                    I = I + 1

                    ArrayRigheTotale(Rigacorrente1) = I
                    If Rigacorrente1 < 500 Then
                        Rigacorrente1 = Rigacorrente1 + 1
                    End If
                    ' Only column 9 (Amount) and column 11 (Converted) get subtotals on this
                    ' sheet.
                    MyXl.Application.Cells(I, 6).Value = "Total"
                    MyXl.Application.Cells(I, 6).Font.Bold = True
                    MyXl.Application.Cells(I, 9).Value = Stringa
                    MyXl.Application.Cells(I, 9).Font.Bold = True

                    MyXl.Application.Cells(I, 11).Value = Stringa
                    MyXl.Application.Cells(I, 11).Font.Bold = True

                    PrimaRiga = I

                    ' setto la riga corrente + 1
                    I = I + 2
                    For IndirizzoCella = 1 To 16
                        MyXl.Application.Cells(I, IndirizzoCella).Select()
                        MyXl.Application.Cells(I, IndirizzoCella).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next
                    MyXl.Application.Cells(I, 1).Select()
                    ' The page break above each new supplier header starts every supplier after
                    ' the first on a new printed page.
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)
                    ' salvo la variabile per il confronto
                    VecchiaData = rrd.Fields(1).Value

                    ' creao della riga con il conto e il sottoconto

                    MyXl.Application.Cells(I, 1).Value = rrd.Fields(1).Value
                    MyXl.Application.Cells(I, 1).Font.Bold = True

                    MyXl.Application.Cells(I, 5).Value = "Budget Item"

                    MyXl.Application.Cells(I, 5).Font.Bold = True

                    ' The header text is the supplier name followed by Fields(0), the project id.
                    MyXl.Application.Cells(I, 6).Value = rrd.Fields(1).Value & " " & rrd.Fields(0).Value
                    MyXl.Application.Cells(I, 6).Font.Bold = True
                    I = I + 1

                End If
                ' se la variabile di confronto e vuota aggiungo l'intestazione 
                If IsNt(VecchiaData) Then

                    'aggiungo la prima riga
                    PrimaRiga = I + 1
                    ' Unlike the first sheet, the first header row follows I, landing at row 10,
                    ' and PrimaRiga equals that header row, so the first SUM range starts right
                    ' below it.
                    I = I + 1

                    For IndirizzoCella = 1 To 16
                        MyXl.Application.Cells(I, IndirizzoCella).Select()
                        MyXl.Application.Cells(I, IndirizzoCella).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next

                    VecchiaData = rrd.Fields(1).Value
                    MyXl.Application.Cells(I, 1).Value = rrd.Fields(1).Value

                    MyXl.Application.Cells(I, 1).Font.Bold = True

                    MyXl.Application.Cells(I, 5).Value = "Budget Item"

                    MyXl.Application.Cells(I, 5).Font.Bold = True

                    MyXl.Application.Cells(I, 6).Value = rrd.Fields(1).Value & " " & rrd.Fields(0).Value
                    MyXl.Application.Cells(I, 6).Font.Bold = True
                    I = I + 1
                End If

                ' Selecting the row keeps the visible window following the output.
                MyXl.Application.Cells(I, 1).Select()


                Colonna = 0

                ' popolo le colonne
                For IndirizzoCella = 1 To 8
                    ' Fields 1 to 8 are copied in order into columns 1 to 8: supplier, budget
                    ' item, both dates, transaction number, description, Ref_Nr and currency.
                    Colonna = Colonna + 1
                    MyXl.Application.Cells(I, Colonna).Value = rrd.Fields(IndirizzoCella).Value
                Next

                Colonna = Colonna + 1


                ' Column 9 gets Amount.
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("Amount").Value
                Colonna = Colonna + 1
                MyXl.Application.Cells(I, Colonna).Font.Bold = True
                MyXl.Application.Cells(I, Colonna).Interior.ColorIndex = 34


                ' Column 10 is a running balance: the cell above plus this row's column 9. Above
                ' each block's first data row is the header, empty in this column, so the balance
                ' restarts per supplier; amounts 100 and -40, for example, show 100 and then 60.
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(I, Colonna).Value = Stringa

                IndirizzoCella = 10

                Colonna = Colonna + 1

                ' Field 10 is Converted, written to column 11, with its own running balance in
                ' column 12 built the same way.
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields(IndirizzoCella).Value
                Colonna = Colonna + 1
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(I, Colonna).Value = Stringa
                MyXl.Application.Cells(I, Colonna).Font.Bold = True
                MyXl.Application.Cells(I, Colonna).Interior.ColorIndex = 34


                Colonna = Colonna + 1

                ' Column 13 divides Amount by Converted on the same row, so 1000 over 400 shows
                ' 2.5.
                Stringa = "=I" & I & "/K" & I

                MyXl.Application.Cells(I, Colonna).Value = Stringa
                MyXl.Application.Cells(I, Colonna).Font.Bold = True

                Colonna = Colonna + 1

                ' Columns 14 to 18 take SezIva, TipoIva, NumeroFattura, NumerofatturaAcquisto and
                ' DataFattura.
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("SezIva").Value
                Colonna = Colonna + 1

                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("tipoiva").Value
                Colonna = Colonna + 1

                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("NumeroFattura").Value
                Colonna = Colonna + 1
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("NumerofatturaAcquisto").Value

                Colonna = Colonna + 1
                MyXl.Application.Cells(I, Colonna).Value = rrd.Fields("DataFattura").Value
            End With
            TotaleManodopera = 0
            rrd.MoveNext()
        End While

        ' The last supplier's block is closed with its subtotal, as inside the loop.
        riga = I - PrimaRiga
        Stringa = "=SUM(R[" & "-" & riga & "]C" & ":R[-1]C)"
        I = I + 1

        ArrayRigheTotale(Rigacorrente1) = I
        If Rigacorrente1 < 500 Then
            Rigacorrente1 = Rigacorrente1 + 1
        End If
        MyXl.Application.Cells(I, 6).Value = "Total"
        MyXl.Application.Cells(I, 6).Font.Bold = True
        MyXl.Application.Cells(I, 9).Value = Stringa
        MyXl.Application.Cells(I, 9).Font.Bold = True

        MyXl.Application.Cells(I, 11).Value = Stringa

        MyXl.Application.Cells(I, 11).Font.Bold = True
        I = I + 2

        riga = 2
        ' Here the grand total uses relative references, one per recorded subtotal row, so the
        ' same text works in both columns 9 and 11. For example, subtotals at rows 14 and 22 with
        ' the total at row 24 give =(R[-10]C)+(R[-2]C).
        Stringa = "="
        For RigaCumulo = 0 To 0
            If IsNt(ArrayRigheTotale(RigaCumulo)) Then Exit For
            riga = I - ArrayRigheTotale(RigaCumulo)
            Stringa = Stringa & "(R[" & "-" & riga & "]C)"
        Next
        For RigaCumulo = 1 To Rigacorrente1
            If Not IsNt(ArrayRigheTotale(RigaCumulo)) Then
                riga = I - ArrayRigheTotale(RigaCumulo)
                Stringa = Stringa & "+(R[" & "-" & riga & "]C)"
            End If
        Next

        MyXl.Application.Cells(I, 6).Value = "Total"
        MyXl.Application.Cells(I, 6).Font.Bold = True
        MyXl.Application.Cells(I, 9).Value = Stringa
        MyXl.Application.Cells(I, 9).Font.Bold = True

        MyXl.Application.Cells(I, 11).Value = Stringa
        MyXl.Application.Cells(I, 11).Font.Bold = True


        ' On this sheet the grand total styling covers columns 1 to 11 only.
        For C = 1 To 11

            MyXl.Application.Cells(I, C).Interior.ColorIndex = 41

            MyXl.Application.Cells(I, C).Font.ColorIndex = 2

            MyXl.Application.Cells(I, C).Font.Size = 14

        Next C
        rrd.Close()
        ' Exit Sub keeps normal flow from running into the handler.
        Exit Sub
' Every runtime error after On Error comes here: the message is shown, then Resume Next continues
' at the statement after the one that failed.
vbErrHandler:    'error handling code
        MsgBox(Err.Description)
        Resume Next

    End Sub
 
End Module
