' Fills two Excel worksheets from database queries run over ADO. RecuperoQuoteStruttura gets staff
' cost rows from Personale, then forecast rows from PrevisionaleAnno, then lookup lists of cities,
' currencies and open projects. RecuperiCaricati gets recovery rows from ProgettiDettaglioRecuperi
' plus the same lookup lists. Control runs top to bottom through one method, with a single jump
' that skips the previous-year staff query when the requested year already has rows. Every query
' shares the module-level recordset rrcd1 and connection cn, and the write position lives in the
' module-level Rig and Col. Each block sets Rig before writing, except the forecast block, which
' continues below the staff rows; errors divert to L1, which reports them and carries on.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Excel
Imports System.Data.OleDb


Partial Module Per_ExcelBudget

    ''' <summary>
    ''' Exports for year AnnoPrev, optionally narrowed by project C_Progetto and seat C_Sede; each
    ''' filter on these values is added only when IsNt returns False for it. The three parameters
    ''' are ByRef but never assigned here, so the caller's values come back unchanged. C_Progetto
    ''' and C_Sede are Double and are concatenated straight into the SQL text, so a value of 7
    ''' appears as the literal 7 in the condition.
    ''' </summary>
    Public Sub EsportaRecuperi(ByRef AnnoPrev As Integer, ByRef C_Progetto As Double, ByRef C_Sede As Double)
        ' Arms the handler before the first Excel call, so any failure from here on goes to L1,
        ' which shows the message and resumes at the next statement instead of ending the export.
        On Error GoTo L1
        ' Shows the Excel window, so the sheets fill visibly while the loops below write cell by
        ' cell.
        MyXl.Application.Visible = True

        ' MyXl.Application.Cells addresses the active sheet, so the writes below land on whichever
        ' sheet is active after this call.
        FocusSheet("RecuperoQuoteStruttura")
        ' Selects the whole sheet before narrowing the selection; the border settings below act on
        ' Selection, so A7:AD500 must be the current selection when they run.
        MyXl.Application.Cells.Select()
        ' The bordered block spans columns A to AD (1 to 30) and rows 7 to 500; row 7 is the first
        ' row the data loops write.
        xlSheet.Range("A7:AD500").Select()
        ' Diagonal borders are cleared first, then each outer edge and the inner grid lines get a
        ' thin continuous line, giving a full grid over the block.
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.Constants.xlNone            'senza righe
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.Constants.xlNone            'senza righe
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)                        'riga sulla sinistra
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)                        'riga sopra
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)                        'riga sotto
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        ' The inside vertical and horizontal lines draw the grid between the cells of the
        ' selection; the edge settings above only draw its outer frame.
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        ' Row 1, column 2 is cell B1; it receives what CaricaValore returns for the elencosedi,
        ' città and idsede arguments with 0.
        Col = 2
        Rig = 1
        MyXl.Application.Cells(Rig, Col).Value = CaricaValore("elencosedi", "città", "idsede", 0)

        On Error GoTo L1
        'inserisco i costi dell'Anno Precedente Suddivisi per confermato e previsionale
        sql = "SELECT     "
        ' The select list names every column the row loop reads by name; a field missing here
        ' makes the matching Fields lookup fail, which jumps to L1 and leaves that cell unwritten.
        sql = sql & vbCrLf & " contatti.Badge, "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " conti.ContoReport,"
        sql = sql & vbCrLf & " conti.NomeConto, "
        sql = sql & vbCrLf & " elencosedi.Città, "
        sql = sql & vbCrLf & " Personale.Datastart, "
        sql = sql & vbCrLf & " Personale.DataFine, "
        sql = sql & vbCrLf & " Personale.Anno,"
        sql = sql & vbCrLf & " Personale.Importo,"
        sql = sql & vbCrLf & "  Personale.Mese1,"
        sql = sql & vbCrLf & "  Personale.Mese2,"
        sql = sql & vbCrLf & "  Personale.Mese3,"
        sql = sql & vbCrLf & "  Personale.Mese4,"
        sql = sql & vbCrLf & "  Personale.Mese5,"
        sql = sql & vbCrLf & "  Personale.Mese6,"
        sql = sql & vbCrLf & "  Personale.Mese7,"
        sql = sql & vbCrLf & "  Personale.Mese8,"
        sql = sql & vbCrLf & "  Personale.Mese9,"
        sql = sql & vbCrLf & "  Personale.Mese10,"
        sql = sql & vbCrLf & "  Personale.Mese11,"
        sql = sql & vbCrLf & "  Personale.Mese12,"
        sql = sql & vbCrLf & " valute.Descrizione, "
        sql = sql & vbCrLf & " Personale.DurataContratto, "
        sql = sql & vbCrLf & " Personale.Giorni, "
        sql = sql & vbCrLf & " Personale.ImportoNetto, "
        ' DescrizioneFunzione comes from the left-joined funzione table and is not qualified; the
        ' loop writes it into both column 5 and column 9.
        sql = sql & vbCrLf & " Personale.tasso, DescrizioneFunzione"
        ' The inner joins keep only Personale rows with a matching contact, account, seat and
        ' currency; the left join to funzione keeps rows without a function, leaving
        ' DescrizioneFunzione Null.
        sql = sql & vbCrLf & " FROM         Personale "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "                       contatti ON Personale.idContatto = contatti.IdContatto "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "                       conti ON Personale.idConto = conti.IdConto "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "                       elencosedi ON Personale.idsede = elencosedi.IdSede "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "                      valute ON Personale.idValuta = valute.Id"
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & "                       funzione ON Personale.IdFunzione = funzione.IdFunzione"
        ' Because the base text already contains "where", every InStr check below finds it and
        ' each optional filter is joined with "and".
        sql = sql & vbCrLf & "  where     personale.Idprogetto= 101"

        ' When AnnoPrev passes the IsNt check, rows are limited to that year; the Select Case
        ' picks "where" only if none is present yet, otherwise "and".
        If IsNt(AnnoPrev) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & "  personale.anno =" & AnnoPrev
        End If

        ' Restricts rows to the seat C_Sede; the parentheses keep the condition grouped when more
        ' terms follow.
        If IsNt(C_Sede) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & "    ( "

            sql = sql & vbCrLf & "       personale.IdSede = " & C_Sede

            sql = sql & vbCrLf & "    )"
        End If
        ' Keeps only staff whose contact also appears in ProgettiDettaglioRecuperi for project
        ' C_Progetto; because the correlated EXISTS only tests for a match on idcontatto, a
        ' contact listed several times there still yields each Personale row once.
        If IsNt(C_Progetto) = False Then
            sql = sql & vbCrLf & "  and exists (SELECT     IdProgetto FROM   ProgettiDettaglioRecuperi"
            sql = sql & vbCrLf & "  where"
            sql = sql & vbCrLf & "  ProgettiDettaglioRecuperi.Idprogetto=" & C_Progetto
            sql = sql & vbCrLf & "  and "
            sql = sql & vbCrLf & "  ProgettiDettaglioRecuperi.Idcontatto=personale.idcontatto"
            sql = sql & vbCrLf & " )"
        End If
        ' The sort decides the sheet's row order: by badge, then company, account code, account
        ' name, city and start date.
        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & " contatti.Badge, "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " conti.ContoReport,"
        sql = sql & vbCrLf & " conti.NomeConto, "
        sql = sql & vbCrLf & " elencosedi.Città, "
        sql = sql & vbCrLf & " Personale.Datastart "

        On Error GoTo L1
        ' rrcd1 is shared by every query in this method, and ADO raises an error when Open is
        ' called on a recordset that is already open, so each Open must follow a close.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' An empty result for AnnoPrev closes the recordset and falls through to the previous-year
        ' query below. Otherwise the rows are written and GoTo L0 skips that fallback, so the
        ' staff rows on the sheet come from one year only.
        If rrcd1.EOF Then
            rrcd1.Close()
        Else


            ' Rig is incremented before each write, so the first data row is 7, matching the top
            ' of the bordered block.
            Rig = 6
            rrD = 0
            ' Each record fills one row: 1 account report code, 2 account name, 3 badge, 4
            ' company, 5 function, 6 currency, 9 function again, 10 city, 11 start, 12 end, 13 net
            ' amount, 14 currency, then the months; columns 7 and 8 stay untouched.
            Do While Not rrcd1.EOF
                On Error GoTo L1

                i = 0
                Col = 0
                Rig = Rig + 1
                Col = Col + 1  'ContoReport
                ' Selecting the first cell of each row moves the active cell to the row being
                ' written.
                MyXl.Application.Cells(Rig, Col).Select()
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("ContoReport").Value
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("nomeconto").Value
                Col = Col + 1 'Badge
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Badge").Value
                Col = Col + 1 'Contatto
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("nomesocietà").Value
                Col = Col + 1 'Tipo
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DescrizioneFunzione").Value

                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("descrizione").Value
                ' Col is set to fixed numbers here and at column 10 rather than incremented, so
                ' the later positions do not shift if fields are added or removed before this
                ' point.
                Col = 9
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DescrizioneFunzione").Value

                Col = 10
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Città").Value
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DataStart").Value
                ' Clamps the start date to the first day of AnnoPrev: a contract starting before
                ' that year is written as 01/01 followed by AnnoPrev, so only the part inside the
                ' year shows. CDate on a Null field raises an error, which L1 reports before
                ' execution continues.
                If CDate(rrcd1.Fields("DataStart").Value) < CDate("01/01/" & AnnoPrev) Then
                    MyXl.Application.Cells(Rig, Col).Value = "01/01/" & AnnoPrev
                End If

                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DataFine").Value
                ' Same clamp at the other end: an end date after 31 December of AnnoPrev is
                ' written as 31/12 plus the year. A contract running from the year before to the
                ' year after therefore shows exactly the bounds of AnnoPrev in columns 11 and 12.
                If CDate(rrcd1.Fields("DataFine").Value) > CDate("31/12/" & AnnoPrev) Then
                    MyXl.Application.Cells(Rig, Col).Value = "31/12/" & AnnoPrev
                End If

                Col = Col + 1
                ' Column 13 takes the net amount as stored; the currency description goes next to
                ' it in column 14.
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("ImportoNetto").Value


                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("descrizione").Value

                Col = Col + 1
                ' Mese1 lands in column 15 (O). Each later month adds two to Col, so Mese2 is in
                ' 17, Mese3 in 19 and Mese12 in 15 + 11 × 2 = 37 (AK); the even columns 16 to 36
                ' between them are never written here.
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese1").Value

                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese2").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese3").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese4").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese5").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese6").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese7").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese8").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese9").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese10").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese11").Value
                Col = Col + 1
                Col = Col + 1
                MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese12").Value
                rrcd1.MoveNext()
            Loop
            ' After the loop the recordset goes to Close_rrcd, then GoTo L0 jumps straight to the
            ' forecast query.
            Close_rrcd()
            GoTo L0
        End If
        ' Fallback used only when AnnoPrev had no staff rows. It uses the same query and column
        ' layout, but for the year AnnoPrev - 1, with the date clamps set to that year's bounds.
        sql = "SELECT     "
        sql = sql & vbCrLf & " contatti.Badge, "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " conti.ContoReport,"
        sql = sql & vbCrLf & " conti.NomeConto, "
        sql = sql & vbCrLf & " elencosedi.Città, "
        sql = sql & vbCrLf & " Personale.Datastart, "
        sql = sql & vbCrLf & " Personale.DataFine, "
        sql = sql & vbCrLf & " valute.Descrizione, "
        sql = sql & vbCrLf & " Personale.DurataContratto, "
        sql = sql & vbCrLf & " Personale.Giorni, "
        sql = sql & vbCrLf & " Personale.ImportoNetto, "
        sql = sql & vbCrLf & " Personale.Anno,"
        sql = sql & vbCrLf & " Personale.Importo,"
        sql = sql & vbCrLf & "  Personale.Mese1,"
        sql = sql & vbCrLf & "  Personale.Mese2,"
        sql = sql & vbCrLf & "  Personale.Mese3,"
        sql = sql & vbCrLf & "  Personale.Mese4,"
        sql = sql & vbCrLf & "  Personale.Mese5,"
        sql = sql & vbCrLf & "  Personale.Mese6,"
        sql = sql & vbCrLf & "  Personale.Mese7,"
        sql = sql & vbCrLf & "  Personale.Mese8,"
        sql = sql & vbCrLf & "  Personale.Mese9,"
        sql = sql & vbCrLf & "  Personale.Mese10,"
        sql = sql & vbCrLf & "  Personale.Mese11,"
        sql = sql & vbCrLf & "  Personale.Mese12,"
        sql = sql & vbCrLf & " Personale.tasso, descrizionefunzione"
        sql = sql & vbCrLf & " FROM         Personale "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "                       contatti ON Personale.idContatto = contatti.IdContatto "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "                       conti ON Personale.idConto = conti.IdConto "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "                       elencosedi ON Personale.idsede = elencosedi.IdSede "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "                      valute ON Personale.idValuta = valute.Id"
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & "                       funzione ON Personale.IdFunzione = funzione.IdFunzione"
        sql = sql & vbCrLf & "  where     personale.Idprogetto= 101"

        If IsNt(AnnoPrev) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            ' With AnnoPrev equal to N, the condition reads personale.anno = N-1, written as a
            ' plain number.
            sql = sql & vbCrLf & "  personale.anno =" & CInt(AnnoPrev - 1)
        End If

        If IsNt(C_Sede) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & "    ( "

            sql = sql & vbCrLf & "       personale.IdSede = " & C_Sede

            sql = sql & vbCrLf & "    )"
        End If
        If IsNt(C_Progetto) = False Then
            sql = sql & vbCrLf & "  and exists (SELECT     IdProgetto FROM   ProgettiDettaglioRecuperi"
            sql = sql & vbCrLf & "  where"
            sql = sql & vbCrLf & "  ProgettiDettaglioRecuperi.Idprogetto=" & C_Progetto
            sql = sql & vbCrLf & "  and "
            sql = sql & vbCrLf & "  ProgettiDettaglioRecuperi.Idcontatto=personale.idcontatto"
            sql = sql & vbCrLf & " )"
        End If
        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & " contatti.Badge, "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " conti.ContoReport,"
        sql = sql & vbCrLf & " conti.NomeConto, "
        sql = sql & vbCrLf & " elencosedi.Città, "
        sql = sql & vbCrLf & "Personale.Datastart "
        ' There is no EOF check here: an empty result leaves the loop body unexecuted and Rig at
        ' 6.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Rows again start at 7, the same place the current-year rows would have started.
        Rig = 6
        rrD = 0
        ' Same per-row layout as the current-year loop above, so both paths produce identical
        ' columns.
        Do While Not rrcd1.EOF
            On Error GoTo L1
            i = 0
            Col = 0
            Rig = Rig + 1
            Col = Col + 1  'ContoReport
            MyXl.Application.Cells(Rig, Col).Select()
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("ContoReport").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("nomeconto").Value
            Col = Col + 1 'Badge
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Badge").Value
            Col = Col + 1 'Contatto
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("nomesocietà").Value
            Col = Col + 1 'Tipo
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DescrizioneFunzione").Value

            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("descrizione").Value
            Col = 9
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DescrizioneFunzione").Value
            Col = 10
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Città").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DataStart").Value
            ' The clamps use AnnoPrev - 1, so dates are cut to the previous year: a start earlier
            ' than 1 January of that year becomes 01/01 of it, and an end later than 31 December
            ' becomes 31/12 of it.
            If CDate(rrcd1.Fields("DataStart").Value) < CDate("01/01/" & CInt(AnnoPrev - 1)) Then
                MyXl.Application.Cells(Rig, Col).Value = "01/01/" & CInt(AnnoPrev - 1)
            End If
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DataFine").Value
            If CDate(rrcd1.Fields("DataFine").Value) > CDate("31/12/" & CInt(AnnoPrev - 1)) Then
                MyXl.Application.Cells(Rig, Col).Value = "31/12/" & CInt(AnnoPrev - 1)
            End If
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("ImportoNetto").Value


            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("descrizione").Value

            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese1").Value

            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese2").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese3").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese4").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese5").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese6").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese7").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese8").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese9").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese10").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese11").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese12").Value

            rrcd1.MoveNext()
        Loop
        ' After this close, execution reaches L0 just as on the GoTo path, so the forecast block
        ' runs in both cases.
        Close_rrcd()
        'costi del Previsionale Anno (Quote di struttura)
L0:

        ' Forecast rows come from PrevisionaleAnno; this select has no badge, contact or function
        ' columns, so those cells stay blank on forecast rows.
        sql = "SELECT  "
        sql = sql & vbCrLf & " PrevisionaleAnno.ANNO,"
        sql = sql & vbCrLf & " conti.ContoReport, "
        sql = sql & vbCrLf & " conti.NomeConto, "
        sql = sql & vbCrLf & " valute.Descrizione,"
        sql = sql & vbCrLf & " PrevisionaleAnno.Tasso, "
        sql = sql & vbCrLf & " PrevisionaleAnno.Mese1 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese2 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese3 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese4 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese5 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese6 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese7 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese8 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese9 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese10 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese11 "
        sql = sql & vbCrLf & " , PrevisionaleAnno.Mese12, "
        sql = sql & vbCrLf & " PrevisionaleAnno.IdRisorsa, "
        sql = sql & vbCrLf & " PrevisionaleAnno.IdProposta,"
        sql = sql & vbCrLf & " elencosedi.Città"
        ' The joins are nested: conti joins PrevisionaleAnno and valute, and the trailing ON links
        ' that whole group to elencosedi through idsedecompetenza. A row therefore needs a
        ' matching account, currency and seat of competence to appear.
        sql = sql & vbCrLf & " FROM     elencosedi"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "            conti "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "            PrevisionaleAnno ON conti.IdConto = PrevisionaleAnno.IdConto "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "            valute ON PrevisionaleAnno.IdValuta = valute.Id ON elencosedi.IdSede = PrevisionaleAnno.idsedecompetenza"
        ' The base condition already holds "where", so each optional filter below is appended with
        ' "and".
        sql = sql & vbCrLf & " where   (PrevisionaleAnno.IdProposta = 101)"

        If IsNt(AnnoPrev) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & " PrevisionaleAnno.anno = " & AnnoPrev
        End If
        ' The project filter narrows IdProposta to C_Progetto; it is appended with "and" directly,
        ' relying on the where clause already present.
        If IsNt(C_Progetto) = False Then

            sql = sql & vbCrLf & "  and (PrevisionaleAnno.IdProposta=" & C_Progetto
            sql = sql & vbCrLf & " )"
        End If
        ' The seat filter here tests idsedecompetenza, the seat the forecast row is assigned to,
        ' against C_Sede.
        If IsNt(C_Sede) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & "    ( "

            sql = sql & vbCrLf & "     PrevisionaleAnno.idsedecompetenza= " & C_Sede

            sql = sql & vbCrLf & "    )"
        End If

        ' The IdRisorsa = 1 condition is added on every run; since "where" is already in the text,
        ' it always goes in with "and".
        Select Case InStr(1, sql, "where")
            Case 0
                sql = sql & vbCrLf & " where "
            Case Else
                sql = sql & vbCrLf & " and "
        End Select
        sql = sql & vbCrLf & " ( PrevisionaleAnno.IdRisorsa = 1) "

        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & " conti.ContoReport,"
        sql = sql & vbCrLf & " conti.NomeConto, "
        sql = sql & vbCrLf & " elencosedi.Città"
        On Error GoTo L1
        ' rrcd1 is free here because both staff paths have passed it to Close_rrcd before reaching
        ' L0.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Writing continues below the staff rows already written on the same sheet.
        If Rig < 6 Then Rig = 6
        rrD = 0
        ' Each forecast row writes column 1 account code, 2 account name, 6 currency, 10 seat city
        ' and 14 currency again, then the months from column 15 in odd columns up to 37.
        Do While Not rrcd1.EOF
            i = 0
            Col = 0
            ' Rig carries on from the last staff row: if that was row 20, the first forecast row
            ' is 21.
            Rig = Rig + 1
            Col = Col + 1  'ContoReport
            MyXl.Application.Cells(Rig, Col).Select()
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("ContoReport").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("nomeconto").Value
            ' Four increments move Col from 2 to 6, skipping the badge, company and function
            ' columns.
            Col = Col + 1
            Col = Col + 1
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("descrizione").Value
            ' Column 10 holds the seat city; columns 11 to 13, which hold dates and net amount on
            ' staff rows, stay empty for forecast rows.
            Col = 10
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Città").Value
            Col = 14
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("descrizione").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese1").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese2").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese3").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese4").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese5").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese6").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese7").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese8").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese9").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese10").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese11").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese12").Value

            rrcd1.MoveNext()
        Loop
        Close_rrcd()

        ' The lookup lists go to fixed cells from row 8 in columns 42, 43 and 44, outside the
        ' bordered block; the anchor address is built from Lettera(Col) followed by the row
        ' number.
        With rrcd1
            .Open("select Città from elencosedi order by città", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Rig = 8
            Col = 42
            Stringa = Lettera(Col)
            Stringa = Stringa & Rig
            MyXl.Application.Range(Stringa).Activate()
            ' CopyFromRecordset writes every record from the anchor cell downward, one row per
            ' city in name order.
            MyXl.Application.Range(Stringa).CopyFromRecordset(rrcd1)
            .Close()
        End With

        With rrcd1
            ' Currency descriptions, in name order, are pasted from row 8 of column 43.
            .Open("select Descrizione from valute order by descrizione", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Rig = 8
            Col = 43
            Stringa = Lettera(Col)
            Stringa = Stringa & Rig
            MyXl.Application.Range(Stringa).Activate()
            MyXl.Application.Range(Stringa).CopyFromRecordset(rrcd1)
            .Close()
        End With


        With rrcd1
            ' Only projects whose chiuso is not 1 are listed; in SQL a Null chiuso also fails this
            ' test, because NOT (Null = 1) is not true.
            .Open("select titolobreve from progetti where not chiuso = 1 order by titolobreve", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Rig = 8
            Col = 44
            Stringa = Lettera(Col)
            Stringa = Stringa & Rig
            MyXl.Application.Range(Stringa).Activate()
            MyXl.Application.Range(Stringa).CopyFromRecordset(rrcd1)
            .Close()
        End With

        ' Column 41 (AO) gets a fixed list of four labels in rows 8 to 11, beside the three
        ' database lists.
        Rig = 8
        Col = 41
        MyXl.Application.Cells(Rig, Col).Select()
        MyXl.Application.Cells(Rig, Col).Value = "Cash"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Partner o Altri"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Forfait"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Recuperi"

        ' Ends with A1 selected on this sheet before moving to the next one.
        Rig = 1
        Col = 1
        MyXl.Application.Cells(Rig, Col).Select()

        ' Second sheet: the same grid formatting over A7:AD500, followed by the recovery rows.
        FocusSheet("RecuperiCaricati")
        MyXl.Application.Cells.Select()
        xlSheet.Range("A7:AD500").Select()
        ' Same border steps as for the first sheet, applied to the same block on RecuperiCaricati.
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.Constants.xlNone            'senza righe
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.Constants.xlNone            'senza righe
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)                        'riga sulla sinistra
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)                        'riga sopra
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)                        'riga sotto
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With

        ' Recovery entries come from ProgettiDettaglioRecuperi. valute and conti are each joined
        ' twice under aliases, VOng and V_1 for the two currencies and Cong and C for the two
        ' accounts, so the loop reads those columns by alias.
        sql = "SELECT     "
        sql = sql & vbCrLf & " Cong.ContoReport, "
        sql = sql & vbCrLf & " Cong.NomeConto, "
        sql = sql & vbCrLf & " contatti.Badge, "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " progetti.TitoloBreve, "
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.Descrizione, "
        sql = sql & vbCrLf & " elencosedi.Città, "
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese1,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese2,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese3,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese4,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese5,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese6,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese7,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese8,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese9,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese10,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese11,"
        sql = sql & vbCrLf & "  ProgettiDettagliorecuperi.Mese12,"
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.dataInizio, "
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.dataFine, "
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.ValMensile, "
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.EuroMensile, "
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.Valore, "
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.Euro,"
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.Anno,"
        sql = sql & vbCrLf & " VOng.Descrizione AS VOng, "
        sql = sql & vbCrLf & " V_1.Descrizione AS VProg, "
        sql = sql & vbCrLf & " C.ContoReport AS CRProg, "
        sql = sql & vbCrLf & " C.NomeConto AS NomeContoProg,"
        sql = sql & vbCrLf & " ProgettiDettaglioRecuperi.IdProgetto"
        ' Every join is a left join, so each ProgettiDettaglioRecuperi row matching the filters
        ' appears even without a matching account, contact, seat, project or currency; missing
        ' lookups arrive as Null.
        sql = sql & vbCrLf & " FROM          ProgettiDettaglioRecuperi "
        sql = sql & vbCrLf & " Left JOIN     valute AS VOng ON  ProgettiDettaglioRecuperi.IdValutaOrigine = VOng.Id "
        sql = sql & vbCrLf & " Left JOIN"
        sql = sql & vbCrLf & "                        valute AS V_1 ON  ProgettiDettaglioRecuperi.IdValuta = V_1.Id "
        sql = sql & vbCrLf & " Left JOIN"
        sql = sql & vbCrLf & "                        conti AS Cong ON  ProgettiDettaglioRecuperi.IdContoOng = Cong.IdConto "
        sql = sql & vbCrLf & " Left JOIN"
        sql = sql & vbCrLf & "                        conti AS C ON  ProgettiDettaglioRecuperi.IdContoProgetto = C.IdConto"
        sql = sql & vbCrLf & " LEFT OUTER JOIN"
        sql = sql & vbCrLf & "                        contatti ON  ProgettiDettaglioRecuperi.idContatto =  contatti.IdContatto "
        sql = sql & vbCrLf & " Left JOIN"
        sql = sql & vbCrLf & "                        elencosedi ON  ProgettiDettaglioRecuperi.IdSede =  elencosedi.IdSede "
        sql = sql & vbCrLf & " Left JOIN"
        sql = sql & vbCrLf & "                        progetti ON  ProgettiDettaglioRecuperi.IdProgetto =  progetti.ID"

        ' The base text has no "where", so the first filter that applies adds it and any later one
        ' adds "and". With year N and seat S both set, the tail reads "where
        ' ProgettiDettaglioRecuperi.Anno= N and ( ... IdSede = S )". C_Progetto is not used in
        ' this query.
        If IsNt(AnnoPrev) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & "  ProgettiDettaglioRecuperi.Anno= " & AnnoPrev
        End If
        If IsNt(C_Sede) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & "    ( "
            sql = sql & vbCrLf & "       ProgettiDettaglioRecuperi.IdSede = " & C_Sede
            sql = sql & vbCrLf & "    )"
        End If
        ' Rows are grouped first by the Cong account, then by contact, city, project title, C
        ' account and the two currencies.
        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & " Cong.ContoReport, "
        sql = sql & vbCrLf & " Cong.NomeConto, "
        sql = sql & vbCrLf & " contatti.Badge, "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " elencosedi.Città, "
        sql = sql & vbCrLf & " progetti.TitoloBreve, "
        sql = sql & vbCrLf & " C.ContoReport, "
        sql = sql & vbCrLf & " C.NomeConto ,"
        sql = sql & vbCrLf & " VOng.Descrizione, "
        sql = sql & vbCrLf & " V_1.Descrizione "
        On Error GoTo L1
        ' rrcd1 is free here because the forecast block and the three list queries have all closed
        ' it.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        'righe e colonne di partenza
        Rig = 6
        rrD = 0
        ' Column map for each recovery row: 1 and 2 Cong account code and name, 3 badge, 4
        ' company, 6 VOng, 7 project title, 8 CRProg, 9 the row's own description, 10 city, 11
        ' start, 12 end, 14 VProg, and months from 15 in odd columns to 37; columns 5 and 13 stay
        ' empty.
        Do While Not rrcd1.EOF
            i = 0
            Col = 0
            Rig = Rig + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Select()
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("ContoReport").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("nomeconto").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Badge").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("nomesocietà").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("VOng").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("titolobreve").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("CRProg").Value
            Col = Col + 1
            ' "descrizione" resolves to ProgettiDettaglioRecuperi.Descrizione, since the two
            ' currency descriptions are renamed VOng and VProg in the select.
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("descrizione").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Città").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DataInizio").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("DataFine").Value
            Col = 14
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("VProg").Value
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese1").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese2").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese3").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("mese4").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese5").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese6").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese7").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese8").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese9").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese10").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese11").Value
            Col = Col + 1
            Col = Col + 1
            MyXl.Application.Cells(Rig, Col).Value = rrcd1.Fields("Mese12").Value

            rrcd1.MoveNext()
        Loop
        ' This close leaves rrcd1 ready for the three list queries that follow.
        Close_rrcd()
        ' From here on, errors no longer reach L1: any failing statement in the rest of the method
        ' is skipped without a message.
        On Error Resume Next


        ' Rig still holds the last recovery row, or 6 if none were written, so these four labels
        ' go down column 28 (AB) from that row: with the last row at 30, they fill AB30 to AB33.
        Col = 28
        MyXl.Application.Cells(Rig, Col).Select()
        MyXl.Application.Cells(Rig, Col).Value = "Cash"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Partner o Altri"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Forfait"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Recuperi"

        ' Same three lookup lists as on the first sheet, in columns 42 to 44 from row 8.
        With rrcd1
            .Open("select Città from elencosedi order by città", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Rig = 8
            Col = 42
            Stringa = Lettera(Col)
            Stringa = Stringa & Rig
            MyXl.Application.Range(Stringa).Activate()
            MyXl.Application.Range(Stringa).CopyFromRecordset(rrcd1)
            .Close()
        End With

        With rrcd1
            .Open("select descrizione from valute order by descrizione", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Rig = 8
            Col = 43
            Stringa = Lettera(Col)
            Stringa = Stringa & Rig
            MyXl.Application.Range(Stringa).Activate()
            MyXl.Application.Range(Stringa).CopyFromRecordset(rrcd1)
            .Close()
        End With

        With rrcd1
            .Open("select TitoloBreve from progetti where not chiuso = 1 order by titolobreve", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Rig = 8
            Col = 44
            Stringa = Lettera(Col)
            Stringa = Stringa & Rig
            MyXl.Application.Range(Stringa).Activate()
            MyXl.Application.Range(Stringa).CopyFromRecordset(rrcd1)
            .Close()
        End With

        ' The fixed labels are written again in column 41, rows 8 to 11, on this sheet.
        Rig = 8
        Col = 41
        MyXl.Application.Cells(Rig, Col).Select()
        MyXl.Application.Cells(Rig, Col).Value = "Cash"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Partner o Altri"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Forfait"
        Rig = Rig + 1
        MyXl.Application.Cells(Rig, Col).Value = "Recuperi"
        Rig = 1
        Col = 1
        MyXl.Application.Cells(Rig, Col).Select()
        ' Exit Sub keeps normal completion from running into the L1 handler.
        Exit Sub
L1:
        ' Shows the error text; Resume Next then continues at the statement after the one that
        ' failed, so a bad field or value leaves a cell unwritten rather than ending the export.
        MsgBox(Err.Description)
        Resume Next
    End Sub


End Module
