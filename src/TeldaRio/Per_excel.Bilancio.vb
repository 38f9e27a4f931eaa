' Builds the balance workbook from the Bilancio.xlsx template in the temp folder. It opens the
' template through GestisciExcel, fills the main Bilancio sheet, then fills BilancioBItems,
' Introiti and Rimanenze in a fixed order; each sheet is focused and reset to 8-point Times New
' Roman before its ModuleBilanci or ModuleBilancioAllegati filler writes to it. The preparation
' form that TreatForms reports as loaded chooses the main routine and any extra attachments.
' Errors are shown and skipped, so the save at the end is still reached after a failed step.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports Word = Microsoft.Office.Interop.Word
Imports System.Management

Partial Module Per_excel

    Public Sub Crea_Excel_Bilancio(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef C_Sede As Double, ByRef C_Stato As Double)
        Dim NomeFileXls As String = ""
        Dim NomeFileXls2 As String = ""
        Dim ValoreCella As String = ""
        Dim Sheet As String = ""
        Dim NewFileXls As String = ""

        ' The template is read from the temp folder but never saved back there; the finished
        ' workbook is written to the data directory at Errore2.
        NomeFileXls = VariabiliComuni.NomeFolderTemp & "\Bilancio.xlsx"
        GestisciExcel.GetExcel(NomeFileXls)
        ' The handler is set only after GetExcel, so a failure while opening the template is not
        ' caught here.
        On Error GoTo Errore
        ' Excel stays hidden while the sheet is focused, is shown while data is written, and is
        ' hidden again before saving.
        GestisciExcel.MyXl.Application.Visible = False
        Sheet = "Bilancio"
        GestisciExcel.FocusSheet(Sheet)

        GestisciExcel.NomeTabExc = "Bilancio"

        GestisciExcel.MyXl.Application.Visible = True

        ' Selecting all cells and then activating A1 keeps the whole sheet selected, so the font
        ' blocks apply to every cell; the second block repeats the first and adds size 8.
        GestisciExcel.MyXl.Application.Cells.Select()
        GestisciExcel.xlSheet.Range("A1").Activate()
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        ' Both MSC forms use the MSC layout and any other form uses the standard one; every branch
        ' passes 0 as the site code instead of C_Sede.
        If TreatForms.IsLd("preparabilancioMSC") Then
            ModuleBilanci.Excel_BilancioMSC(DataInizio, DataFine, C_Progetto, 0, C_Stato)
        Else
            If TreatForms.IsLd("preparabilancioMSCcertificatori") Then
                ModuleBilanci.Excel_BilancioMSC(DataInizio, DataFine, C_Progetto, 0, C_Stato)
            Else
                ModuleBilanci.Excel_Bilancio(DataInizio, DataFine, C_Progetto, 0, C_Stato)
            End If
        End If
        On Error GoTo Errore
        ' If IsNt is False for any of the three codes, control jumps straight to Errore2, skipping
        ' all attachment sheets, so only the main sheet is saved.
        If IsNt(C_Progetto) = False Then
            GoTo Errore2
        End If
        If IsNt(C_Sede) = False Then
            GoTo Errore2
        End If
        If IsNt(C_Stato) = False Then
            GoTo Errore2
        End If
        '----------------------------------------------------------------------------
        '----------------------------------------------------------------------------
        'ADESSO FACCIO L ALLEGATO CON I SALDI DEI CONTI
        '---------------------------------------------------------------------------
        '---------------------------------------------------------------------------
        If TreatForms.IsLd("preparabilancioMSC") Then
            ' Only the MSC form exports account balances and the MSC attachments, while the BI and
            ' Donor forms share the BI attachments; any other form adds none here but still gets
            ' the sheets below.
            Crea_Excel_EsportaSaldi(DataInizio, DataFine)
            On Error GoTo Errore
            Crea_Excel_AllegatiBilancio(DataInizio, DataFine)
            On Error GoTo Errore
        Else
            If TreatForms.IsLd("preparabilancioBI") Then
                Crea_Excel_AllegatiBilancioBI(DataInizio, DataFine)
                On Error GoTo Errore
            Else
                If TreatForms.IsLd("preparabilancioDonor") Then
                    Crea_Excel_AllegatiBilancioBI(DataInizio, DataFine)
                    On Error GoTo Errore
                End If
            End If
        End If

        On Error GoTo Errore
        '--------------------------------------

        '--------------------------------------
        ModuliUniversali.TblInput = ""
        ' The shared TblInput is cleared and Close_rrcd called before the project sheet is filled;
        ' Close_rrcd is called again after the Introiti filler.
        ModuliUniversali.Close_rrcd()
        Sheet = "BilancioBItems"
        GestisciExcel.FocusSheet(Sheet)
        GestisciExcel.MyXl.Application.Cells.Select()
        GestisciExcel.xlSheet.Range("A1").Activate()
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        '---------------------------------------
        '---------------------------------------
        ModuleBilancioAllegati.Excel_Progetti(DataInizio, DataFine)
        On Error GoTo Errore
        '--------------------------------------
        '------------------------------------
        '------------------------------------
        Sheet = "Introiti"
        GestisciExcel.FocusSheet(Sheet)
        GestisciExcel.MyXl.Application.Cells.Select()
        GestisciExcel.xlSheet.Range("A1").Activate()
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        ModuleBilancioAllegati.Excel_Intrioti(DataInizio, DataFine)
        ModuliUniversali.Close_rrcd()
        On Error GoTo Errore
        ' No FocusSheet precedes Estrai_fornitori, so it runs with Introiti still the focused
        ' sheet.
        ModuliUniversali.Close_rrcd()
        '-----------------------------------
        Call Estrai_fornitori(DataInizio, DataFine, False)

        'Rimanenze
        '-------------------------------------
        '------------------------------------
        Sheet = "Rimanenze"
        GestisciExcel.FocusSheet(Sheet)
        GestisciExcel.MyXl.Application.Cells.Select()
        GestisciExcel.xlSheet.Range("A1").Activate()
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        ' The company name is lower-cased and matched against *cosv*, so cosv in any casing
        ' anywhere in the name gives the Debiti Donors title. After the rename the sheet no longer
        ' answers to the name Rimanenze.
        If LCase(ApriSql.Nome_Azienda) Like "*cosv*" Then
            With GestisciExcel.MyXl.Application.Sheets("Rimanenze").NAME = "Debiti Donors"
            End With
            GestisciExcel.MyXl.Application.Sheets("Rimanenze").NAME = "Debiti Donors"
        Else
            With GestisciExcel.MyXl.Application.Sheets("Rimanenze").NAME = "Rendiconti Presentati"
            End With
            GestisciExcel.MyXl.Application.Sheets("Rimanenze").NAME = "Rendiconti Presentati"
        End If
        ModuleBilancioAllegati.Excel_Rimanenze(DataInizio, DataFine)

' This label is reached both by falling through after the last sheet and by the early jump; either
' way Excel is hidden and the workbook is saved.
Errore2:
        ModuliUniversali.Close_rrcd()
        GestisciExcel.MyXl.Application.Visible = False
        NomeFileSorgenti.NomeDirectoryDati(NewFileXls)
        ' The first character of the data directory is overwritten with C, and the file name is
        ' appended without a separator, so the directory must end in one: D:\Dati\ becomes
        ' C:\Dati\Bilancio.xlsx.
        Mid(NewFileXls, 1, 1) = "C"
        NomeFileXls = NewFileXls & "Bilancio.xlsx"
        GestisciExcel.SalvaXls(NomeFileXls)
        Exit Sub
        Resume Next
' Resume Next makes each failure non-fatal: the message is shown and the next statement runs, so
' later sheets and the save still happen.
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Module
