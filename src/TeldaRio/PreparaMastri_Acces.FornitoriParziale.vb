' Builds a partial supplier ledger from form inputs: it reads three dates and an account range,
' normalises them, and passes them with the current project and registry type to
' CaricaFornitoriParziale before refreshing links. Closing the form clears the project and
' currency ids and calls Back_Form. The language combo is filled when entered and hides itself
' once a value is chosen or confirmed.
Imports System.Windows.Forms

Imports Microsoft.Office.Interop

Partial Friend Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form
#Region "Mastri da Acces"
    Private Sub ElaboraFornitoriAccesParziale()

        Me.Cursor = System.Windows.Forms.Cursors.AppStarting 'clessidra
        Carica_Date_Bilancio()
        ' Rebuilding each date with DateSerial keeps only year, month and day, dropping any time
        ' of day; text that CDate cannot parse raises an error, since this method has no error
        ' handler.
        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), Microsoft.VisualBasic.DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio1.Text)), Month(CDate(DataInizio1.Text)), Microsoft.VisualBasic.DateAndTime.Day(CDate(DataInizio1.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), Microsoft.VisualBasic.DateAndTime.Day(CDate(DataFine.Text)))
        Dim IdProgettoLocale As Double

        IdProgettoLocale = Id_Progetto
        ' When IsNt(ContoInizio) is false, an IsNt end account takes the start value, and a
        ' reversed pair is swapped, for example 500 and 100 become 100 and 500.
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then ContoInizio = ContoFine : ContoFine = Stringa
        End If
        Dim ContoInizioS, ContoFineS As String
        ContoInizioS = ContoInizio
        ContoFineS = ContoFine
        CaricaFornitoriParziale(DataComodo, DateStart, DateEnd, IdProgettoLocale, ContoInizioS, ContoFineS, C_TipoAnagrafe)

        RefreshLinks()
        Me.Cursor = System.Windows.Forms.Cursors.Default 'clessidra
    End Sub
    Private Sub Azzera()
        Close_rrcd()
        C_TipoAnagrafe = 0
        DataCombo5.Text = ""
        DataCombo6.Text = ""
    End Sub
#End Region
#Region "Chiusura form"
    Private Sub PreparaMastri_Acces_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors are ignored so that both ids are still reset and Back_Form still runs.
        On Error Resume Next
        Id_Progetto = 0
        Id_Valuta = 0
        Back_Form()
    End Sub
#End Region

    Private Sub ComboLingua_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.SelectedIndexChanged
        If ComboLingua.Text <> "" Then ComboLingua.Visible = False
    End Sub
    Private Sub ComboLingua_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.Enter
        On Error Resume Next
        With ComboLingua
            .Items.Clear()
            .Items.Add("EN")
            .Items.Add("ES")
            .Items.Add("IT")
        End With
        ' Selecting the whole text lets typing replace the value that F_Lingua returns.
        ComboLingua.Text = F_Lingua("")
        With ComboLingua
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub ComboLingua_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ComboLingua.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter (13) or Tab (9) confirms a non-empty choice, just as a selection does.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If ComboLingua.Text <> "" Then ComboLingua.Visible = False
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
