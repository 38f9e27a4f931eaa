' Checks the licence key and the demo deadline stored in the ControlloLicenza table of the
' CoGeTelviRaAzienda database. Each function opens the module connection, reads the first row
' through the shared recordset rrcd1, and compares its ChiaveAccesso with ChiaveLicenza after the
' CalcolaLicenza call. When neither a key nor a demo date is stored, a date 20 days ahead is
' written. Otherwise an expired demo date ends the program in LeggiDataLicenza, or returns False
' in Non_LeggiDataLicenza.
Option Explicit On
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports Teldario.ApriSql
Imports Teldario.AssegnaLicenza
Imports Teldario.ModuliUniversali

Module DataLicenza
    ''' <summary>
    ''' One connection is shared by both functions, so each call must close it before the next call
    ''' can open it again.
    ''' </summary>
    Dim CnLicenza As ADODB.Connection = New ADODB.Connection

    '*************************************************************
    '**** Controlla la chiave di attivazione e ****************
    '**** la scadenza del periodo demo ********************
    '****************************************************************

    Public Function LeggiDataLicenza() As Boolean
        Dim ChiaveLicenza As String = ""

        LeggiDataLicenza = False
        ' The handler shows the error and Resume Next carries on with the following statement.
        On Error GoTo ERR_LeDataLice

        CnLicenza.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
        CalcolaLicenza(ChiaveLicenza)
        TblInput = "ControlloLicenza"
        ' From here on, errors are skipped silently and the handler above is no longer used.
        On Error Resume Next

        rrcd1.Open(TblInput, CnLicenza, adOpenDynamic, adLockOptimistic)
        rrcd1.MoveFirst()
        ' A matching key skips every demo check.
        If rrcd1!ChiaveAccesso = ChiaveLicenza Then
            GoTo FineLeggiDataLicenza
        Else
            If IsNt(rrcd1!ChiaveAccesso) Then
                If IsNt(rrcd1!DataDemo) Then
                    ' DateSerial carries day overflow into the next month: on 25 March, day 45
                    ' becomes 14 April.
                    rrcd1!DataDemo = DateSerial(Year(CDate(Today)), Month(CDate(Today)), Microsoft.VisualBasic.DateAndTime.Day(CDate(Today)) + 20)
                    rrcd1.Update()
                    GoTo FineLeggiDataLicenza
                End If
            Else

            End If


            ' An expired demo date ends the whole application with End.
            If Today > CDate(rrcd1!DataDemo) Then
                CnLicenza.Close()
                Close_rrcd()
                MsgBox("Periodo demo scaduto!")
                End
            End If
        End If

FineLeggiDataLicenza:
        CnLicenza.Close()
        Close_rrcd()
        Exit Function

ERR_LeDataLice:

        MsgBox(Err.Description)
        Resume Next
    End Function
    Public Function Non_LeggiDataLicenza() As Boolean
        Dim ChiaveLicenza As String = ""


        Non_LeggiDataLicenza = False
        CalcolaLicenza(ChiaveLicenza)

        ' rrcd1 is closed first so it can be opened again on this connection.
        Close_rrcd()
        CnLicenza.Open(ConnServer & "DATABase=CoGeTelviRaAzienda")
        TblInput = "ControlloLicenza"
        On Error Resume Next

        rrcd1.Open(TblInput, CnLicenza, adOpenDynamic, adLockOptimistic)
        ' An empty licence table stops the program.
        If rrcd1.EOF Then
            MsgBox("Carica la licenza")
            End
        End If
        If rrcd1!ChiaveAccesso = ChiaveLicenza Then
            GoTo FineLeggiDataLicenza
        Else
            If IsNt(rrcd1!ChiaveAccesso) Then
                If IsNt(rrcd1!DataDemo) Then
                    rrcd1!DataDemo = DateSerial(Year(CDate(Today)), Month(CDate(Today)), Microsoft.VisualBasic.DateAndTime.Day(CDate(Today)) + 20)
                    rrcd1.Update()
                    CnLicenza.Close()
                    GoTo FineLeggiDataLicenza
                End If
            Else

            End If
            If Today > CDate(rrcd1!DataDemo) Then
                CnLicenza.Close()
                Close_rrcd()
                Non_LeggiDataLicenza = False
                Exit Function
            End If
        End If
FineLeggiDataLicenza:
        Close_rrcd()
        CnLicenza.Close()
        ' True covers a matching key, a newly written demo date, or a demo date that has not yet
        ' passed.
        Non_LeggiDataLicenza = True

    End Function


End Module
