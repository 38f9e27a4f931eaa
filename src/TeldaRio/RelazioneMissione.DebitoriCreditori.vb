' Builds a Word report for the year typed in AnnoB from the database, ending with a
' debtors-and-creditors table. Button3_Click opens the template and walks the year's section rows
' in IdTipo order. For each row it writes the description and calls a section writer chosen by
' type. After the loop it always calls WDDatiTipo25, then saves and closes Word. All queries take
' the year through AnnoPerSql, and all output goes through GestisciWord at the end of the
' document. The methods share the form's sql string, the connection cn and the recordsets rrcd1
' and rrcd2, and each method opens and closes its own recordset.
Imports System.Data.OleDb
Imports Bilancio.M_BudgeT
Imports System.Math


Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns AnnoB's text into the year placed in every query here. Integer.TryParse accepts
    ''' surrounding spaces, so " 2023 " yields "2023", while text that does not parse leaves anno at
    ''' 0 and yields "0". Only the digits of an Integer, with a possible minus sign, reach the SQL
    ''' string.
    ''' </summary>
    Private Function AnnoPerSql() As String
        Dim anno As Integer
        Integer.TryParse(AnnoB.Text, anno)
        Return CStr(anno)
    End Function

    ''' <summary>
    ''' Appends a heading and a table with one row per contact and partitadoppia group, showing the
    ''' year's opening amount, increases, decreases and balance. It needs the document already open
    ''' in GestisciWord, and it leaves rrcd2 closed whether it ends normally or through Errore.
    ''' </summary>
    Private Sub WDDatiTipo25()
        On Error GoTo Errore

        'Debitori e Creditori fine esercizio
        GestisciWord.WdAddSpazio()
        GestisciWord.WdAddText("Debitori e Creditori fine esercizio ")
        GestisciWord.WDVaiAllaFine()
        GestisciWord.WdAddSpazio()

        ' The four correlated subqueries share the year filter. They differ in which amount they
        ' sum and in whether the row's transaction, identified by NumeroTransazione and idsede
        ' together, has or lacks a row in a given group.
        sql = "SELECT     Tipoanagrafica.TipoAnagrafe, Contatti.NomeSocietà as Nome, Contatti.Città as Città, Stati.DescStato as Stato"
        sql &= vbCrLf & " , (Select sum (EuroDepositi-EuroPrelievi) as Saldo from partitadoppia P"
        ' The subqueries match the outer row's group and contact, so each contact shows its own
        ' four amounts.
        sql &= vbCrLf & "      Where idgruppo=partitadoppia.idgruppo and P.idcontatto=Contatti.idcontatto "
        sql &= vbCrLf & "      and (year(P.datatransazione) =" & AnnoPerSql() & ")"
        ' Apertura counts only rows whose transaction also has a row in the group from
        ' Id_GruppoApertura; a 500 deposit and a 200 withdrawal in such transactions give 300.
        sql &= vbCrLf & "              and ( EXISTS"
        sql &= vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql &= vbCrLf & "                   WHERE"
        sql &= vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql &= vbCrLf & "                      and B.idsede =  P.idsede"
        sql &= vbCrLf & "                       and ("
        sql &= vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql &= vbCrLf & "                   )))  "
        sql &= vbCrLf & ")  as Apertura"

        ' Incrementi and Decrementi take the given year's rows whose transaction has no row in the
        ' opening group.
        sql &= vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
        sql &= vbCrLf & "      Where idgruppo=partitadoppia.idgruppo and P.idcontatto=Contatti.idcontatto "
        sql &= vbCrLf & "      and (year(P.datatransazione) =" & AnnoPerSql() & ")"
        sql &= vbCrLf & "              and NOT ( EXISTS"
        sql &= vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql &= vbCrLf & "                   WHERE"
        sql &= vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql &= vbCrLf & "                      and B.idsede =  P.idsede"
        sql &= vbCrLf & "                       and ("
        sql &= vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql &= vbCrLf & "                   )))  "
        sql &= vbCrLf & ")  as Incrementi"

        sql &= vbCrLf & " , (Select sum (EuroPrelievi) as Saldo from partitadoppia P"
        sql &= vbCrLf & "      Where idgruppo=partitadoppia.idgruppo and P.idcontatto=Contatti.idcontatto "
        sql &= vbCrLf & "      and (year(P.datatransazione) =" & AnnoPerSql() & ")"
        sql &= vbCrLf & "              and NOT ( EXISTS"
        sql &= vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql &= vbCrLf & "                   WHERE"
        sql &= vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql &= vbCrLf & "                      and B.idsede =  P.idsede"
        sql &= vbCrLf & "                       and ("
        sql &= vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql &= vbCrLf & "                   )))  "
        sql &= vbCrLf & ")  as Decrementi"

        ' Saldo uses a different test: deposits minus withdrawals of the year's rows whose
        ' transaction has no row in the group from Id_GruppoChiusuraP, so opening transactions
        ' count here too. With opening 300, increments 100 and decrements 40, and no closing rows,
        ' Saldo is 360.
        sql &= vbCrLf & " , (Select sum (Eurodepositi-EuroPrelievi) as Saldo from partitadoppia P"
        sql &= vbCrLf & "      Where idgruppo=partitadoppia.idgruppo and P.idcontatto=Contatti.idcontatto "
        sql &= vbCrLf & "      and (year(P.datatransazione) =" & AnnoPerSql() & ")"
        sql &= vbCrLf & "              and NOT ( EXISTS"
        sql &= vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql &= vbCrLf & "                   WHERE"
        sql &= vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql &= vbCrLf & "                      and B.idsede =  P.idsede"
        sql &= vbCrLf & "                       and ("
        sql &= vbCrLf & "                          b.idGruppo = " & Id_GruppoChiusuraP()
        sql &= vbCrLf & "                   )))  "
        sql &= vbCrLf & ")  as Saldo"
        sql &= vbCrLf & " , partitadoppia.IDGruppi"
        sql &= vbCrLf & " , partitadoppia.IDGruppo"
        ' The inner joins keep only contacts that have a Tipoanagrafica and at least one
        ' partitadoppia row. The left join keeps contacts without a state, whose Stato comes back
        ' null. Only types with IdGruppo above 0 are listed.
        sql &= vbCrLf & "FROM         Tipoanagrafica INNER JOIN"
        sql &= vbCrLf & "                      Contatti ON Tipoanagrafica.IdTipoAnagrafica = Contatti.IdTipoAnagrafica "
        sql &= vbCrLf & "                   LEFT JOIN   Stati ON Contatti.IdStato = Stati.IdStato"
        sql &= vbCrLf & "                   INNER JOIN    partitadoppia ON Contatti.idcontatto = partitadoppia.idcontatto"
        sql &= vbCrLf & "WHERE     (Tipoanagrafica.IdGruppo > 0)"
        ' Grouping on Contatti.idcontatto, which is not selected, keeps two contacts with the same
        ' name, city and state on separate rows. Ordering by IDGruppi first keeps each group's
        ' rows together.
        sql &= vbCrLf & "GROUP BY Tipoanagrafica.TipoAnagrafe, Contatti.NomeSocietà, Contatti.Città, Stati.DescStato, Contatti.idcontatto"
        sql &= vbCrLf & " , partitadoppia.IDGruppi"
        sql &= vbCrLf & " , partitadoppia.IDGruppo"
        sql &= vbCrLf & "ORDER BY partitadoppia.IDGruppi,Tipoanagrafica.TipoAnagrafe, Contatti.NomeSocietà, Contatti.Città, Stati.DescStato"

        SalvaInTxtComando(sql)
        ' The keyset cursor lets the recordset move backward, which MoveLast, RecordCount and
        ' MoveFirst below rely on.
        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' If Open leaves the recordset closed, the section stops after its heading, with no table.
        If rrcd2.State = ADODB.ObjectStateEnum.adStateClosed Then Exit Sub

        Dim ripetizioni As Integer

        ' ripetizioni is the header row plus one row per record, so five records give 6 table
        ' rows; with no records it keeps its initial 0.
        If Not rrcd2.EOF Then
            rrcd2.MoveLast()
            ripetizioni = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If

        GestisciWord.WDVaiAllaFine()

        GestisciWord.WdAddSpazio()

        ' A count flagged by IsNothing.IsNt becomes 1, so the table still has its header row.
        If IsNothing.IsNt(ripetizioni) Then
            ripetizioni = 1
        End If

        ' NCol must match the eight cells filled in each row below.
        NCol = 8
        Dim MyWord As Microsoft.Office.Interop.Word.Application = GestisciWord.MyWord
        MyWord.Selection.HomeKey(5)
        ' The table is inserted at the selection after HomeKey has moved it, and
        ' Selection.Tables(1) then returns the new table.
        MyWord.ActiveDocument.Tables.Add(MyWord.Selection.Range, ripetizioni, NCol, 1, 1)
        Dim MyTable As Microsoft.Office.Interop.Word.Table = MyWord.Selection.Tables(1)
        MyTable.ApplyStyleHeadingRows = True
        MyTable.ApplyStyleLastRow = False
        MyTable.ApplyStyleFirstColumn = True
        MyTable.ApplyStyleLastColumn = False
        MyTable.ApplyStyleRowBands = True
        MyTable.ApplyStyleColumnBands = False

        Dim y As Integer
        ' y is the table row being written: 1 is the header and data starts at 2. Since the table
        ' has RecordCount + 1 rows, the last record fills the last row.
        y = 1

        MyTable.Cell(y, 1).Range.Text = "Gruppo"
        MyTable.Cell(y, 2).Range.Text = "Nome"
        MyTable.Cell(y, 3).Range.Text = "Città "
        MyTable.Cell(y, 4).Range.Text = "Stato"
        MyTable.Cell(y, 5).Range.Text = "Apertura"
        MyTable.Cell(y, 6).Range.Text = "Incrementi"
        MyTable.Cell(y, 7).Range.Text = "Decrementi"
        MyTable.Cell(y, 8).Range.Text = "Saldo"
        y = y + 1

        Dim NomeConto As String
        Dim Nome As String
        Dim Città As String
        Dim Stato As String
        Dim Apertura As String
        Dim Incrementi As String
        Dim Decrementi As String
        Dim saldo As String

        While Not rrcd2.EOF

            ' The Gruppo column shows TipoAnagrafe; IDGruppi and IDGruppo serve only for grouping
            ' and order.
            NomeConto = rrcd2.Fields("TipoAnagrafe").Value
            Nome = rrcd2.Fields("Nome").Value
            ' A contact with no city or no state gets an empty cell.
            Città = If(IsDBNull(rrcd2.Fields("Città").Value), "", rrcd2.Fields("Città").Value)

            Stato = If(IsDBNull(rrcd2.Fields("Stato").Value), "", rrcd2.Fields("Stato").Value)

            ' A null sum, from a subquery that matched no rows, prints as zero. FormatNumber
            ' follows the regional settings with two decimals, so 1234.5 becomes 1,234.50 under
            ' English settings.
            If Not IsDBNull(rrcd2.Fields("Apertura").Value) Then
                Apertura = FormatNumber(rrcd2.Fields("Apertura").Value, 2)
            Else
                Apertura = FormatNumber(0, 2)
            End If

            If Not IsDBNull(rrcd2.Fields("Incrementi").Value) Then
                Incrementi = FormatNumber(rrcd2.Fields("Incrementi").Value, 2)
            Else
                Incrementi = FormatNumber(0, 2)
            End If

            If Not IsDBNull(rrcd2.Fields("Decrementi").Value) Then
                Decrementi = FormatNumber(rrcd2.Fields("Decrementi").Value, 2)
            Else
                Decrementi = FormatNumber(0, 2)
            End If

            If Not IsDBNull(rrcd2.Fields("Saldo").Value) Then
                saldo = FormatNumber(rrcd2.Fields("Saldo").Value, 2)
            Else
                saldo = FormatNumber(0, 2)
            End If

            MyTable.Cell(y, 1).Range.Text = NomeConto
            MyTable.Cell(y, 2).Range.Text = Nome
            MyTable.Cell(y, 3).Range.Text = Città
            MyTable.Cell(y, 4).Range.Text = Stato
            MyTable.Cell(y, 5).Range.Text = Apertura
            MyTable.Cell(y, 6).Range.Text = Incrementi
            MyTable.Cell(y, 7).Range.Text = Decrementi
            MyTable.Cell(y, 8).Range.Text = saldo

            rrcd2.MoveNext()
            y = y + 1
        End While

        ' Clearing this local MyWord leaves the form's MyWord, used by the button handlers,
        ' untouched.
        MyTable = Nothing
        MyWord = Nothing

        rrcd2.Close()

        ' The cursor moves past the table so that later text follows it.
        GestisciWord.WDVaiAllaFine()
        GestisciWord.WdAddSpazio()

        Exit Sub
' Any error shows its message, closes the recordset and ends the section there, so a failed loop
' test can't resume inside the loop.
Errore:
        MsgBox(Err.Description)
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Shows the Word window, but only after Button3_Click has set W_aperto; MyWord here is the
    ''' form's member, not the local one in WDDatiTipo25.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        If Not W_aperto Then Exit Sub

        MyWord.Visible = True
    End Sub


    ''' <summary>
    ''' Uses TextBox1.Text as a marker. It writes the marker as paragraphs and text at several
    ''' places and saves, then searches for it, deletes it and replaces it with an empty string.
    ''' Finally it adds "&lt;Incasso&gt;" and saves as "Indirizzi". Does nothing until W_aperto is
    ''' set.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        If Not W_aperto Then Exit Sub

        Dim Percorso As String = ""
        GestisciWord.WdAddParagraf(TextBox1.Text)
        GestisciWord.WdAddParagrafBeginning(TextBox1.Text)
        GestisciWord.WdAddSpazio()
        GestisciWord.WdAddParagrafEnd(TextBox1.Text)
        GestisciWord.WdAddSpazio()
        GestisciWord.WdAddSpazio()
        GestisciWord.WdAddSpazio()

        GestisciWord.WDVaiAllaFine()
        GestisciWord.WDVaiAllInizio()
        GestisciWord.WDScendi()
        GestisciWord.WDSali()

        GestisciWord.WdAddText(TextBox1.Text)

        ' Salvataggio runs before the marker is searched for or removed, so that save still holds
        ' every copy of it.
        Salvataggio()

        Percorso = TextBox1.Text

        GestisciWord.WDFindText(Percorso)

        MyWord.Visible = True

        Percorso = "Indirizzo"
        GestisciWord.WdMoveToBookmark(Percorso)

        Percorso = TextBox1.Text
        GestisciWord.WDFindDeleteText(Percorso)

        Percorso = TextBox1.Text
        GestisciWord.WDFindReplaceText(Percorso, "")
        Percorso = "<Incasso>"
        GestisciWord.WdAddParagraf(Percorso)

        ' NomeFile is the form's shared file name, also set by Button3_Click, so this replaces
        ' whatever path was stored there.
        NomeFile = "Indirizzi"

        GestisciWord.SalvaDoc(NomeFile)

    End Sub

    ''' <summary>
    ''' Builds the whole report in one pass. It opens the template, writes each section listed for
    ''' the year, always appends the debtors table, then saves and closes Word.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click


        NomeFile = NomeFolderTemp & "\RelazioneMissione.docx"
        GestisciWord.GetWord(NomeFile)
        GestisciWord.WDVaiAllInizio()
        W_aperto = True

        ' The handler is set only after the template is opened, so a failure in GetWord or
        ' WDVaiAllInizio is not caught by Errore.
        On Error GoTo Errore

        sql = "SELECT "
        sql &= vbCrLf & "IdNum"
        sql &= vbCrLf & ",Anno"
        sql &= vbCrLf & ",IdTipo"
        sql &= vbCrLf & ", Descrizione"
        sql &= vbCrLf & ", Fatto"
        sql &= vbCrLf & " FROM "
        sql &= vbCrLf & " BilancioRelazioneDiMissioneAnni AS T  "
        sql &= vbCrLf & " WHERE "
        sql &= vbCrLf & " Anno = " & AnnoPerSql()
        sql &= vbCrLf & " order by IdTipo"
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' If the section query does not open, the handler ends with Word still open and nothing
        ' saved.
        If rrcd1.State = ADODB.ObjectStateEnum.adStateClosed Then Exit Sub

        GestisciWord.WDVaiAllaFine()

        Dim IdTipo As Integer

        While Not rrcd1.EOF
            GestisciWord.WdAddSpazio()

            ' TextBox1 carries each Descrizione into the document and is cleared after the last
            ' section.
            TextBox1.Text = rrcd1.Fields("Descrizione").Value

            GestisciWord.WdAddText(TextBox1.Text)

            IdTipo = rrcd1.Fields("IdTipo").Value

            ' Rows arrive in IdTipo order, so sections appear in that order. Values without a
            ' Case, such as 1 to 3 or 25, get their description only.
            Select Case IdTipo

                Case 4
                    WDDatiTipo4()
                Case 5
                    WDDatiTipo5()
                Case 6
                    WDDatiTipo6()
                Case 7
                    WDDatiTipo7()

                Case 8
                    WDDatiTipo8()
                Case 9
                    WDDatiTipo9()
                Case 10
                    WDDatiTipo10()
                Case 11
                    WDDatiTipo11()
                Case 12
                    WDDatiTipo12()
                Case 22
                    WDDatiTipo22()
                Case 24
                    WDDatiTipo24()
            End Select

            GestisciWord.WdAddSpazio()
            GestisciWord.WDVaiAllaFine()
            GestisciWord.WdAddSpazio()
            GestisciWord.WdAddSpazio()
            GestisciWord.WdAddSpazio()
            GestisciWord.WDVaiAllaFine()
            rrcd1.MoveNext()

        End While
        rrcd1.Close()

        ' Runs once after rrcd1 is closed, so the debtors table always comes last, even when the
        ' year has no section rows.
        WDDatiTipo25()
        TextBox1.Text = ""

        If Not W_aperto Then Exit Sub

        ' The file name takes AnnoB.Text as typed, while the queries use the parsed value, so "
        ' 2023" names the file with the space but selects 2023.
        NomeFile = "RelazioneMissione_" & AnnoB.Text

        GestisciWord.SalvaDoc(NomeFile)

        GestisciWord.CloseWord()
        Exit Sub
' On an error the message is shown and rrcd1 closed. The document is neither saved nor closed, and
' W_aperto stays set.
Errore:
        MsgBox(Err.Description)
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd1.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Calls the loader matching C_Tipo: each value from 1 to 6 has its own CaricaDatiTipo method,
    ''' and any other value does nothing. A DBNull C_Tipo ends the handler first.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click


        If IsDBNull(C_Tipo) Then
            Exit Sub
        End If

        If C_Tipo = 1 Then

            CaricaDatiTipo1()
        End If

        If C_Tipo = 2 Then

            CaricaDatiTipo2()
        End If

        If C_Tipo = 3 Then

            CaricaDatiTipo3()
        End If

        If C_Tipo = 4 Then

            CaricaDatiTipo4()
        End If

        If C_Tipo = 5 Then

            CaricaDatiTipo5()
        End If

        If C_Tipo = 6 Then

            CaricaDatiTipo6()
        End If


    End Sub


End Class
