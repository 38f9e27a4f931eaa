''' <summary>
''' Reads the 'Sede Amministrativa' row of datiGenerali, creating it if absent, and turns its
''' Contatore into a flag. Also doubles single quotes so text can sit inside SQL string literals.
''' </summary>
Module Funzioni
    Dim verofalso As Boolean
    Public oAccess As System.Windows.Forms.Application
    Public Function UsaSedeAmm() As Boolean
        Dim rSede As ADODB.Recordset
        UsaSedeAmm = False
        rSede = New ADODB.Recordset
        rSede.Open("select * from datiGenerali where descrizione ='Sede Amministrativa'", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rSede.EOF Then
            rSede.AddNew()
            rSede.Fields("Descrizione").Value = "Sede Amministrativa"
            rSede.Fields("Contatore").Value = 0
            UsaSedeAmm = rSede.Fields("Contatore").Value * -1
            rSede.Update()
        Else
            If IsNothing.IsNt(rSede.Fields("Contatore").Value) Then
                rSede.Fields("Contatore").Value = 0
                rSede.Update()
            End If
            ' Contatore times -1 becomes the Boolean result: 0 gives False, and any nonzero value
            ' gives True, e.g. 1 gives -1, which is True.
            UsaSedeAmm = rSede.Fields("Contatore").Value * -1
        End If
        rSede.Close()
    End Function
    Public Function Controlla_dati(ByRef Stringa_dato As String) As String

        ' The parameter is ByRef, so the caller's own variable is changed too: l'anno becomes
        ' l''anno.
        Stringa_dato = Replace(Stringa_dato, "'", "''")

        Controlla_dati = Stringa_dato

    End Function
End Module
