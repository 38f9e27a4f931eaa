' Looks up configured account-group ids and builds SQL filter fragments over account-group codes.
' Each lookup opens an ADODB recordset on the shared connection cn, selects one row by a fixed id
' from TabellaContiUtili, TabellaContiUtiliTransfersHq or bustetabellacontiutili, and returns its
' IdGruppo. Most lookups check EOF first and return 0 when the row is absent or IsNt flags the
' value. A few wrappers chain lookups, and Id_NuovoContatto derives the next contact id inside a
' per-site numeric block. Several methods overwrite the shared module-level variables Ssql, sqll
' and C_Temp1, so those hold whatever the last call left in them.
Imports Microsoft.VisualBasic
Imports System
Partial Module Funzioni_leggi_conto_fornitori

    ''' <summary>
    ''' Returns IdGruppo of row 33 in TabellaContiUtiliTransfersHq, or 0 when the row is missing or
    ''' IsNt flags the value.
    ''' </summary>
    Public Function F_AvereIDonorTemp() As Double
        Dim Rs2 As New ADODB.Recordset
        ' Presetting 0 means an empty recordset or a flagged field leaves 0 as the result rather
        ' than an undefined value; the sibling lookups below follow the same pattern.
        F_AvereIDonorTemp = 0
        Rs2.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 33 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            ' MoveFirst runs only after EOF is False, so at least one row exists when it is
            ' called.
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                ' The field value is converted to Double on assignment to the function result.
                F_AvereIDonorTemp = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Takes the row-35 group from F_AvereILocoDonorTemp and falls back to Id_GruppoITemp only when
    ''' IsNt flags that value.
    ''' </summary>
    Public Function F_AvereIntroitiLocoDonor() As Double
        F_AvereIntroitiLocoDonor = F_AvereILocoDonorTemp()
        ' Exit Function keeps the row-35 value as the result; only a value flagged by IsNt reaches
        ' the fallback on the next line.
        If Not IsNt(F_AvereIntroitiLocoDonor) Then Exit Function
        F_AvereIntroitiLocoDonor = Id_GruppoITemp()
    End Function
    ''' <summary>
    ''' Reads IdGruppo of row 35 in TabellaContiUtiliTransfersHq, returning 0 when the row is
    ''' missing or the value is flagged by IsNt.
    ''' </summary>
    Public Function F_AvereILocoDonorTemp() As Double
        Dim Rs2 As New ADODB.Recordset
        F_AvereILocoDonorTemp = 0
        Rs2.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 35 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                F_AvereILocoDonorTemp = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Same pattern as F_AvereIntroitiLocoDonor, but the primary value comes from row 34 through
    ''' F_DareIDonorTemp, with Id_GruppoITemp as the fallback.
    ''' </summary>
    Public Function F_DareIntroitiDonor() As Double
        F_DareIntroitiDonor = F_DareIDonorTemp()
        If Not IsNt(F_DareIntroitiDonor) Then Exit Function
        F_DareIntroitiDonor = Id_GruppoITemp()
    End Function
    ''' <summary>
    ''' Reads IdGruppo of row 34 in TabellaContiUtiliTransfersHq, returning 0 when the row is
    ''' missing or flagged.
    ''' </summary>
    Public Function F_DareIDonorTemp() As Double
        Dim Rs2 As New ADODB.Recordset
        F_DareIDonorTemp = 0
        Rs2.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 34 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                F_DareIDonorTemp = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns the group linked to the one stored in row 21 of TabellaContiUtiliTransfersHq, not
    ''' the stored group itself.
    ''' </summary>
    Public Function Id_GruppoIntroiti() As Double
        Id_GruppoIntroiti = 0
        Dim Rs2 As New ADODB.Recordset
        ' The alias repeats the column name, so the Fields("IdGruppo") lookup below finds it by
        ' that name.
        Rs2.Open("SELECT  IdGruppo as IdGruppo From TabellaContiUtiliTransfersHq where id = 21 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Dim C_Temp As Double
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                C_Temp = Rs2.Fields("IdGruppo").Value
                ' The raw value from row 21 goes through Funzioni_base.Conto_Collegato, and that
                ' call's result becomes the return value; without a row or with a flagged value
                ' the result stays 0.
                Id_GruppoIntroiti = Funzioni_base.Conto_Collegato(C_Temp)
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Computes the next free contact id inside the block of 100000 ids owned by the current site,
    ''' Id_sedeglobale.
    ''' </summary>
    Public Function Id_NuovoContatto() As Double

        Dim ValoreTemp As Double
        Dim DifferenzaTemp As Integer

        Dim minimo As Long


        ' The block start is the site id scaled by 100000 and truncated by Int; for example,
        ' Id_sedeglobale = 3 gives minimo = 300000.
        minimo = CLng(Int(Id_sedeglobale * 100000))

        Dim Rss As New ADODB.Recordset


        ' BETWEEN is inclusive, so with minimo = 300000 only ids 300000 through 399999 count, and
        ' ids from other sites' blocks cannot raise the maximum.
        Ssql = "Select Max(idcontatto) as Massimo  from contatti where Idcontatto between " & minimo & " and " & minimo + 99999

        With Rss
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If .EOF = False Then
                ' MAX over no matching rows yields a single NULL row, so an empty block reaches
                ' this test rather than EOF and ends with ValoreTemp = 0.
                If IsNt(.Fields("Massimo").Value) = False Then
                    ' The offset of the highest existing id within the block: a maximum of 300041
                    ' gives 41, which fits the Integer because it cannot exceed 99999.
                    DifferenzaTemp = .Fields("Massimo").Value - minimo
                    If IsNt(DifferenzaTemp) = False Then
                        ' An offset of 0 (only minimo itself exists) is handled the same as an
                        ' empty block, so the result becomes minimo + 1.
                        If DifferenzaTemp > 0 Then
                            ValoreTemp = DifferenzaTemp


                        Else : ValoreTemp = 0
                        End If
                    Else : ValoreTemp = 0
                    End If
                Else : ValoreTemp = 0
                End If

            Else : ValoreTemp = 0
            End If
            .Close()

        End With
        ' Example: minimo 300000 with a maximum of 300041 gives 300042; an empty block gives
        ' 300001.
        Id_NuovoContatto = minimo + ValoreTemp + 1

    End Function

    ''' <summary>
    ''' Reads row 18 of bustetabellacontiutili, a different table from the TabellaContiUtili row 18
    ''' used by Id_GruppoDiffCambioA.
    ''' </summary>
    Public Function Id_GruppoOneriLocali() As Double
        Id_GruppoOneriLocali = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("Select * from bustetabellacontiutili where id = 18", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoOneriLocali = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()

    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 20 in TabellaContiUtili, or 0 when the row is missing or flagged.
    ''' </summary>
    Public Function Id_GruppoOneriNonRendicontabili() As Double
        Id_GruppoOneriNonRendicontabili = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id = 20 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoOneriNonRendicontabili = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 20 in TabellaContiUtiliTransfersHq, the row IdGruppoLeggiRecupero
    ''' also reads; this version returns 0 on an empty recordset.
    ''' </summary>
    Public Function Id_GruppoRecupero() As Double
        Id_GruppoRecupero = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 20 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoRecupero = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 16 in TabellaContiUtili and also leaves that value in the shared
    ''' C_Temp1.
    ''' </summary>
    Public Function F_IdGruppoTransitorio() As Double
        F_IdGruppoTransitorio = 0
        ' C_Temp1 is reset first, so after the call it holds either this row's group or 0, never a
        ' value from an earlier caller.
        C_Temp1 = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id = 16 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                C_Temp1 = Rs2.Fields("IdGruppo").Value
            End If
            ' Assigned whenever a row exists, so a flagged field still yields the 0 reset into
            ' C_Temp1 above.
            F_IdGruppoTransitorio = C_Temp1
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 7 in TabellaContiUtili, or 0 when absent or flagged.
    ''' </summary>
    Public Function Id_CreditiProgettiRealizzati() As Double
        Id_CreditiProgettiRealizzati = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id = 7 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_CreditiProgettiRealizzati = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()


    End Function
    ''' <summary>
    ''' Reads the same row 7 as Id_CreditiProgettiRealizzati, selecting only the IdGruppo column.
    ''' </summary>
    Public Function Id_GruppoRimanenze() As Double
        Id_GruppoRimanenze = 0
        Dim Rs2 As New ADODB.Recordset

        Rs2.Open("SELECT  IdGruppo From TabellaContiUtili where id = 7 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoRimanenze = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()



    End Function
    ''' <summary>
    ''' Reads row 1 of tabellacontiutili like Id_GruppoApertura but returns Integer, and it builds
    ''' its query in the shared sqll.
    ''' </summary>
    Public Function AperturaPatrimoniale() As Integer
        Dim rs1 As New ADODB.Recordset
        AperturaPatrimoniale = 0
        sqll = " select * from tabellacontiutili where id = 1"
        rs1.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            If IsNt(rs1.Fields("IdGruppo").Value) = False Then
                AperturaPatrimoniale = rs1.Fields("IdGruppo").Value
            End If
        End If
        rs1.Close()


    End Function
    ''' <summary>
    ''' Picks the exchange-difference group by the sign of importo: 12.5 selects row 19, while 0 or
    ''' -3 selects row 18, matching Id_GruppoDiffCambioP and Id_GruppoDiffCambioA respectively.
    ''' </summary>
    Public Function Id_GruppoDifferenzaCambio(ByRef importo As Decimal) As Double

        Dim rs1 As New ADODB.Recordset

        Id_GruppoDifferenzaCambio = 0
        sqll = "SELECT  * From TabellaContiUtili "
        sqll = sqll & " where id = "

        ' Zero falls into the Else branch, so only a strictly positive amount reaches row 19;
        ' importo is only read here.
        If importo > 0 Then
            ' The leading space keeps the id separated from "id =" in the assembled SQL.
            sqll = sqll & " 19 "
        Else
            sqll = sqll & " 18"
        End If

        rs1.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            rs1.MoveFirst()
            If IsNt(rs1.Fields("IdGruppo").Value) = False Then
                Id_GruppoDifferenzaCambio = rs1.Fields("IdGruppo").Value
            End If
        End If

        rs1.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 18 in TabellaContiUtili, the row that Id_GruppoDifferenzaCambio uses
    ''' for amounts of zero or less.
    ''' </summary>
    Public Function Id_GruppoDiffCambioA() As Double

        Dim rs1 As New ADODB.Recordset

        Id_GruppoDiffCambioA = 0
        sqll = "SELECT  * From TabellaContiUtili "
        sqll = sqll & " where id = 18"

        rs1.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            rs1.MoveFirst()
            If IsNt(rs1.Fields("IdGruppo").Value) = False Then
                Id_GruppoDiffCambioA = rs1.Fields("IdGruppo").Value
            End If
        End If

        rs1.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 19 in TabellaContiUtili, the row that Id_GruppoDifferenzaCambio uses
    ''' for positive amounts.
    ''' </summary>
    Public Function Id_GruppoDiffCambioP() As Double

        Dim rs1 As New ADODB.Recordset

        Id_GruppoDiffCambioP = 0
        sqll = "SELECT  * From TabellaContiUtili "
        sqll = sqll & " where id =  19 "


        rs1.Open(sqll, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            rs1.MoveFirst()
            If IsNt(rs1.Fields("IdGruppo").Value) = False Then
                Id_GruppoDiffCambioP = rs1.Fields("IdGruppo").Value
            End If
        End If

        rs1.Close()
    End Function
    ''' <summary>
    ''' Rows 26 to 29 of TabellaContiUtili hold the four exchange-risk groups; this lookup reads row
    ''' 27.
    ''' </summary>
    Public Function Id_GruppoFdoRischiCambioA() As Double
        Dim rs1 As New ADODB.Recordset
        Id_GruppoFdoRischiCambioA = 0
        rs1.Open("SELECT  * From TabellaContiUtili where id = 27 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            rs1.MoveFirst()
            If IsNt(rs1.Fields("IdGruppo").Value) = False Then
                Id_GruppoFdoRischiCambioA = rs1.Fields("IdGruppo").Value
            End If
        End If
        rs1.Close()
    End Function
    ''' <summary>
    ''' Reads row 26 of TabellaContiUtili, returning 0 when absent or flagged.
    ''' </summary>
    Public Function Id_GruppoFdoRischiCambioP() As Double
        Dim rs1 As New ADODB.Recordset
        Id_GruppoFdoRischiCambioP = 0
        rs1.Open("SELECT  * From TabellaContiUtili where id = 26 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            rs1.MoveFirst()
            If IsNt(rs1.Fields("IdGruppo").Value) = False Then
                Id_GruppoFdoRischiCambioP = rs1.Fields("IdGruppo").Value
            End If
        End If
        rs1.Close()
    End Function
    ''' <summary>
    ''' Reads row 29 of TabellaContiUtili, returning 0 when absent or flagged.
    ''' </summary>
    Public Function Id_GruppoSopravvRischiCambioA() As Double
        Dim rs1 As New ADODB.Recordset
        Id_GruppoSopravvRischiCambioA = 0
        rs1.Open("SELECT  * From TabellaContiUtili where id = 29 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            rs1.MoveFirst()
            If IsNt(rs1.Fields("IdGruppo").Value) = False Then
                Id_GruppoSopravvRischiCambioA = rs1.Fields("IdGruppo").Value
            End If
        End If
        rs1.Close()
    End Function
    ''' <summary>
    ''' Reads row 28 of TabellaContiUtili, relying on Open to position on the first row because
    ''' there is no MoveFirst.
    ''' </summary>
    Public Function Id_GruppoSopravvRischiCambioP() As Double
        Dim rs1 As New ADODB.Recordset
        Id_GruppoSopravvRischiCambioP = 0
        rs1.Open("SELECT  * From TabellaContiUtili where id = 28 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            If IsNt(rs1.Fields("IdGruppo").Value) = False Then
                Id_GruppoSopravvRischiCambioP = rs1.Fields("IdGruppo").Value
            End If
        End If
        rs1.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 1 in TabellaContiUtili as Double; AperturaPatrimoniale reads the
    ''' same row as Integer.
    ''' </summary>
    Public Function Id_GruppoApertura() As Double
        Id_GruppoApertura = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id = 1 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoApertura = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 2 in TabellaContiUtili, or 0 when absent or flagged.
    ''' </summary>
    Public Function Id_GruppoChiusuraE() As Double
        Id_GruppoChiusuraE = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id = 2 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoChiusuraE = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 3 in TabellaContiUtili, or 0 when absent or flagged.
    ''' </summary>
    Public Function F_GruppoAvanzoEsercizioE() As Double
        F_GruppoAvanzoEsercizioE = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id = 3 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                F_GruppoAvanzoEsercizioE = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 4 in TabellaContiUtili, or 0 when absent or flagged.
    ''' </summary>
    Public Function F_GruppoAvanzoEsercizioP() As Double
        F_GruppoAvanzoEsercizioP = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id = 4 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                F_GruppoAvanzoEsercizioP = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 5 in TabellaContiUtili, or 0 when absent or flagged.
    ''' </summary>
    Public Function Id_GruppoChiusuraP() As Double
        Id_GruppoChiusuraP = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id =5 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoChiusuraP = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 6 in TabellaContiUtili, or 0 when absent or flagged.
    ''' </summary>
    Public Function Id_GruppoAperturaMagazzinoIniziale() As Double
        Id_GruppoAperturaMagazzinoIniziale = 0
        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtili where id = 6 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoAperturaMagazzinoIniziale = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 8 in TabellaContiUtiliTransfersHq, or 0 when absent or flagged.
    ''' </summary>
    Public Function Id_GruppoCreditiOng() As Double
        Id_GruppoCreditiOng = 0

        Dim Rs2 As New ADODB.Recordset
        Rs2.Open("SELECT  * From TabellaContiUtiliTransfersHq where id = 8 ", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Rs2.EOF = False Then
            Rs2.MoveFirst()
            If IsNt(Rs2.Fields("IdGruppo").Value) = False Then
                Id_GruppoCreditiOng = Rs2.Fields("IdGruppo").Value
            End If
        End If
        Rs2.Close()
    End Function

    ''' <summary>
    ''' Builds a WHERE fragment for bank accounts with IdGruppi qualified by Tabella; for "Conti" it
    ''' yields " ((Conti.IdGruppi LIKE N'C.IV.%')  AND ( IdMacro = 3) OR (Conti.IdGruppi =
    ''' N'D.03.I')  AND ( IdMacro  = 2) )".
    ''' </summary>
    Public Function StringaId_GruppoBanca(ByRef Tabella As String) As String
        StringaId_GruppoBanca = " ("

        StringaId_GruppoBanca = StringaId_GruppoBanca & "(" & Tabella & ".IdGruppi LIKE N'C.IV.%') "
        StringaId_GruppoBanca = StringaId_GruppoBanca & " AND ("

        ' Only the spelling of the column name changes with Tabella, and IdMacro stays
        ' unqualified, so it must resolve to a single column in the caller's query.
        If LCase(Tabella) = "conti" Then
            StringaId_GruppoBanca = StringaId_GruppoBanca & " IdMacro "
        Else
            StringaId_GruppoBanca = StringaId_GruppoBanca & " IDMacro "
        End If

        ' Because AND binds tighter than OR, the fragment reads as (C.IV group with macro 3) or
        ' (D.03.I with macro 2), and the outer parentheses keep it whole when callers append it.
        StringaId_GruppoBanca = StringaId_GruppoBanca & "= 3) OR"


        StringaId_GruppoBanca = StringaId_GruppoBanca & " (" & Tabella & ".IdGruppi = N'D.03.I') "
        StringaId_GruppoBanca = StringaId_GruppoBanca & " AND ("

        If LCase(Tabella) = "conti" Then
            StringaId_GruppoBanca = StringaId_GruppoBanca & " IdMacro "
        Else
            StringaId_GruppoBanca = StringaId_GruppoBanca & " IDMacro "
        End If
        StringaId_GruppoBanca = StringaId_GruppoBanca & " = 2) "
        StringaId_GruppoBanca = StringaId_GruppoBanca & ")"
    End Function
    Public Function StringaCassaLoco() As String

        ' Matches exactly two codes, C.IV.2.2 and C.IV.3.2, with no wildcard.
        StringaCassaLoco = " ((IdGruppi = N'C.IV.2.2') OR"
        StringaCassaLoco = StringaCassaLoco & " (IdGruppi = N'C.IV.3.2'))"


    End Function
    Public Function StringaCassa() As String

        ' Matches any code under C.IV.2. or C.IV.3., so it covers both codes of StringaCassaLoco
        ' and those of StringaCassaItalia.
        StringaCassa = " ((IdGruppi Like N'C.IV.2.%')  OR"
        StringaCassa = StringaCassa & " (IdGruppi Like N'C.IV.3.%'))"


    End Function
    Public Function StringaCassaItalia() As String

        ' With no wildcard, LIKE here matches only the exact codes C.IV.2.1 and C.IV.3.1.
        StringaCassaItalia = " ((IdGruppi Like N'C.IV.2.1')  OR"
        StringaCassaItalia = StringaCassaItalia & " (IdGruppi Like N'C.IV.3.1'))"


    End Function
    Public Function StringaBancaSoloLoco() As String

        ' Matches only the single code C.IV.1.2.
        StringaBancaSoloLoco = " ( IdGruppi = N'C.IV.1.2')  "


    End Function

    Public Function StringaFinCashLoco() As String

        ' The % can span any characters, so any code starting with C.IV. and ending in .2 matches,
        ' e.g. C.IV.1.2, C.IV.2.2 and C.IV.3.2.
        StringaFinCashLoco = " (IdGruppi like N'C.IV.%.2')"

    End Function
    Public Function StringaFinCashItalia() As String

        ' Counterpart of StringaFinCashLoco for codes starting with C.IV. and ending in .1.
        StringaFinCashItalia = " (IdGruppi LIKE N'C.IV.%.1') "

    End Function
    Public Function StringaFinCash() As String

        ' Matches every code starting with C.IV., the union of the Loco and Italia variants.
        StringaFinCash = " (IdGruppi like N'C.IV.%') "

    End Function


    Public Function StringaBancaSede(ByVal Parametro1 As String, ByVal Parametro2 As String) As String

        ' The returned text has a top-level OR with no surrounding parentheses, so a caller
        ' combining it with AND must wrap it to keep both alternatives together.
        StringaBancaSede = " ((IdGruppi like N'C.IV.%.1') AND (IDMacro = 1)) OR"
        StringaBancaSede = StringaBancaSede & " ((IdGruppi = N'D.03.II') AND (IDMacro = 2)) "
    End Function
    ''' <summary>
    ''' Requires row 20 to exist: MoveFirst runs without an EOF test, so an empty result raises an
    ''' ADODB error instead of returning 0.
    ''' </summary>
    Public Function IdGruppoLeggiRecupero() As Integer
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =20"
        Dim rss As New ADODB.Recordset
        rss.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rss.MoveFirst()
        If IsNt(rss.Fields("IdGruppo").Value) = False Then
            ' A flagged value leaves the Integer default 0 as the result.
            IdGruppoLeggiRecupero = rss.Fields("IdGruppo").Value
        End If
        rss.Close()

    End Function
    ''' <summary>
    ''' Returns IdGruppo of row 2 in TabellaContiUtiliTransfersHq; like IdGruppoLeggiRecupero, it
    ''' needs that row to exist because MoveFirst is not guarded by EOF.
    ''' </summary>
    Public Function IdGruppoTransfers() As Integer
        IdGruppoTransfers = 0
        Dim rss As New ADODB.Recordset
        Ssql = "select * from TabellaContiUtiliTransfersHq where id =2"
        rss.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rss.MoveFirst()
        If IsNt(rss.Fields("IdGruppo").Value) = False Then
            IdGruppoTransfers = rss.Fields("IdGruppo").Value
        End If
        rss.Close()

    End Function
    ''' <summary>
    ''' Fills both ByRef arguments from TabellaContiUtliTransfersHq and needs at least two
    ''' qualifying rows, since neither read is guarded by an EOF check.
    ''' </summary>
    Public Sub IdGruppoLeggiTransf(ByRef CassaLoco, ByRef BancaLoco)
        Dim rss As New ADODB.Recordset

        ' Every row with id above 9 qualifies. The first row by id goes to CassaLoco and the
        ' second to BancaLoco.
        Ssql = "select * from TabellaContiUtiliTransfersHq where id >9 order by id"
        rss.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rss.MoveFirst()
        ' When IsNt flags the first value, CassaLoco keeps whatever the caller passed in.
        If IsNt(rss.Fields("IdGruppo").Value) = False Then
            CassaLoco = rss.Fields("IdGruppo").Value
        End If
        rss.MoveNext()

        ' Unlike CassaLoco, BancaLoco takes the second row's value with no IsNt check, so a
        ' flagged field is copied as it is.
        BancaLoco = rss.Fields("IdGruppo").Value
        rss.Close()



    End Sub


End Module
