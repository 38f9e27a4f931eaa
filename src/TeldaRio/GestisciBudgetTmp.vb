' Computes budget and balance figures from the partitadoppia ledger and from a named budget table,
' using ADODB queries on the connection cn. Most functions write their SQL into a string they
' don't declare (TblInput or sql). Where the text uses '?' markers, they bind ids in order through
' ComandoConParametri. Each opens a recordset and returns the single aggregated value, or 0 when
' no row or a null sum comes back. The spend functions sum EuroDepositi minus EuroPrelievi by
' project and by contact or account; the balance functions add a date floor from F_DataBilancio
' and drop transactions that touch closing groups.
Option Explicit
Imports ADODB
Imports System.Collections.Generic
Module GestisciBudgetTmp
    Private Passi As Decimal
    Private Passo_attuale As Decimal
    Private i As Double
    Private F As Double
    Private Expenses1 As Decimal
    Private Expenses2 As Decimal
    Private Expenses3 As Decimal
    Private Expenses4 As Decimal
    Private Expenses5 As Decimal
    Private Expenses6 As Decimal
    Private Expenses7 As Decimal
    Private Expenses8 As Decimal
    Private Expenses9 As Decimal
    Private Expenses10 As Decimal
    Private Expenses11 As Decimal
    Private Expenses12 As Decimal
    Private Budget1 As Decimal
    Private Budget2 As Decimal
    Private Budget3 As Decimal
    Private Budget4 As Decimal
    Private Budget5 As Decimal
    Private Budget6 As Decimal
    Private Budget7 As Decimal
    Private Budget8 As Decimal
    Private Budget9 As Decimal
    Private Budget10 As Decimal
    Private Budget11 As Decimal
    Private Budget12 As Decimal
    Private euroexpenses1 As Decimal
    Private euroexpenses2 As Decimal
    Private euroexpenses3 As Decimal
    Private euroexpenses4 As Decimal
    Private euroexpenses5 As Decimal
    Private euroexpenses6 As Decimal
    Private euroexpenses7 As Decimal
    Private euroexpenses8 As Decimal
    Private euroexpenses9 As Decimal
    Private euroexpenses10 As Decimal
    Private euroexpenses11 As Decimal
    Private euroexpenses12 As Decimal
    Private BudgetRevised1 As Decimal
    Private Revision1 As Decimal
    Private BudgetRevised2 As Decimal
    Private Revision2 As Decimal
    Private BudgetRevised3 As Decimal
    Private Revision3 As Decimal
    Private BudgetRevised4 As Decimal
    Private Revision4 As Decimal
    Private BudgetRevised5 As Decimal
    Private Revision5 As Decimal
    Private BudgetApproved As Decimal
    ''' <summary>
    ''' The upper bound 12 gives 13 elements, indexed 0 through 12.
    ''' </summary>
    Private ArrayValute(12) As Decimal

    ''' <summary>
    ''' Builds a text command on cn with one positional input parameter per value, each converted
    ''' with CDbl and typed adDouble. ADO binds them to the '?' markers in order, so callers must
    ''' add values in the same order the markers appear in the SQL. A value CDbl can't convert
    ''' throws before the command is returned.
    ''' </summary>
    Private Function ComandoConParametri(ByVal testo As String, ByVal ParamArray valori() As Object) As Command
        Dim cmd As New Command
        cmd.ActiveConnection = cn
        cmd.CommandType = CommandTypeEnum.adCmdText
        cmd.CommandText = testo
        For Each valore As Object In valori
            cmd.Parameters.Append(cmd.CreateParameter("", DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, 0, CDbl(valore)))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Scans the table schema rowset of cn for a name equal to nome, ignoring case, and stops at
    ''' the first match. The rowset is closed before returning; with no match every row is read and
    ''' False comes back.
    ''' </summary>
    Private Function TabellaEsistente(ByVal nome As String) As Boolean
        Dim trovata As Boolean = False
        Dim schema As Recordset = cn.OpenSchema(SchemaEnum.adSchemaTables)
        Do While Not schema.EOF
            If String.Equals(CStr(schema.Fields("TABLE_NAME").Value), nome, StringComparison.OrdinalIgnoreCase) Then
                trovata = True
                Exit Do
            End If
            schema.MoveNext()
        Loop
        schema.Close()
        Return trovata
    End Function

    ''' <summary>
    ''' Returns True only when the conti row for idconto has IdMacro equal to 4; no matching row or
    ''' any other IdMacro leaves the initial False.
    ''' </summary>
    Public Function Spesa(ByRef idconto As Object) As Boolean
        Spesa = False
        Dim RCassa As Recordset
        RCassa = New Recordset
        ' TblInput is not a local here, so this text overwrites a string shared with the other
        ' functions that use it.
        TblInput = "Select * from conti where idconto = ?"
        ' From here runtime errors are skipped rather than raised, so a failed Open or read does
        ' not reach the caller.
        On Error Resume Next
        RCassa.Open(ComandoConParametri(TblInput, idconto), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Not RCassa.EOF Then
            Select Case RCassa.Fields("IdMacro").Value
                Case Is = 4
                    Spesa = True
            End Select
            RCassa.Close()
            Exit Function
        End If

        RCassa.Close()
    End Function

    ''' <summary>
    ''' Returns the sum of EuroDepositi minus EuroPrelievi for one contact, or for one account when
    ''' IsNt holds for the contact, optionally limited to a project. With IsNt true for both contact
    ''' and account it returns 0 without querying. For project 7 and contact 12 the text ends in
    ''' 'where partitadoppia.IdProgetto=? GROUP BY partitadoppia.idcontatto HAVING
    ''' (((partitadoppia.idcontatto)=?))' with parameters 7 then 12.
    ''' </summary>
    Public Function Speso_budget_1(ByRef C_Contatto As Object, ByRef C_id_conto As Object, ByRef C_Progetto As Object) As Decimal
        Dim RBudget1 As New Recordset
        Dim valori As New List(Of Object)
        If IsNt(C_Contatto) And IsNt(C_id_conto) Then
            Speso_budget_1 = 0
            Exit Function
        End If
        TblInput = "SELECT "
        TblInput = TblInput & " Sum([partitadoppia].[EuroDepositi]-[partitadoppia].EuroPrelievi) AS budgetrealizzato"
        TblInput = TblInput & " From partitadoppia "
        ' The project filter goes into WHERE and its value is added first, matching the first '?'
        ' in the text.
        If Not IsNt(C_Progetto) Then
            TblInput = TblInput & " where partitadoppia.IdProgetto=?"
            valori.Add(C_Progetto)
        End If
        ' Contact wins when both contact and account are given; the HAVING keeps only the group
        ' for that id, so at most one row comes back.
        If Not IsNt(C_Contatto) Then
            TblInput = TblInput & " GROUP BY partitadoppia.idcontatto"
            TblInput = TblInput & " HAVING (((partitadoppia.idcontatto)=?))"
            valori.Add(C_Contatto)
        Else
            TblInput = TblInput & " GROUP BY partitadoppia.idconto"
            TblInput = TblInput & " having (((partitadoppia.idconto)=?))"
            valori.Add(C_id_conto)
        End If
        RBudget1.Open(ComandoConParametri(TblInput, valori.ToArray()), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' No row and a null sum both give 0.
        If Not RBudget1.EOF Then
            Speso_budget_1 = 0
            If Not IsNt(RBudget1.Fields("BudgetRealizzato").Value) Then
                Speso_budget_1 = RBudget1.Fields("BudgetRealizzato").Value
            End If
        Else
            Speso_budget_1 = 0
        End If
        RBudget1.Close()
    End Function
    ''' <summary>
    ''' Same sum as Speso_budget_1, with an optional DataReport condition placed before the GROUP
    ''' BY. The dates are written into the text by the StringaData helpers rather than bound, so the
    ''' parameter list stays project, then contact or account.
    ''' </summary>
    Public Function Speso_budget_Date(ByRef C_Contatto As Object, ByRef C_id_conto As Object, ByRef C_Progetto As Object, ByRef Datainizio As Date, ByRef DataFine As Date) As Decimal
        ' 17/06/2021 added Datainizio as date,DataFine As Date gli passiamo la data di inizio  e di fine bilancio che ci interessa leggere
        Dim RBudget1 As New Recordset
        Dim valori As New List(Of Object)
        If IsNt(C_Contatto) And IsNt(C_id_conto) Then
            Speso_budget_Date = 0
            Exit Function
        End If
        TblInput = "SELECT "
        TblInput = TblInput & " Sum([partitadoppia].[EuroDepositi]-[partitadoppia].EuroPrelievi) AS budgetrealizzato"
        TblInput = TblInput & " From partitadoppia "
        If Not IsNt(C_Progetto) Then
            TblInput = TblInput & " where partitadoppia.IdProgetto=?"
            valori.Add(C_Progetto)
        End If
        ' Only a start date gives DataReport > start, only an end date gives DataReport < end, and
        ' both give an inclusive BETWEEN; with neither, no date condition is added.
        If Not IsNt(Datainizio) And IsNt(DataFine) Then
            ' InStr compares case-sensitively here and the lowercase 'where' appears only if the
            ' project filter was added, so the date condition either opens the WHERE clause or
            ' joins it with 'and'.
            Dim pos As Integer = InStr(1, TblInput, "where")
            If pos = 0 Then
                TblInput = TblInput & " where "
            Else
                TblInput = TblInput & " and "
            End If
            TblInput = TblInput & " DataReport > " & MaggioreStringaData(Datainizio)
        Else
            If IsNt(Datainizio) And Not IsNt(DataFine) Then
                Dim pos As Integer = InStr(1, TblInput, "where")
                If pos = 0 Then
                    TblInput = TblInput & " where "
                Else
                    TblInput = TblInput & " and "
                End If
                TblInput = TblInput & " DataReport < " & MinoreStringaData(DataFine)
            Else
                If Not IsNt(Datainizio) And Not IsNt(DataFine) Then
                    Dim pos As Integer = InStr(1, TblInput, "where")
                    If pos = 0 Then
                        TblInput = TblInput & " where "
                    Else
                        TblInput = TblInput & " and "
                    End If
                    TblInput = TblInput & " DataReport between  " & StringaData(Datainizio) & " and  " & StringaData(DataFine)
                End If
            End If
        End If
        If Not IsNt(C_Contatto) Then
            TblInput = TblInput & " GROUP BY partitadoppia.idcontatto"
            TblInput = TblInput & " HAVING (((partitadoppia.idcontatto)=?))"
            valori.Add(C_Contatto)
        Else
            TblInput = TblInput & " GROUP BY partitadoppia.idconto"
            TblInput = TblInput & " having (((partitadoppia.idconto)=?))"
            valori.Add(C_id_conto)
        End If
        RBudget1.Open(ComandoConParametri(TblInput, valori.ToArray()), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not RBudget1.EOF Then
            Speso_budget_Date = 0
            If Not IsNt(RBudget1.Fields("BudgetRealizzato").Value) Then
                Speso_budget_Date = RBudget1.Fields("BudgetRealizzato").Value
            End If
        Else
            Speso_budget_Date = 0
        End If
        RBudget1.Close()
    End Function
    ''' <summary>
    ''' Sums EuroDepositi minus EuroPrelievi over the rows of one project and one contact, or one
    ''' account when IsNt holds for the contact, with no grouping. When IsNt holds for the project
    ''' it returns 0 before any query, which also guarantees the WHERE exists for the AND clauses
    ''' below.
    ''' </summary>
    Public Function Speso_budget(ByRef C_Contatto As Object, ByRef C_id_conto As Object, ByRef C_Progetto As Object _
                                 , Optional ByRef Id1 As Double = 0, Optional ByRef Id2 As Double = 0) As Decimal
        Dim RBudget1 As New Recordset
        Dim valori As New List(Of Object)
        If IsNt(C_Progetto) Then
            Exit Function
        End If
        If IsNt(C_Contatto) And IsNt(C_id_conto) Then
            Speso_budget = 0
            Exit Function
        End If
        ' sql, like TblInput, is not declared in this function, so its text lives in a shared
        ' string.
        sql = "SELECT "
        sql = sql & vbCrLf & " Sum(EuroDepositi-EuroPrelievi) AS budgetrealizzato"
        sql = sql & vbCrLf & " From partitadoppia P "
        If Not IsNt(C_Progetto) Then
            sql = sql & vbCrLf & " where P.IdProgetto=?"
            valori.Add(C_Progetto)
        End If
        ' Contact takes precedence over account; its id is added after the project so it binds to
        ' the second '?'.
        If Not IsNt(C_Contatto) Then
            sql = sql & vbCrLf & " AND (((P.idcontatto)=?))"
            valori.Add(C_Contatto)
        Else
            sql = sql & vbCrLf & " AND (((P.idconto)=?))"
            valori.Add(C_id_conto)
        End If
        ' Errors are shown in a message box and then raised to the caller.
        On Error GoTo MyERR
        RBudget1.Open(ComandoConParametri(sql, valori.ToArray()), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Speso_budget = 0
        If Not RBudget1.EOF Then
            If Not IsNt(RBudget1.Fields("BudgetRealizzato").Value) Then
                Speso_budget = RBudget1.Fields("BudgetRealizzato").Value
            End If
        Else
            Speso_budget = 0
        End If
        RBudget1.Close()
        Exit Function
MyERR:
        MsgBox(Err.Description)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Returns the balance of account C_id_conto: deposits minus withdrawals dated strictly after
    ''' F_DataBilancio(). Any row whose transaction number also has a row in either closing group
    ''' from Funzioni_leggi_conto_fornitori is skipped. Ids and dates are concatenated into the
    ''' text, so this query uses no parameters.
    ''' </summary>
    Public Function SaldoConto(ByRef C_id_conto As Double) As Decimal
        Dim RSaldo As New Recordset
        SaldoConto = 0
        If IsNt(C_id_conto) Then
            Exit Function
        End If
        sql = "SELECT "
        sql = sql & vbCrLf & " Sum(EuroDepositi-EuroPrelievi) AS Saldo"
        sql = sql & vbCrLf & " From partitadoppia P "
        sql = sql & vbCrLf & " WHERE (P.idconto=" & C_id_conto & ")"
        sql = sql & vbCrLf & " AND (P.datatransazione>" & StringaData(F_DataBilancio()) & ")"
        ' The NOT EXISTS drops whole transactions, not just their closing rows: if transaction 50
        ' has one row in a closing group, all its rows, including those on this account, are left
        ' out of the sum.
        sql = sql & vbCrLf & " and not exists (select numerotransazione from partitadoppia b"
        sql = sql & vbCrLf & " where b.numerotransazione = P.numerotransazione "
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & "  b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE
        sql = sql & vbCrLf & " or b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP
        sql = sql & vbCrLf & "))"

        ' Only errors from opening and reading the recordset reach this handler, which shows the
        ' message and then raises the error again to the caller.
        On Error GoTo MyERR
        RSaldo.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        SaldoConto = 0
        If Not RSaldo.EOF Then
            If Not IsNt(RSaldo.Fields("Saldo").Value) Then
                SaldoConto = RSaldo.Fields("Saldo").Value
            End If
        Else
            SaldoConto = 0
        End If
        RSaldo.Close()
        Exit Function
MyERR:
        MsgBox(Err.Description)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Same balance as SaldoConto, but the first argument is matched against P.IdGruppo and the
    ''' rows can be further limited to one contact.
    ''' </summary>
    Public Function SaldoPdC(ByRef C_id_conto As Double, C_Contatto As Double) As Decimal
        Dim RSaldo As New Recordset
        SaldoPdC = 0
        If IsNt(C_id_conto) Then
            Exit Function
        End If
        sql = "SELECT "
        sql = sql & vbCrLf & " Sum(EuroDepositi-EuroPrelievi) AS Saldo"
        sql = sql & vbCrLf & " From partitadoppia P "
        sql = sql & vbCrLf & " WHERE (P.IdGruppo=" & C_id_conto & ")"
        ' The contact condition is added only when IsNt is false for C_Contatto; otherwise every
        ' contact in the group counts.
        If Not IsNt(C_Contatto) Then
            sql = sql & vbCrLf & " and (P.idcontatto=" & C_Contatto & ")"
        End If
        sql = sql & vbCrLf & " AND (P.datatransazione>" & StringaData(F_DataBilancio()) & ")"
        sql = sql & vbCrLf & " and not exists (select numerotransazione from partitadoppia b"
        sql = sql & vbCrLf & " where b.numerotransazione = P.numerotransazione "
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & "  b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE
        sql = sql & vbCrLf & " or b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP
        sql = sql & vbCrLf & "))"

        On Error GoTo MyERR
        RSaldo.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        SaldoPdC = 0
        If Not RSaldo.EOF Then
            If Not IsNt(RSaldo.Fields("Saldo").Value) Then
                SaldoPdC = RSaldo.Fields("Saldo").Value
            End If
        Else
            SaldoPdC = 0
        End If
        RSaldo.Close()
        Exit Function
MyERR:
        MsgBox(Err.Description)
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Sums one budget column for an account from the table named NomeTab. It returns 0 when IsNt
    ''' holds for the name or the account, when the table is not found, or when the sum is null.
    ''' </summary>
    Function F_BudgetTotale(ByRef N_Interim As Integer, ByRef NomeTab As String, ByRef C_Valuta As Object, ByRef C_Conto As Object) As Double
        F_BudgetTotale = 0
        ' This local TblInput hides the shared one, so this function leaves the shared text
        ' untouched.
        Dim TblInput As String
        If IsNt(NomeTab) Then
            Exit Function
        End If
        If IsNt(C_Conto) Then
            Exit Function
        End If
        ' A table name can't be bound as a parameter, so it is checked against the schema before
        ' being written into the SQL text.
        If Not TabellaEsistente(NomeTab) Then
            Exit Function
        End If
        ' A currency for which IsNt holds defaults to 1001; because C_Valuta is ByRef, the
        ' caller's variable receives 1001 too.
        If IsNt(C_Valuta) Then
            C_Valuta = 1001
        End If
        TblInput = "Select "
        TblInput = TblInput & " sum ("
        ' Currency 1001 sums budgetapproved; any other value sums budgetproposal.
        If C_Valuta = 1001 Then
            TblInput = TblInput & "budgetapproved"
        Else
            TblInput = TblInput & "budgetproposal"
        End If
        TblInput = TblInput & ") as Budget"
        TblInput = TblInput & " from " & NomeTab
        TblInput = TblInput & " where idconto = ?"
        Dim RBudget12 As New Recordset
        RBudget12.Open(ComandoConParametri(TblInput, C_Conto), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not RBudget12.EOF Then
            If Not IsNt(RBudget12.Fields("Budget").Value) Then
                F_BudgetTotale = RBudget12.Fields("Budget").Value
            End If
        End If
        RBudget12.Close()
RecordNotFound:
        Exit Function
    End Function

End Module
