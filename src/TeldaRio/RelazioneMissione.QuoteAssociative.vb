' Builds sections of a mission report for the selected report type, where each CaricaDatiTipoN
' acts only when C_Tipo equals N. Type 2 appends a member list read through the rrcd0 recordset on
' cn to TextBox1. Types 2 and 4 then build a SQL Server query in the shared sql field and pass it
' to RidimensionaTab. Both queries take the year from AnnoB. They split each group's ledger
' movements for that year into opening-entry transactions and ordinary ones, using
' Funzioni_leggi_conto_fornitori.Id_GruppoApertura as the opening group id.
Imports ADODB

Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends the members heading and one address block per member to TextBox1, then prepares the
    ''' membership-fee variations query.
    ''' </summary>
    Private Sub CaricaDatiTipo2()
        If C_Tipo <> 2 Then Exit Sub


        ' Any failing statement shows its message at L1 and execution resumes at the following
        ' statement, so one bad field does not stop the rest of the report.
        On Error GoTo L1

        Dim Sezione As Double

        ' Three line breaks separate this section from whatever TextBox1 already holds.
        Me.TextBox1.Text = Me.TextBox1.Text & vbCrLf & vbCrLf & vbCrLf

        'TitoloSezione
        Me.TextBox1.Text = Me.TextBox1.Text & "Soci " & vbCrLf & vbCrLf

        ' Only contacts whose idTipoAnagrafica is 10 are listed, in the order the server returns
        ' them; rrcd0 is closed again at the end of the loop, before the query is built.
        rrcd0.Open("Select * from contatti where idTipoAnagrafica =10", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Do
            If rrcd0.EOF Then Exit Do
            Me.TextBox1.Text = Me.TextBox1.Text & rrcd0.Fields("NomeSociet" & ChrW(224)).Value & vbCrLf
            Me.TextBox1.Text = Me.TextBox1.Text & rrcd0.Fields("Indirizzo").Value & vbCrLf
            ' A null IdStato becomes 0 so the lookup below always receives a numeric key.
            If IsDBNull(rrcd0.Fields("IdStato").Value) Then Sezione = 0 Else Sezione = rrcd0.Fields("IdStato").Value
            ' Writes postcode, city and province, then the Descstato looked up in Stati for that
            ' IdStato, followed by a blank line between members.
            Me.TextBox1.Text = Me.TextBox1.Text & rrcd0.Fields("CAP").Value _
            & " " & rrcd0.Fields("Città").Value & " " & rrcd0.Fields("StatoOProvincia").Value & " - " & CaricaValore("Stati", "Descstato", "IdStato", Sezione) & vbCrLf & vbCrLf
            rrcd0.MoveNext()
        Loop

        rrcd0.Close()

        'TitoloSezione
        Me.TextBox1.Text = Me.TextBox1.Text & "Quote associative - Variazioni " & vbCrLf & vbCrLf

        ' One row per ledger group and description in the ETS balance lines with IdGruppi 'A' and
        ' IdQuadro 1; Apertura is fixed at 0 for this report.
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & "A.Mastro"
        sql = sql & vbCrLf & ", GC.BudgetItem"
        sql = sql & vbCrLf & ", GC.Dettagli"
        sql = sql & vbCrLf & ", partitadoppia.Description"
        sql = sql & vbCrLf & ", 0 As Apertura"
        ' Sums EuroPrelievi over the group's rows in the year, skipping any transaction (same
        ' NumeroTransazione and idsede) that also has a row in the opening group; with no such
        ' rows SQL SUM gives NULL, not 0.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        ' Val turns non-numeric text into 0 (Val("abc") is 0), so an unreadable year matches no
        ' transactions.
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        sql = sql & vbCrLf & "                   ))) " & " "
        sql = sql & vbCrLf & ")  as Incrementi"
        ' Same exclusion as Incrementi, but totals EuroDepositi.
        sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        sql = sql & vbCrLf & "                   ))) " & " "
        sql = sql & vbCrLf & ")  as Decrementi"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        ' IdQuadro appears in GROUP BY, so the HAVING clause below acts as a plain row filter.
        sql = sql & vbCrLf & " WHERE     (A.IdGruppi = N'A')"
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"
        ' The subtotals are keyed only on IDGruppo, so a group with two descriptions yields two
        ' rows carrying the same group-wide totals.
        sql = sql & vbCrLf & " GROUP BY A.Mastro, GC.BudgetItem, GC.Dettagli, A.Id, A.IdQuadro, partitadoppia.Description, partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " HAVING      (A.IdQuadro = 1)"
        sql = sql & vbCrLf & " ORDER BY A.Id, GC.BudgetItem, A.IdQuadro"

        RidimensionaTab(sql)
        Exit Sub

' Shared error exit for the whole method.
L1:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns at once for every value of C_Tipo, so type 3 adds nothing to the report.
    ''' </summary>
    Private Sub CaricaDatiTipo3()
        If C_Tipo <> 3 Then Exit Sub

        Exit Sub
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds the query for balance lines whose IdGruppi matches 'B.I%.%', listing opening,
    ''' increase and decrease amounts per group and description.
    ''' </summary>
    Private Sub CaricaDatiTipo4()
        If C_Tipo <> 4 Then Exit Sub

        On Error GoTo L0

        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " ,  partitadoppia.Description"

        ' Unlike the other two columns this one uses EXISTS, keeping only transactions that
        ' include an opening-group row and netting deposits minus withdrawals.
        sql = sql & vbCrLf & " , (Select sum (EuroDepositi-EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        '' trattasi rimanenze beni del primo anno
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        sql = sql & vbCrLf & "                   ))) " & " "
        sql = sql & vbCrLf & ")  as Apertura"

        ' Example for one group: opening transaction 57 deposits 1000, transaction 80 deposits
        ' 200, transaction 81 withdraws 50; this gives Apertura 1000, Incrementi 200, Decrementi
        ' 50.
        sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        sql = sql & vbCrLf & "                   ))) " & " "
        sql = sql & vbCrLf & ")  as Incrementi"

        sql = sql & vbCrLf & " , (Select sum ( EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        sql = sql & vbCrLf & "                   ))) " & " "
        sql = sql & vbCrLf & ")  as Decrementi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        ' LIKE matches codes that start with 'B.I' and contain a later dot.
        sql = sql & vbCrLf & " WHERE     (A.IdGruppi LIKE 'B.I%.%') "

        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"

        ' As in type 2, each description row repeats its group's totals, because the subqueries
        ' filter only on idgruppo.
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " ,  partitadoppia.Description"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        ' Rows are sorted by group code and then budget item, with no HAVING filter on IdQuadro
        ' here.
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"

        RidimensionaTab(sql)
        Exit Sub

L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub


End Class
