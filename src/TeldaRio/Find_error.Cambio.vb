' Backfills classification columns on partitadoppia rows from lookup tables, converts one
' transaction's foreign-currency amounts to euro, and picks which of the form's data grids is
' shown. Button2_Click runs a fixed sequence of UPDATE statements on the shared connection cn.
' Cambio reads the N_transizione and Sede_Passaggio values, opens an updatable recordset through a
' parameterized command, and writes the converted amounts back row by row. ScegliGriglia maps the
' check boxes to grid visibility.
Imports ADODB

Partial Friend Class Find_error
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows without a positive IdConto are filled from the group tables, and rows with one are
    ''' filled from conti and progetti. With On Error Resume Next a failing statement is skipped,
    ''' the rest still run, and the "Fatto!!!" message appears regardless.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'estrazione idQuadro

        On Error Resume Next

        ' idModulo changes only where the lookup finds a model, so existing values are kept
        ' otherwise. Under SQL null logic, NOT IdConto>0 is unknown for a null IdConto, so such
        ' rows are not touched.
        cn.Execute("Update partitadoppia set idModulo=(Select  IdModello From EstraiBilancioTutto where idgruppo = Partitadoppia.idgruppo) WHERE Partitadoppia.idgruppo >0 AND NOT IdConto>0 AND NOT (Select  IdModello From EstraiBilancioTutto where idgruppo = Partitadoppia.idgruppo) IS NULL")
        ' There is no IdConto filter here. The quadro is reached through the group's IDBilETS
        ' link, and a subquery that returns more than one row per idgruppo makes the statement
        ' fail.
        cn.Execute("Update partitadoppia set idQuadro=(Select  BLE.IdQuadro From Gruppicoge LEFT OUTER JOIN BilancioRiclETSConn AS BLE ON dbo.Gruppicoge.IDBilETS = BLE.Id where idgruppo = Partitadoppia.idgruppo) WHERE NOT (Select  BLE.IdQuadro From Gruppicoge LEFT OUTER JOIN BilancioRiclETSConn AS BLE ON dbo.Gruppicoge.IDBilETS = BLE.Id where idgruppo = Partitadoppia.idgruppo) IS NULL")
        ' This has to run after the idQuadro update above, because it skips rows whose quadro is 3
        ' or 5. A null idQuadro also fails these tests, so those rows are skipped too.
        cn.Execute("Update partitadoppia set idMacro=(Select idMacro   From Gruppicoge     where idgruppo = Partitadoppia.idgruppo) WHERE NOT IdConto > 0 AND NOT (Select idMacro   From Gruppicoge     where idgruppo = Partitadoppia.idgruppo) IS NULL AND NOT IdQUadro = 3 and Not idQuadro = 5")
        cn.Execute("Update partitadoppia set idAreaBil=0 WHERE NOT IdConto > 0 ")

        cn.Execute("Update partitadoppia set idGruppi=(Select IdGruppi   From Gruppicoge where idgruppo = Partitadoppia.idgruppo) WHERE NOT IdConto > 0 AND NOT (Select IdGruppi   From Gruppicoge     where idgruppo = Partitadoppia.idgruppo) IS NULL AND NOT IdConto > 0 ")
        cn.Execute("Update partitadoppia set idMacro=(Select idMacro   From  conti where IdConto  =  Partitadoppia.idConto) WHERE  IdConto > 0 AND NOT (Select idMacro   From  conti where IdConto  = Partitadoppia.idConto) IS NULL ")
        ' Unlike its neighbours, this has no IS NULL guard, so a row whose idprogetto matches no
        ' project gets NULL in idAreaBil.
        cn.Execute("Update partitadoppia set idAreaBil=(Select idAreaBil from progetti where id = Partitadoppia.idprogetto) Where idconto > 0")
        cn.Execute("Update partitadoppia set idGruppi=(Select idGruppi   From  conti where IdConto  = Partitadoppia.idConto) WHERE  IdConto > 0 AND NOT (Select idGruppi   From  conti where IdConto  =  Partitadoppia.idConto) IS NULL ")

        MsgBox("Fatto!!!")



        Exit Sub
    End Sub


    ''' <summary>
    ''' Returns without touching the database when IsNt is true for either the transaction number or
    ''' the site.
    ''' </summary>
    Private Sub Cambio()
        If IsNt(N_transizione) = True Then Exit Sub

        If IsNt(Sede_Passaggio) = True Then Exit Sub
        Dim rs As Recordset
        rs = rrcd1
        sql = "select * from partitadoppia "
        sql = sql & vbCrLf & " where"
        ' Only currency ids above 1001 are selected, and only rows not yet marked Definito or
        ' Correzione (0 or null).
        sql = sql & vbCrLf & " (idValuta > 1001 )"
        sql = sql & vbCrLf & " And (numerotransazione = ?) And (idsede = ?)"
        sql = sql & vbCrLf & " and  (Definito=0 or Definito is null) and ( Correzione = 0 OR Correzione IS NULL)"
        Dim cmd As New Command
        cmd.ActiveConnection = cn
        cmd.CommandText = sql
        ' Both values are sent as strings of up to 50 characters and bind to the two ?
        ' placeholders in the order they are appended.
        cmd.Parameters.Append(cmd.CreateParameter("numerotransazione", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 50, CStr(N_transizione)))
        cmd.Parameters.Append(cmd.CreateParameter("idsede", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 50, CStr(Sede_Passaggio)))
        ' A keyset cursor with a pessimistic lock is updatable, as the per-row writes below
        ' need.
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The Finally block runs even if a conversion throws, so a pending edit is discarded and
        ' the recordset is always closed.
        Try
        While rs.EOF = False
            'calcolo importo totale
            Dim ImportoTotale As Decimal = If(IsDBNull(rs.Fields("importoprelievi").Value), 0D, CDec(rs.Fields("importoprelievi").Value)) + If(IsDBNull(rs.Fields("importodepositi").Value), 0D, CDec(rs.Fields("importodepositi").Value))
            Dim DataCambio As Date = rs.Fields("DataReport").Value
            Dim idcambio As Double
            idcambio = rs.Fields("IdValuta").Value
            Dim Valutaide As String = ValutaIdeale.StringaValuta(idcambio)
            Dim Dare As Decimal
            ' The total is converted using the row's DataReport date and the currency string built
            ' from IdValuta.
            Dare = Funzioni_Tassi_Di_cambio.F_CambioInforEuro(ImportoTotale, DataCambio, Valutaide)
            ' Decimal Math.Round rounds half to even by default, so 2.345 becomes 2.34.
            Dare = Math.Round(Dare, 2)
            If IsNt(Dare) = True Then Dare = Math.Round(0.01, 2)


            'imposto Eur prelievi e Eur depositi a 0
            rs.Fields("europrelievi").Value = 0
            ' Both euro columns are zeroed first, so the side whose source amount is null ends at
            ' 0 instead of keeping an old value.
            rs.Fields("eurodepositi").Value = 0

            ' With depositi 50 and prelievi null, eurodepositi gets the converted 50 and
            ' europrelievi stays 0. If both are non-null, each gets the converted sum.
            If IsNt(rs.Fields("importodepositi").Value) = False Then rs.Fields("eurodepositi").Value = Dare
            If IsNt(rs.Fields("importoprelievi").Value) = False Then rs.Fields("europrelievi").Value = Dare
            'azzero Definito
            rs.Fields("Definito").Value = 0
            ' Update commits the row's edits before MoveNext leaves it.
            rs.Update()
            rs.MoveNext()
        End While
        Finally
            ' If an exception occurs mid-edit, CancelUpdate discards the unsaved changes so that
            ' Close runs on a recordset with no pending edit.
            If rs.EditMode <> EditModeEnum.adEditNone Then rs.CancelUpdate()
            rs.Close()
            rs = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Each checked box shows its own grid and hides the others. The boxes are tested in order, so
    ''' with several checked the last one wins, and with none checked visibility is left unchanged.
    ''' </summary>
    Private Sub ScegliGriglia()
        If Check1.CheckState = CheckState.Checked Then
            DataGrid1.Visible = True
            DataGrid2.Visible = False
            DataGrid3.Visible = False
            DataGrid4.Visible = False
            DataGrid5.Visible = False
            DataGrid6.Visible = False
            DataGrid7.Visible = False
            DataGrid8.Visible = False
            DataGrid9.Visible = False
            DataGrid10.Visible = False
        End If
        If Check2.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = True
            DataGrid3.Visible = False
            DataGrid4.Visible = False
            DataGrid5.Visible = False
            DataGrid6.Visible = False
            DataGrid7.Visible = False
            DataGrid8.Visible = False
            DataGrid9.Visible = False
            DataGrid10.Visible = False
        End If
        If Check3.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = False
            DataGrid3.Visible = True
            DataGrid4.Visible = False
            DataGrid5.Visible = False
            DataGrid6.Visible = False
            DataGrid7.Visible = False
            DataGrid8.Visible = False
            DataGrid9.Visible = False
            DataGrid10.Visible = False
        End If
        If Check4.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = False
            DataGrid3.Visible = False
            DataGrid4.Visible = True
            DataGrid5.Visible = False
            DataGrid6.Visible = False
            DataGrid7.Visible = False
            DataGrid8.Visible = False
            DataGrid9.Visible = False
            DataGrid10.Visible = False
        End If
        If Check5.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = False
            DataGrid3.Visible = False
            DataGrid4.Visible = False
            DataGrid5.Visible = True
            DataGrid6.Visible = False
            DataGrid7.Visible = False
            DataGrid8.Visible = False
            DataGrid9.Visible = False
            DataGrid10.Visible = False
        End If
        If Check6.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = False
            DataGrid3.Visible = False
            DataGrid4.Visible = False
            DataGrid5.Visible = False
            DataGrid6.Visible = True
            DataGrid7.Visible = False
            DataGrid8.Visible = False
            DataGrid9.Visible = False
            DataGrid10.Visible = False
        End If
        If Check7.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = False
            DataGrid3.Visible = False
            DataGrid4.Visible = False
            DataGrid5.Visible = False
            DataGrid6.Visible = False
            DataGrid7.Visible = True
            DataGrid8.Visible = False
            DataGrid9.Visible = False
            DataGrid10.Visible = False
        End If

        ' There is no Check8 branch, so DataGrid8 is only ever hidden here.
        If Check9.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = False
            DataGrid3.Visible = False
            DataGrid4.Visible = False
            DataGrid5.Visible = False
            DataGrid6.Visible = False
            DataGrid7.Visible = False
            DataGrid8.Visible = False
            DataGrid9.Visible = True
            DataGrid10.Visible = False
        End If

        ' If, for example, Check3 and Check10 are both checked, this last block runs after
        ' Check3's, leaving only DataGrid10 visible.
        If Check10.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = False
            DataGrid3.Visible = False
            DataGrid4.Visible = False
            DataGrid5.Visible = False
            DataGrid6.Visible = False
            DataGrid7.Visible = False
            DataGrid8.Visible = False
            DataGrid9.Visible = False
            DataGrid10.Visible = True
        End If


    End Sub


End Class
