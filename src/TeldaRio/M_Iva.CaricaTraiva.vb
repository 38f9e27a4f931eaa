' Works out VAT figures for the M_Iva form: one function sums the net euro movement of flagged
' rows in the temporary table NomeTemp, and the other loads the VAT treatment code and the account
' for the current line into the DCBItem combo. Both share the rrcd21 recordset and the cn
' connection. Each opens rrcd21 and closes it before returning, so the two calls don't need to run
' in a set order.
Partial Friend Class M_Iva
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sums only rows with TraIva = 1, and the sign depends on C_TipoIva. With withdrawals of 100
    ''' and deposits of 30, type A or VR gives 70, while V, RA or AR gives -70. The function returns
    ''' 0 when no row comes back or the sum is null.
    ''' </summary>
    Private Function LeggiC_Totalefattura() As Decimal
        ' ------------------------------------------------------
        ' PER IVA CORRISPETTIVI SINTETICI
        ' ------------------------------------------------------

        On Error GoTo Errore

        If C_TipoIva = "A" Or C_TipoIva = "VR" Then

            TblInput = "SELECT Sum([EuroPrelievi]-[EuroDepositi]) AS TotaleFattura" &
                       " FROM  " & NomeTemp &
                        " WHERE (((" & NomeTemp & ".TraIva)=1))"
        ElseIf C_TipoIva = "V" Or C_TipoIva = "RA" Or C_TipoIva = "AR" Then

            TblInput = "SELECT Sum([EuroDepositi]-[EuroPrelievi]) AS TotaleFattura" &
                       " FROM  " & NomeTemp &
                        " WHERE (((" & NomeTemp & ".TraIva)=1))"
        End If

        rrcd21.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Setting the default before reading means an empty recordset returns 0.
        LeggiC_Totalefattura = 0

        If Not rrcd21.EOF Then
            rrcd21.MoveFirst()
            If Not IsNt(rrcd21.Fields("TotaleFattura").Value) Then
                LeggiC_Totalefattura = CDec(rrcd21.Fields("TotaleFattura").Value)
            Else
                LeggiC_Totalefattura = 0
            End If
        End If

        rrcd21.Close()

        Exit Function
' Resume Next continues after the statement that failed. The message is shown and the function
' carries on with whatever total it has already set.
Errore:
        MsgBox(Err.Description)

        Resume Next

    End Function


    ''' <summary>
    ''' Looks up C_traiva in ivatrattamento and branches on the result. A result of 1 is an exempt
    ''' operation, and the account comes from the contact's anagraphic type. Above 89, the account
    ''' comes from ivaTabellaContiUtili. Any other result fills the combo through CaricaDcBitem.
    ''' </summary>
    Private Sub CaricaTraiva()
        ' With errors ignored, a failed query skips its statements without a message, and the
        ' method carries on to the final combo text.
        On Error Resume Next
        Dim Operazione As Double
        Dim NomeCampoOut As String
        Dim NomeTabella As String
        Dim NomeCampoRitorno As String
        Dim NomeVar As Object
        ' ----------------------------------------------------
        'carica tipo tran Iva   (acquisti iva 74)
        ' ----------------------------------------------------
        NomeCampoOut = ""
        Operazione = 0
        If Not IsNt(C_traiva) Then
            NomeTabella = "ivatrattamento"
            NomeCampoOut = "Tipo"
            NomeCampoRitorno = "IdNum"
            NomeVar = C_traiva
            Operazione = CaricaValore(NomeTabella, NomeCampoOut, NomeCampoRitorno, NomeVar)
            C_traiva = NomeVar
        End If
        ' An exempt operation needs a contact. Without one, the focus moves to C_intesta and no
        ' account is loaded.
        If Operazione = 1 And IsNt(C_Contatto) Then
            C_intesta.Focus()
            Exit Sub
        End If
        ' ----------------------------------------------------
        ' CARICA CONTO
        ' ----------------------------------------------------
        If Operazione = 1 Then
            'OPERAZIONE ESENTE quindi c'è il conto del contatto e lo acquisisco dalla
            'tabella contatti -------------------
            ' Cleared first: a failed lookup or a contact with no account leaves "Seleziona", not
            ' the account of an earlier line.
            C_Conto = 0
            ' The account belongs to the contact's anagraphic type, not to the contact itself, so
            ' the two tables are joined on IdTipoAnagrafica.
            TblInput = "SELECT tipoanagrafica.IdTipoAnagrafica" _
                & vbCrLf & ", tipoanagrafica.IDConto" _
                & vbCrLf & " FROM " _
                & vbCrLf & "contatti " _
                & vbCrLf & "INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica  " _
                & vbCrLf & " where idcontatto = " & C_Contatto

            rrcd21.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rrcd21.EOF Then
                C_Conto = rrcd21.Fields("idconto").Value
                DataFattura.Focus()
            End If
            rrcd21.Close()

            'CARICA COMBO CORRETTO
            sql = "select idGruppo, Dettagli as NomeConto from Gruppicoge where idGruppo =" & C_Conto
            CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")

            DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_Conto)

            Ref_Nr.Focus()

        ElseIf Operazione > 89 Then
            'ACQUISTO O VENDITA ASSIMILATA ALL'ACQ O VEND=99/03/del 2005

            DCBItem.Enabled = True

            ' Cleared before the read, so the value left from an earlier call is never reused.
            IdContoiva = 0
            With rrcd0
                TblInput = "SELECT  IdGruppo FROM ivaTabellaContiUtili"
                ' A, AR and RA read row 1, and V, VR and VD read row 2. Any other code leaves the
                ' query unfiltered, and the first row returned is used.
                If C_TipoIva = "A" Or C_TipoIva = "AR" Or C_TipoIva = "RA" Then
                    TblInput = TblInput & " where id = 1"
                End If
                If C_TipoIva = "V" Or C_TipoIva = "VR" Or C_TipoIva = "VD" Then
                    TblInput = TblInput & " where id = 2"
                End If


                .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                IdContoiva = .Fields("idGruppo").Value
                C_Conto = IdContoiva
                .Close()
            End With


            sql = "select idGruppo, Dettagli as NomeConto from Gruppicoge where idGruppo =" & C_Conto
            CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")

            DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_Conto)

        Else
            ' PUNTO VENDITA ACQ
            DCBItem.Enabled = True
            CaricaDcBitem()
        End If

        ' This step runs after all three branches and sets the final combo text.
        If Not IsNt(C_Conto) Then
            DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_Conto)
        Else
            DCBItem.Text = "Seleziona"

        End If

        ' Selecting the whole text lets the user overwrite it by typing.
        DCBItem.Select(0, Len(DCBItem.Text))

    End Sub

End Class
