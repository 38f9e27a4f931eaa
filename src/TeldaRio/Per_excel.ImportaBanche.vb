' Loads bank-account rows from the "Banche" sheet of an Excel workbook into a per-machine
' temporary table, then copies each row whose account exists in conti into banchesedi. Rows that
' have a sede value are matched on idconto and either updated or added. Project, currency and site
' ids are resolved through lookup helpers. Workbook access, recordsets and error labels all come
' from shared module state. Excel is closed at the end on both the normal and the error path.
Imports System.Reflection
Imports ADODB
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module Per_excel
    Public Sub Importa_BanchePrev(ByRef txtFile As String, ByRef C_Progetto As Double, ByRef verofalso As Boolean)
        ' Righe_saltate counts every skipped row, not only consecutive ones. The sheet loop stops
        ' once the count passes 500, so 501 blank rows anywhere end the import.
        Righe_saltate = 0
        verofalso = True
        On Error GoTo L4

        iTries = 0
        On Error GoTo L0

        Dim Excind As Short, colonnaind As Short

        GetExcel(txtFile)
        FocusSheet("Banche")
        GoTo L1
' Error 440 retries opening the workbook and Resume re-runs the failing statement. iTries values 1
' to 24 retry, and the 25th failure shows a message, releases Excel and leaves.
L0:     ApriSql.Stringa = Err.Number
        Select Case Err.Number
            Case 440

                iTries = iTries + 1
                If iTries < 25 Then
                    On Error Resume Next
                    xlBook = MyXl.Workbooks.Open(txtFile)
                    On Error GoTo L0
                    Resume
                End If
                On Error Resume Next
                MsgBox("File locked ???")
                CloseExcel()
                xlBook = Nothing
                MyXl = Nothing
                Exit Sub


            ' Error 361 and any other error number fall through to Resume L1 and continue with the
            ' import.
            Case 361
        End Select
        Resume L1
L1:
        On Error GoTo L2

        FocusSheet("Banche")

        NomeTabExc = "Banche"
        ' The temp table name carries the NomePc suffix and is emptied first, so each run starts
        ' from only this sheet's rows.
        EseguiSqlComm("Delete  From tempBancheSedi" & NomePc)
        colonnaind = 1

        rrcd1.Open("tempBancheSedi" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        ' Data starts at row 3 and at most 2000 rows are read.
        For Excind = 3 To 2000
            ' A row is skipped when column 1 or column 3 is a single space or IsNt reports it
            ' empty.
            If MyXl.Application.Cells(Excind, 1).Value = " " Or IsNt(MyXl.Application.Cells(Excind, 1).Value) Then
                Righe_saltate = Righe_saltate + 1
                If Righe_saltate > 500 Then Exit For
                GoTo Semfine
            End If
            If MyXl.Application.Cells(Excind, 3).Value = " " Or IsNt(MyXl.Application.Cells(Excind, 3).Value) Then
                Righe_saltate = Righe_saltate + 1
                If Righe_saltate > 500 Then Exit For
                GoTo Semfine
            End If

            ' L4 does Resume Next, so a failing statement while copying a row is skipped and the
            ' remaining fields are still filled.
            On Error GoTo L4
            rrcd1.AddNew()
            MyXl.Application.Cells(Excind, 1).Select()
            ' Sheet columns 1 to 11 map in order to idconto, titolobreve, nomeconto, Curr, sede,
            ' Abi, Cab, ccorrente, Cin, IBAN and Swift.
            For colonnaind = 1 To 11
                Select Case colonnaind
                    Case 1
                        rrcd1.Fields("idconto").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 2
                        rrcd1.Fields("titolobreve").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 3
                        rrcd1.Fields("nomeconto").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 4
                        rrcd1.Fields("Curr").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 5
                        rrcd1.Fields("sede").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 6
                        rrcd1.Fields("Abi").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 7
                        rrcd1.Fields("Cab").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 8
                        rrcd1.Fields("ccorrente").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 9
                        rrcd1.Fields("Cin").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 10
                        rrcd1.Fields("IBAN").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)
                    Case 11
                        rrcd1.Fields("Swift").Value = Trim(MyXl.Application.Cells(Excind, colonnaind).Value)


                End Select
            Next colonnaind
            MyXl.Application.Cells(Excind, 1).Select()
            Cn_rcd1Update(rrcd1)

Semfine:
        Next Excind

        ' From here on errors are ignored statement by statement until L2.
        On Error Resume Next

        rrcd1.Close()


        Dim rst = rrcd1
        ' rst refers to the same recordset object as rrcd1, reopened on only the temp rows that
        ' have a sede.
        rst.Open("select * from tempBancheSedi" & NomePc & "  where not sede is null", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        While Not rst.EOF
            ' Appending "" lets Val handle a Null idconto, which gives 0. Accounts missing from
            ' conti are skipped.
            sql = "select * from conti where idconto = " & Val(rst.Fields("idconto").Value & "")
            rrcd2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd2.EOF Then
                rrcd2.Close()
            Else
                rrcd2.Close()
                sql = "select * from banchesedi where idconto= " & Val(rst.Fields("idconto").Value & "")
                rrcd2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                ' An existing banchesedi row for the account is overwritten, otherwise a new one
                ' is added.
                If rrcd2.EOF Then
                    rrcd2.AddNew()
                End If
                rrcd2.Fields("idconto").Value = rst.Fields("idconto").Value

                ' idprogetto stays 0 unless a titolobreve is present to look up.
                rrcd2.Fields("idprogetto").Value = 0
                If Not IsNt(rst.Fields("titolobreve").Value) Then
                    rrcd2.Fields("idprogetto").Value = CaricaLikeValore("progetti", "id", "titolobreve", rst.Fields("titolobreve").Value)
                End If
                rrcd2.Fields("IdValuta").Value = F_Valuta(rst.Fields("Curr").Value)
                rrcd2.Fields("idsede").Value = CaricaLikeValore("elencosedi", "idsede", "città", rst.Fields("sede").Value)


                ' rrcd1 is the same object as rst, so these checks read the current temp row. A
                ' null bank detail leaves any stored value untouched.
                If Not IsNt(rrcd1.Fields("Abi").Value) Then
                    rrcd2.Fields("Abi").Value = rst.Fields("Abi").Value
                End If
                If Not IsNt(rrcd1.Fields("Cab").Value) Then
                    rrcd2.Fields("Cab").Value = rst.Fields("Cab").Value
                End If
                If Not IsNt(rrcd1.Fields("ccorrente").Value) Then
                    rrcd2.Fields("ccorrente").Value = rst.Fields("ccorrente").Value
                End If
                If Not IsNt(rrcd1.Fields("Cin").Value) Then
                    rrcd2.Fields("Cin").Value = rst.Fields("Cin").Value
                End If
                If Not IsNt(rrcd1.Fields("IBAN").Value) Then
                    rrcd2.Fields("IBAN").Value = rst.Fields("IBAN").Value
                End If
                If Not IsNt(rrcd1.Fields("Swift").Value) Then
                    rrcd2.Fields("Swift").Value = rst.Fields("Swift").Value
                End If
                rrcd2.Update()
                rrcd2.Close()
            End If

            rst.MoveNext()
        End While

        rst.Close()
        rst = Nothing
        On Error GoTo L2
' L2 is reached both after normal completion and from errors raised in the sheet loop, so
' recordsets are always closed here.
L2:

        Close_rrcd()

L3:
        ' Excel is hidden before it is closed.
        MyXl.Application.Visible = False
        CloseExcel()
        On Error Resume Next
        Exit Sub
L4:
        ' Returns to the statement after the one that raised the error.
        Resume Next
        Resume Next
    End Sub
End Module
