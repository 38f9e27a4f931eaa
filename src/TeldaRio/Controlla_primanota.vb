Imports System.Data.SqlClient
Module Controlla_primanota

    ''' <summary>
    ''' Deletes one journal registration: the partitadoppia rows with its transaction number and
    ''' branch, and what was booked from them, that is the debts, payments, credits, receipts and
    ''' instalments of the schedules (joined by idtransazione, so they go first, while the journal
    ''' rows still exist) and the depreciation rows registered under that number. As Cancella_sede
    ''' does, instalments left pointing at a deleted payment or receipt are reset to idrata 0.
    ''' A failing statement raises to the caller.
    ''' </summary>
    Public Sub CancellaPn(ByVal NumeroTransazione As Double, ByVal IdSede As Double)
        Dim Tabella As String
        Dim Testo As String

        If IsNt(NumeroTransazione) Then Exit Sub
        If Not Apri_Cs() Then Exit Sub

        For Each Tabella In New String() {"FornitoriDebiti", "FornitoriPagamenti", "FornitoriRatePagamenti", "ClientiCrediti", "ClientiIncassi", "ClientiRateIncassi"}
            Testo = "delete from " & Tabella & " where idtransazione in"
            Testo = Testo & vbCrLf & " (select idtransazione from partitadoppia"
            Testo = Testo & vbCrLf & " where numerotransazione = @Numero and idsede = @Sede)"
            EseguiCancellaPn(Testo, NumeroTransazione, IdSede)
        Next

        EseguiCancellaPn("delete from CespitiAmmortamenti where numerotransazione = @Numero and idsede = @Sede", NumeroTransazione, IdSede)
        EseguiCancellaPn("delete from partitadoppia where numerotransazione = @Numero and idsede = @Sede", NumeroTransazione, IdSede)

        Testo = "update FornitoriRatePagamenti set idrata = 0"
        Testo = Testo & vbCrLf & " where not exists (select id from FornitoriPagamenti P where P.id = FornitoriRatePagamenti.idrata)"
        EseguiCancellaPn(Testo, NumeroTransazione, IdSede)
        Testo = "update ClientiRateIncassi set idrata = 0"
        Testo = Testo & vbCrLf & " where not exists (select id from ClientiIncassi P where P.id = ClientiRateIncassi.idrata)"
        EseguiCancellaPn(Testo, NumeroTransazione, IdSede)

        cs.Close()
    End Sub

    Private Sub EseguiCancellaPn(ByVal Testo As String, ByVal NumeroTransazione As Double, ByVal IdSede As Double)
        Dim cmd As SqlCommand = cs.CreateCommand()
        cmd.CommandText = Testo
        If InStr(Testo, "@Numero") > 0 Then
            cmd.Parameters.Add("@Numero", SqlDbType.Int).Value = CInt(NumeroTransazione)
            cmd.Parameters.Add("@Sede", SqlDbType.Int).Value = CInt(IdSede)
        End If
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

End Module
