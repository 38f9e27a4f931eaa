' Builds SQL text for reports over the ledger table named by NomeContabilità, and reads single
' values about projects, areas and totals through ADO. The String* functions each return a
' fragment that starts at FROM, so the caller supplies the SELECT list. Each fragment keeps an
' outer ledger row VV when another row of the same transaction, matched on NumeroTransazione and
' IdSede, meets a group or account test. All but StringaSedeTutti also drop transactions that
' contain an opening or closing group row. The F_* lookups share the connection cn, the recordset
' source rc and the module variable Ssql, and each returns a fixed default when the key is flagged
' or no row is found. Every function that builds on NomeContabilità first sets it to
' "Partitadoppia" when IsNothing.IsNt flags it, and that value stays in place for later calls.
Partial Module StampaRicevuta

    ''' <summary>
    ''' Keeps VV rows whose transaction has at least one row that passes the StringaFinCashLoco
    ''' condition and has a matching gruppicoge group. It also drops transactions that carry any of
    ''' the three opening or closing groups.
    ''' </summary>
    Public Function StringaLocoTutti() As String
        ' The default is written back into the shared NomeContabilità, so later calls in this
        ' module also use "Partitadoppia".
        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        Dim stringa As String
        ' The text starts at FROM and names the outer table VV, so whatever the caller puts before
        ' it must select VV columns.
        stringa = " FROM "

        stringa = stringa & " " & NomeContabilità & " as VV"
        stringa = stringa & " where "
        stringa = stringa & " EXISTS"
        stringa = stringa & " ("
        stringa = stringa & " ("

        ' The inner join with gruppicoge drops VVLoco rows whose idgruppo has no gruppicoge entry
        ' before the StringaFinCashLoco condition is applied.
        stringa = stringa & "SELECT  idgruppo FROM  " & NomeContabilità & " AS VVLoco "
        stringa = stringa & " INNER JOIN gruppicoge ON gruppicoge.IDGruppo =VVLoco.idgruppo"

        stringa = stringa & " where "


        stringa = stringa & StringaFinCashLoco()

        stringa = stringa & " and  "
        stringa = stringa & " ("
        ' A transaction is identified by both NumeroTransazione and IdSede. Matching only on the
        ' number would let rows from another IdSede with the same number satisfy the EXISTS.
        stringa = stringa & " VV.NumeroTransazione = VVLoco.NumeroTransazione"
        stringa = stringa & " AND VV.IdSede = VVLoco.IdSede "
        stringa = stringa & ")"
        ' Together with the closer above, these balance the two parentheses opened after EXISTS
        ' and the one opened around the correlation.
        stringa = stringa & " )"
        stringa = stringa & " )"

        ' Any row of the same transaction whose IdGruppo equals one of the three Id_Gruppo values
        ' excludes every VV row of that transaction. Those values are concatenated as they are
        ' returned, so they must already be valid SQL literals.
        stringa = stringa & " and (NOT EXISTS"
        stringa = stringa & " (SELECT  idconto FROM  " & NomeContabilità & " AS LB "
        stringa = stringa & "  WHERE"
        stringa = stringa & " LB.NumeroTransazione = VV.NumeroTransazione"
        stringa = stringa & " and LB.idsede = VV.idsede"

        stringa = stringa & " and ("
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoApertura()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraP()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraE()

        ' The three closers end the OR group, the subquery and the parenthesis opened by "and (NOT
        ' EXISTS".
        stringa = stringa & " )))  "

        StringaLocoTutti = stringa
    End Function
    ''' <summary>
    ''' Same filter as StringaLocoTutti, plus an inner join of VV with contatti. Only VV rows with a
    ''' matching IDcontatto survive, and contatti columns become available to the caller's SELECT
    ''' list.
    ''' </summary>
    Public Function StringaFornitoriLocoTutti() As String
        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        Dim stringa As String
        stringa = " FROM "

        stringa = stringa & " " & NomeContabilità & " as VV"
        stringa = stringa & " inner JOIN contatti "
        stringa = stringa & " ON VV.IDcontatto = contatti.IDcontatto"
        stringa = stringa & " where "
        stringa = stringa & " EXISTS"
        stringa = stringa & " ("
        stringa = stringa & " ("

        stringa = stringa & "SELECT  idgruppo FROM  " & NomeContabilità & " AS VVLoco "
        stringa = stringa & " INNER JOIN gruppicoge ON gruppicoge.IDGruppo= VVLoco.idgruppo"

        stringa = stringa & " where "
        ' The parentheses around StringaFinCashLoco keep any OR inside that condition from
        ' escaping the AND on the transaction match that follows.
        stringa = stringa & " ("

        stringa = stringa & StringaFinCashLoco()
        stringa = stringa & " )"
        stringa = stringa & " and  "
        stringa = stringa & " ("
        stringa = stringa & " VV.NumeroTransazione = VVLoco.NumeroTransazione"
        stringa = stringa & " AND VV.IdSede = VVLoco.IdSede "
        stringa = stringa & ")"
        stringa = stringa & " )"
        stringa = stringa & " )"

        stringa = stringa & " and (NOT EXISTS"
        stringa = stringa & " (SELECT  idconto FROM  " & NomeContabilità & " AS LB "
        stringa = stringa & "  WHERE"
        stringa = stringa & " LB.NumeroTransazione = VV.NumeroTransazione"
        stringa = stringa & " and LB.idsede = VV.idsede"

        stringa = stringa & " and ("
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoApertura()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraP()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraE()

        stringa = stringa & " )))  "

        StringaFornitoriLocoTutti = stringa
    End Function
    ''' <summary>
    ''' Keeps VV rows whose transaction contains a row in the transitory group, excluding opening
    ''' and closing transactions as the other fragments do. There is no gruppicoge join here.
    ''' </summary>
    Public Function StringaRipartizioni() As String
        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        Dim stringa As String
        stringa = " FROM "

        stringa = stringa & " " & NomeContabilità & " as VV"
        stringa = stringa & " where "
        stringa = stringa & " EXISTS"
        stringa = stringa & " ("
        stringa = stringa & "SELECT  idconto FROM  " & NomeContabilità & " AS VVSede "
        stringa = stringa & " where "
        ' F_UsaCaEconomico picks which transitory group id is written into the text. The choice is
        ' fixed when the string is built, so a change of that setting needs a new call.
        If F_UsaCaEconomico() Then
            stringa = stringa & "(VVSede.idGruppo= " & F_IdGruppoTransitorioE()
        Else
            stringa = stringa & "(VVSede.idGruppo= " & F_IdGruppoTransitorio()
        End If
        stringa = stringa & ")"
        stringa = stringa & " and  "
        stringa = stringa & " ("
        stringa = stringa & " VV.NumeroTransazione = VVSede.NumeroTransazione"
        stringa = stringa & " AND VV.IdSede = VVSede.IdSede "
        stringa = stringa & " )"
        stringa = stringa & " )"
        stringa = stringa & " and (NOT EXISTS"
        stringa = stringa & "       (SELECT  idconto FROM  " & NomeContabilità & " AS LB "
        stringa = stringa & "        WHERE"
        stringa = stringa & "       LB.NumeroTransazione = VV.NumeroTransazione"
        stringa = stringa & "       and LB.idsede = VV.idsede"

        stringa = stringa & "       and ("
        stringa = stringa & "               lb.IdGruppo = " & Id_GruppoApertura()
        stringa = stringa & "               or"
        stringa = stringa & "               lb.IdGruppo = " & Id_GruppoChiusuraP()
        stringa = stringa & "               or"
        stringa = stringa & "               lb.IdGruppo = " & Id_GruppoChiusuraE()
        stringa = stringa & "       )))  "

        StringaRipartizioni = stringa
    End Function
    ''' <summary>
    ''' Keeps VV rows that have a contact with contatti.idstato above 1 and whose transaction
    ''' touches an account matching one of the two IdGruppi/IdMacro pairs below. Unlike the other
    ''' fragments, it adds no exclusion of opening or closing transactions.
    ''' </summary>
    Public Function StringaSedeTutti() As String
        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        Dim stringa As String
        stringa = " FROM "

        stringa = stringa & " " & NomeContabilità & " as VV"
        stringa = stringa & " inner join contatti on contatti.idcontatto=VV.idcontatto"
        stringa = stringa & " where "
        stringa = stringa & " contatti.idstato > 1  "
        stringa = stringa & " and  "
        stringa = stringa & " EXISTS"
        stringa = stringa & " ("
        stringa = stringa & " ("
        ' The test here uses the CONTI columns IdGruppi and IdMacro of the joined account, not the
        ' ledger row's own idgruppo.
        stringa = stringa & "SELECT  idgruppi FROM  " & NomeContabilità & " AS VVSede "
        stringa = stringa & "INNER JOIN CONTI CC on cc.idconto=VVsede.idconto "
        stringa = stringa & " where "


        stringa = stringa & "(    "
        ' In LIKE, % spans any characters, so an IdGruppi of 'C.IV.2.1' matches and 'C.IV.2.10'
        ' does not. The second branch needs an exact 'D.03.II'.
        stringa = stringa & "((IdGruppi like N'C.IV.%.1') AND (IdMacro = 3)) OR"
        stringa = stringa & " ((IdGruppi = N'D.03.II') AND (IdMacro = 2))"
        stringa = stringa & ")"


        stringa = stringa & " and  "
        stringa = stringa & " ("
        stringa = stringa & " VV.NumeroTransazione = VVSede.NumeroTransazione"
        stringa = stringa & " AND VV.IdSede = VVSede.IdSede "
        stringa = stringa & ")"
        stringa = stringa & " )"
        stringa = stringa & " )"

        StringaSedeTutti = stringa
    End Function

    ''' <summary>
    ''' The fragment is correlated to an outer alias M that it does not define. The caller's query
    ''' must expose M with datatransazione, idprogetto and idValuta, and VV is limited to M's
    ''' calendar year, project and currency.
    ''' </summary>
    Public Function StringaLocoTuttiValuta() As String
        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        Dim stringa As String
        stringa = " FROM "

        stringa = stringa & " " & NomeContabilità & " as VV"
        stringa = stringa & " where "
        ' The comparison uses year() only, so rows from any month of the same year as M's row
        ' match.
        stringa = stringa & " year(VV.DataTransazione)= year(m.datatransazione)"

        stringa = stringa & " AND "
        stringa = stringa & "("
        stringa = stringa & " VV.IdProgetto=M.idprogetto"
        stringa = stringa & ") "

        stringa = stringa & " AND "
        stringa = stringa & "("
        stringa = stringa & " VV.idValuta=M.idValuta"
        stringa = stringa & ") "

        stringa = stringa & "and "
        stringa = stringa & "EXISTS"
        stringa = stringa & " ("
        stringa = stringa & " ("

        ' The left join keeps VVLoco rows that have no contact, so it does not narrow the EXISTS.
        ' It only makes contatti columns available to the condition.
        stringa = stringa & "SELECT  * FROM  " & NomeContabilità & " AS VVLoco "
        stringa = stringa & " left JOIN contatti  ON VVLoco.IDcontatto = contatti.IDcontatto"
        stringa = stringa & " INNER JOIN gruppicoge ON gruppicoge.IDGruppo= VVLoco.idgruppo"

        stringa = stringa & " where "
        stringa = stringa & "("
        stringa = stringa & StringaFinCashLoco()

        stringa = stringa & ")"
        stringa = stringa & " and  "
        stringa = stringa & " ("
        stringa = stringa & " VV.NumeroTransazione = VVLoco.NumeroTransazione"
        stringa = stringa & " AND VV.IdSede = VVLoco.IdSede "

        stringa = stringa & ")"
        stringa = stringa & " )"
        stringa = stringa & " )"

        stringa = stringa & " and (NOT EXISTS"
        stringa = stringa & " (SELECT  * FROM  " & NomeContabilità & " AS LB "
        stringa = stringa & "  WHERE"
        stringa = stringa & " LB.NumeroTransazione = VV.NumeroTransazione"
        stringa = stringa & " and LB.idsede = VV.idsede"

        stringa = stringa & " and ("
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoApertura()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraP()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraE()

        stringa = stringa & " )))  "

        StringaLocoTuttiValuta = stringa
    End Function
    ''' <summary>
    ''' Like StringaLocoTuttiValuta, but VV is tied to M only by project, so all years and
    ''' currencies of that project are included.
    ''' </summary>
    Public Function StringaLocoTuttiTotale() As String
        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        Dim stringa As String
        stringa = " FROM "

        stringa = stringa & " " & NomeContabilità & " as VV"
        stringa = stringa & " where "
        stringa = stringa & "("
        stringa = stringa & " VV.IdProgetto=M.idprogetto"
        stringa = stringa & ") "
        stringa = stringa & "and "
        stringa = stringa & "EXISTS"
        stringa = stringa & " ("
        stringa = stringa & " ("
        stringa = stringa & "SELECT  * FROM  " & NomeContabilità & " AS VVLoco "
        stringa = stringa & " left JOIN contatti  ON VVLoco.IDcontatto = contatti.IDcontatto"
        stringa = stringa & " INNER JOIN gruppicoge ON gruppicoge.IDGruppo= VVLoco.idgruppo"
        stringa = stringa & " where "
        stringa = stringa & "("
        stringa = stringa & StringaFinCashLoco()
        stringa = stringa & ")"
        stringa = stringa & " and  "
        stringa = stringa & " ("
        stringa = stringa & " VV.NumeroTransazione = VVLoco.NumeroTransazione"
        stringa = stringa & " AND VV.IdSede = VVLoco.IdSede "
        stringa = stringa & ")"
        stringa = stringa & " )"
        stringa = stringa & " )"

        stringa = stringa & " and (NOT EXISTS"
        stringa = stringa & " (SELECT  * FROM  " & NomeContabilità & " AS LB "
        stringa = stringa & "  WHERE"
        stringa = stringa & " LB.NumeroTransazione = VV.NumeroTransazione"
        stringa = stringa & " and LB.idsede = VV.idsede"

        stringa = stringa & " and ("
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoApertura()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraP()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraE()

        stringa = stringa & " )))  "

        StringaLocoTuttiTotale = stringa
    End Function
    ''' <summary>
    ''' Produces exactly the same text as StringaLocoTuttiTotale. It adds no currency or year
    ''' condition, so VV is tied to M only by project.
    ''' </summary>
    Public Function StringaLocoTuttiTotaleValuta() As String
        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        Dim stringa As String
        stringa = " FROM "

        stringa = stringa & " " & NomeContabilità & " as VV"
        stringa = stringa & " where "
        stringa = stringa & "("
        stringa = stringa & " VV.IdProgetto=M.idprogetto"
        stringa = stringa & ") "
        stringa = stringa & "and "
        stringa = stringa & "EXISTS"
        stringa = stringa & " ("
        stringa = stringa & " ("

        stringa = stringa & "SELECT  * FROM  " & NomeContabilità & " AS VVLoco "
        stringa = stringa & " left JOIN contatti  ON VVLoco.IDcontatto = contatti.IDcontatto"
        stringa = stringa & " INNER JOIN gruppicoge ON gruppicoge.IDGruppo= VVLoco.idgruppo"

        stringa = stringa & " where "
        stringa = stringa & "("
        stringa = stringa & StringaFinCashLoco()
        stringa = stringa & ")"
        stringa = stringa & " and  "
        stringa = stringa & " ("
        stringa = stringa & " VV.NumeroTransazione = VVLoco.NumeroTransazione"
        stringa = stringa & " AND VV.IdSede = VVLoco.IdSede "
        stringa = stringa & ")"
        stringa = stringa & " )"
        stringa = stringa & " )"

        stringa = stringa & " and (NOT EXISTS"
        stringa = stringa & " (SELECT  * FROM  " & NomeContabilità & " AS LB "
        stringa = stringa & "  WHERE"
        stringa = stringa & " LB.NumeroTransazione = VV.NumeroTransazione"
        stringa = stringa & " and LB.idsede = VV.idsede"

        stringa = stringa & " and ("
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoApertura()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraP()
        stringa = stringa & " or"
        stringa = stringa & " lb.IdGruppo = " & Id_GruppoChiusuraE()

        stringa = stringa & " )))  "

        StringaLocoTuttiTotaleValuta = stringa
    End Function
    ''' <summary>
    ''' Returns the titolobreve of the progetti row whose id equals C_Progetto, or "" when the key
    ''' is flagged or no row exists. There is no error handler, so a failed Open reaches the caller.
    ''' </summary>
    Public Function F_TitoloBreve(ByRef C_Progetto As Double) As String
        Dim rs As ADODB.Recordset
        F_TitoloBreve = ""
        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If


        ' Ssql is module-level, so every lookup here overwrites the text left by the previous one.
        rs = rc
        Ssql = "SELECT "

        Ssql = Ssql & " * from progetti "
        Ssql = Ssql & " where "
        ' The number is concatenated as text, so a whole value such as 12 gives "id = 12".
        Ssql = Ssql & " id = " & C_Progetto
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        ' Only the first row is read. With no ORDER BY, the database decides which row that is
        ' when several match.
        If rs.EOF = False Then

            F_TitoloBreve = rs("titolobreve").Value
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Same pattern as F_TitoloBreve, reading IdStato from progettitermine, with 0 as the default.
    ''' </summary>
    Public Function F_IdStato(ByRef C_Progetto As Double) As Integer
        Dim rs As ADODB.Recordset
        F_IdStato = 0
        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If


        rs = rc
        Ssql = "SELECT "

        Ssql = Ssql & " * from progettitermine "
        Ssql = Ssql & " where "
        Ssql = Ssql & " id = " & C_Progetto
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False Then

            F_IdStato = rs("IdStato").Value
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Returns the finanziatore name through the inner join on idfinanziatore. A project with no
    ''' matching finanziatore row yields no row and so returns "".
    ''' </summary>
    Public Function F_Donor(ByRef C_Progetto As Double) As String
        Dim rs As ADODB.Recordset
        F_Donor = ""
        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If


        rs = rc
        Ssql = "SELECT "

        Ssql = Ssql & " finanziatore from progetti "
        Ssql = Ssql & " INNER JOIN finanziatore on progetti.idfinanziatore = finanziatore.idfinanziatore"
        Ssql = Ssql & " where "
        Ssql = Ssql & " progetti.id = " & C_Progetto
        ' The handler is set just before Open, so it covers the Open and the read but not building
        ' the SQL text.
        On Error GoTo errore_F_Donor
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False Then

            F_Donor = rs("finanziatore").Value
        End If
        rs.Close()
        rs = Nothing
' Both the normal path and the handler's Resume leave through this label.
Fine:
        Exit Function
' Shows the error text, closes the recordset if it is still open, then leaves through Fine. The
' result stays "" unless the value was read before the error.
errore_F_Donor:
        MsgBox(Err.Description)
        If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        Resume Fine

    End Function
    ''' <summary>
    ''' Returns IdAreaBil for the project from AreaBilProgetti, with 5 when the key is flagged, no
    ''' row is found, or C_Progetto is 101.
    ''' </summary>
    Public Function F_IdAreaProgetto(ByRef C_Progetto As Double) As Double
        Dim rs As ADODB.Recordset
        F_IdAreaProgetto = 5
        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If
        ' Project 101 returns 5 without querying, the same value as the default.
        If C_Progetto = 101 Then
            F_IdAreaProgetto = 5
            Exit Function
        End If

        rs = rc

        rs.Open("select * from AreaBilProgetti where idprogetto = " & C_Progetto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False Then

            F_IdAreaProgetto = rs("IdAreaBil").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Reports whether the project's AreaBilProgetti row has CoFin set. Flagged keys, project 101
    ''' and missing rows all give False.
    ''' </summary>
    Public Function F_Cofin(ByRef C_Progetto As Double) As Boolean
        Dim rs As ADODB.Recordset
        F_Cofin = False
        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If
        If C_Progetto = 101 Then
            F_Cofin = False
            Exit Function
        End If

        rs = rc

        rs.Open("select * from AreaBilProgetti where idprogetto = " & C_Progetto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False Then
            If rs.EOF = False Then

                ' Both 1 and -1 count as set, so a SQL bit true and a VB True (-1) are both
                ' accepted. Any other value, 0 included, leaves False.
                If rs("CoFin").Value = 1 Then
                    F_Cofin = True
                End If
                If rs("CoFin").Value = -1 Then
                    F_Cofin = True
                End If
            End If
        End If

        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Takes an IdAreaBil, such as the value F_IdAreaProgetto returns, and reads its descrizione
    ''' from AreeBilanci.
    ''' </summary>
    Public Function F_AreaProgetto(ByRef C_Area As Double) As String
        Dim rs As ADODB.Recordset
        F_AreaProgetto = ""
        If IsNothing.IsNt(C_Area) Then
            Exit Function
        End If

        rs = rc
        rs.Open("Select * from AreeBilanci where IdAreaBil = " & C_Area, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False Then

            F_AreaProgetto = rs("descrizione").Value
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Reads ImpegnoOneriTotale for the project, widened by the union condition when S_Unione is
    ''' set, and returns 0 when no row is found.
    ''' </summary>
    Public Function F_Impegnato(ByRef C_Progetto As Double) As Double
        Dim rs As ADODB.Recordset
        F_Impegnato = 0
        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If

        rs = rc
        Ssql = "SELECT "
        ' The table name is EstrazioneBudgetImpegnato followed by NomePc, so a table with that
        ' exact name must exist for the current NomePc.
        Ssql = Ssql & " ImpegnoOneriTotale As Totale from EstrazioneBudgetImpegnato" & NomePc
        Ssql = Ssql & " where "
        Dim voce As String

        ' Replace compares case-sensitively by default, so only " idprogetto" written in lower
        ' case with a leading space becomes " id"; other spellings stay unchanged.
        voce = Replace(Stringa_UnioneP, " idprogetto", " id")

        Ssql = Ssql & " ("
        Ssql = Ssql & " Id = " & C_Progetto
        ' The rewritten fragment is placed inside the parentheses right after "Id = ..." and is
        ' added only when S_Unione is true.
        If S_Unione Then


            Ssql = Ssql & voce
        End If
        Ssql = Ssql & " )"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False Then

            F_Impegnato = rs("Totale").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Same query as F_Impegnato, but it reads BudgetOneriRegistrati instead of ImpegnoOneriTotale.
    ''' </summary>
    Public Function F_ImpegnatoSpeso(ByRef C_Progetto As Double) As Double
        Dim rs As ADODB.Recordset
        F_ImpegnatoSpeso = 0
        If IsNothing.IsNt(C_Progetto) Then
            Exit Function
        End If

        rs = rc
        Ssql = "SELECT "
        Ssql = Ssql & " BudgetOneriRegistrati As Totale from EstrazioneBudgetImpegnato" & NomePc
        Ssql = Ssql & " where "
        Dim voce As String

        voce = Replace(Stringa_UnioneP, " idprogetto", " id")

        Ssql = Ssql & " ("
        Ssql = Ssql & " Id = " & C_Progetto
        If S_Unione Then


            Ssql = Ssql & voce
        End If
        Ssql = Ssql & " )"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False Then

            F_ImpegnatoSpeso = rs("Totale").Value
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Sums DareRendiconto minus AvereRendiconto for IdMacro 4 accounts linked to the area in
    ''' AreaBilOng. The sum can be limited to one year, and opening and closing transactions are
    ''' left out.
    ''' </summary>
    Public Function F_OneriAreaAttività(ByRef Area As Double, Optional ByRef Anno As Integer = Nothing) As Double
        F_OneriAreaAttività = 0

        If IsNothing.IsNt(Area) Then
            Exit Function
        End If

        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If

        ' As an example, rows with Dare 100 and Avere 0 plus Dare 0 and Avere 30 give a Totale of
        ' 70.
        Ssql = "select sum (DareRendiconto-AvereRendiconto) as Totale from " & NomeContabilità & ""
        Ssql = Ssql & " inner join conti on " & NomeContabilità & ".idconto = conti.idconto"
        Ssql = Ssql & " inner join AreaBilOng on AreaBilOng.idconto = conti.idconto"
        Ssql = Ssql & " where AreaBilOng.idareabil =" & Area

        Ssql = Ssql & " and conti.IdMacro = 4 "

        ' An omitted Anno arrives as 0, because Nothing for an Integer is 0. The year filter is
        ' added only when IsNothing.IsNt does not flag that value.
        If IsNothing.IsNt(Anno) = False Then
            Ssql = Ssql & " and year(" & NomeContabilità & ".datatransazione) =  " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        ' The outer table has no alias, so the subquery correlates through the full table name.
        ' The alias Z keeps the two uses apart.
        Ssql = Ssql & " WHERE      (Z.numerotransazione = " & NomeContabilità & ".numerotransazione AND Z.idsede = " & NomeContabilità & ".idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "
        Dim rs As ADODB.Recordset
        rs = rc

        ' This is set after the SQL is built, so errors raised by the Id_Gruppo calls above are
        ' not caught here. Any error while opening or reading shows its text and ends the
        ' function, and the result keeps whatever was last assigned, 0 if nothing was.
        On Error GoTo errore_F_OneriAreaAttività

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False Then
            ' SUM over no matching rows gives NULL, so the check keeps the result at 0 in that
            ' case.
            If IsNothing.IsNt(rs("Totale").Value) = False Then
                F_OneriAreaAttività = rs("Totale").Value
            End If
        End If
        rs.Close()
        rs = Nothing
        Exit Function
errore_F_OneriAreaAttività:
        MsgBox(Err.Description)
        If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Sums DareRendiconto minus AvereRendiconto over IdMacro 4 accounts with idprogetto above 101.
    ''' It keeps only transactions that also contain an account whose idgruppi starts with 'A', and
    ''' it excludes opening and closing transactions.
    ''' </summary>
    Public Function F_TotaleRecupero(Optional ByRef Anno As Integer = Nothing) As Double
        F_TotaleRecupero = 0

        If IsNothing.IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If

        Ssql = "select sum (DareRendiconto-AvereRendiconto) as Totale from " & NomeContabilità & ""
        Ssql = Ssql & " inner join conti on " & NomeContabilità & ".idconto = conti.idconto"
        Ssql = Ssql & " where "

        ' The > 101 test leaves out project 101 and every lower project id.
        Ssql = Ssql & " conti.IdMacro = 4  and conti.idprogetto > 101"

        If IsNothing.IsNt(Anno) = False Then
            Ssql = Ssql & " and year(" & NomeContabilità & ".datatransazione) =  " & Anno
        End If

        Ssql = Ssql & " and     "
        Ssql = Ssql & " (NOT EXISTS"
        Ssql = Ssql & " (SELECT    Z.idconto"
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Z"
        Ssql = Ssql & " WHERE      (Z.numerotransazione = " & NomeContabilità & ".numerotransazione AND Z.idsede = " & NomeContabilità & ".idsede) AND ("
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraE()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoChiusuraP()
        Ssql = Ssql & " or"
        Ssql = Ssql & " Z.IdGruppo = " & Id_GruppoApertura()
        Ssql = Ssql & " ))) "

        ' This EXISTS requires at least one row of the same transaction whose account idgruppi
        ' begins with 'A'.
        Ssql = Ssql & " and     "
        Ssql = Ssql & " ( EXISTS"
        Ssql = Ssql & " (SELECT    Zz.idconto"
        ' Inside the subquery, conti refers to this inner join and not to the outer query's conti,
        ' because the nearest scope wins.
        Ssql = Ssql & " FROM          " & NomeContabilità & " AS Zz inner join conti on conti.idconto=zz.idconto "
        Ssql = Ssql & " WHERE      (Zz.numerotransazione = " & NomeContabilità & ".numerotransazione AND Zz.idsede = " & NomeContabilità & ".idsede) "
        Ssql = Ssql & "  AND conti.idgruppi like 'A%' )) "
        Dim rs As ADODB.Recordset
        rs = rc

        ' This handler works like the one in F_OneriAreaAttività: only Open and the read are
        ' covered, and an error shows its message and returns 0 unless Totale was already
        ' assigned.
        On Error GoTo errore_F_TotaleRecupero

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False Then
            If IsNothing.IsNt(rs("Totale").Value) = False Then
                F_TotaleRecupero = rs("Totale").Value
            End If
        End If
        rs.Close()
        rs = Nothing
        Exit Function
errore_F_TotaleRecupero:
        MsgBox(Err.Description)
        If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        Exit Function
    End Function

End Module
