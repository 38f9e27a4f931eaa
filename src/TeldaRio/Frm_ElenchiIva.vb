Option Strict Off
Option Explicit On

Imports ADODB

''' <summary>
''' Annual lists of VAT customers and suppliers ("Elenco Clienti/Fornitori" of Avvio_Iva): for
''' the year chosen it rebuilds the list views (CreateViewElenchiIvaClienti/Fornitori) and writes
''' the fixed-width file of the ElenchiIva module: header RTO, one record per customer or
''' supplier, the summary Riep1 of each list and the closing RCoda, each line also kept in the
''' table ElencoIva. The grid shows the printable list (StampaElencoClienti/Fornitori).
''' </summary>
Friend Class Frm_ElenchiIva
    Inherits System.Windows.Forms.Form

    Private Sub Frm_ElenchiIva_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Anno.Text = Year(Today) - 1
        Check1.Checked = True
        Check2.Checked = True
        NomeFile.Text = NomeFolderTemp & "\ElenchiIva" & Anno.Text & ".txt"
    End Sub

    Private Sub Anno_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Anno.KeyPress
        If Asc(eventArgs.KeyChar) = 13 And IsNumeric(Anno.Text) Then NomeFile.Text = NomeFolderTemp & "\ElenchiIva" & Anno.Text & ".txt"
    End Sub

    ' Crea elenchi: the views, the file and the ElencoIva lines for the year.
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If IsNumeric(Anno.Text) = False Then MsgBox(S_ScegliAnno) : Anno.Focus() : Exit Sub
        If Check1.Checked = False And Check2.Checked = False Then MsgBox(S_ScegliQualcosa) : Exit Sub
        Dim A As Integer = CInt(Anno.Text)
        Dim Progressivo As Double
        Me.Cursor = Cursors.WaitCursor
        On Error GoTo L0
        CreaRiba(NomeFile.Text)
        EseguiSqlComm("delete from ElencoIva")
        rrcd7.Open("ElencoIva", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        CaricaRTO(A)
        If Check1.Checked Then
            CreateViewElenchiIvaClienti(A)
            AzzeraTotali()
            Progressivo = 0
            rrcd1.Open("select * from ElencoClientiIva order by NomeSocietà", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            Do While Not rrcd1.EOF
                Progressivo += 1
                CaricaCliente(Progressivo, A, rrcd1.Fields("idcontatto").Value)
                rrcd1.MoveNext()
            Loop
            rrcd1.Close()
            CaricaRiepilogoClienti(Progressivo)
        End If
        If Check2.Checked Then
            CreateViewElenchiIvaFornitori(A)
            AzzeraTotali()
            Progressivo = 0
            rrcd1.Open("select * from ElencoFornitoriIva order by NomeSocietà", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            Do While Not rrcd1.EOF
                Progressivo += 1
                CaricaFornitore(Progressivo, A, rrcd1.Fields("idcontatto").Value)
                rrcd1.MoveNext()
            Loop
            rrcd1.Close()
            CaricaRiepilogoFornitori(Progressivo)
        End If
        CaricaRCoda(A)
        rrcd7.Close()
        RibaT.Close()
        RibaT = Nothing
        Me.Cursor = Cursors.Default
        Visualizza()
        MsgBox(S_Done & vbCrLf & NomeFile.Text)
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub AzzeraTotali()
        TotImp = 0 : TotIva = 0 : TotNimp = 0 : TotEs = 0
        TotImpAp = 0 : TotIvaAp = 0 : TotNimpAp = 0 : TotEsAp = 0
    End Sub

    ' The printable list of the year: customers, or suppliers when only those are ticked.
    Private Sub Visualizza()
        On Error GoTo L0
        Dim Vista As String = IIf(Check1.Checked, "StampaElencoClienti", "StampaElencoFornitori")
        CaricaGrigliaParam(DataGrid1, "SELECT * FROM " & Vista & " WHERE AnnoFattura = @p0 ORDER BY NomeSocietà", CInt(Anno.Text))
        DataGrid1.Columns("idcontatto").Visible = False
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If DataGrid1.Rows.Count = 0 Then MsgBox(S_NoRcd) : Exit Sub
        EsportaGrigliaXls(DataGrid1, "Elenco " & IIf(Check1.Checked, "Clienti", "Fornitori") & " Iva " & Anno.Text)
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub Frm_ElenchiIva_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
