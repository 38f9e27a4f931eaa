' Types a fixed sequence of section headings for chapters 5 to 9 of a project document into Word,
' using one Word application and working only through its Selection (the insertion point).
' Inserisci_testo is a chain of near-identical blocks. Each block puts one heading into strText,
' moves the insertion point down a line, turns underline and bold on, types the heading, ends the
' paragraph, turns the formatting off and stores the resulting range in rngRange. Each block
' starts where the previous one stopped, so the order of the blocks is the order of the headings
' in the output. Chapter-level headings get a page break in front of them; sub-headings and the
' single line of body text do not.
Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Office.Core
Imports System.Reflection
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports ADODB

''' <summary>
''' A VB Module has no instances: its fields exist once for the whole process and keep their values
''' between calls. After Inserisci_testo returns, strText and rngRange still hold the values from
''' the last block, and the next call starts from them.
''' </summary>
Module Per_word

    ''' <summary>
    ''' Fields declared with Dim at module level are Private to the module, so only code inside this
    ''' module can read or assign them.
    ''' </summary>
    Dim C_finanziatore As Double
    Dim C_sottosettore As Double
    Dim C_Stato As Double
    Dim ii As Double
    Dim A_Ente As String
    Dim txtFile As String
    Dim C_Progetto As Integer
    ''' <summary>
    ''' This is the Word application that every heading block drives through .Selection. The Word
    ''' types are written as Word.Application and Word.Range because the imported Excel and Access
    ''' interop namespaces also define Application, and Excel defines Range, so a bare name would be
    ''' ambiguous.
    ''' </summary>
    Dim objWord As Word.Application
    Dim objText As Word.Paragraph
    Dim numero As Double
    Dim NomeFileDoc As String
    Dim N As Double
    Dim Anno As Short
    Dim rsconti As ADODB.Recordset
    Dim C_progetto_sede As Double
    Dim C_periodo As Short
    Dim titolobreve As String
    Dim Passi As Double
    Dim Passo_attuale As Decimal
    ' Definire un intervallo nella posizione voluta.
    Dim rngRange As Word.Range
    'Salvo il testo originale da tradurre.
    Dim strOriginalText As String
    'Salvo le modifiche che voglio fare
    Dim strText As String, strText1 As String
    Dim memoria_a As String
    Dim memoria_b As String
    Dim memoria_c As String
    Dim z As Double
    Dim iParagrafo As Short
    ''' <summary>
    ''' Date fields hold Date.MinValue until code assigns them.
    ''' </summary>
    Dim DataFine As Date
    Dim Datainizio As Date
    Dim DataStart As Date
    Dim datacontratto As Date

'____________________________________________________________________
    Sub Inserisci_testo()
        ' Inserisci_testo appends the chapter 5 to 9 headings at the insertion point of the
        ' document open in objWord. Every statement goes through objWord.Selection, so objWord
        ' must already hold a Word application with an active document. The routine only formats
        ' and types text and reads nothing back from the document.
        strText = vbCrLf & "5.  Fattori esterni" & vbCrLf
        ' The typed string is always a line break, the heading, then two line breaks. For the
        ' first block that is vbCrLf + "5.  Fattori esterni" + vbCrLf + vbCrLf, so the heading
        ' sits between empty lines before TypeParagraph adds one more paragraph mark.
        strText = strText & vbCrLf

        With objWord
            ' MoveDown with no arguments moves the insertion point down one line and collapses any
            ' selection. On the last line of the document it cannot move, so when headings are
            ' appended at the end, each one lands after the previous one.
            .Selection.MoveDown()
            ' Underline is set to single (1) only when it is currently none (0). If the text has
            ' mixed underlining, Word reports wdUndefined, which is not 0, so the existing
            ' underline is left unchanged.
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            ' Inserisco un'interruzione di pagina nella prima posizione.
            .Selection.InsertBreak(Type:=WdBreakType.wdPageBreak)
            ' Each block sets the Word window to its normal state, neither minimised nor
            ' maximised. Because this repeats for every heading, a window changed in between is
            ' put back before the next heading is typed.
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            ' wdToggle flips bold relative to its current state instead of setting it. With bold
            ' off, the heading comes out bold; if the insertion point were already bold, it would
            ' come out plain. The second toggle after TypeParagraph flips it back, so the bold
            ' state after a block equals the state before it.
            .Selection.Font.Bold = WdConstants.wdToggle
            ' TypeText inserts strText at the insertion point and leaves the insertion point after
            ' it, which is where the following statements and the next block continue.
            .Selection.TypeText(strText)
            ' TypeParagraph ends the heading paragraph. The two formatting resets that follow
            ' therefore apply to the new empty paragraph, while the heading text keeps its bold
            ' and underline.
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            ' Underline is cleared explicitly rather than toggled. Text typed after a block, such
            ' as the monitoring line in section 6.3, therefore comes out without underline.
            .Selection.Font.Underline = 0
            ' rngRange takes the Range of the collapsed selection, which is the insertion point
            ' just after the heading. Every block overwrites it, so when the routine ends it marks
            ' the position after the chapter 9 heading.
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "5.1.    Condizioni esterne" & vbCrLf
        ' Sub-section blocks such as 5.1 are the chapter block without InsertBreak, so they follow
        ' the previous heading on the same page. To add a heading, copy a block of the matching
        ' kind into the position it must take in the sequence.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "5.2.    Rischi e adattabilità" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "6.  REALIZZAZIONE DELL'INTERVENTO" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            ' Chapter 6 starts on a new page like chapter 5. The page break goes in after the
            ' underline check and before bold is toggled, so it comes first among this block's
            ' insertions.
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            ' Inserisco un'interruzione di pagina nella prima posizione.
            .Selection.InsertBreak(Type:=WdBreakType.wdPageBreak)
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "6.1.    Metodologie specifiche d'intervento" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "6.2.    Organizzazione e modalità di esecuzione" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Coordinamento dell'Ente in Italia" & vbCrLf
        ' Headings without a section number, like this one and Direzione locale del Progetto, use
        ' the same bold-and-underline block as the numbered ones. In the output they are formatted
        ' exactly like 6.2 and differ only in their text.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Direzione locale del Progetto" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With

        '________________________________________
        strText = vbCrLf & "Trasferimento delle proprietà acquisite con fondi della Cooperazione Italiana" & vbCrLf
        ' This string ends with two vbCrLf like all the others. Changing the heading text does not
        ' affect positioning, because each block works from wherever the previous TypeParagraph
        ' left the insertion point.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "6.3.    Risorse umane, fisiche e finanziarie" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Risorse UMANE" & vbCrLf
        ' From here to Missioni di Verifica e Valutazione, the blocks are the unnumbered items of
        ' section 6.3, typed one after another with identical formatting.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Personale Espatriato" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Consulenti in Italia" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Consulenti espatriati" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Personale locale a carico del progetto:" & vbCrLf
        ' The heading is typed exactly as written, including the trailing colon; the routine does
        ' not alter or check the literal before it reaches the document.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Risorse Materiali" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Formazione quadri" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Equipaggiamento (acquisti)" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Costruzioni" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Risorse finanziarie" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Funzionamento progetto" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "Missioni di Verifica e Valutazione" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "·   Due missioni di monitoraggio all'anno." & vbCrLf
        ' This block writes body text, not a heading. It skips MoveDown, InsertBreak, the window
        ' call and all font changes. The line is therefore typed directly after the previous
        ' heading's paragraph mark, with bold back to its earlier state and no underline.
        strText = strText & vbCrLf
        With objWord
            ' No TypeParagraph follows here, so the trailing pair of vbCrLf is the only separation
            ' between this line and the 6.4 heading that comes next.
            .Selection.TypeText(strText)
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "6.4.     Cronogramma  (N.B. Ogni colonna numerata corrisponde a un trimestre)" & vbCrLf
        ' Only the heading line is typed here. The note that each numbered column is a quarter is
        ' part of the literal text; this routine does not build the schedule itself.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "6.5.    Cronogramma RISORSE UMANE (N.B. Ogni colonna numerata corrisponde a un trimestre)" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "6.6.    Impegni del Governo beneficiario" & vbCrLf
        ' 6.6 is the last sub-section of chapter 6. The block after it starts chapter 7 and so
        ' includes a page break.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        '________________________________________
        strText = vbCrLf & "7.  FATTORI CHE ASSICURANO LA SOSTENIBILITÀ" & vbCrLf
        ' Chapter 7, like every chapter-level block (5, 6, 7, 8 and 9), includes InsertBreak,
        ' which is what puts each chapter at the top of a new page.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            ' Inserisco un'interruzione di pagina nella prima posizione.
            .Selection.InsertBreak(Type:=WdBreakType.wdPageBreak)
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "7.1.    Misure politiche di sostegno" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "7.2.    Aspetti socio-culturali" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "7.3.    Quadro istituzionale" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "7.4.    Tecnologie appropriate" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "7.5.    Aspetti ambientali" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "7.6.    Sostenibilità economica e finanziaria" & vbCrLf
        ' 7.6 is the last sub-section before chapter 8. Sub-sections 7.1 to 7.6 share the same
        ' formatting block and differ only in their text.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With

        '________________________________________
        strText = vbCrLf & "8.  MONITORAGGIO E ValutaZIONE" & vbCrLf
        ' The literal is typed with its mixed capitalisation exactly as written; the bold and
        ' underline steps do not change letter case.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            ' Inserisco un'interruzione di pagina nella prima posizione.
            .Selection.InsertBreak(Type:=WdBreakType.wdPageBreak)
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With

        '________________________________________
        strText = vbCrLf & "8.1.    Definizione degli indicatori" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________
        strText = vbCrLf & "8.2.    Modalità di esecuzione" & vbCrLf
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            rngRange = .Selection.Range
        End With
        '________________________________________

        strText = vbCrLf & "9. STIMA DEI COSTI E PIANO FINANZIARIO" & vbCrLf
        ' Chapter 9 is the last block. Afterwards the insertion point sits on a fresh paragraph
        ' after the heading, on a new page, with underline off and bold back to its starting
        ' state, ready for whatever is typed next.
        strText = strText & vbCrLf
        With objWord
            .Selection.MoveDown()
            If .Selection.Font.Underline = 0 Then .Selection.Font.Underline = 1
            ' Inserisco un'interruzione di pagina nella prima posizione.
            .Selection.InsertBreak(Type:=WdBreakType.wdPageBreak)
            .Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.TypeText(strText)
            .Selection.TypeParagraph()
            .Selection.Font.Bold = WdConstants.wdToggle
            .Selection.Font.Underline = 0
            ' This final assignment is the value rngRange keeps after the routine returns, because
            ' the field is module-level and nothing later in the routine replaces it.
            rngRange = .Selection.Range
        End With

    End Sub

    ''' <summary>
    ''' This routine is Private, so only code inside this module can call it. Its body is empty, so
    ''' calling it changes neither the document nor any module field.
    ''' </summary>
    Private Sub Presentazione_Ong_UE()


    End Sub

End Module
