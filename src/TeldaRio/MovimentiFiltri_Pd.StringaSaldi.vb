' Builds the text of a grouped balance query and returns it, leaving the same text in the sql
' variable declared outside this function. The form's checkboxes choose the optional columns,
' joins, grouping columns and sort keys: Check17 the group-level columns, Check15 the account,
' Check14 the contact, Check8 the currency and Check10 the project, while Check9 keeps only
' non-zero totals. A column that is switched off is still emitted as a '' or 0 literal under the
' same name, so the result set always has the same columns in the same order. The clauses always
' come in this order: select list, joins, text from F_Filtra and F_FiltraDateSaldi, GROUP BY,
' optional HAVING, ORDER BY.
Imports TeldaRio.VariabiliComuni
Partial Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any SELECT column that is neither a literal nor an aggregate must also appear in SqlCampi
    ''' below, or SQL Server rejects the grouped query, so a column added in one place must be added
    ''' in the other.
    ''' </summary>
    Private Function StringaSaldi() As String

        Dim sqlRet As String, UltimoCar As Int16

        sqlRet = ""

        ' Assigning sql here discards any text an earlier query left in it.
        sql = "SELECT    "
        sql = sql & vbCrLf & " TOP (100) PERCENT "


        ' Both branches produce the same eleven leading column names in the same order and differ
        ' only in whether the values come from tables or are empty literals.
        If Check17.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & "EstraiBilancioTutto.IdAreaBil"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdModello"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdQuadro"
            sql = sql & vbCrLf & ", P.IdGruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Mastro"
            sql = sql & vbCrLf & ", Gruppicoge.Gruppi"
            sql = sql & vbCrLf & ", Gruppicoge.Sottogruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.BudgetItem"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Dettagli"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", C.contoreport"
                sql = sql & vbCrLf & ", C.nomeconto  as nomeconto"
            Else
                sql = sql & vbCrLf & ", '' as contoreport"
                sql = sql & vbCrLf & ", '' as nomeconto"
            End If
        Else
            sql = sql & vbCrLf & "EstraiBilancioTutto.IdAreaBil"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdModello"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdQuadro"
            sql = sql & vbCrLf & ", '' as IdGruppi"
            sql = sql & vbCrLf & ", '' as Mastro"
            sql = sql & vbCrLf & ", '' as  Gruppi"
            sql = sql & vbCrLf & ", '' as Sottogruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.BudgetItem"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Dettagli"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", C.contoreport"
                sql = sql & vbCrLf & ", C.nomeconto  as nomeconto"
            Else
                sql = sql & vbCrLf & ", '' as contoreport"
                sql = sql & vbCrLf & ", '' as nomeconto"
            End If
        End If
        If Check14.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", CC.nomesocietà as Deb_Creditor"
        Else
            sql = sql & vbCrLf & ", '' as Deb_Creditor "
        End If
        If Check8.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", V.Descrizione as Curr"
        Else
            sql = sql & vbCrLf & ", '' as Curr "
        End If
        ' These are net amounts per group: rows with ImportoDepositi 100 and ImportoPrelievi 30,
        ' and with 0 and 20, give Currency 70 + (-20) = 50, and Euro works the same way on the
        ' euro columns.
        sql = sql & vbCrLf & ", SUM(P.ImportoDepositi - P.ImportoPrelievi) AS Currency"
        sql = sql & vbCrLf & ", SUM(P.EuroDepositi - P.EuroPrelievi) AS Euro"
        If Check10.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", Progetti.TitoloBreve as Progetto "
        Else
            sql = sql & vbCrLf & ", '' as Progetto "
        End If
        If Check15.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdConto "
        Else
            sql = sql & vbCrLf & ", 0 as idconto"
        End If
        If Check17.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdGruppo "
        Else
            sql = sql & vbCrLf & ", 0 as IdGruppo "
        End If
        ' IdProgetto is kept for either the project or the account choice, and the GROUP BY below
        ' tests the same condition, so the column stays grouped.
        If Check10.CheckState = CheckState.Checked Or Check15.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdProgetto "
        Else
            sql = sql & vbCrLf & ", 0 as IdProgetto "
        End If
        If Check8.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdValuta "
        Else
            sql = sql & vbCrLf & ", 0 as IdValuta "
        End If
        If Check14.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.idcontatto"
        Else
            sql = sql & vbCrLf & ", 0 as IdContatto "
        End If

        sql = sql & vbCrLf & " From EstraiBilancioTutto "

        ' Only the EstraiBilancioTutto rows are certain to appear, because Gruppicoge,
        ' partitadoppia and Conti are left joins and their columns are NULL where nothing matches;
        ' P must match on both group and area.
        sql = sql & vbCrLf & "LEFT Join  Gruppicoge ON Gruppicoge.IDGruppo = EstraiBilancioTutto.IDGruppo "
        sql = sql & vbCrLf & "LEFT Join  partitadoppia AS P ON Gruppicoge.IDGruppo = P.IDGruppo And EstraiBilancioTutto.IdAreaBil = P.IDAreaBil "
        sql = sql & vbCrLf & "Left OUTER JOIN Conti AS C ON P.IDConto = C.IdConto"

        If Check8.CheckState = CheckState.Checked Then
            ' Unlike the other joins this one is INNER, so with Check8 checked it drops any row
            ' whose P.IdValuta has no Valute row, including rows with no partitadoppia match.
            sql = sql & vbCrLf & " INNER JOIN Valute AS V ON P.IdValuta = V.Id "
        End If
        If Check10.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & " LEFT JOIN Progetti  ON P.IdProgetto = Progetti.ID "
        End If
        ' The contacts join also depends on C_tipo, so CC can be joined even when its name is
        ' neither selected nor grouped.
        If Check14.CheckState = CheckState.Checked Or Not IsNt(C_tipo) Then
            sql = sql & vbCrLf & " LEFT JOIN contatti CC ON P.Idcontatto = CC.idcontatto "
        End If

        ' The filter text goes after every join and before GROUP BY.
        sql = sql & F_Filtra()

        sql = sql & F_FiltraDateSaldi()

        '*******************************************************************fine scelta campi

        Dim SqlCampi As String
        SqlCampi = ""

        ' UltimoCar stays 0, so each Len(...) > UltimoCar test below picks the comma form as soon
        ' as the list holds any text; both Check17 branches start the list with columns, so the
        ' comma form is the one taken.
        UltimoCar = 0


        ' This list matches the SELECT list column for column, leaving out the literals and the
        ' SUM expressions, which need no grouping. For example, Check17 off with Check15 and
        ' Check8 on gives IdAreaBil, IdModello, IdQuadro, BudgetItem, Dettagli, contoreport,
        ' nomeconto, IdConto, V.Descrizione, P.IdProgetto, P.IdValuta.
        If Check17.CheckState = CheckState.Checked Then
            SqlCampi = SqlCampi & vbCrLf & " EstraiBilancioTutto.IdAreaBil"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.IdModello"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.IdQuadro"
            SqlCampi = SqlCampi & vbCrLf & " , P.IdGruppi"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.Mastro"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.BudgetItem"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.Dettagli"
            SqlCampi = SqlCampi & vbCrLf & " , Gruppicoge.Gruppi"
            SqlCampi = SqlCampi & vbCrLf & " , Gruppicoge.Sottogruppi"
            If Check15.CheckState = CheckState.Checked Then
                SqlCampi = SqlCampi & vbCrLf & ", C.contoreport"
                SqlCampi = SqlCampi & vbCrLf & ", C.nomeconto"
                SqlCampi = SqlCampi & vbCrLf & ", P.IdConto "
            End If
        Else
            SqlCampi = SqlCampi & vbCrLf & " EstraiBilancioTutto.IdAreaBil"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.IdModello"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.IdQuadro"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.BudgetItem"
            SqlCampi = SqlCampi & vbCrLf & " , EstraiBilancioTutto.Dettagli"

            If Check15.CheckState = CheckState.Checked Then
                SqlCampi = SqlCampi & vbCrLf & ", C.contoreport"
                SqlCampi = SqlCampi & vbCrLf & ", C.nomeconto"
                SqlCampi = SqlCampi & vbCrLf & ", P.IdConto "
            End If
        End If
        If Check8.CheckState = CheckState.Checked Then
            If Len(SqlCampi) > UltimoCar Then
                SqlCampi = SqlCampi & vbCrLf & ", V.Descrizione "
            Else
                SqlCampi = SqlCampi & vbCrLf & " V.Descrizione "
            End If
        End If

        If Check14.CheckState = CheckState.Checked Then
            If Len(SqlCampi) > UltimoCar Then
                SqlCampi = SqlCampi & vbCrLf & ", CC.nomesocietà "
            Else
                SqlCampi = SqlCampi & vbCrLf & " CC.nomesocietà "
            End If
        End If

        If Check10.CheckState = CheckState.Checked Then
            If Len(SqlCampi) > UltimoCar Then
                SqlCampi = SqlCampi & vbCrLf & ", Progetti.TitoloBreve "
            Else
                SqlCampi = SqlCampi & vbCrLf & " Progetti.TitoloBreve "
            End If
        End If

        If Check17.CheckState = CheckState.Checked Then
            If Len(SqlCampi) > UltimoCar Then
                SqlCampi = SqlCampi & vbCrLf & ", P.IdGruppo "
            Else
                SqlCampi = SqlCampi & vbCrLf & " P.IdGruppo "
            End If
        End If

        If Check10.CheckState = CheckState.Checked Or Check15.CheckState = CheckState.Checked Then
            If Len(SqlCampi) > UltimoCar Then
                SqlCampi = SqlCampi & vbCrLf & ", P.IdProgetto "
            Else
                SqlCampi = SqlCampi & vbCrLf & " P.IdProgetto "
            End If
        End If

        If Check8.CheckState = CheckState.Checked Then
            If Len(SqlCampi) > UltimoCar Then
                SqlCampi = SqlCampi & vbCrLf & ", P.IdValuta "
            Else
                SqlCampi = SqlCampi & vbCrLf & " P.IdValuta "
            End If
        End If

        If Check14.CheckState = CheckState.Checked Then
            If Len(SqlCampi) > UltimoCar Then
                SqlCampi = SqlCampi & vbCrLf & ", P.idcontatto "
            Else
                SqlCampi = SqlCampi & vbCrLf & " P.idcontatto "
            End If
        End If

        ' GROUP BY, and the HAVING clause that depends on it, are written only when SqlCampi
        ' passes the IsNt test.
        If Not IsNt(SqlCampi) Then
            sql = sql & vbCrLf & " GROUP BY " & vbCrLf & SqlCampi
            ' This keeps groups where either total is non-zero; a group with no partitadoppia rows
            ' has NULL sums, fails both tests and is removed as well.
            If Check9.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & " having not SUM(P.EuroDepositi - P.EuroPrelievi)  =0 "
                sql = sql & vbCrLf & " or not SUM(P.ImportoDepositi - P.ImportoPrelievi) =0 "
            End If
        End If

        '*******************************************************************Ordine
        sql = sql & vbCrLf & " ORDER BY "

        ' The sort keys use the select aliases contoreport, nomeconto and Curr, which SQL Server
        ' accepts in ORDER BY. With Check17 off and Check15 and Check8 on, the clause reads
        ' BudgetItem, contoreport, Curr.
        If Check17.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & "EstraiBilancioTutto.IdAreaBil"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdModello"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdQuadro"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.BudgetItem"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", contoreport "
                sql = sql & vbCrLf & ", nomeconto "
            End If
        Else
            sql = sql & vbCrLf & "  EstraiBilancioTutto.BudgetItem"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", contoreport "
            End If
        End If

        ' TitoloBreve is written without its table name and refers to the Progetti column, which
        ' is joined and grouped only under this same Check10 condition.
        If Check10.CheckState = CheckState.Checked Then
            If Len(sql) > UltimoCar Then
                sql = sql & vbCrLf & ", TitoloBreve "
            Else
                sql = sql & vbCrLf & " TitoloBreve "
            End If
        End If

        If Check8.CheckState = CheckState.Checked Then
            If Len(sql) > UltimoCar Then
                sql = sql & vbCrLf & ",  Curr"
            Else
                sql = sql & vbCrLf & "  Curr"
            End If
        End If
        If Len(sql) = UltimoCar Then
            sql = sql & vbCrLf & " Euro "
        End If

        ' The returned string is the same text that stays in sql.
        StringaSaldi = sql

    End Function

End Class
