' Upgrades an accounting database through three public routines that share the connection cn, the
' text buffer sql and recordsets taken from rrcd1. AggiornamentiIdGroup adds Z.99 groups for
' macros 5 and 6. It then adds IdGroup to gruppicogericlcee and sets it from idcodice through
' literal per-macro mappings. AggiornaCee rewrites digit codes as Roman numerals and renames some
' leading letters in gruppicogericlcee, gruppicoge and conti, showing progress on
' AvvioN.ProgressBar1. AggiornaImpegnato creates or widens the supplier and customer commitment
' tables and fills their nulls. The IdGroup mapping matches idcodice by exact text, so the rows it
' reaches depend on whether AggiornaCee has already rewritten those codes.
Imports ADODB
''' <summary>
''' Upgrades for the chart-of-accounts codes and the commitment tables. Every routine runs with
''' errors suppressed, so each statement is best-effort and a failing one is skipped silently. This
''' is what lets a routine run again on a database that already has some or all of the changes.
''' </summary>
Module AggiornaImpegnato1

    ''' <summary>
    ''' Adds a "Z.99" group for macros 5 and 6 and moves their accounts and groups onto it. Then it
    ''' adds IdGroup to gruppicogericlcee, fills it from idcodice, and remaps chosen codes to the
    ''' new scheme.
    ''' </summary>
    Public Sub AggiornamentiIdGroup()
        ' The ALTER TABLE below fails once IdGroup exists. Without Resume Next a second run would
        ' stop there and skip every remap after it.
        On Error Resume Next

        ' rs is used for both macro blocks. Before each Open it is assigned from rrcd1, and after
        ' each Close it is set to Nothing, so one block's recordset is never reused by the next.
        Dim rs As ADODB.Recordset
        ' The recordset comes from rrcd1 and is opened below on the shared connection cn. Nothing
        ' in this routine sets its cursor location or other properties, so it relies on whatever
        ' rrcd1 hands back.
        rs = rrcd1
        ' sql is not declared in this routine, so it is shared state outside it. Each query starts
        ' with a plain assignment, which throws away the text of the previous statement before new
        ' fragments are appended.
        sql = "select * from gruppicogericlcee "
        ' vbCrLf between fragments only breaks the text into lines. The server reads it as
        ' whitespace, so the whole query is read as one select with a two-part where clause.
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idcodice = 'Z.99'"
        ' The existence check is keyed on idcodice and IDMacroContiCoge together. A Z.99 row that
        ' already exists under macro 6 therefore does not satisfy this check for macro 5, and each
        ' macro gets its own row.
        sql = sql & vbCrLf & " and IDMacroContiCoge = 5"
        ' A keyset cursor with pessimistic locking is needed for AddNew and Update. EOF right
        ' after Open means no Z.99 row exists yet for this macro.
        rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' Inserting only when the row is missing keeps one Z.99 row per macro across repeated
        ' runs.
        If rs.EOF Then
            ' AddNew starts a row in the recordset buffer, and nothing reaches the table until
            ' Update. This code assigns no value to the columns it does not set.
            rs.AddNew()
            ' IdCodice and IDMacroContiCoge on the new row are exactly the pair the query tested.
            ' That is why a later run finds this row and skips the insert.
            rs.Fields("IdCodice").Value = "Z.99"
            ' IdMacro and IDMacroContiCoge are both 5 on this row. The conti and gruppicoge
            ' updates below filter on IdMacro, not on IDMacroContiCoge.
            rs.Fields("IdMacro").Value = 5
            ' ordine is written only when the row is created. A rerun that finds the row leaves
            ' its ordine as it is, even if someone has edited it since.
            rs.Fields("ordine").Value = 3
            rs.Fields("IDMacroContiCoge").Value = 5
            ' The description is stored exactly as written, trailing spaces included.
            rs.Fields("conto").Value = "Conti d'ordine  "
            ' If Update fails, Resume Next carries on. The conti and gruppicoge updates below
            ' still point macro 5 at 'Z.99' even though no Z.99 row was written for it.
            rs.Update()
        End If
        ' Close runs whether or not a row was added. If Open itself failed, the error from closing
        ' an unopened recordset is skipped as well.
        rs.Close()

        rs = Nothing


        ' This runs whether or not a row was inserted. Setting the same value again on a rerun
        ' leaves the data unchanged.
        sql = "update conti "
        ' Every account with IdMacro 5 gets idgruppi 'Z.99', whatever group it had before. This
        ' code keeps no copy of the old value.
        sql = sql & vbCrLf & " set"
        sql = sql & vbCrLf & " idgruppi = 'Z.99'"
        sql = sql & vbCrLf & " where "
        ' The filter uses IdMacro, the column of conti, and not IDMacroContiCoge, which is the
        ' column tested on gruppicogericlcee.
        sql = sql & vbCrLf & "  IdMacro = 5"
        ' EseguiSqlComm takes the finished statement text. Any result it returns is ignored here,
        ' so a statement that changes no rows looks the same as one that succeeds.
        EseguiSqlComm(sql)

        ' gruppicoge rows of macro 5 get the same 'Z.99' code as the accounts above, so both
        ' tables name one group for this macro.
        sql = "update gruppicoge "
        sql = sql & vbCrLf & " set"
        sql = sql & vbCrLf & " idgruppi = 'Z.99'"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & "  idmacro = 5"
        EseguiSqlComm(sql)

        ' Same as above for macro 6, with ordine 4 against 3 for macro 5.
        rs = rrcd1
        ' This query is the macro 5 query with only IDMacroContiCoge changed to 6, so the same
        ' one-row-per-macro rule holds.
        sql = "select * from gruppicogericlcee "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idcodice = 'Z.99'"
        sql = sql & vbCrLf & " and IDMacroContiCoge = 6"
        rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("IdCodice").Value = "Z.99"
            rs.Fields("IdMacro").Value = 6
            rs.Fields("ordine").Value = 4
            rs.Fields("IDMacroContiCoge").Value = 6
            ' The macro 6 row gets its own description. A lookup that needs to tell the two Z.99
            ' rows apart must use the macro, not the code.
            rs.Fields("conto").Value = "Conti d'ordine - Chiusura e apertura "
            rs.Update()
        End If
        rs.Close()

        rs = Nothing

        ' All accounts of macro 6 move to 'Z.99'. Accounts of macros 5 and 6 then share one
        ' idgruppi value and differ only by IdMacro.
        sql = "update conti "
        sql = sql & vbCrLf & " set"
        sql = sql & vbCrLf & " idgruppi = 'Z.99'"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & "  IdMacro = 6"
        EseguiSqlComm(sql)

        ' gruppicoge rows of macro 6 follow their accounts onto 'Z.99', mirroring the macro 5 pair
        ' above.
        sql = "update gruppicoge "
        sql = sql & vbCrLf & " set"
        sql = sql & vbCrLf & " idgruppi = 'Z.99'"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & "  idmacro = 6"
        EseguiSqlComm(sql)


        ' The column is nullable, so it can be added to a table that already has rows without a
        ' default.
        sql = " ALTER TABLE GRUPPICOGERICLCEE ADD"
        ' nvarchar(20) limits IdGroup to 20 characters. The longest mapped target written below,
        ' for example 'B.III.2.a.II', has 12.
        sql = sql & vbCrLf & " IdGroup nvarchar(20) NULL"
        ' If IdGroup already exists this statement fails and is skipped. The copy and the remaps
        ' then run against the existing column and overwrite what it held.
        EseguiSqlComm(sql)

        ' This must come after the two Z.99 inserts, so their rows get IdGroup too. It must come
        ' before the remaps, or it would overwrite them. Every row starts with IdGroup equal to
        ' idcodice, and a rerun resets and reapplies, giving the same result. An idcodice longer
        ' than 20 characters makes this whole statement fail, leaving IdGroup null on every row.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                  "SET IdGroup =idcodice")

        ' Each remap filters on idcodice and never on IdGroup, so the order of these statements
        ' does not change the result. The key is IDMacroContiCoge together with idcodice. The same
        ' idcodice maps differently per macro: 'C.I' becomes 'D.I' under 3 but stays 'C.I' under
        ' 2.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.I' where IDMacroContiCoge=3  and idcodice ='A.I'")
        ' This target equals its idcodice, so it writes the value the copy has just set. The row
        ' is left as it was, as with the other identical mappings for A.I to B.IV under macro 3.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.II' where IDMacroContiCoge=3  and idcodice ='A.II'")

        ' 'B.' keeps its trailing dot. The match is an exact comparison, so 'B' without the dot
        ' would not be reached.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.' where IDMacroContiCoge=3  and idcodice ='B.'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.I' where IDMacroContiCoge=3  and idcodice ='B.I'")
        ' 'B.II' and 'B.III' are different keys: an equality test on 'B.II' never matches 'B.III',
        ' so each needs its own statement.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.II' where IDMacroContiCoge=3  and idcodice ='B.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III' where IDMacroContiCoge=3  and idcodice ='B.III'")
        ' Matching is by equality, so remapping 'B.III.1' does not touch its children such as
        ' 'B.III.1.a'. Each sub-code that needs a value has its own line.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.1' where IDMacroContiCoge=3  and idcodice ='B.III.1'")
        ' 'B.III.1.a', at nine characters, fits within the 20-character IdGroup like every other
        ' target in this block.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.1.a' where IDMacroContiCoge=3  and idcodice ='B.III.1.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.1.b' where IDMacroContiCoge=3  and idcodice ='B.III.1.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.1.c' where IDMacroContiCoge=3  and idcodice ='B.III.1.c'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2' where IDMacroContiCoge=3  and idcodice ='B.III.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.a' where IDMacroContiCoge=3  and idcodice ='B.III.2.a'")
        ' Mixed letter and numeral levels such as 'B.III.2.a.I' are compared as plain text. A row
        ' spelled differently, for example with another separator, keeps its copied value.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.a.I' where IDMacroContiCoge=3  and idcodice ='B.III.2.a.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.a.II' where IDMacroContiCoge=3  and idcodice ='B.III.2.a.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.b' where IDMacroContiCoge=3  and idcodice ='B.III.2.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.b.I' where IDMacroContiCoge=3  and idcodice ='B.III.2.b.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.b.II' where IDMacroContiCoge=3  and idcodice ='B.III.2.b.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.c' where IDMacroContiCoge=3  and idcodice ='B.III.2.c'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.c.I' where IDMacroContiCoge=3  and idcodice ='B.III.2.c.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.c.II' where IDMacroContiCoge=3  and idcodice ='B.III.2.c.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.d' where IDMacroContiCoge=3  and idcodice ='B.III.2.d'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.d.I' where IDMacroContiCoge=3  and idcodice ='B.III.2.d.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.2.d.II' where IDMacroContiCoge=3  and idcodice ='B.III.2.d.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.3' where IDMacroContiCoge=3  and idcodice ='B.III.3'")
        ' Under macro 3, 'B.III.4' is the last numbered child of 'B.III' listed here. Any further
        ' children keep whatever idcodice the copy gave them.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III.4' where IDMacroContiCoge=3  and idcodice ='B.III.4'")
        ' 'B.IV' closes the B family for macro 3. None of the B codes change under this macro;
        ' only the C codes are moved below.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.IV' where IDMacroContiCoge=3  and idcodice ='B.IV'")

        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='C.I' where IDMacroContiCoge=3  and idcodice =''")
        ' Under macro 3 'CT' is given IdGroup 'C.I'. Under macro 2 the same code keeps 'CT', which
        ' shows that the mapping depends on the macro.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='C.I' where IDMacroContiCoge=3  and idcodice ='CT'")
        ' Under macro 3 the old letters move up one: 'C.' becomes 'D.' and 'C.I' becomes 'D.I'.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.' where IDMacroContiCoge=3  and idcodice ='C.'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I' where IDMacroContiCoge=3  and idcodice ='C.I'")
        ' Several codes share one target: C.I.1 through C.I.5 all become 'D.I.II'. IdGroup is
        ' therefore not unique within a macro.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I.II' where IDMacroContiCoge=3  and idcodice ='C.I.1'")
        ' C.I.2 ends with IdGroup 'D.I.II', the same as C.I.1. IdGroup alone can no longer tell
        ' these rows apart, but idcodice still can.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I.II' where IDMacroContiCoge=3  and idcodice ='C.I.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I.II' where IDMacroContiCoge=3  and idcodice ='C.I.3'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I.II' where IDMacroContiCoge=3  and idcodice ='C.I.4'")
        ' After this line, five distinct idcodice values under macro 3 share 'D.I.II'. No row of
        ' macro 3 is mapped to 'D.I.I' in this routine.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I.II' where IDMacroContiCoge=3  and idcodice ='C.I.5'")

        ' Sub-codes of 'C.II' map to 'D' groups by their middle number: .1 to D.VI, .2 to D.VIII,
        ' .3 to D.IX, .4 to D.X, .5 to D.XIII.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XIII.I' where IDMacroContiCoge=3  and idcodice ='C.II.5.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XIII.II' where IDMacroContiCoge=3  and idcodice ='C.II.5.II'")
        ' 'C.IV' goes to 'D.III', while each numbered sub-code listed after it goes one level down
        ' to 'D.III.I'. The parent/child link holds while the finer sub-levels collapse into one.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III' where IDMacroContiCoge=3  and idcodice ='C.IV'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III.I' where IDMacroContiCoge=3  and idcodice ='C.IV.1.1'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III.I' where IDMacroContiCoge=3  and idcodice ='C.IV.1.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III.I' where IDMacroContiCoge=3  and idcodice ='C.IV.2.1'")
        ' For example, 'C.IV.2.2' and 'C.IV.1.1' both end as 'D.III.I', so they fall under the
        ' same group when read by IdGroup.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III.I' where IDMacroContiCoge=3  and idcodice ='C.IV.2.2'")

        ' Under macro 2 each target equals idcodice, the value the copy above already wrote.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.I' where IDMacroContiCoge=2  and idcodice ='A.I'")
        ' Under macro 2 the A family keeps every code. These statements only restate values the
        ' copy already wrote.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.II' where IDMacroContiCoge=2  and idcodice ='A.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.III' where IDMacroContiCoge=2  and idcodice ='A.III'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.IV' where IDMacroContiCoge=2  and idcodice ='A.IV'")
        ' Under macro 2, 'A.IX' is listed before 'A.V'. That matches text order, since 'I' sorts
        ' before 'V', and has no effect on which rows change.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.IX' where IDMacroContiCoge=2  and idcodice ='A.IX'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.V' where IDMacroContiCoge=2  and idcodice ='A.V'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.VI' where IDMacroContiCoge=2  and idcodice ='A.VI'")

        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.VII' where IDMacroContiCoge=2  and idcodice ='A.VII'")
        ' 'A.VII.1' to 'A.VII.3' keep their digits under macro 2. They hold numbers after the
        ' Roman part and are not in the 01 to 13 form that AggiornaCee rewrites.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.VII.1' where IDMacroContiCoge=2  and idcodice ='A.VII.1'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.VII.2' where IDMacroContiCoge=2  and idcodice ='A.VII.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.VII.3' where IDMacroContiCoge=2  and idcodice ='A.VII.3'")

        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='A.VIII' where IDMacroContiCoge=2  and idcodice ='A.VIII'")

        ' Macro 2 keeps 'B.' and its Roman children unchanged. Under macro 4 the same 'B.' text is
        ' instead moved to 'F' further down.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.' where IDMacroContiCoge=2  and idcodice ='B.'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.I' where IDMacroContiCoge=2  and idcodice ='B.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.II' where IDMacroContiCoge=2  and idcodice ='B.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.III' where IDMacroContiCoge=2  and idcodice ='B.III'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='B.IV' where IDMacroContiCoge=2  and idcodice ='B.IV'")


        ' 'C.I' under macro 2 is the code AggiornaCee makes from 'C.'. If AggiornaCee has not run,
        ' the row still holds 'C.', this statement finds nothing, and IdGroup stays 'C.' from the
        ' copy.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='C.I' where IDMacroContiCoge=2  and idcodice ='C.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='CT' where IDMacroContiCoge=2  and idcodice ='CT'")

        ' Macro 2 keeps its 'D' codes. Under macro 3, AggiornaCee turns a leading 'D' into 'E' and
        ' this routine maps 'C' codes into 'D', so a target such as 'D.I.II' can appear under both
        ' macros.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.' where IDMacroContiCoge=2  and idcodice ='D.'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I' where IDMacroContiCoge=2  and idcodice ='D.I'")
        ' Roman-numeral codes are matched as text. A row whose code still uses digits is not
        ' matched and keeps the value copied from idcodice.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I.I' where IDMacroContiCoge=2  and idcodice ='D.I.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.I.II' where IDMacroContiCoge=2  and idcodice ='D.I.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.II' where IDMacroContiCoge=2  and idcodice ='D.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.II.I' where IDMacroContiCoge=2  and idcodice ='D.II.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.II.II' where IDMacroContiCoge=2  and idcodice ='D.II.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III' where IDMacroContiCoge=2  and idcodice ='D.III'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III.I' where IDMacroContiCoge=2  and idcodice ='D.III.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III.II' where IDMacroContiCoge=2  and idcodice ='D.III.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IV' where IDMacroContiCoge=2  and idcodice ='D.IV'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IV.I' where IDMacroContiCoge=2  and idcodice ='D.IV.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IV.II' where IDMacroContiCoge=2  and idcodice ='D.IV.II'")
        ' In text order 'D.IX' sorts before 'D.V' and 'D.X' after 'D.VIII'. Sorting IdGroup as
        ' text does not follow the numeric value of the numerals.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IX' where IDMacroContiCoge=2  and idcodice ='D.IX'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IX.I' where IDMacroContiCoge=2  and idcodice ='D.IX.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IX.II' where IDMacroContiCoge=2  and idcodice ='D.IX.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.V' where IDMacroContiCoge=2  and idcodice ='D.V'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.V.I' where IDMacroContiCoge=2  and idcodice ='D.V.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.V.II' where IDMacroContiCoge=2  and idcodice ='D.V.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VI' where IDMacroContiCoge=2  and idcodice ='D.VI'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VI.I' where IDMacroContiCoge=2  and idcodice ='D.VI.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VI.II' where IDMacroContiCoge=2  and idcodice ='D.VI.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII' where IDMacroContiCoge=2  and idcodice ='D.VII'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII.I' where IDMacroContiCoge=2  and idcodice ='D.VII.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII.II' where IDMacroContiCoge=2  and idcodice ='D.VII.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VIII' where IDMacroContiCoge=2  and idcodice ='D.VIII'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VIII.I' where IDMacroContiCoge=2  and idcodice ='D.VIII.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VIII.II' where IDMacroContiCoge=2  and idcodice ='D.VIII.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.X' where IDMacroContiCoge=2  and idcodice ='D.X'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.X.I' where IDMacroContiCoge=2  and idcodice ='D.X.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.X.II' where IDMacroContiCoge=2  and idcodice ='D.X.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XI' where IDMacroContiCoge=2  and idcodice ='D.XI'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XI.I' where IDMacroContiCoge=2  and idcodice ='D.XI.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XI.II' where IDMacroContiCoge=2  and idcodice ='D.XI.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XII' where IDMacroContiCoge=2  and idcodice ='D.XII'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XII.I' where IDMacroContiCoge=2  and idcodice ='D.XII.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XII.II' where IDMacroContiCoge=2  and idcodice ='D.XII.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XIII' where IDMacroContiCoge=2  and idcodice ='D.XIII'")
        ' The D.XIII children under macro 2 hold the same text that macro 3 rows get from C.II.5.I
        ' and C.II.5.II.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XIII.I' where IDMacroContiCoge=2  and idcodice ='D.XIII.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XIII.II' where IDMacroContiCoge=2  and idcodice ='D.XIII.II'")

        ' Macro 1 codes move to the 'F' family. A.1.1 to A.1.4 and then A.2 to A.5 are numbered on
        ' as F.1.01 to F.1.08, so two levels become one. Zero-padding makes the codes sort as text
        ' in numeric order: 'F.1.02' comes before 'F.1.10'.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F' where IDMacroContiCoge=1  and idcodice ='A.'")
        ' 'A.1' becomes 'F.1' and its children become 'F.1.01' to 'F.1.04'. 'A.2' to 'A.5' were
        ' siblings of 'A.1' but end up as its children under 'F.1'.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1' where IDMacroContiCoge=1  and idcodice ='A.1'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.01' where IDMacroContiCoge=1  and idcodice ='A.1.1'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.02' where IDMacroContiCoge=1  and idcodice ='A.1.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.03' where IDMacroContiCoge=1  and idcodice ='A.1.3'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.04' where IDMacroContiCoge=1  and idcodice ='A.1.4'")
        ' For example, A.3 becomes F.1.06: the four A.1 children take 01 to 04, A.2 takes 05, and
        ' A.3 is next.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.05' where IDMacroContiCoge=1  and idcodice ='A.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.06' where IDMacroContiCoge=1  and idcodice ='A.3'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.07' where IDMacroContiCoge=1  and idcodice ='A.4'")
        ' 'F.1.08' is the last macro 1 target. Rows of macro 1 with any other idcodice keep the
        ' copied code, outside the F family.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.08' where IDMacroContiCoge=1  and idcodice ='A.5'")

        ' These macro 3 remaps add to the earlier block. C.IV.3.x joins C.IV.1.x and C.IV.2.x in
        ' 'D.III.I'.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III.I' where IDMacroContiCoge=3  and idcodice ='C.IV.3.1'")
        ' The C.IV.3 pair joins the other C.IV sub-codes under 'D.III.I', so six source codes in
        ' all now share that target.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.III.I' where IDMacroContiCoge=3  and idcodice ='C.IV.3.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IX' where IDMacroContiCoge=3  and idcodice ='C.II.3'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IX.I' where IDMacroContiCoge=3  and idcodice ='C.II.3.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.IX.II' where IDMacroContiCoge=3  and idcodice ='C.II.3.II'")
        ' 'C.II' and its first sub-code 'C.II.1' both map to 'D.VI', so a parent and one of its
        ' children share one IdGroup.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VI' where IDMacroContiCoge=3  and idcodice ='C.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VI' where IDMacroContiCoge=3  and idcodice ='C.II.1'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VI.I' where IDMacroContiCoge=3  and idcodice ='C.II.1.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VI.II' where IDMacroContiCoge=3  and idcodice ='C.II.1.II'")
        ' 'C.III' goes to 'D.VII', but its sub-codes C.III.1 to C.III.5 all go to 'D.VII.II'. No
        ' listed code under macro 3 maps to 'D.VII.I'.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII' where IDMacroContiCoge=3  and idcodice ='C.III'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII.II' where IDMacroContiCoge=3  and idcodice ='C.III.1'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII.II' where IDMacroContiCoge=3  and idcodice ='C.III.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII.II' where IDMacroContiCoge=3  and idcodice ='C.III.3'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII.II' where IDMacroContiCoge=3  and idcodice ='C.III.4'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VII.II' where IDMacroContiCoge=3  and idcodice ='C.III.5'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VIII' where IDMacroContiCoge=3  and idcodice ='C.II.2'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VIII.I' where IDMacroContiCoge=3  and idcodice ='C.II.2.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.VIII.II' where IDMacroContiCoge=3  and idcodice ='C.II.2.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.X' where IDMacroContiCoge=3  and idcodice ='C.II.4'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.X.I' where IDMacroContiCoge=3  and idcodice ='C.II.4.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.X.II' where IDMacroContiCoge=3  and idcodice ='C.II.4.II'")
        ' 'C.II.5' as the parent goes to 'D.XIII', above the C.II.5.I and C.II.5.II mappings made
        ' earlier for macro 3.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XIII' where IDMacroContiCoge=3  and idcodice ='C.II.5'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XIII.I' where IDMacroContiCoge=0  and idcodice ='C.II.5.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='D.XIII.II' where IDMacroContiCoge=0  and idcodice ='C.II.5.II'")

        ' Macro 4 'B.' also becomes 'F', so 'F' and 'F.1.xx' appear under both macro 1 and macro
        ' 4. A lookup by IdGroup alone matches both.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F' where IDMacroContiCoge=4  and idcodice ='B.'")
        ' 'B.01' becomes 'F.1', the same IdGroup as macro 1's 'A.1'. Rows with codes B.02 to B.05,
        ' if any, are not listed and keep their copied codes.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1' where IDMacroContiCoge=4  and idcodice ='B.01'")
        ' The F.1 children start from 'B.06'. For example, 'B.09.c' lands on 'F.1.07', because
        ' B.06, B.07, B.08, B.09, B.09.a, B.09.b and B.09.c are the first seven in the list.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.01' where IDMacroContiCoge=4  and idcodice ='B.06'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.02' where IDMacroContiCoge=4  and idcodice ='B.07'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.03' where IDMacroContiCoge=4  and idcodice ='B.08'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.04' where IDMacroContiCoge=4  and idcodice ='B.09'")
        ' Lettered sub-codes such as 'B.09.a' become siblings of 'B.09' in the flat F.1 numbering,
        ' not its children.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.05' where IDMacroContiCoge=4  and idcodice ='B.09.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.06' where IDMacroContiCoge=4  and idcodice ='B.09.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.07' where IDMacroContiCoge=4  and idcodice ='B.09.c'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.08' where IDMacroContiCoge=4  and idcodice ='B.09.d'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.09' where IDMacroContiCoge=4  and idcodice ='B.09.e'")
        ' 'B.10' is 'F.1.10' and its lettered children follow as 'F.1.11' to 'F.1.14', so the
        ' numbering carries on past nine without a gap.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.10' where IDMacroContiCoge=4  and idcodice ='B.10'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.11' where IDMacroContiCoge=4  and idcodice ='B.10.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.12' where IDMacroContiCoge=4  and idcodice ='B.10.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.13' where IDMacroContiCoge=4  and idcodice ='B.10.c'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.14' where IDMacroContiCoge=4  and idcodice ='B.10.d'")
        ' 'B.11' to 'B.14' take 'F.1.15' to 'F.1.18', the last four slots of the macro 4 F.1 run.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.15' where IDMacroContiCoge=4  and idcodice ='B.11'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.16' where IDMacroContiCoge=4  and idcodice ='B.12'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.17' where IDMacroContiCoge=4  and idcodice ='B.13'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='F.1.18' where IDMacroContiCoge=4  and idcodice ='B.14'")

        ' The C.15 to C.17 codes, with their sub-levels, become one flat sequence G, G.01 to G.20,
        ' in the order listed.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G' where IDMacroContiCoge=4  and idcodice ='C.15'")
        ' For example, 'C.16.d.II' is the thirteenth entry after 'C.15' in this list, so it gets
        ' 'G.13'.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.01' where IDMacroContiCoge=4  and idcodice ='C.15.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.02' where IDMacroContiCoge=4  and idcodice ='C.15.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.03' where IDMacroContiCoge=4  and idcodice ='C.15.c'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.04' where IDMacroContiCoge=4  and idcodice ='C.16.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.05' where IDMacroContiCoge=4  and idcodice ='C.16.a.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.06' where IDMacroContiCoge=4  and idcodice ='C.16.a.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.07' where IDMacroContiCoge=4  and idcodice ='C.16.a.III'")
        ' 'C.16.a.IIII' is matched exactly as spelled, so only that spelling is remapped.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.08' where IDMacroContiCoge=4  and idcodice ='C.16.a.IIII'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.09' where IDMacroContiCoge=4  and idcodice ='C.16.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.10' where IDMacroContiCoge=4  and idcodice ='C.16.c'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.11' where IDMacroContiCoge=4  and idcodice ='C.16.d'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.12' where IDMacroContiCoge=4  and idcodice ='C.16.d.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.13' where IDMacroContiCoge=4  and idcodice ='C.16.d.II'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.14' where IDMacroContiCoge=4  and idcodice ='C.16.d.III'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.15' where IDMacroContiCoge=4  and idcodice ='C.16.d.IIII'")
        ' 'C.17' does not start a new letter. It continues the G run as 'G.16', so C.15 through
        ' C.17 all sit under one 'G'.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.16' where IDMacroContiCoge=4  and idcodice ='C.17'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.17' where IDMacroContiCoge=4  and idcodice ='C.17.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.18' where IDMacroContiCoge=4  and idcodice ='C.17.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                      "SET IdGroup ='G.19' where IDMacroContiCoge=4  and idcodice ='C.17.c'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                     "SET IdGroup ='G.20' where IDMacroContiCoge=4  and idcodice ='C.17.d'")
        ' D.18 and D.19 share 'H': 'D.18' is 'H' itself, while 'D.19' becomes the child 'H.4',
        ' after D.18's three lettered children.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='H' where IDMacroContiCoge=4  and idcodice ='D.18'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='H.1' where IDMacroContiCoge=4  and idcodice ='D.18.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='H.2' where IDMacroContiCoge=4  and idcodice ='D.18.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='H.3' where IDMacroContiCoge=4  and idcodice ='D.18.c'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='H.4' where IDMacroContiCoge=4  and idcodice ='D.19'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='H.5' where IDMacroContiCoge=4  and idcodice ='D.19.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='H.6' where IDMacroContiCoge=4  and idcodice ='D.19.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='H.7' where IDMacroContiCoge=4  and idcodice ='D.19.c'")
        ' 'E.20' and 'E.21' each start their own letter, 'I' and 'J', with children numbered from
        ' 1.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                     "SET IdGroup ='I' where IDMacroContiCoge=4  and idcodice ='E.20'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='I.1' where IDMacroContiCoge=4  and idcodice ='E.20.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                    "SET IdGroup ='I.2' where IDMacroContiCoge=4  and idcodice ='E.20.b'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                   "SET IdGroup ='J' where IDMacroContiCoge=4  and idcodice ='E.21'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                   "SET IdGroup ='J.1' where IDMacroContiCoge=4  and idcodice ='E.21.a'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                   "SET IdGroup ='J.2' where IDMacroContiCoge=4  and idcodice ='E.21.b'")
        ' 'E.G' becomes 'J.3', a child of 'J' next to E.21's two children. 'E.H', 'E.I', 'E.K' and
        ' 'E.Z' each become a top-level letter, K to N.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                  "SET IdGroup ='J.3' where IDMacroContiCoge=4  and idcodice ='E.G'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                  "SET IdGroup ='K' where IDMacroContiCoge=4  and idcodice ='E.H'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                  "SET IdGroup ='L' where IDMacroContiCoge=4  and idcodice ='E.I'")
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                  "SET IdGroup ='M' where IDMacroContiCoge=4  and idcodice ='E.K'")
        ' This is the last mapping. Any row not named by a statement here keeps IdGroup equal to
        ' its idcodice from the copy, unless the copy itself failed.
        EseguiSqlComm("UPDATE GRUPPICOGERICLCEE " & _
                 "SET IdGroup ='N' where IDMacroContiCoge=4  and idcodice ='E.Z'")

    End Sub


    ''' <summary>
    ''' Rewrites numeric group codes as Roman numerals for macros 2 and 3. It then renames leading
    ''' 'D' to 'E' under macro 3 and 'C.' to 'C.I' under macro 2. Each step runs on
    ''' gruppicogericlcee.IdCodice, gruppicoge.IdGruppi and conti.IdGruppi so the three tables get
    ''' the same codes. Progress is shown on AvvioN.ProgressBar1.
    ''' </summary>
    Public Sub AggiornaCee()
        ' Resume Next is set once here. The same statement repeated before each RecordCount below
        ' sets the same mode again and changes nothing.
        On Error Resume Next

        Dim rs As ADODB.Recordset
        ' The query below takes every row of macros 2 and 3, not only rows holding digits, so each
        ' one is rewritten and saved.
        rs = rrcd1
        ' gruppicogericlcee filters on IDMacroContiCoge; gruppicoge and conti below filter on
        ' IDMacro.
        sql = "select * from gruppicogericlcee " _
        & "where (GruppiCogeRiclCee.IDMacroContiCoge = 2 OR GruppiCogeRiclCee.IDMacroContiCoge = 3) "
        ' A keyset cursor makes RecordCount available and allows Update row by row.
        rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' An empty result skips the loop, which also avoids dividing by a RecordCount of zero.
        If Not rs.EOF Then
            ' MoveLast fetches to the end before RecordCount is read. MoveFirst then returns to
            ' the start for the loop.
            rs.MoveLast()
            ' passi_attuale is shared outside this routine. It restarts at 0 before each of the
            ' nine loops that has rows, so the bar fills once per table pass.
            passi_attuale = 0
            On Error Resume Next
            ' Passi first holds the row count and is then overwritten with the per-row step, so
            ' one variable serves both purposes.
            Passi = rs.RecordCount
            ' The per-row step is Maximum divided by the row count. For example, Maximum 100 over
            ' 50 rows gives 2 per row, and the bar is full after the last row.
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs.MoveFirst()
            ' The loop visits each row once. MoveNext at the end moves forward, and EOF after the
            ' last row ends the loop.
            Do While Not rs.EOF
                ' Each Replace works on the result of the one before, and the order matters.
                ' Single-digit "B.n" codes are handled first, then zero-padded 01 to 09, then 10
                ' to 13. For example "B.3" becomes "B.III", "A.07" becomes "A.VII" and "D.12"
                ' becomes "D.XII". Numbers above 13 keep their digits. Every replacement is
                ' digit-free, so a second run finds nothing left to change in parts already
                ' converted.
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "B.1", "B.I")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "B.2", "B.II")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "B.3", "B.III")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "B.4", "B.IV")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "B.5", "B.V")
                ' Replace acts on every match anywhere in the text. For example, 'A.01.02' becomes
                ' 'A.I.02' here and 'A.I.II' on the next line.
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "01", "I")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "02", "II")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "03", "III")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "04", "IV")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "05", "V")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "06", "VI")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "07", "VII")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "08", "VIII")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "09", "IX")
                ' The two-digit forms 10 to 13 are handled after 01 to 09. For example, 'D.10'
                ' reaches this line unchanged and becomes 'D.X'.
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "10", "X")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "11", "XI")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "12", "XII")
                rs.Fields("IdCodice").Value = Replace(rs.Fields("IdCodice").Value(), "13", "XIII")
                ' Each row is written back on its own before moving on.
                rs.Update()
                ' The bar position grows by one step per row. With 4 rows and Maximum 100 it goes
                ' 25, 50, 75 and then 100.
                passi_attuale = passi_attuale + Passi
                ' Setting Value above Maximum throws. Accumulated steps can overshoot through
                ' rounding, so the bar restarts at 0 instead.
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                ' The bar shows progress through the current table only, not through the whole
                ' routine.
                AvvioN.ProgressBar1.Value = passi_attuale
                rs.MoveNext()
            Loop

        End If
        ' This sits outside the If and runs even when Open failed. The error from closing an
        ' unopened recordset is then skipped.
        rs.Close()
        ' The released variable is reassigned from rrcd1 for the next table, so each table gets
        ' its own Open and Close.
        rs = Nothing
        rs = rrcd1
        ' gruppicoge keeps group codes in IdGruppi, so the rewrite below works on that column
        ' instead of IdCodice.
        sql = "select * from gruppicoge " _
    & "where (IDMacro= 2 OR IDMacro = 3) "
        rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rs.MoveLast()
            passi_attuale = 0
            On Error Resume Next
            Passi = rs.RecordCount
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs.MoveFirst()
            Do While Not rs.EOF
                ' Same Roman-numeral rewrite as for IdCodice above, applied to the groups of
                ' macros 2 and 3.
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "B.1", "B.I")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "B.2", "B.II")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "B.3", "B.III")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "B.4", "B.IV")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "B.5", "B.V")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "01", "I")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "02", "II")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "03", "III")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "04", "IV")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "05", "V")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "06", "VI")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "07", "VII")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "08", "VIII")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "09", "IX")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "10", "X")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "11", "XI")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "12", "XII")
                rs.Fields("IdGruppi").Value = Replace(rs.Fields("IdGruppi").Value(), "13", "XIII")
                rs.Update()
                passi_attuale = passi_attuale + Passi
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                AvvioN.ProgressBar1.Value = passi_attuale
                rs.MoveNext()
            Loop

        End If
        rs.Close()
        rs = Nothing

        ' A separate variable, rs1, holds the conti recordset. It follows the same open, loop,
        ' close and release order as rs.
        Dim rs1 As ADODB.Recordset
        rs1 = rrcd1
        ' conti is filtered on IdMacro 2 and 3, the same macros as the two tables above, so
        ' account codes get the same rewrite as the group codes.
        sql = "select * from conti " _
    & "where (IdMacro= 2 OR IdMacro = 3) "
        rs1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs1.EOF Then
            rs1.MoveLast()
            passi_attuale = 0
            On Error Resume Next
            Passi = rs1.RecordCount
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs1.MoveFirst()
            ' Each account's IdGruppi is rewritten and saved before MoveNext, one row at a time,
            ' just as the groups were.
            Do While Not rs1.EOF
                ' Same rewrite on the accounts of macros 2 and 3, keeping their IdGruppi the same
                ' as the group codes.
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "B.1", "B.I")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "B.2", "B.II")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "B.3", "B.III")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "B.4", "B.IV")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "B.5", "B.V")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "01", "I")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "02", "II")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "03", "III")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "04", "IV")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "05", "V")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "06", "VI")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "07", "VII")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "08", "VIII")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "09", "IX")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "10", "X")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "11", "XI")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "12", "XII")
                rs1.Fields("IdGruppi").Value = Replace(rs1.Fields("IdGruppi").Value(), "13", "XIII")
                rs1.Update()
                passi_attuale = passi_attuale + Passi
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                AvvioN.ProgressBar1.Value = passi_attuale
                rs1.MoveNext()
            Loop

        End If
        rs1.Close()
        rs1 = Nothing

        Dim rs2 As ADODB.Recordset
        rs2 = rrcd1
        ' This runs after the Roman conversion. Replace changes every "D" in the code, but the
        ' numerals produced above use only I, V and X. So for a code like "D.IV" only the leading
        ' letter changes, giving "E.IV".
        sql = "select * from gruppicogericlcee " _
        & "where (GruppiCogeRiclCee.IDMacroContiCoge = 3) " _
        & " and idcodice like 'D%' "
        ' Only macro 3 rows whose idcodice starts with D are opened. Macro 2 codes starting with D
        ' are left as they are.
        rs2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs2.EOF Then
            rs2.MoveLast()
            passi_attuale = 0
            On Error Resume Next
            Passi = rs2.RecordCount
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs2.MoveFirst()
            Do While Not rs2.EOF
                ' For example, 'D.07' under macro 3 becomes 'D.VII' in the Roman pass and then
                ' 'E.VII' here.
                rs2.Fields("IdCodice").Value = Replace(rs2.Fields("IdCodice").Value(), "D", "E")
                rs2.Update()
                passi_attuale = passi_attuale + Passi
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                AvvioN.ProgressBar1.Value = passi_attuale
                rs2.MoveNext()
            Loop

        End If
        ' After this pass no macro 3 idcodice starts with D, so a second run opens an empty
        ' recordset and skips the loop.
        rs2.Close()
        rs2 = Nothing
        ' Same D-to-E rename on the groups of macro 3.
        rs2 = rrcd1
        ' The same starts-with-D filter on gruppicoge, restricted to IDMacro 3, limits the rename
        ' to the groups of that macro.
        sql = "select * from gruppicoge " _
        & "where (IDMacro = 3) " _
        & " and idgruppi like 'D%' "
        rs2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs2.EOF Then
            rs2.MoveLast()
            passi_attuale = 0
            On Error Resume Next
            Passi = rs2.RecordCount
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs2.MoveFirst()
            Do While Not rs2.EOF
                ' Groups are renamed by the same rule as idcodice, so the group codes of macro 3
                ' stay in step with gruppicogericlcee.
                rs2.Fields("IdGruppi").Value = Replace(rs2.Fields("IdGruppi").Value(), "D", "E")
                rs2.Update()
                passi_attuale = passi_attuale + Passi
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                AvvioN.ProgressBar1.Value = passi_attuale
                rs2.MoveNext()
            Loop

        End If
        rs2.Close()
        rs2 = Nothing
        Dim rs9 As ADODB.Recordset
        rs9 = rrcd1
        ' Same D-to-E rename on the accounts of macro 3.
        sql = "select * from conti " _
        & "where (IdMacro = 3) and idgruppi like 'D%' "
        ' conti uses IdMacro for the same macro 3 filter.
        rs9.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs9.EOF Then
            rs9.MoveLast()
            passi_attuale = 0
            On Error Resume Next
            Passi = rs9.RecordCount
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs9.MoveFirst()
            Do While Not rs9.EOF
                ' Accounts of macro 3 are renamed by the same rule as their groups, so IdGruppi on
                ' conti follows the new E codes.
                rs9.Fields("IdGruppi").Value = Replace(rs9.Fields("IdGruppi").Value(), "D", "E")
                rs9.Update()
                passi_attuale = passi_attuale + Passi
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                AvvioN.ProgressBar1.Value = passi_attuale
                rs9.MoveNext()
            Loop

        End If
        rs9.Close()
        rs9 = Nothing

        Dim rs3 As ADODB.Recordset
        rs3 = rrcd1
        ' '.' is not a LIKE wildcard, so this matches only the code 'C.' itself and Replace yields
        ' exactly 'C.I'. After one run no row matches any more.
        sql = "select * from gruppicogericlcee " _
        & "where (GruppiCogeRiclCee.IDMacroContiCoge = 2) " _
        & " and idcodice like 'C.' "
        ' If no row is exactly 'C.', the query is empty and the loop is skipped.
        rs3.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs3.EOF Then
            rs3.MoveLast()
            passi_attuale = 0
            On Error Resume Next
            Passi = rs3.RecordCount
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs3.MoveFirst()
            Do While Not rs3.EOF
                ' The resulting 'C.I' under macro 2 is the idcodice that the macro 2 'C.I' mapping
                ' in AggiornamentiIdGroup looks for.
                rs3.Fields("IdCodice").Value = Replace(rs3.Fields("IdCodice").Value(), "C.", "C.I")
                rs3.Update()
                passi_attuale = passi_attuale + Passi
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                AvvioN.ProgressBar1.Value = passi_attuale
                rs3.MoveNext()
            Loop

        End If
        rs3.Close()
        rs3 = Nothing
        rs3 = rrcd1
        ' Same 'C.' to 'C.I' rename on the groups of macro 2.
        sql = "select * from gruppicoge " _
        & "where (IDMacro = 2) " _
        & " and idgruppi like 'C.' "
        ' gruppicoge of macro 2 gets the same exact-match rename on IdGruppi.
        rs3.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs3.EOF Then
            rs3.MoveLast()
            passi_attuale = 0
            On Error Resume Next
            Passi = rs3.RecordCount
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs3.MoveFirst()
            Do While Not rs3.EOF
                ' After this update no macro 2 group holds 'C.' any more, so a rerun opens no
                ' rows.
                rs3.Fields("IdGruppi").Value = Replace(rs3.Fields("IdGruppi").Value(), "C.", "C.I")
                rs3.Update()
                passi_attuale = passi_attuale + Passi
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                AvvioN.ProgressBar1.Value = passi_attuale
                rs3.MoveNext()
            Loop

        End If
        rs3.Close()
        rs3 = Nothing
        Dim rs4 As ADODB.Recordset
        rs4 = rrcd1
        ' Same 'C.' to 'C.I' rename on the accounts of macro 2.
        sql = "select * from conti " _
        & "where (IdMacro = 2) and idgruppi like 'C.' "
        ' Accounts of macro 2 get the same 'C.' to 'C.I' rename, so their IdGruppi matches the
        ' renamed group code.
        rs4.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rs4.EOF Then
            rs4.MoveLast()
            passi_attuale = 0
            On Error Resume Next
            Passi = rs4.RecordCount
            Passi = AvvioN.ProgressBar1.Maximum / Passi
            rs4.MoveFirst()
            Do While Not rs4.EOF
                rs4.Fields("IdGruppi").Value = Replace(rs4.Fields("IdGruppi").Value(), "C.", "C.I")
                rs4.Update()
                passi_attuale = passi_attuale + Passi
                If passi_attuale > AvvioN.ProgressBar1.Maximum Then passi_attuale = 0
                AvvioN.ProgressBar1.Value = passi_attuale
                rs4.MoveNext()
            Loop

        End If
        ' Closing and releasing rs4 ends the last of the nine passes. The bar is left at whatever
        ' position this last pass reached.
        rs4.Close()
        rs4 = Nothing
    End Sub
    ''' <summary>
    ''' Creates the supplier (Fornitori) and customer (Clienti) commitment tables: a counter per
    ''' Anno, a header (Testa), detail rows (Progetti) and spent rows (Spesi). It also adds columns
    ''' to such tables when they already exist with fewer columns.
    ''' </summary>
    Public Sub AggiornaImpegnato()

        On Error Resume Next
        ' This replaces the Resume Next above. L0 resumes at the statement after the failing one,
        ' so each statement is still best-effort. Exit Sub keeps the normal path from running into
        ' L0, where Resume Next without an error would raise one.
        On Error GoTo L0

        ' Fails and is skipped when the column already exists.
        sql = "alter table partitadoppia add IdImpegnoDettaglio int null"
        ' partitadoppia gets IdImpegnoDettaglio as int, while the Spesi tables below declare a
        ' column with the same name as Decimal(18,0).
        EseguiSqlComm(sql)



        ' CREATE TABLE fails when the table exists. The ALTER ... ADD statements after each CREATE
        ' then add the columns an existing table lacks. On a table just created they fail because
        ' the column is already there. Both forms must declare each column with the same type and
        ' nullability.
        sql = "CREATE TABLE [FornitoriImpegniContatore] ("
        ' IdNum is an identity column that counts up from 1 in steps of 1. The server assigns it,
        ' so inserts normally leave it out.
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        ' Anno and Contatore are nullable, and no key or unique constraint is declared. Nothing in
        ' this schema stops two counter rows for the same Anno.
        sql = sql & vbCrLf & " [Anno] int NULL,"
        ' Contatore is a whole number of up to 18 digits, the same type as IDImpegno in the tables
        ' below.
        sql = sql & vbCrLf & " [Contatore] Decimal(18,0) NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        ' The header table gets one row per commitment. Its amount columns are the only ones that
        ' cannot be null.
        sql = "CREATE TABLE [FornitoriImpegniProgettiTesta] ("
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        ' IDContatto and the other Id columns are plain nullable integers. No foreign key is
        ' declared for them in this code.
        sql = sql & vbCrLf & " [IDContatto] int NULL,"
        ' IDImpegno is Decimal(18,0) here and in the detail and spent tables, the same type as
        ' Contatore.
        sql = sql & vbCrLf & " [IDImpegno] Decimal(18,0) NULL,"
        sql = sql & vbCrLf & " [IdTraIva] int NULL,"
        sql = sql & vbCrLf & " [IdValuta] int NULL,"
        sql = sql & vbCrLf & " [IdPagamento] int NULL,"
        sql = sql & vbCrLf & " [Descrizione] nvarchar(255) NULL,"
        ' NOT NULL with default 0 means an insert that omits an amount stores 0, never null.
        sql = sql & vbCrLf & " [ImportoTotale] decimal(18,2) not NULL default 0,"
        ' ImportoTotaleValuta follows the same rule as ImportoTotale: NOT NULL with a default of
        ' 0.
        sql = sql & vbCrLf & " [ImportoTotaleValuta] decimal(18,2) not NULL default 0,"
        ' smalldatetime stores to the minute; seconds are rounded.
        sql = sql & vbCrLf & " [DataContratto] smalldatetime NULL,"
        sql = sql & vbCrLf & " [IDFisco] int NULL,"
        sql = sql & vbCrLf & " [IDPrevidenza] int NULL,"
        ' NumeroContratto and NR_Ref are limited to 30 and 15 characters, in both the CREATE and
        ' the matching ADD statements.
        sql = sql & vbCrLf & " [NumeroContratto] nvarchar (30) NULL,"
        sql = sql & vbCrLf & " [NR_Ref] nvarchar (15) NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        ' In SQL Server, adding a NOT NULL column with a default fills existing rows with that
        ' default, here 1. On the table created above IdPagamento already exists as nullable, so
        ' this ADD is skipped.
        sql = "alter TABLE FornitoriImpegniProgettiTesta add"
        ' This ADD asks for NOT NULL with default 1, a stricter definition than the nullable
        ' IdPagamento in the CREATE, so the two paths end with different nullability.
        sql = sql & vbCrLf & " [Idpagamento] int not NULL default 1"
        EseguiSqlComm(sql)
        sql = "alter TABLE FornitoriImpegniProgettiTesta add"
        ' Added to an older table, ImportoTotaleValuta is NOT NULL with default 0, so every
        ' existing header gets 0 for it.
        sql = sql & vbCrLf & " [ImportoTotaleValuta] decimal(18,2) not NULL default 0"
        EseguiSqlComm(sql)
        ' Covers the nullable IdPagamento from the CREATE above, giving the same 1 the ADD default
        ' would.
        sql = "update FornitoriImpegniProgettiTesta set"
        sql = sql & vbCrLf & " Idpagamento=1 where Idpagamento is null "
        EseguiSqlComm(sql)
        sql = "alter TABLE FornitoriImpegniProgettiTesta add"
        ' IdValuta is added as nullable, so existing headers get null. Unlike the detail and spent
        ' tables, the header is not filled with 1001 below.
        sql = sql & vbCrLf & " [IdValuta] int NULL"
        EseguiSqlComm(sql)
        sql = "alter TABLE FornitoriImpegniProgettiTesta add"
        sql = sql & vbCrLf & " [NumeroContratto] nvarchar (30) NULL"
        EseguiSqlComm(sql)
        sql = "alter TABLE FornitoriImpegniProgettiTesta add"
        sql = sql & vbCrLf & " [NR_Ref] nvarchar (15) NULL"
        EseguiSqlComm(sql)

        ' The detail table holds rows under one IDImpegno, each with its own account, activity,
        ' area and taxable amount.
        sql = "CREATE TABLE [FornitoriImpegniProgetti] ("
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        sql = sql & vbCrLf & " [IDImpegno] Decimal(18,0) NULL,"
        sql = sql & vbCrLf & " [DataScadenza] smalldatetime NULL,"
        sql = sql & vbCrLf & " [Descrizione] nvarchar(255) NULL,"
        sql = sql & vbCrLf & " [IdTraIva] int NULL,"
        sql = sql & vbCrLf & " [IDConto] int NULL,"
        sql = sql & vbCrLf & " [IdValuta] int NULL,"
        sql = sql & vbCrLf & " [IDAttivita] int NULL,"
        sql = sql & vbCrLf & " [IDGeoProvenienza] int NULL,"
        ' Imponibile and ImponibileValuta reject null and default to 0. An insert that omits them
        ' stores 0.
        sql = sql & vbCrLf & " [Imponibile] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [ImponibileValuta] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [Numerotransazione] int NULL,"
        sql = sql & vbCrLf & " [IDSede] int NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        ' IdValuta, ImponibileValuta, IdTraIva, DataScadenza, Numerotransazione and IDSede can be
        ' added to an older detail table. Descrizione, IDConto, IDAttivita, IDGeoProvenienza and
        ' Imponibile have no ADD, so a table missing them stays without them.
        sql = "alter TABLE FornitoriImpegniProgetti add"
        sql = sql & vbCrLf & " [IdValuta] int NULL"
        EseguiSqlComm(sql)

        sql = "alter TABLE FornitoriImpegniProgetti add"
        ' Adding ImponibileValuta NOT NULL with default 0 gives every existing detail row 0.
        sql = sql & vbCrLf & " [ImponibileValuta] decimal(18,2) not NULL default 0"
        EseguiSqlComm(sql)

        sql = "alter TABLE FornitoriImpegniProgetti add"
        sql = sql & vbCrLf & " [IdTraIva] int NULL"
        EseguiSqlComm(sql)


        sql = "alter TABLE FornitoriImpegniProgetti add"
        sql = sql & vbCrLf & " [DataScadenza] smalldatetime NULL"
        EseguiSqlComm(sql)

        sql = "alter TABLE FornitoriImpegniProgetti add"
        sql = sql & vbCrLf & " [Numerotransazione] int NULL"
        EseguiSqlComm(sql)

        sql = "alter TABLE FornitoriImpegniProgetti add"
        sql = sql & vbCrLf & " [IDSede] int NULL"
        EseguiSqlComm(sql)

        ' The spent table records amounts against a commitment and, through IDImpegnoDettaglio,
        ' against a detail row of it.
        sql = "CREATE TABLE [FornitoriImpegniSpesi] ("
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        sql = sql & vbCrLf & " [IDImpegno] Decimal(18,0) NULL,"
        sql = sql & vbCrLf & " [IDImpegnoDettaglio] Decimal(18,0) NULL,"
        sql = sql & vbCrLf & " [IDTransazione] int  NULL,"
        sql = sql & vbCrLf & " [Descrizione] nvarchar(255) NULL,"
        sql = sql & vbCrLf & " [DataAcquisto] smalldatetime NULL,"
        sql = sql & vbCrLf & " [IDAttivita] int NULL,"
        sql = sql & vbCrLf & " [IDGeoProvenienza] int NULL,"
        sql = sql & vbCrLf & " [IDConto] int NULL,"
        sql = sql & vbCrLf & " [IDValuta] int NULL,"
        sql = sql & vbCrLf & " [IDFisco] int NULL,"
        sql = sql & vbCrLf & " [IDPrevidenza] int NULL,"
        sql = sql & vbCrLf & " [IdTraIva] int NULL,"

        sql = sql & vbCrLf & " [Imponibile] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [ImponibileValuta] decimal(18,2) not NULL default 0,"
        ' Iva joins Imponibile and ImponibileValuta as a NOT NULL amount with default 0.
        sql = sql & vbCrLf & " [Iva] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [NR_Ref] nvarchar (15) NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)


        ' An older FornitoriImpegniSpesi can gain only IDImpegnoDettaglio, ImponibileValuta,
        ' IDValuta and Iva through these ADDs.
        sql = "alter TABLE FornitoriImpegniSpesi add"
        sql = sql & vbCrLf & " [IDImpegnoDettaglio] Decimal(18,0) NULL"
        EseguiSqlComm(sql)
        sql = "alter TABLE FornitoriImpegniSpesi add"
        sql = sql & vbCrLf & " [ImponibileValuta] decimal(18,2) not NULL default 0"
        EseguiSqlComm(sql)
        sql = "alter TABLE FornitoriImpegniSpesi add"
        sql = sql & vbCrLf & " [IDValuta] int NULL"
        EseguiSqlComm(sql)
        sql = "alter TABLE FornitoriImpegniSpesi add"
        ' Added this way, Iva is filled with 0 on existing rows. The null fill below only matters
        ' where Iva already existed as a nullable column.
        sql = sql & vbCrLf & " [Iva] decimal(18,2) not NULL default 0"
        EseguiSqlComm(sql)
        ' After this, rows without a value hold 0. A filter on IDImpegnoDettaglio = 0 finds them;
        ' a test for null does not.
        sql = "update FornitoriImpegniSpesi set"
        sql = sql & vbCrLf & " IDImpegnoDettaglio=0 where IDImpegnoDettaglio is null "
        EseguiSqlComm(sql)
        sql = "update FornitoriImpegniSpesi set"
        sql = sql & vbCrLf & " Iva=0 where Iva is null "
        EseguiSqlComm(sql)
        sql = "update FornitoriImpegniSpesi set"
        ' Null and 0 are both treated as unset here and given the same value.
        sql = sql & vbCrLf & " IdValuta=1001 where idValuta is null or idValuta=0"
        ' Every spent row with no currency, or with 0, ends with IdValuta 1001.
        EseguiSqlComm(sql)
        ' Detail rows get the same 1001 treatment as spent rows, so in both tables IdValuta is
        ' neither null nor 0 after this step.
        sql = "update FornitoriImpegniProgetti set"
        sql = sql & vbCrLf & " IdValuta=1001 where idValuta is null or idValuta=0"
        EseguiSqlComm(sql)
        sql = "update FornitoriImpegniProgettiTesta set"
        ' This covers a header whose ImportoTotaleValuta exists as nullable, giving it the 0 that
        ' the ADD default would have set.
        sql = sql & vbCrLf & " ImportoTotaleValuta=0 where ImportoTotaleValuta is null "
        EseguiSqlComm(sql)
        sql = "update FornitoriImpegniProgetti set"
        sql = sql & vbCrLf & " ImportoValuta=0 where ImportoValuta is null "
        EseguiSqlComm(sql)
        'CLIENTI
        sql = "CREATE TABLE [ClientiImpegniContatore] ("
        ' The customer counter has the same three columns as the supplier counter, kept in a
        ' separate table.
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        sql = sql & vbCrLf & " [Anno] int NULL,"
        sql = sql & vbCrLf & " [Contatore] Decimal(18,0) NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        ' The customer header has no IdValuta or ImportoTotaleValuta, and the customer detail
        ' table below has no ImponibileValuta, unlike the supplier tables.
        sql = "CREATE TABLE [ClientiImpegniProgettiTesta] ("
        ' The customer header has no IDFisco or IDPrevidenza, and the customer header and detail
        ' tables have no currency columns.
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        sql = sql & vbCrLf & " [IDContatto] int NULL,"
        sql = sql & vbCrLf & " [IDImpegno] Decimal(18,0) NULL,"
        ' Here IdPagamento is created NOT NULL with default 1 directly. The ADD below then fails
        ' on a new table and fills existing rows with 1 on an older one.
        sql = sql & vbCrLf & " [Idpagamento] int not NULL default 1,"
        sql = sql & vbCrLf & " [IdTraIva] int NULL,"
        sql = sql & vbCrLf & " [Descrizione] nvarchar(255) NULL,"
        sql = sql & vbCrLf & " [ImportoTotale] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [DataContratto] smalldatetime NULL,"
        sql = sql & vbCrLf & " [NumeroContratto] nvarchar (30) NULL,"
        sql = sql & vbCrLf & " [NR_Ref] nvarchar (15) NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)
        sql = "alter TABLE ClientiImpegniProgettiTesta add"
        sql = sql & vbCrLf & " [Idpagamento] int not NULL default 1"
        EseguiSqlComm(sql)
        ' Covers a table where IdPagamento was added earlier as nullable.
        sql = "update ClientiImpegniProgettiTesta set"
        sql = sql & vbCrLf & " Idpagamento=1 where Idpagamento is null "
        EseguiSqlComm(sql)
        ' NumeroContratto is the only other column an older customer header can gain. NR_Ref,
        ' DataContratto and the rest have no ADD.
        sql = "alter TABLE ClientiImpegniProgettiTesta add"
        sql = sql & vbCrLf & " [NumeroContratto] nvarchar (30) NULL"
        EseguiSqlComm(sql)

        ' The customer detail table mirrors the supplier one except for the currency columns,
        ' which it has in neither the CREATE nor the ADD path.
        sql = "CREATE TABLE [ClientiImpegniProgetti] ("
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        sql = sql & vbCrLf & " [IDImpegno] Decimal(18,0) NULL,"
        sql = sql & vbCrLf & " [Descrizione] nvarchar(255) NULL,"
        sql = sql & vbCrLf & " [IDConto] int NULL,"
        sql = sql & vbCrLf & " [IDAttivita] int NULL,"
        sql = sql & vbCrLf & " [IDGeoProvenienza] int NULL,"
        sql = sql & vbCrLf & " [Imponibile] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [IdTraIva] int NULL,"
        sql = sql & vbCrLf & " [DataScadenza] smalldatetime NULL,"
        sql = sql & vbCrLf & " [Numerotransazione] int NULL,"
        sql = sql & vbCrLf & " [IDSede] int NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        ' IdTraIva, DataScadenza, Numerotransazione and IDSede are the columns that can be added
        ' to an older customer detail table.
        sql = "alter TABLE ClientiImpegniProgetti add"
        sql = sql & vbCrLf & " [IdTraIva] int NULL"
        EseguiSqlComm(sql)
        sql = "alter TABLE ClientiImpegniProgetti add"
        sql = sql & vbCrLf & " [DataScadenza] smalldatetime NULL"
        EseguiSqlComm(sql)
        sql = "alter TABLE ClientiImpegniProgetti add"
        sql = sql & vbCrLf & " [Numerotransazione] int NULL"
        EseguiSqlComm(sql)
        sql = "alter TABLE ClientiImpegniProgetti add"
        sql = sql & vbCrLf & " [IDSede] int NULL"
        EseguiSqlComm(sql)

        ' Unlike FornitoriImpegniSpesi, this table has no IDFisco or IDPrevidenza.
        sql = "CREATE TABLE [ClientiImpegniSpesi] ("
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        sql = sql & vbCrLf & " [IDImpegno] Decimal(18,0) NULL,"
        sql = sql & vbCrLf & " [IDImpegnoDettaglio] Decimal(18,0) NULL,"
        sql = sql & vbCrLf & " [IDTransazione] int  NULL,"
        sql = sql & vbCrLf & " [Descrizione] nvarchar(255) NULL,"
        sql = sql & vbCrLf & " [DataAcquisto] smalldatetime NULL,"
        sql = sql & vbCrLf & " [IDAttivita] int NULL,"
        sql = sql & vbCrLf & " [IDGeoProvenienza] int NULL,"
        sql = sql & vbCrLf & " [IDConto] int NULL,"
        sql = sql & vbCrLf & " [IdTraIva] int NULL,"
        ' IdValuta exists on the customer spent table even though the customer header and detail
        ' tables have none.
        sql = sql & vbCrLf & " [IdValuta] int NULL,"

        sql = sql & vbCrLf & " [Imponibile] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [ImponibileValuta] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [Iva] decimal(18,2) not NULL default 0,"
        sql = sql & vbCrLf & " [NR_Ref] nvarchar (15) NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)


        ' An older ClientiImpegniSpesi can gain IDImpegnoDettaglio, Iva, IdValuta and
        ' ImponibileValuta through these ADDs, the same four as on the supplier side.
        sql = "alter TABLE ClientiImpegniSpesi add"
        sql = sql & vbCrLf & " [IDImpegnoDettaglio] Decimal(18,0) NULL"
        EseguiSqlComm(sql)

        sql = "alter TABLE ClientiImpegniSpesi add"
        sql = sql & vbCrLf & " [Iva] decimal(18,2) not NULL default 0"
        EseguiSqlComm(sql)

        sql = "alter TABLE ClientiImpegniSpesi add"
        ' This fragment has no space after vbCrLf, but the line break alone separates ADD from the
        ' column, so the statement reads the same.
        sql = sql & vbCrLf & "[IdValuta] int NULL"
        EseguiSqlComm(sql)

        sql = "alter TABLE ClientiImpegniSpesi add"
        sql = sql & vbCrLf & " [ImponibileValuta] decimal(18,2) not NULL default 0"
        EseguiSqlComm(sql)


        ' Same null filling as for FornitoriImpegniSpesi, so both Spesi tables hold 0 where no
        ' value was set.
        sql = "update ClientiImpegniSpesi set"
        sql = sql & vbCrLf & " IDImpegnoDettaglio=0 where IDImpegnoDettaglio is null "
        EseguiSqlComm(sql)
        ' Unlike the supplier side, there is no IdValuta fill here, so customer spent rows can
        ' keep a null IdValuta.
        sql = "update ClientiImpegniSpesi set"
        sql = sql & vbCrLf & " Iva=0 where Iva is null "
        EseguiSqlComm(sql)
        Exit Sub
' L0 is reached only when a statement raises an error. Resume Next returns to the statement after
' it, and the handler stays active for the rest of the routine.
L0:
        Resume Next
    End Sub

End Module
