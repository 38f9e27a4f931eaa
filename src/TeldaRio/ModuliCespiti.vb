' Looks up a purchase-procedure ID in the CespitiProceduraAcquisti table by amount range, type and
' financier, converting amounts to euro first through F_CambioInforEuro where needed. The
' functions share the connection cn, and F_ProceduraTender also builds its query in the shared sql
' variable so its error handler can save the text. Amounts are cut to whole numbers with Int
' before being compared with the Minimo and Massimo bounds.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Math
Imports ADODB
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Module ModuliCespiti

    ''' <summary>
    ''' Returns the id of the first row whose range holds the truncated amount for the given type
    ''' and financier pattern. It returns 0 when any input fails IsNt, when no row matches, or when
    ''' the id is DBNull.
    ''' </summary>
    Public Function F_ProceduraTender(ByVal C_Tipo As Integer, ByVal Area As String, ByVal Importo As Double) As Integer
        If IsNt(C_Tipo) Then Exit Function
        If IsNt(Area) Then Exit Function
        If IsNt(Importo) Then Exit Function
        Dim ric As New ADODB.Recordset
        ' Int drops the fraction, so 139999.99 is compared as 139999.
        Dim n As Integer = CInt(Int(Importo))
        On Error GoTo errore
        With ric
            sql = "SELECT  * From CespitiProceduraAcquisti"
            sql = sql & vbCrLf & " WHERE"
            sql = sql & vbCrLf & " Finanziatore like '" & Controlla_Likestringa(Area) & "'"
            sql = sql & vbCrLf & " AND"
            sql = sql & vbCrLf & " IdTipo = " & C_Tipo
            sql = sql & vbCrLf & " AND"
            ' Both bounds are inclusive: n=40000 matches a row with Minimo 40000 and Massimo
            ' 139999.
            sql = sql & vbCrLf & " (Minimo =" & n & "  or Minimo <" & n & ")"
            sql = sql & vbCrLf & " AND"
            sql = sql & vbCrLf & " (Massimo =" & n & "  or Massimo >" & n & ")"

            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsDBNull(ric.Fields("id").Value) Then
                    F_ProceduraTender = CInt(ric.Fields("id").Value)
                Else
                    F_ProceduraTender = 0
                End If
            End If
            .Close()
        End With
        Exit Function
' On any query error the SQL text is saved and the message is shown, and the function returns its
' default of 0.
errore:

        SalvaInTxtComando(sql)
        MsgBox(Err.Description)
    End Function
    ''' <summary>
    ''' Unlike F_ProceduraTender, this defaults to type 1 and financier 'ONG' when those arguments
    ''' fail IsNt. If the first search finds nothing, it searches again with 'ONG'. Amounts are
    ''' treated as euro when the currency is "euro" in any letter case or the code "1001".
    ''' </summary>
    Public Function F_Procedura(ByRef importo As Double, ByRef IsoValuta As String, ByRef data As Date, Optional ByRef C_tipo As Double = 0, Optional ByRef C_finanziatore As String = "") As Double
        F_Procedura = 0
        If IsNt(importo) Then Exit Function
        If IsNt(IsoValuta) Then Exit Function
        If IsNt(data) Then Exit Function
        Dim nuovoImporto As Double
        nuovoImporto = importo
        If Not LCase(IsoValuta) Like "euro" And Not IsoValuta = "1001" Then
            nuovoImporto = F_CambioInforEuro(nuovoImporto, data, IsoValuta)
        End If
        If IsNt(nuovoImporto) Then Exit Function
        Dim n As Integer = CInt(Int(nuovoImporto))
        Dim comando As String
        comando = "select ID"
        comando = comando & " from CespitiProceduraAcquisti"
        comando = comando & " WHERE     ("
        ' These three pairs mean Minimo <= n <= Massimo, except for a row where Minimo and Massimo
        ' both equal n. For n=5000, a row from 0 to 5000 matches through the third pair.
        comando = comando & " (Minimo = " & n & " ) AND (Massimo > " & n & " ) OR"
        comando = comando & " (Minimo < " & n & " ) AND (Massimo > " & n & " ) OR"
        comando = comando & " (Minimo < " & n & " ) AND (Massimo = " & n & " )"
        If Not IsNt(C_tipo) Then
            comando = comando & ") and idtipo = " & C_tipo
        Else
            comando = comando & ") and idtipo = 1"
        End If

        If Not IsNt(C_finanziatore) Then
            ' Single quotes are doubled so the financier text stays inside the SQL literal.
            comando = comando & " and finanziatore like '" & Replace(C_finanziatore, "'", "''") & "'"
        Else
            comando = comando & " and finanziatore like 'ONG'"
        End If

        Dim ric As New Recordset
        With ric
            .Open(comando, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(ric.Fields("id").Value) Then
                    F_Procedura = ric.Fields("id").Value
                End If
            End If
            .Close()
        End With
        ' A result that IsNt accepts ends the function. Otherwise the search is repeated with the
        ' same range and type but with 'ONG' forced as the financier.
        If Not IsNt(F_Procedura) Then
            Exit Function
        End If
        comando = "select ID"
        comando = comando & " from CespitiProceduraAcquisti"
        comando = comando & " WHERE     ("
        comando = comando & " (Minimo = " & n & " ) AND (Massimo > " & n & " ) OR"
        comando = comando & " (Minimo < " & n & " ) AND (Massimo > " & n & " ) OR"
        comando = comando & " (Minimo < " & n & " ) AND (Massimo = " & n & " )"
        If Not IsNt(C_tipo) Then
            comando = comando & ") and idtipo = " & C_tipo
        Else
            comando = comando & ") and idtipo = 1"
        End If
        comando = comando & " and finanziatore like 'ONG'"

        With ric
            .Open(comando, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                If Not IsNt(ric.Fields("id").Value) Then
                    F_Procedura = ric.Fields("id").Value
                End If
            End If
            .Close()
        End With
    End Function
    ''' <summary>
    ''' Returns only the euro-converted amount, rounded to two decimals. For example, 1234.567
    ''' becomes 1234.57, and Math.Round's default rounds exact halves to even.
    ''' </summary>
    Public Function F_CambioProcedura(ByRef importo As Double, ByRef IsoValuta As String, ByRef data As Date) As Double
        F_CambioProcedura = 0
        If IsNt(importo) Then Exit Function
        If IsNt(IsoValuta) Then Exit Function
        If IsNt(data) Then Exit Function
        Dim nuovoImporto As Double
        nuovoImporto = importo
        If Not LCase(IsoValuta) Like "euro" And Not IsoValuta = "1001" Then
            nuovoImporto = F_CambioInforEuro(nuovoImporto, data, IsoValuta)
        End If
        F_CambioProcedura = Round(nuovoImporto, 2)
    End Function
End Module
