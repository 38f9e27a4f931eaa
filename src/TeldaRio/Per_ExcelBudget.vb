' Refreshes the stored exchange rates for one forecast year across several budget tables. The
' routine first sets any missing or zero rate to 1 in four tables. It then walks the currencies
' with id above 1001 that appear in PrevisionaleAnno and, for each one, writes that year's rate
' into five tables through EseguiSqlComm. When Id_Progetto passes the IsNt check, most of those
' updates are limited to that project. Rates and SQL use the shared sql, cn and rrcd1 objects, so
' these must be ready before the call.
Imports Microsoft.Office.Interop
Imports System.Data.Odbc
Imports Microsoft.Office.Core
Partial Module Per_ExcelBudget

    Dim txtFile As String
    Public Colonne1 As Integer
    Public Riga_InizioA As Integer, Riga_InizioB As Integer, Riga_InizioC As Integer, Riga_InizioD As Integer
    Public memoria_a As String, memoria_b As String, memoria_c As String
    Public ContaLivelli As Double
    Public LivelloN As Double
    Public Residuo As Decimal
    Public VeroC As Boolean
    Public veroD As Boolean
    Dim numero As String
    Dim iii As Short
    Dim i As Short
    Dim ii As Short
    Dim ff As Short
    Dim z As Integer
    Dim N As Integer
    Dim ColBudget As Integer
    Dim Rig As Integer
    Dim Col As Integer
    Dim F As Integer
    Dim titolobreve As String
    Dim Passi As Decimal
    Dim Passo_attuale As Decimal
    ''' <summary>
    ''' The figures in brackets are upper bounds, not sizes: arrayLivelli has indices 0 to 3,
    ''' arrayColonne 0 to 20, and the row arrays 0 to 100.
    ''' </summary>
    Public arrayLivelli(3) As Integer
    Public arrayColonne(20) As Integer
    Public arrayRighe(100) As Integer
    Public arrayRigheA(100) As Integer
    Public arrayRigheB(100) As Integer
    Public arrayRigheC(100) As Integer
    Public arrayRigheD(100) As Integer

    Private Sub CaricaTassiPrev(ByRef AnnoPrev As Integer)

      
        On Error GoTo errore


        ' The personale table is not in this list, so it gets no default of 1. In the other four
        ' tables, rows the per-currency pass never reaches keep 1 rather than null or zero, such
        ' as other years or currencies with id up to 1001.
        sql = "update PrevisionaleAnno set tasso = 1 where tasso is null or tasso =0"
        EseguiSqlComm(sql)
        sql = "update Proventipartners set tasso = 1 where tasso is null or tasso =0"
        EseguiSqlComm(sql)
        sql = "update ProgettiTransfers set tasso = 1 where tasso is null or tasso =0"
        EseguiSqlComm(sql)
        sql = "update ProgettiDettaglioRecuperi set tasso = 1 where tasso is null or tasso =0"
        EseguiSqlComm(sql)

        Dim Tasso As Long, VarIsoValuta As String, InCursore As Boolean

        With rrcd1
            ' The exists test does not check the year or project, so a currency is picked up if it
            ' appears in any PrevisionaleAnno row.
            sql = "select id from valute where id > 1001 and exists (select idValuta from previsionaleanno where idValuta=valute.id)"
            ' InCursore is true only around Open and MoveNext and false inside the loop body, so
            ' the error handler can tell a cursor failure from a failing update.
            InCursore = True
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not .EOF
                InCursore = False
                ' The ISO code for the currency id is what the average-rate lookup takes.
                VarIsoValuta = F_ValutaIso(.Fields("id").Value)
                ' The rate is cut to six decimals by scaling it to an integer. For example,
                ' 1.08234567 becomes 1082345 here and 1.082345 after the later division. Long
                ' holds the scaled value.
                Tasso = Int(F_CambioMedioInforEuro(AnnoPrev, VarIsoValuta) * 1000000)
                ' The previous year's average is used only when the rate comes out as zero or
                ' exactly 1.
                If Tasso = 0 OrElse Tasso = 1000000 Then Tasso = Int(F_CambioMedioInforEuro(AnnoPrev - 1, VarIsoValuta) * 1000000)
                ' Each table gets two statements: the first stores the scaled integer, and the
                ' second divides the stored column by 1000000. For example, 1082345 becomes
                ' 1.082345, which keeps six decimals.
                sql = "update previsionaleanno set tasso = " & Tasso & "  where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value
                ' PrevisionaleAnno is narrowed by idproposta, while ProventiPartners,
                ' ProgettiTransfers and personale use idprogetto with the same Id_Progetto value.
                If Not IsNt(Id_Progetto) Then
                    sql = sql & vbCrLf & " and idproposta = " & Id_Progetto
                End If
                EseguiSqlComm(sql)
                sql = "update previsionaleanno set tasso =  Tasso /1000000  where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value
                If Not IsNt(Id_Progetto) Then
                    sql = sql & vbCrLf & " and idproposta = " & Id_Progetto
                End If
                EseguiSqlComm(sql)
                ' Unlike the other tables, ProgettiDettaglioRecuperi gets no project filter, so
                ' every project's rows for this year and currency are rewritten.
                sql = "update ProgettiDettaglioRecuperi set tasso = " & Tasso & "  where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value

                EseguiSqlComm(sql)
                sql = "update ProgettiDettaglioRecuperi set tasso =  Tasso /1000000  where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value

                EseguiSqlComm(sql)
                sql = "update ProventiPartners set tasso = " & Tasso & " where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value
                If Not IsNt(Id_Progetto) Then
                    sql = sql & vbCrLf & " and idprogetto = " & Id_Progetto
                End If
                EseguiSqlComm(sql)
                sql = "update ProventiPartners set tasso = Tasso  /1000000 where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value
                If Not IsNt(Id_Progetto) Then
                    sql = sql & vbCrLf & " and idprogetto = " & Id_Progetto
                End If
                EseguiSqlComm(sql)
                sql = "update ProgettiTransfers set tasso = " & Tasso & " where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value
                If Not IsNt(Id_Progetto) Then
                    sql = sql & vbCrLf & " and idprogetto = " & Id_Progetto
                End If
                EseguiSqlComm(sql)
                sql = "update ProgettiTransfers set tasso = Tasso  /1000000 where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value
                If Not IsNt(Id_Progetto) Then
                    sql = sql & vbCrLf & " and idprogetto = " & Id_Progetto
                End If
                EseguiSqlComm(sql)
                sql = "update personale set tasso = " & Tasso & " where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value
                If Not IsNt(Id_Progetto) Then
                    sql = sql & vbCrLf & " and idprogetto = " & Id_Progetto
                End If
                EseguiSqlComm(sql)
                sql = "update personale set tasso = Tasso  /1000000 where anno = " & AnnoPrev & " and idValuta = " & .Fields("id").Value
                If Not IsNt(Id_Progetto) Then
                    sql = sql & vbCrLf & " and idprogetto = " & Id_Progetto
                End If
                EseguiSqlComm(sql)

                ' The flag is set back before MoveNext so that an error while advancing ends the
                ' routine.
                InCursore = True
                .MoveNext()
            Loop
            .Close()
        End With

        ' Exiting here keeps normal completion from falling through into the error handler.
        Exit Sub

' A failing statement shows its message, and Resume Next carries on with the following statement,
' so the remaining updates and currencies still run. A failure of the cursor itself ends the routine.
errore:
        MsgBox(Err.Description)
        If InCursore Then Exit Sub
        Resume Next
    End Sub
   
End Module
