''' <summary>
''' Checks whether the transaction N_transizione at site Sede_Passaggio may be corrected and, if it
''' may, loads its rows for the correction form. It runs a fixed chain of guards: permission,
''' existence, ticked rows (warning only), rows flagged Definito, then date, VAT and Definito checks
''' on the first row of an ordered query. Failure is reported only through the shared Errore flag,
''' which is cleared on entry and set before each early exit, so callers must read Errore after the
''' call. When every guard passes, CreaTempLgg and CaricaTempPn fill the temporary data before the
''' M_Partitadoppia_errori form is opened.
''' </summary>
Module ChiamaCorrezioneContabilità
    Public Sub Correggi_Contabilità()
        Errore = False
        ' A missing site falls back to Id_sedeglobale, so every later query filters on a site.
        If IsNt(Sede_Passaggio) = True Then Sede_Passaggio = Id_sedeglobale
        If IsNt(N_transizione) = True Then Errore = True : Exit Sub
        ' The denial message is shown only for the permission check; a missing transaction number
        ' exits silently with Errore set.
        If AB_Inserisci = False Then Errore = True : MsgBox(S_NonAutorizzato) : Exit Sub
        Dim CodValuta As Decimal
        Dim cODvALUTALOC As Decimal

        Dim rs As New ADODB.Recordset
        Dim Rscc As New ADODB.Recordset
        Dim dataelaborazione As Date


        Ripeti = True
        Close_rrcd()


        With rs

            sql = "select * FROM partitadoppia"
            sql += vbCrLf + " where "
            sql += vbCrLf + " NumeroTransazione =" & N_transizione
            sql += vbCrLf + " and "
            sql += vbCrLf + " partitadoppia.idsede =" & Sede_Passaggio
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' No rows means the transaction does not exist at this site.
            If .EOF = True Then
                .Close()
                Errore = True : Exit Sub
            End If
            .Close()

        End With

        With rs

            sql = "select * FROM partitadoppia"
            sql += vbCrLf + " where "
            sql += vbCrLf + " NumeroTransazione =" & N_transizione
            sql += vbCrLf + " and "
            sql += vbCrLf + " partitadoppia.idsede =" & Sede_Passaggio
            ' Ticked rows (spunta 1 or -1) only raise a warning; the correction still goes ahead.
            sql += vbCrLf + " and (spunta = 1 or spunta = -1)"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If .EOF = False Then
                MsgBox(S_InfoRcdSpuntato, vbCritical)
            End If
            .Close()
        End With

        With rs

            sql = "select * FROM partitadoppia"
            sql += vbCrLf + " where "
            sql += vbCrLf + " NumeroTransazione =" & N_transizione
            sql += vbCrLf + " and "
            sql += vbCrLf + " partitadoppia.idsede =" & Sede_Passaggio
            ' Rows marked Definito with 1 or -1 block the correction outright.
            sql += vbCrLf + " and (Definito = 1 or Definito = -1 )"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If .EOF = False Then
                MsgBox(S_RcdLocked, vbCritical)
                Errore = True
                .Close() : Exit Sub
            End If
            .Close()
        End With

        ' The sort puts the row with the largest deposit amounts first, and the checks below read
        ' only that first row.
        sql = "select partitadoppia.*,conti.IdMacro from partitadoppia LEFT join conti on conti.idconto = partitadoppia.idconto"

        sql += vbCrLf + " where "
        sql += vbCrLf + " NumeroTransazione =" & N_transizione
        sql += vbCrLf + " and "
        sql += vbCrLf + " partitadoppia.idsede =" & Sede_Passaggio
        sql += vbCrLf + " order by"
        sql += vbCrLf + " importodepositi desc,"
        sql += vbCrLf + " eurodepositi desc,"
        sql += vbCrLf + " importoprelievi desc,"

        sql += vbCrLf + " europrelievi desc"

        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        cODvALUTALOC = Val(ReadSetting(versione & "CD_ValutaLoc", "Cambio"))
        CodValuta = Val(ReadSetting(versione & "CD_Valuta", "Cambio"))

        With rs

            On Error GoTo errore_Handler
            ' From here, errors jump to errore_Handler, which resumes at the next statement.
            dataelaborazione = !dataTransazione
            ' ControllaDate rejects dates on or before the balance closing date.
            If Not ControllaDate(dataelaborazione) Then
                MsgBox(S_WrongDate)
                Errore = True
                .Close() : Exit Sub
            End If
            If .EOF = True Then Errore = True : .Close() : Exit Sub
            ' A row with a VAT section cannot be corrected here.
            If IsNt(!SezIva) = False Then MsgBox(S_NotDelVat) : Errore = True : .Close() : Exit Sub
            If IsNt(!Definito) = False Then
                .Close() : MsgBox(S_WArnSyStemRecordDontTouch())
                Errore = True
                Exit Sub
            End If

            .Close()
        End With
        Ripeti = True

        On Error GoTo errore_Handler

        Dim TotdepositiEuro As Decimal = 0, TotPreliviEuro As Decimal = 0, TotdepositoImporto As Decimal = 0, TotPreliviImporto As Decimal = 0
        Dim deposito As Decimal, PrelieviImporto As Decimal
        Dim Cambiolocale As Decimal, CambioValuta As Decimal


        ' From here on, every error is ignored.
        On Error Resume Next

        Ripeti = True

        ' The temporary table is created before CaricaTempPn fills it.
        CreaTempLgg()
        CaricaTempPn()

        ' Both branches open the same form with the same argument.
        If IsLd("Find_error") Then
            LoadForm("M_Partitadoppia_errori", True)
        Else
            LoadForm("M_Partitadoppia_errori", True)
        End If
        Exit Sub
errore_Handler:
        Resume Next
    End Sub

End Module
