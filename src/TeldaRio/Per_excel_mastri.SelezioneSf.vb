' Fills an Excel sheet for one project from two database queries. It writes a header block from
' the project row and the passed dates, a wide table from TblInput starting at row 15, and a
' second table from TblInput2 starting at row 3, column 18. All work goes through the module's
' shared Excel objects (MyXl, xlSheet) and the connection cn, so these must be ready, and
' TblInput, TblInput2, Id_Progetto and Id_Valuta set, before the call. Each table is written cell
' by cell and then framed with thin borders over the range it filled. The single recordset rrecset
' is closed after the first table and reopened with a client cursor for the second.
Imports adodb
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop

Partial Module Per_excel_mastri

   ''' <summary>
   ''' Stringa is the sheet passed to FocusSheet, N_revisione goes into the header, and N_Interim
   ''' picks the last date of the reporting period from DateArray. DateArray must hold indexes 17 to
   ''' 19 and N_Interim - 1, or the header lines raise an index error.
   ''' </summary>
   Public Sub Crea_Excel_Selezione_SF(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)
      Dim Data_inizio As Integer
      Dim Data_fine As Integer
      Dim Lung_data As Integer
      Dim MatCosti1 As Short
      Dim MatCosti2 As Short

      Dim MatCosti As Integer
      Dim TotaleDecimali As Integer
      Dim TotaleEuro As Double
      Dim riga As Short
      Dim TotAutoval As Integer
      Dim TotValEuro As Double
      Dim ControlloFont As Integer
      Dim riga1, colonna1 As Short
      Dim colonna As Integer
      Dim rigo As Integer = 0
      Dim numoffset As Short
      Dim CoeffScarico As Double
      Dim CoeffScaricoM As Double
      Dim CoeffScaricoS As Double
      Dim MoltFatt As Double
      Dim rpt As String
      Dim TempD As Double
      Dim TempDD As Double
      Dim TempTT As Double
      Dim riga_iniziale As Integer
      Dim colonna_iniziale As Integer
      Dim TipoConversione As Integer
      Dim MaxColonna As Integer
      Dim MaxRighe As Short
      Dim prima_Riga_di_busta_no_decorso As Integer
      Dim salto_colonna_valore_LITE As Integer

      Dim rrecset As New ADODB.Recordset

      MatCosti1 = 0
      MatCosti2 = 0
      Lung_data = 0
      MatCosti = 0
      riga = 0
      colonna1 = 0
      Data_inizio = 0
      Data_fine = 0
      colonna = 0
      ControlloFont = 0


      ' Excel is shown so the sheet fills in on screen while the loops run.
      MyXl.Application.Visible = True

      '*************************************   BEB  **************************************************************************
      'INSERIMENTO DATI EXCEL
      FocusSheet(Stringa)

      ' Selecting every cell makes the font settings below apply to the whole sheet, not only the
      ' cells written later.
      MyXl.Application.Cells.Select()
      xlSheet.Range("A1").Activate()

      'intestazione
      With MyXl.Application.Selection.Font
         .Name = "Times New Roman"
         .Strikethrough = False
         .Superscript = False
         .Subscript = False
         .OutlineFont = False
         .Shadow = False
         .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
      End With
      ' This second block repeats the first and also sets size 8, so the sheet ends up in Times
      ' New Roman 8 throughout.
      With MyXl.Application.Selection.Font
         .Name = "Times New Roman"
         .Size = 8
         .Strikethrough = False
         .Superscript = False
         .Subscript = False
         .OutlineFont = False
         .Shadow = False
         .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
      End With
      ControlloFont = 0

      rrecset = New ADODB.Recordset
      ' From here on, any error jumps to errore and the sub ends with its message, leaving the
      ' sheet as far as it was written. Errors raised before this line are not caught here.
      On Error GoTo errore
      ' The first table's rows come from TblInput, opened read-only with a keyset cursor; only
      ' forward reading is done.
      rrecset.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

      ' Fetches the single project row by Id_Progetto for the header cells.
      tblinput1 = "Select * from progetti where id = " & Id_Progetto
      rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

      ' If no project matches Id_Progetto, this raises an error and the sub exits with its message
      ' and no header written.
      rrcd0.MoveFirst()


      ' For each header field, label and value are both skipped when IsNothing.IsNt flags the
      ' value, so no label is left without a value.
      If IsNothing.IsNt(rrcd0.Fields("projectlocation").Value) = False Then
         MyXl.Application.Cells.Item(1, 2).Value = "Project Location :"
         MyXl.Application.Cells.Item(1, 3).Value = rrcd0.Fields("projectlocation").Value
      End If

      If IsNothing.IsNt(rrcd0.Fields("kindofproject").Value) = False Then
         MyXl.Application.Cells.Item(2, 2).Value = "Kind of Project"
         MyXl.Application.Cells.Item(2, 3).Value = rrcd0.Fields("kindofproject").Value
      End If

      If IsNothing.IsNt(rrcd0.Fields("number").Value) = False Then
         MyXl.Application.Cells.Item(4, 2).Value = "Project Number:"
         MyXl.Application.Cells.Item(4, 3).Value = rrcd0.Fields("number").Value
      End If

        ' Index 17 is written as the project start and 18 as its end; index 19 is only shown, in
        ' column 6, when it differs from 18.
        MyXl.Application.Cells.Item(5, 2).Value = "Project Duration: From " & DateArray(17) & " to " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then
            MyXl.Application.Cells.Item(5, 6).Value = "Extention to  " & DateArray(19)
        End If
        ' The period end is DateArray(N_Interim - 1); for example N_Interim = 5 uses DateArray(4).
        ' N_Interim = 0 gives index -1 and jumps to errore.
        MyXl.Application.Cells.Item(7, 2).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
      If IsNothing.IsNt(N_revisione) = False Then
         MyXl.Application.Cells.Item(6, 2).Value = "Revision of Budget Nr. " & N_revisione
      End If

      ' The project row is closed here because rrcd0 is not used again; the handler closes it only
      ' if an error came before this line.
      rrcd0.Close()

        '**************** metto l'etichetta della valuta

        MyXl.Application.Cells.Item(1, 17).Font.Bold = True
        ' The value CaricaValore returns for Id_Valuta is written bold twice, at row 1 column 17
        ' and at row 2 column 21.
        MyXl.Application.Cells.Item(1, 17).Value = CaricaValore("valute", "descrizione", "id", Id_Valuta)

        'begin label
        MyXl.Application.Cells.Item(2, 21).Font.Bold = True
        MyXl.Application.Cells.Item(2, 21).Value = CaricaValore("valute", "descrizione", "id", Id_Valuta)

        colonna = 0
      numoffset = 0
      ' rigo is incremented before each write, so the first table's data starts at row 15.
      rigo = 14
      '*************************************   END  **************************************************************************
      Dim rs As ADODB.Recordset

      '*************************************   INIZIO INPUT **************************************************************************
      While rrecset.EOF = False
         rs = rrecset

         rigo = rigo + 1
         colonna = 0
         ControlloFont = 0
         ' ***********************  OUTPUT
         For numoffset = 0 To 0
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset
         '*************************** COLONNE DI INPUT ************************************************
         For numoffset = 2 To 5
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset
         ' Field 0 is copied again at the start of each block, so it appears in columns 1, 6, 12,
         ' 22, 27, 32 and 38.
         colonna = colonna + 1
         MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(0).Value           'CONVERSION RATIOS
         '*************************** COLONNE DI SPESA ************************************************
         For numoffset = 6 To 9
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset
         ' Two increments leave a column blank; this happens before columns 12, 22 and 38, so
         ' columns 11, 21 and 37 stay empty.
         colonna = colonna + 1
         colonna = colonna + 1
         MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(0).Value           'MAN HOURS PER C
         '*************************** COLONNE DI COSTO ************************************************
         For numoffset = 10 To 17
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset
         colonna = colonna + 1
         colonna = colonna + 1
         MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(0).Value           'PREFIX'
         '*************************** COLONNE DI COSTO ************************************************
         For numoffset = 18 To 21
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset
         colonna = colonna + 1
         MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(0).Value           'NET UNIT PRICE
         '*************************** COLONNE DI COSTO ************************************************
         For numoffset = 22 To 25
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset
         colonna = colonna + 1
         MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(0).Value           'FINAL UNIT PRICE
         '*************************** COLONNE DI COSTO ************************************************
         For numoffset = 26 To 29
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset
         colonna = colonna + 1
         colonna = colonna + 1
         MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(0).Value           'UNIT PRICE'
         '*************************** COLONNE DI COSTO ************************************************
         For numoffset = 30 To 33
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset
         '*************************** COLONNE DI DESCRIZIONE******************************************************
         For numoffset = 35 To 35
            colonna = colonna + 1
            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value
         Next numoffset

         rs = Nothing
         rrecset.MoveNext()
      End While

      rrecset.Close()
      ' CShort overflows past 32767 rows, which sends control to errore before any border is
      ' drawn.
      MaxRighe = CShort(rigo)

        ' The frame starts at row 7, above the data rows, so it also takes in the header rows 7 to
        ' 14. With no rows, MaxRighe is 14 and colonna is 0.
        xlSheet.Range("A7:" & Lettera(colonna) & MaxRighe).Select()


        ' Diagonals are cleared and the outer edges and the vertical lines between cells are set
        ' to thin continuous lines in automatic colour.
        With MyXl.Application.Selection.Borders(XlBordersIndex.xlDiagonalDown)
            .LineStyle = Excel.Constants.xlNone
        End With

        With MyXl.Application.Selection.Borders(XlBordersIndex.xlDiagonalUp)
            .LineStyle = Excel.Constants.xlNone
        End With

        With MyXl.Application.Selection.Borders(XlBordersIndex.xlEdgeLeft)
            .LineStyle = XlLineStyle.xlContinuous
            .Weight = XlBorderWeight.xlThin
            .ColorIndex = XlColorIndex.xlColorIndexAutomatic
        End With

        With MyXl.Application.Selection.Borders(XlBordersIndex.xlEdgeTop)
            .LineStyle = XlLineStyle.xlContinuous
            .Weight = XlBorderWeight.xlThin
            .ColorIndex = XlColorIndex.xlColorIndexAutomatic
        End With

        With MyXl.Application.Selection.Borders(XlBordersIndex.xlEdgeBottom)
            .LineStyle = XlLineStyle.xlContinuous
            .Weight = XlBorderWeight.xlThin
            .ColorIndex = XlColorIndex.xlColorIndexAutomatic
        End With

        With MyXl.Application.Selection.Borders(XlBordersIndex.xlEdgeRight)
            .LineStyle = XlLineStyle.xlContinuous
            .Weight = XlBorderWeight.xlThin
            .ColorIndex = XlColorIndex.xlColorIndexAutomatic
        End With

        With MyXl.Application.Selection.Borders(XlBordersIndex.xlInsideVertical)
            .LineStyle = XlLineStyle.xlContinuous
            .Weight = XlBorderWeight.xlThin
            .ColorIndex = XlColorIndex.xlColorIndexAutomatic
        End With


        With MyXl.Application.Selection.Borders(XlBordersIndex.xlInsideHorizontal)
        End With
        '+++++++++++++++++++++++++++++++
        With rrecset

            ' These properties are set while rrecset is closed, as ADO requires for the cursor
            ' location, which is why the Close above must come first.
            .ActiveConnection = cn
            .CursorType = CursorTypeEnum.adOpenKeyset
            .LockType = LockTypeEnum.adLockPessimistic
            .CursorLocation = CursorLocationEnum.adUseClient

         .Open(TblInput2)
      End With

      ' Starting from 2 puts the second table's first row at row 3, the row the border range below
      ' starts from.
      rigo = 2
      While rrecset.EOF = False
            rs = rrecset

            rigo = rigo + 1
            colonna = 17
            ' ***********************  OUTPUT
            For numoffset = 0 To rrecset.Fields.Count - 1

            colonna = colonna + 1

            MyXl.Application.Cells.Item(rigo, colonna).Value = rrecset.Fields(numoffset).Value

            Next numoffset


            rs = Nothing
            rrecset.MoveNext()
      End While

      rrecset.Close()

      ' colonna now comes from the second query (17 + its field count) and rigo is its last row.
      ' If the second query had no rows, colonna stays 43.
      xlSheet.Range("R3:" & Lettera(colonna) & rigo).Select()


      ' The same border settings as the first table are applied to the second table's range.
      With MyXl.Application.Selection.Borders(XlBordersIndex.xlDiagonalDown)
         .LineStyle = Excel.Constants.xlNone
      End With

      With MyXl.Application.Selection.Borders(XlBordersIndex.xlDiagonalUp)
         .LineStyle = Excel.Constants.xlNone
      End With

      With MyXl.Application.Selection.Borders(XlBordersIndex.xlEdgeLeft)
         .LineStyle = XlLineStyle.xlContinuous
         .Weight = XlBorderWeight.xlThin
         .ColorIndex = XlColorIndex.xlColorIndexAutomatic
      End With

      With MyXl.Application.Selection.Borders(XlBordersIndex.xlEdgeTop)
         .LineStyle = XlLineStyle.xlContinuous
         .Weight = XlBorderWeight.xlThin
         .ColorIndex = XlColorIndex.xlColorIndexAutomatic
      End With

      With MyXl.Application.Selection.Borders(XlBordersIndex.xlEdgeBottom)
         .LineStyle = XlLineStyle.xlContinuous
         .Weight = XlBorderWeight.xlThin
         .ColorIndex = XlColorIndex.xlColorIndexAutomatic
      End With

      With MyXl.Application.Selection.Borders(XlBordersIndex.xlEdgeRight)
         .LineStyle = XlLineStyle.xlContinuous
         .Weight = XlBorderWeight.xlThin
         .ColorIndex = XlColorIndex.xlColorIndexAutomatic
      End With

      With MyXl.Application.Selection.Borders(XlBordersIndex.xlInsideVertical)
         .LineStyle = XlLineStyle.xlContinuous
         .Weight = XlBorderWeight.xlThin
         .ColorIndex = XlColorIndex.xlColorIndexAutomatic
      End With


      With MyXl.Application.Selection.Borders(XlBordersIndex.xlInsideHorizontal)
      End With

fine:
      Exit Sub

errore:
      ' The error is shown here, as the sibling budget sheets do: Resume clears it before leaving.
      MsgBox(Err.Description)
      ' The State bit test closes only recordsets still open, since closing a closed one would
      ' raise a fresh error inside the handler.
      If (rrecset.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rrecset.Close()
      If (rrcd0.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rrcd0.Close()
      Resume fine

   End Sub

End Module
