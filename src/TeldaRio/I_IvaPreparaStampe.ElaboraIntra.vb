' Builds the intra-EU part of the VAT settlement. A grouped query over partitadoppiaIntra sums
' deposits and withdrawals per VAT section, treatment, rate and deduction quota for one period,
' and each summed group is added into a matching LiquidazioneIva row. The period comes from the
' form's Anno and Mese fields and the Liquidazione setting, giving a whole year, one month or one
' quarter. ElaboraIntraAnnuale only forwards to ElaboraIntraMensile with the annual flag. The
' form-level TblInput, Stringa, Mese_Ultimo, Sigla, rrcd0 and rrcd1 carry state between steps, and
' both recordsets are opened here, so they must be closed when the method starts.
Partial Friend Class I_IvaPreparaStampe
    Inherits Form

    ''' <summary>
    ''' Each group of intra entries is folded into one LiquidazioneIva row, found by sigla and VAT
    ''' section. The row is created if missing and then accumulated, so running twice over the same
    ''' period doubles the totals already stored.
    ''' </summary>
    ' The annual run: the intra-EU entries of the whole year, folded in the same way.
    Private Sub ElaboraIntraAnnuale()
        ' Passing True makes the date filter cover January 1 to December 31 of Anno, whatever Mese
        ' holds.
        ElaboraIntraMensile(True)
    End Sub

    ''' <summary>
    ''' Mese is read as a month number for monthly runs and as a quarter number for quarterly runs;
    ''' Annuale overrides both.
    ''' </summary>
    Private Sub ElaboraIntraMensile(Optional ByVal Annuale As Boolean = False)
        ' TblInput is rebuilt from scratch here and is overwritten again inside the loop for the
        ' per-group lookup, after rrcd0 has already been opened with this text.
        TblInput = " SELECT  "
        TblInput = TblInput & " partitadoppiaIntra.SezIva"

        TblInput = TblInput & " ,partitadoppiaIntra.TipoIva"
        TblInput = TblInput & " ,  partitadoppiaIntra.TraIva"
        TblInput = TblInput & " ,  partitadoppiaIntra.Aliquota"
        TblInput = TblInput & " ,  partitadoppiaIntra.QuotaDeduzione"
        ' Each sum is used below only behind an IsNt check, so a group with a missing sum leaves
        ' the stored totals unchanged for that part.
        TblInput = TblInput & " ,  Sum(partitadoppiaIntra.ImportoDepositi) AS [SommaDiImportoDepositi]"
        TblInput = TblInput & " ,  Sum(partitadoppiaIntra.ImportoPrelievi) AS [SommaDiImportoPrelievi]"
        TblInput = TblInput & " ,  Sum(partitadoppiaIntra.EuroDepositi) AS [SommaDiEuroDepositi]"
        TblInput = TblInput & " ,  Sum(partitadoppiaIntra.EuroPrelievi) AS [SommaDiEuroPrelievi]"
        TblInput = TblInput & " ,  IvaTrattamento.Sigla"
        TblInput = TblInput & " ,  IvaTipoTrattamento.Sigla"
        TblInput = TblInput & " ,  IvaTipoTrattamento.Tipo"
        TblInput = TblInput & " ,  IvaTipoTrattamento.Descrizione"
        TblInput = TblInput & " ,  IvaTipoTrattamento.DetrazioneIva"
        TblInput = TblInput & " FROM partitadoppiaIntra "
        TblInput = TblInput & " INNER JOIN IvaTrattamento ON partitadoppiaIntra.TraIva = "
        TblInput = TblInput & " IvaTrattamento.IdNum "
        TblInput = TblInput & " INNER JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        TblInput = TblInput & " inner join ivasezionale on partitadoppiaIntra.SezIva=ivasezionale.id"

        ' The two parentheses opened here are closed by the end of the date range and by the
        ' filter appended after the If block.
        TblInput = TblInput & " where  intra =1 And ((DataTransazione BETWEEN"
        ' se liquidazione 1 si fa da mese a mese prima
        If Annuale Then
            ' Only the year of Stringa is used for the range, but Stringa stays December 31 so
            ' that Mese_Ultimo becomes the year end.
            Stringa = DateSerial(Anno.Text, 12, 31)
            TblInput = TblInput & " CONVERT(DATETIME,'" & Year(Stringa) & "-1-1',102) and CONVERT(DATETIME,  '" & Year(Stringa) & "-12-31',102))"
        ElseIf Not IsNt(Liquidazione) Then
            ' Monthly example: Mese 2 gives day 1 of month 2 as the start and DateSerial(Anno, 3,
            ' 0), the last day of February, as the end, so leap years need no special case.
            If Liquidazione = 1 Then
                Mese_Prima = DateSerial(Anno.Text, Mese.Text, 1)
                TblInput = TblInput & " CONVERT(DATETIME,'" & Year(Mese_Prima) & "-" & Month(Mese_Prima) & "-" & DateAndTime.Day(Mese_Prima) & "',102) "
                ' Day 0 of the next month rolls back to the last day of Mese; for Mese 12
                ' DateSerial(Anno, 13, 0) gives December 31 of the same year.
                Stringa = DateSerial(Anno.Text, Mese.Text + 1, 0)
                TblInput = TblInput & " and CONVERT(DATETIME,  '" & Year(Stringa) & "-" & Month(Stringa) & "-" & DateAndTime.Day(Stringa) & "',102))"
            Else
                ' Quarterly run: Mese picks the quarter, 2 for April to June, 3 for July to
                ' September, 4 for October to December.
                Select Case Mese.Text
                    Case 2
                        Mese_Prima = DateSerial(Anno.Text, 4, 1)
                        TblInput = TblInput & " CONVERT(DATETIME,'" & Year(Mese_Prima) & "-" & Month(Mese_Prima) & "-" & DateAndTime.Day(Mese_Prima) & "',102) "
                        ' DateSerial(Anno, 7, 0) rolls back to June 30.
                        Stringa = DateSerial(Anno.Text, 7, 0)
                        TblInput = TblInput & " and CONVERT(DATETIME,  '" & Year(Stringa) & "-" & Month(Stringa) & "-" & DateAndTime.Day(Stringa) & "',102))"
                    Case 3
                        Mese_Prima = DateSerial(Anno.Text, 7, 1)
                        TblInput = TblInput & " CONVERT(DATETIME,'" & Year(Mese_Prima) & "-" & Month(Mese_Prima) & "-" & DateAndTime.Day(Mese_Prima) & "',102) "
                        Stringa = DateSerial(Anno.Text, 10, 0)
                        TblInput = TblInput & " and CONVERT(DATETIME,  '" & Year(Stringa) & "-" & Month(Stringa) & "-" & DateAndTime.Day(Stringa) & "',102))"
                    Case 4
                        Mese_Prima = DateSerial(Anno.Text, 10, 1)
                        TblInput = TblInput & " CONVERT(DATETIME,'" & Year(Mese_Prima) & "-" & Month(Mese_Prima) & "-" & DateAndTime.Day(Mese_Prima) & "',102) "
                        Stringa = DateSerial(Anno.Text, 12, 31)
                        TblInput = TblInput & " and CONVERT(DATETIME,  '" & Year(Stringa) & "-" & Month(Stringa) & "-" & DateAndTime.Day(Stringa) & "',102))"
                    ' Quarter 1 and any value other than 2, 3 or 4 fall here and give January 1 to
                    ' March 31.
                    Case Else
                        Mese_Prima = DateSerial(Anno.Text, 1, 1)
                        TblInput = TblInput & " CONVERT(DATETIME,'" & Year(Mese_Prima) & "-" & Month(Mese_Prima) & "-" & DateAndTime.Day(Mese_Prima) & "',102) "
                        Stringa = DateSerial(Anno.Text, 4, 0)
                        TblInput = TblInput & " and CONVERT(DATETIME,  '" & Year(Stringa) & "-" & Month(Stringa) & "-" & DateAndTime.Day(Stringa) & "',102))"
                End Select

            End If
        Else
            ' When IsNt(Liquidazione) holds the range is the single month, the same as
            ' Liquidazione = 1.
            TblInput = TblInput & " CONVERT(DATETIME,'" & Year(DateSerial(Anno.Text, Mese.Text, 1)) & "-" & Month(DateSerial(Anno.Text, Mese.Text, 1)) & "-1',102) "
            Stringa = DateSerial(Anno.Text, Mese.Text + 1, 0)
            TblInput = TblInput & " and CONVERT(DATETIME,  '" & Year(Stringa) & "-" & Month(Stringa) & "-" & DateAndTime.Day(Stringa) & "',102))"

        End If
        ' The range end is kept as the period stamp written to each newly created LiquidazioneIva
        ' row.
        Mese_Ultimo = Stringa
        ' Entries without a VAT section, or with TraIva of 1 or less, are left out of every group.
        TblInput = TblInput & "  AND (Not (partitadoppiaIntra.SezIva) Is Null) AND ((partitadoppiaIntra.TraIva)>1))"
        TblInput = TblInput & " GROUP BY  IvaTrattamento.Sigla, partitadoppiaIntra.SezIva,  partitadoppiaIntra.TipoIva,  partitadoppiaIntra.TraIva,  partitadoppiaIntra.Aliquota,  partitadoppiaIntra.QuotaDeduzione,  IvaTrattamento.Sigla,  IvaTipoTrattamento.Sigla,  IvaTipoTrattamento.Tipo,  IvaTipoTrattamento.Descrizione,  IvaTipoTrattamento.DetrazioneIva"
        TblInput = TblInput & " order BY partitadoppiaIntra.TraIva"
        ' Each grouped row is read once by the loop below and advanced only at its end.
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rrcd0.EOF
            ' Default key is the Sigla field joined to the rate, e.g. sigla X with Aliquota 10
            ' gives X_10; the checks below replace it for the special VAT treatments.
            Sigla = rrcd0.Fields("Sigla").Value & "_" & rrcd0.Fields("Aliquota").Value
            If rrcd0.Fields("TraIva").Value = Tipo_IvaPD() Then
                Sigla = "P_" & rrcd0.Fields("Aliquota").Value
            Else
                If rrcd0.Fields("TraIva").Value = Tipo_IvaND() Then
                    ' For Tipo_IvaND a missing QuotaDeduzione gives F_ plus the rate, any quota
                    ' gives P_, the same prefix used for Tipo_IvaPD.
                    If IsNt(rrcd0.Fields("QuotaDeduzione").Value) Then
                        Sigla = "F_" & rrcd0.Fields("Aliquota").Value
                    Else
                        Sigla = "P_" & rrcd0.Fields("Aliquota").Value
                    End If

                Else

                    ' Any other sigla beginning with IVA collapses to I_ plus the rate, e.g. rate
                    ' 10 gives I_10.
                    If Strings.Left(Sigla, 3) = "IVA" Then
                        Sigla = "I_" & rrcd0.Fields("Aliquota").Value
                    End If
                End If
            End If

            TblInput = " select * from LiquidazioneIva"
            ' The target row is matched on the computed sigla and the group's VAT section.
            TblInput = TblInput & " where sigla = ? and SezIva = " & rrcd0.Fields("SezIva").Value
            ' For treatment type 7 the deduction quota is also matched, so groups with different
            ' quotas land in separate rows.
            If rrcd0.Fields("Tipo").Value = 7 Then
                TblInput = TblInput & " and QuotaDeduzione = " & Str(rrcd0.Fields("QuotaDeduzione").Value)
            End If

            Dim cmdLiquidazione As New ADODB.Command
            cmdLiquidazione.ActiveConnection = cn
            cmdLiquidazione.CommandText = TblInput
            ' The declared size is kept at least 1, since a variable-length ADO parameter needs a
            ' positive size even for an empty Sigla.
            cmdLiquidazione.Parameters.Append(cmdLiquidazione.CreateParameter("Sigla", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Sigla)), Sigla))
            ' The keyset cursor and pessimistic lock give an updatable recordset, which AddNew and Update need.
            rrcd1.Open(cmdLiquidazione, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' A missing row is created with every total set to 0, so the additions below start
            ' from a number rather than Null.
            If rrcd1.EOF Then
                rrcd1.AddNew()
                ' From here on a runtime error shows its description and execution resumes at the
                ' next statement; once set, the handler stays active for the rest of the loop.
                On Error GoTo errore_su_riga
                rrcd1.Fields("periodo").Value = Mese_Ultimo
                ' Only the first five characters of the sigla are stored.
                rrcd1.Fields("Sigla").Value = Mid$(Sigla, 1, 5)
                rrcd1.Fields("SezIva").Value = rrcd0.Fields("SezIva").Value
                rrcd1.Fields("TraIva").Value = rrcd0.Fields("TraIva").Value
                If Not IsNt(rrcd0.Fields("descrizione").Value) Then rrcd1.Fields("descrizione").Value = rrcd0.Fields("descrizione").Value
                If Not IsNt(rrcd0.Fields("Aliquota").Value) Then
                    ' Rates 41 and 74 set the form-level DetrazioneDiretta flag, which this method
                    ' only ever sets to True.
                    If rrcd0.Fields("Aliquota").Value = 41 Or rrcd0.Fields("Aliquota").Value = 74 Then
                        DetrazioneDiretta = True
                    End If
                End If
                rrcd1.Fields("Aliquota").Value = rrcd0.Fields("Aliquota").Value
                rrcd1.Fields("QuotaDeduzione").Value = rrcd0.Fields("QuotaDeduzione").Value
                rrcd1.Fields("AImponibileValuta").Value = 0
                rrcd1.Fields("AImponibileEuro").Value = 0
                rrcd1.Fields("AIvaDeducibile").Value = 0
                rrcd1.Fields("AIvaNonDeducibile").Value = 0
                rrcd1.Fields("VImponibileValuta").Value = 0
                rrcd1.Fields("VImponibileEuro").Value = 0
                rrcd1.Fields("VIvaDebito").Value = 0
            Else
                rrcd1.MoveFirst()
            End If

            ' Purchase side: TipoIva starting with A, or exactly RA, is purchase; every other
            ' TipoIva goes to the sales branch.
            If Strings.Left(rrcd0.Fields("tipoiva").Value, 1) = "A" Or rrcd0.Fields("tipoiva").Value = "RA" Then
                If rrcd0.Fields("TraIva").Value <> Tipo_IvaND() And rrcd0.Fields("TraIva").Value <> Tipo_IvaPD() And rrcd0.Fields("TraIva").Value <> Tipo_Iva() Then
                    If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                        ' Taxable amounts grow by deposits and shrink by withdrawals, e.g.
                        ' deposits 100 and withdrawals 20 add 80.
                        rrcd1.Fields("AImponibileValuta").Value = rrcd1.Fields("AImponibileValuta").Value + rrcd0.Fields("SommaDiImportoDepositi").Value
                    End If

                    If Not IsNt(rrcd0.Fields("SommaDiImportoPrelievi").Value) Then
                        rrcd1.Fields("AImponibileValuta").Value = rrcd1.Fields("AImponibileValuta").Value - rrcd0.Fields("SommaDiImportoPrelievi").Value
                    End If

                    If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                        rrcd1.Fields("AImponibileEuro").Value = rrcd1.Fields("AImponibileEuro").Value + rrcd0.Fields("SommaDiEuroDepositi").Value
                    End If

                    If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                        rrcd1.Fields("AImponibileEuro").Value = rrcd1.Fields("AImponibileEuro").Value - rrcd0.Fields("SommaDiEuroPrelievi").Value
                    End If

                Else

                    ' Tipo_Iva and Tipo_IvaPD both feed deductible VAT, using the euro sums only.
                    If rrcd0.Fields("TraIva").Value = Tipo_Iva() Then
                        If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                            rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value + rrcd0.Fields("SommaDiEuroDepositi").Value
                        End If

                        If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                            rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value - rrcd0.Fields("SommaDiEuroPrelievi").Value
                        End If
                    Else
                        If rrcd0.Fields("TraIva").Value = Tipo_IvaPD() Then
                            If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                                rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value + rrcd0.Fields("SommaDiEuroDepositi").Value
                            End If

                            If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                                rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value - rrcd0.Fields("SommaDiEuroPrelievi").Value
                            End If
                        Else
                            ' Tipo_IvaND feeds non-deductible VAT with the same
                            ' deposits-minus-withdrawals sign.
                            If rrcd0.Fields("TraIva").Value = Tipo_IvaND() Then

                                If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                                    rrcd1.Fields("AIvaNonDeducibile").Value = rrcd1.Fields("AIvaNonDeducibile").Value + rrcd0.Fields("SommaDiEuroDepositi").Value
                                End If

                                If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                                    rrcd1.Fields("AIvaNonDeducibile").Value = rrcd1.Fields("AIvaNonDeducibile").Value - rrcd0.Fields("SommaDiEuroPrelievi").Value
                                End If
                            End If
                        End If
                    End If

                End If
            Else
                ' Sales side reverses the sign: withdrawals add and deposits subtract, e.g.
                ' withdrawals 500 and deposits 50 add 450.
                If rrcd0.Fields("TraIva").Value <> Tipo_IvaND() And rrcd0.Fields("TraIva").Value <> Tipo_IvaPD() And rrcd0.Fields("TraIva").Value <> Tipo_Iva() Then
                    If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                        rrcd1.Fields("VImponibileValuta").Value = rrcd1.Fields("VImponibileValuta").Value - rrcd0.Fields("SommaDiEuroDepositi").Value
                    End If
                    If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                        rrcd1.Fields("VImponibileValuta").Value = rrcd1.Fields("VImponibileValuta").Value + rrcd0.Fields("SommaDiEuroPrelievi").Value
                    End If

                    If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                        rrcd1.Fields("VImponibileEuro").Value = rrcd1.Fields("VImponibileEuro").Value - rrcd0.Fields("SommaDiEuroDepositi").Value
                    End If
                    If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                        rrcd1.Fields("VImponibileEuro").Value = rrcd1.Fields("VImponibileEuro").Value + rrcd0.Fields("SommaDiEuroPrelievi").Value
                    End If
                Else
                    ' Only Tipo_Iva changes VIvaDebito; Tipo_IvaPD and Tipo_IvaND sales groups
                    ' leave every total as it was, though the row is still saved.
                    If rrcd0.Fields("TraIva").Value = Tipo_Iva() Then
                        If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("VIvaDebito").Value = rrcd1.Fields("VIvaDebito").Value - rrcd0.Fields("SommaDiEuroDepositi").Value
                        If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then rrcd1.Fields("VIvaDebito").Value = rrcd1.Fields("VIvaDebito").Value + rrcd0.Fields("SommaDiEuroPrelievi").Value
                    End If
                End If
            End If

            ' The row is saved and rrcd1 closed on every pass, because the next group reopens the
            ' same recordset object.
            rrcd1.Update()
            rrcd1.Close()
            rrcd0.MoveNext()
        Loop

        ' Leaving here keeps normal flow from running into the error handler.
        Exit Sub
errore_su_riga:
        MsgBox(Err.Description)
        ' Resume Next returns to the statement after the one that failed, so that statement's
        ' change is skipped and the loop keeps going.
        Resume Next

    End Sub

End Class
