' Handles a button that reads three date fields and an account range, loads ledger data for that
' range, refreshes the linked tables and then opens an Access report from the database path.
Partial Friend Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        ' With On Error Resume Next, an unparsable date text or a failing call is skipped silently
        ' and every later step still runs.
        On Error Resume Next
        Carica_Date_Bilancio()
        ' DateSerial rebuilds each date from its year, month and day, dropping any time of day.
        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio1.Text)), Month(CDate(DataInizio1.Text)), DateAndTime.Day(CDate(DataInizio1.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))
        '
        If Not IsNt(ContoInizio) Then
            ' A missing end account means a single-account range; if start and end are reversed
            ' (for example 300 to 100), they are swapped into 100 to 300.
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If

        MastriXLS.CaricaMastri(DataComodo, DateStart, DateEnd, ContoInizio, ContoFine)
        CollegaTabelleLinked.RefreshLinks()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        AccessReport(Percorso_db, "ContiArea2018", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

End Class
