' Lets the user pick a company from a combo box, then points the "ETS_Odbc" DSN at that company's
' SQL Server database and refreshes links before closing. The load handler fills the combo, and
' the selection and key handlers store the chosen ID in Id_Azienda. The close button reads that
' shared ID to build the DSN and refresh links. On close, the last choice for this workstation is
' saved and AvvioN is shown again.
Partial Friend Class Avvio_Azienda
    Inherits System.Windows.Forms.Form

    Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
    Dim subKey As Microsoft.Win32.RegistryKey

    ''' <summary>
    ''' The values are the request codes that SQLConfigDataSourceW expects in fRequest, so they must
    ''' not be renumbered.
    ''' </summary>
    Private Enum RequestFlags As UShort

        ODBC_ADD_DSN = 1

        ODBC_CONFIG_DSN = 2

        ODBC_REMOVE_DSN = 3

        ODBC_ADD_SYS_DSN = 4

        ODBC_CONFIG_SYS_DSN = 5

        ODBC_REMOVE_SYS_DSN = 6

        ODBC_REMOVE_DEFAULT_DSN = 7

    End Enum

    Private Declare Unicode Function SQLConfigDataSourceW _
        Lib "ODBCCP32.dll" _
            (hwndParent As IntPtr, fRequest As RequestFlags,
             <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> lpszDriver As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> lpszAttributes As String) As Boolean

    ''' <summary>
    ''' Returns False when the driver call fails, because the function result is never assigned on
    ''' that path.
    ''' </summary>
    Private Function CreateDSN(NomeDsn As String,
                               Server_Name As String,
                               NomedataB As String) As Boolean

        Dim sDriver As String = NomeDsn

        Dim sServer As String = Server_Name

        ' build the attributes string
        Dim AddString As String = "DSN=" & sDriver & Convert.ToChar(0)
        AddString += "Description=Database Npw" + Convert.ToChar(0)
        AddString += "Trusted_Connection=Yes" + Convert.ToChar(0)
        AddString += "Server=" & sServer & Convert.ToChar(0)
        AddString += "Database=" & NomedataB & Convert.ToChar(0)

        If SQLConfigDataSourceW(IntPtr.Zero, RequestFlags.ODBC_ADD_DSN,
                                "SQL Server", AddString) Then
            CreateDSN = True
        Else
        End If

    End Function
    ''' <summary>
    ''' Uses the same attributes as CreateDSN but sends ODBC_CONFIG_DSN, so an existing DSN is
    ''' rewritten in place.
    ''' </summary>
    Private Function UpdateDSN(NomeDsn As String,
                               Server_Name As String,
                               NomedataB As String) As Boolean

        Dim sDriver As String = NomeDsn

        Dim sServer As String = Server_Name

        ' build the attributes string
        Dim AddString As String = "DSN=" & sDriver & Convert.ToChar(0)

        AddString += "Description= Database Npw" + Convert.ToChar(0)
        AddString += "Trusted_Connection=Yes" + Convert.ToChar(0)
        AddString += "Server=" & sServer & Convert.ToChar(0)
        AddString += "Database=" & NomedataB & Convert.ToChar(0)

        If SQLConfigDataSourceW(IntPtr.Zero, RequestFlags.ODBC_CONFIG_DSN,
                              "SQL Server", AddString) Then
            UpdateDSN = True
        Else
            MessageBox.Show("Failed to update ODBC data source!!")
        End If

    End Function

    Private Sub Avvio_Azienda_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Errors from the list query or the default lookup are ignored, so the form still opens.
        On Error Resume Next
        sql = "select id,NomeAzienda from link_programma Order by NomeAzienda"
        CaricaCBT(DataAzienda, sql, "NomeAzienda", "ID", "CoGeTelviRaAzienda")

        ' Takes the F_DataBase() value as the default only when no company is selected yet.
        If Not IsNt(F_DataBase()) And IsNt(Id_Azienda) Then
            Id_Azienda = F_DataBase()
        End If

        DataAzienda.Text = Nome_Azienda
    End Sub

    Private Sub CmdClose_Click_1(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) Handles CmdClose.Click
        ' Nothing happens until a company has been chosen.
        If IsNt(Id_Azienda) Then
            Exit Sub
        End If

        Call AccessProcessKill()


        Apri_Sede(Id_Azienda)

        Dim NomeDsn As String = "ETS_Odbc"
        On Error Resume Next
        If Not IsNt(Nome_Db) Then
            On Error Resume Next
            ' The create result is ignored, since the DSN may already exist. Only the update
            ' result decides whether the form continues.
            Dim R_S1 As Boolean = CreateDSN(NomeDsn, Nome_Server, Nome_Db)
            Dim R_S2 As Boolean = UpdateDSN(NomeDsn, Nome_Server, Nome_Db)
            If Not R_S2 Then Exit Sub
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Clears any error left over from Resume Next, so the check below sees only errors raised
        ' by RefreshLinks.
        Err.Clear()
        Call RefreshLinks()
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub Avvio_Azienda_FormClosed(eventSender As Object, eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The selection is saved before the next form opens, even when the form closes without a
        ' confirmed choice.
        Call F_SalvaUltimo()
        AvvioN.Show()
        Call Close_rrcd()
    End Sub
    Private Sub DataAzienda_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataAzienda.SelectionChangeCommitted
        ' A commit with no selected value leaves the current ID unchanged.
        If DataAzienda.SelectedValue Is Nothing Then
        Else
            Id_Azienda = DataAzienda.SelectedValue
            DataAzienda.Text = DataAzienda.GetItemText(DataAzienda.SelectedItem)
            Me.CmdClose.Focus()
        End If
    End Sub
    Private Sub DataAzienda_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Casella As ComboBox
        Casella = DataAzienda
        ' Highlights the whole text so that typing replaces it.
        Casella.Select(0, Len(Casella.Text))
        Casella = Nothing
    End Sub
    Private Sub DataAzienda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataAzienda.KeyPress
        ' Keys.Enter and Keys.Tab equal the character codes 13 and 9, so either key confirms the
        ' current selection.
        If Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter Or Asc(e.KeyChar) = System.Windows.Forms.Keys.Tab Then
            Id_Azienda = DataAzienda.SelectedValue
            If Not IsNt(Id_Azienda) Then
                Me.CmdClose.Focus()
            End If
        End If
    End Sub
    Private Sub F_SalvaUltimo()
        If IsNt(Id_Azienda) Then Exit Sub
        If IsNt(NomePc) Then
            MsgBox("Carica Nome PC")
            Exit Sub
        End If
        On Error GoTo Errore
        Dim rs As ADODB.Recordset
        Id_DataBase = Id_Azienda
        cn_Aziende.Open(ConnServer & "DataBase=CoGeTelviRaAzienda")
        ' Removes rows with a blank or null terminal name, so they can never match a lookup.
        cn_Aziende.Execute("delete from link_programmaTerminale where Nometerminale = N'' or Nometerminale is null")
        rs = New ADODB.Recordset
        sql = "Select * from link_programmaTerminale"
        sql = sql & vbCrLf & " where  "
        ' Doubled quotes keep the name inside the literal, and the exact comparison matches only
        ' this workstation's row.
        sql = sql & vbCrLf & " Nometerminale = '" & Replace(NomePc, "'", "''") & "'"
        rs.Open(sql, cn_Aziende, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The first run on a PC creates its row with Ultimo set to 0 before the current ID is
        ' written.
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("nometerminale").Value = NomePc
            rs.Fields("Ultimo").Value = 0
        End If
        If Not IsNt(Id_Azienda) Then rs.Fields("Ultimo").Value = Id_Azienda
        ' C_sede_Sql receives the value being saved, which here is always Id_Azienda.
        C_sede_Sql = rs.Fields("Ultimo").Value
        rs.Update()
        rs.Close()
        rs = Nothing
        cn_Aziende.Close()
        Exit Sub
Errore:
        ' After the message, End terminates the whole application.
        MsgBox(Err.Description)
        End
        Resume Next
    End Sub


End Class
