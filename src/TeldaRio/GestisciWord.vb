''' <summary>
''' Drives Microsoft Word through COM to build letters and save them. GetWord or WDApriNeWD must run
''' first: they fill the shared MyWord and WordDoc fields that every other routine reads. The
''' navigation helpers move Word's selection, and the text routines type wherever that selection
''' sits. The mail-merge routines attach a per-PC table as data source, find a placeholder such as
''' "&lt;Indirizzo&gt;" and put merge fields in its place. SalvaDoc saves through a dialog and then
''' calls CloseWord, which quits Word and, when DetectWord found no Word window beforehand, ends the
''' process whose id GetWord recorded.
''' </summary>
Module GestisciWord


    ''' <summary>
    ''' Returns True and writes the chosen path back through the ByRef argument. Cancelling, or an
    ''' error while showing the dialog, returns False and leaves Filename as passed. FilterIndex is
    ''' 1-based, so 2 preselects the second filter entry.
    ''' </summary>
    Public Function ApriFileJpg(ByRef Filename As String) As Boolean
        ' Errors while preparing the dialog are ignored so an odd starting name cannot abort the
        ' call; from the next handler on, any failure goes to L0 and yields False.
        On Error Resume Next
        CD.Filter = "Immagine (*.Jpg)|*.jpg|ICO files(*.ico)|*.ico|tutti i files(*.*)|*.*"
        CD.FilterIndex = 2
        CD.FileName = Filename
        CD.DefaultExt = "docx"
        On Error GoTo L0
        If CD.ShowDialog <> Windows.Forms.DialogResult.OK Then
            GoTo L0
        End If

        Filename = CD.FileName
        ApriFileJpg = True
        Exit Function

L0:     ApriFileJpg = False
    End Function

    ''' <summary>
    ''' Same flow as ApriFileJpg with document filters; FilterIndex 2 preselects the *.docx entry.
    ''' </summary>
    Public Function ApriFileDoc(ByRef Filename As String) As Boolean
        On Error Resume Next
        CD.Filter = "doc files(*.doc)|*.doc|doc files(*.docx)|*.docx|tutti i files(*.*)|*.*"
        CD.FilterIndex = 2
        CD.FileName = Filename
        CD.DefaultExt = "docx"
        On Error GoTo L0
        If CD.ShowDialog <> Windows.Forms.DialogResult.OK Then
            GoTo L0
        End If

        Filename = CD.FileName
        ApriFileDoc = True
        Exit Function

L0:     ApriFileDoc = False
    End Function
    ''' <summary>
    ''' Starts a separate Word instance by late-bound CreateObject, shows it and makes a blank
    ''' document the shared WordDoc. It neither calls DetectWord nor records a process id, so
    ''' CloseWord's process kill relies on whatever an earlier GetWord left in those fields.
    ''' </summary>
    Public Sub WDApriNeWD()

        MyWord = CreateObject("Word.Application")

        MyWord.Visible = True

        WordDoc = MyWord.Documents.Add
    End Sub

    ''' <summary>
    ''' Paragraphs.Add appends at the end of the content, and the paragraph is kept in oPara1, which
    ''' WdAddParagrafBeginning later reads. Bold covers the whole paragraph range, and the paragraph
    ''' mark inserted after it lets the next call start a fresh paragraph.
    ''' </summary>
    Public Sub WdAddParagraf(Testo As String)
        With MyWord
            oPara1 = WordDoc.Content.Paragraphs.Add
            With oPara1
                .Range.Text = Testo
                .Range.Font.Bold = True
                .Range.InsertParagraphAfter()
            End With

        End With
    End Sub
    ''' <summary>
    ''' Moves the selection to the named bookmark; any error, such as an unknown name, is swallowed
    ''' and the selection stays where it was.
    ''' </summary>
    Public Sub WdMoveToBookmark(Testo As String)
        With MyWord
            On Error Resume Next

            .Selection.GoTo(What:=Microsoft.Office.Interop.Word.WdGoToItem.wdGoToBookmark, Name:=Testo)
        End With
    End Sub

    ''' <summary>
    ''' Searches the whole content from its start. On a match Execute shrinks myRange to the first
    ''' occurrence, so Select puts the selection on it; when nothing matches the range keeps the
    ''' whole content.
    ''' </summary>
    Public Sub WDFindText(Testo As String)
        myRange = WordDoc.Content
        With myRange.Find
            .Execute(FindText:=Testo)
        End With
        myRange.Select()
    End Sub
    ''' <summary>
    ''' Replaces only the first occurrence: with content "a &lt;Città&gt; b", Testo "&lt;Città&gt;"
    ''' and NewTesto "Roma", the result is "a Roma b". When nothing matches it exits before touching
    ''' the selection.
    ''' </summary>
    Public Sub WDFindReplaceText(Testo As String, NewTesto As String)
        myRange = WordDoc.Content
        With myRange.Find
            If Not .Execute(FindText:=Testo) Then Exit Sub
        End With
        myRange.Select()

        myRange.Text = NewTesto

    End Sub
    ''' <summary>
    ''' Deletes only the first occurrence of Testo; with no match the document and selection are
    ''' left unchanged.
    ''' </summary>
    Public Sub WDFindDeleteText(Testo As String)
        myRange = WordDoc.Content
        With myRange.Find
            If Not .Execute(FindText:=Testo) Then Exit Sub
        End With
        myRange.Select()

        myRange.Delete()

    End Sub
    ''' <summary>
    ''' Unit 6 is Word's wdStory, so EndKey(6) collapses the selection, including the one character
    ''' MoveEnd just added, to the end of the main text.
    ''' </summary>
    Public Sub WDVaiAllaFine()
        With MyWord
            .ActiveDocument.Activate()
            .Selection.MoveEnd()
            .Selection.EndKey(6)
        End With
    End Sub
    ''' <summary>
    ''' HomeKey with unit 6 (wdStory) goes to the start of the document and unit 5 (wdLine) to the
    ''' start of that line.
    ''' </summary>
    Public Sub WDVaiAllInizio()
        With MyWord
            .ActiveDocument.Activate()
            .Selection.HomeKey(6)
            .Selection.HomeKey(5)
        End With
    End Sub
    ''' <summary>
    ''' First moves one line down and to its start, then adds an R by C table at that point.
    ''' Argument 1 selects Word's wdWord9TableBehavior and 0 wdAutoFitFixed. No error handler is
    ''' set, so a failure from Word reaches the caller.
    ''' </summary>
    Public Sub WDInsertTable(R As Integer, C As Integer)

        WDScendi()


        With MyWord
            .Selection.HomeKey(5)
            .ActiveDocument.Tables.Add(.Selection.Range, R, C, 1, 0)
            ' Tables(1) is the first table touching the selection, which here is expected to be
            ' the one just added.
            With .Selection.Tables(1)

                ' Header row and first column take the table style's special formatting; rows are
                ' banded, columns are not.
                .ApplyStyleHeadingRows = True
                .ApplyStyleLastRow = False
                .ApplyStyleFirstColumn = True
                .ApplyStyleLastColumn = False
                .ApplyStyleRowBands = True
                .ApplyStyleColumnBands = False
            End With
        End With

    End Sub
    ''' <summary>
    ''' Inserts the picture at the start of the current line. LinkToFile False with SaveWithDocument
    ''' True embeds the image instead of linking it to the path in Indirizzo.
    ''' </summary>
    Public Sub WDInsertImage(Indirizzo As String)
        With MyWord
            .Selection.HomeKey(5)
            .Selection.InlineShapes.AddPicture(Indirizzo, False, True)
        End With
    End Sub

    ''' <summary>
    ''' EndKey(5) goes to the end of the current line, and Move(1) advances one character, which
    ''' lands at the start of the next line.
    ''' </summary>
    Public Sub WDScendi()
        With MyWord
            .ActiveDocument.Activate()
            .Selection.EndKey(5)
            .Selection.Move(1)
        End With
    End Sub
    ''' <summary>
    ''' Goes to the start of the current line, then one line up.
    ''' </summary>
    Public Sub WDSali()
        With MyWord
            .ActiveDocument.Activate()
            .Selection.HomeKey(5)
            .Selection.MoveUp()
        End With
    End Sub

    ''' <summary>
    ''' Types at the start of the line below the current selection; no paragraph mark is added, so
    ''' the text joins whatever already sits there.
    ''' </summary>
    Public Sub WdAddText(Testo As String)
        WordDoc.Activate()
        WDScendi()
        With MyWord
            .Selection.TypeText(Testo)
        End With

    End Sub

    ''' <summary>
    ''' Types Testo plus a paragraph mark at the very start of the document, then inserts an empty
    ''' paragraph before oPara1. This needs oPara1 from an earlier WdAddParagraf call on this
    ''' document.
    ''' </summary>
    Public Sub WdAddParagrafBeginning(Testo As String)
        With MyWord
            WordDoc.Activate()
            WDVaiAllInizio()
            .Selection.HomeKey(6)
            .Selection.TypeText(Testo)
            .Selection.TypeParagraph

            oPara1.Range.InsertParagraphBefore()
        End With

    End Sub
    ''' <summary>
    ''' Types the text as a new paragraph at the very end of the document, the counterpart of
    ''' WdAddParagrafBeginning.
    ''' </summary>
    Public Sub WdAddParagrafEnd(Testo As String)
        With MyWord
            WordDoc.Activate()
            WDVaiAllaFine()
            ' The paragraph mark comes first so Testo starts its own paragraph after the current
            ' last one.
            .Selection.TypeParagraph()
            .Selection.TypeText(Testo)
        End With
    End Sub
    ''' <summary>
    ''' Inserts a paragraph mark at the current selection, giving a blank line there.
    ''' </summary>
    Public Sub WdAddSpazio()

        With MyWord
            .ActiveDocument.Activate()
            .Selection.TypeParagraph()
        End With

    End Sub


    ''' <summary>
    ''' Fills a merge template that contains "&lt;Indirizzo&gt;". It links the document to the table
    ''' "Indirizzi" plus NomePc as a mail-merge source and writes the address block as merge fields
    ''' over the placeholder. With NomePc "PC01" the query becomes SELECT * FROM "IndirizziPC01".
    ''' </summary>
    Public Sub WdInserisciIndirizzi()
        ' The second statement replaces the first. Every error goes to L0, which shows the message
        ' and resumes at the next statement, so the remaining steps still run and several failures
        ' show several message boxes.
        On Error Resume Next
        On Error GoTo L0
        Dim sql1 As String

        Dim Secondo As String
        Dim Primo As String

        Dim Stringa As String
        Dim Campi As String

        With MyWord

            sql = " Select Titolo ,Nome,Cognome,Indirizzo,cap,Citta, Provincia, Descstato from Indirizzi" & NomePc

            .ActiveDocument.MailMerge.MainDocumentType = 0 ' wdFormLetters

            ' Primo ends with an opening quote and Secondo closes it after the database name. With
            ' Nome_Server "SRV" and Nome_Db "Db1" the tail reads
            ' ...;WSID=SRV;DATABASE=Db1";Initial Catalog=Db1".
            Primo = "Provider=MSDASQL.1;Persist Security Info=True;Extended Properties="

            Primo = Primo & """"

            Secondo = "DSN=CogeETS;Description=Dati;UID=;Trusted_Connection=Yes;APP=Microsoft Office;WSID="
            Secondo = Secondo & Nome_Server
            Secondo = Secondo & ";DATABASE=" & Nome_Db & """;Initial Catalog=" & Nome_Db & """"

            Stringa = Primo & Secondo

            Campi = "Indirizzi"
            Campi = Campi & NomePc
            ' Positional arguments give a connection file, default format, no conversion prompt,
            ' read-write, a link to the source, not added to recent files, then the connection
            ' string Stringa and the SQL that reads all columns of the quoted per-PC table.
            Call .ActiveDocument.MailMerge.OpenDataSource("C:\coge\FilesETS\Indirizzi.odc", 0, False, False, True, False, "", "", False, "", "", Stringa, "SELECT * FROM """ & Campi & """", "", , 0)


            ' The placeholder becomes the selection, and the first TypeText overwrites it when
            ' Word's typing-replaces-selection option is on.
            WDFindText("<Indirizzo>")
            ' The run of spaces indents each address line; every line of the block repeats it so
            ' the block stays aligned.
            .Selection.TypeText("                                                                    ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Titolo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Cognome")
            .Selection.TypeText(" ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Nome")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Indirizzo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "cap")
            .Selection.TypeText(" ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Citta")
            .Selection.TypeText(" (")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Provincia")
            .Selection.TypeText(") - ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Descstato")
            .Selection.TypeParagraph()
            .Selection.TypeParagraph()
            .Selection.TypeText("E-Mail: ")
            ' The field name must exist as a column of the per-PC table, since the data source
            ' reads every column.
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "IndirizzoPostaElettronica")
            .Selection.TypeParagraph()


        End With

        Exit Sub
' Reports the error and continues with the statement after the failing one.
L0:     MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Same address block as WdInserisciIndirizzi, read from the "IndirizziReminder" table for this
    ''' PC. It then fills a second placeholder, "&lt;Reminder&gt;", with due date, last payment
    ''' date, months and amount fields.
    ''' </summary>
    Public Sub WdInserisciIndirizziReminder()
        On Error Resume Next
        On Error GoTo L0
        Dim sql1 As String

        Dim Secondo As String
        Dim Primo As String

        Dim Stringa As String
        Dim Campi As String

        With MyWord

            sql = " Select Titolo ,Nome,Cognome,Indirizzo,cap,Citta, Provincia, Descstato from IndirizziReminder" & NomePc

            .ActiveDocument.MailMerge.MainDocumentType = 0 ' wdFormLetters

            Primo = "Provider=MSDASQL.1;Persist Security Info=True;Extended Properties="

            Primo = Primo & """"

            Secondo = "DSN=CogeETS;Description=Dati;UID=;Trusted_Connection=Yes;APP=Microsoft Office;WSID="
            Secondo = Secondo & Nome_Server
            Secondo = Secondo & ";DATABASE=" & Nome_Db & """;Initial Catalog=" & Nome_Db & """"

            Stringa = Primo & Secondo

            Campi = "IndirizziReminder"
            Campi = Campi & NomePc
            Call .ActiveDocument.MailMerge.OpenDataSource("C:\coge\FilesETS\IndirizziReminder.odc", 0, False, False, True, False, "", "", False, "", "", Stringa, "SELECT * FROM """ & Campi & """", "", , 0)


            WDFindText("<Indirizzo>")
            .Selection.TypeText("                                                                    ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Titolo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Cognome")
            .Selection.TypeText(" ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Nome")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Indirizzo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "cap")
            .Selection.TypeText(" ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Citta")
            .Selection.TypeText(" (")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Provincia")
            .Selection.TypeText(") - ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Descstato")
            .Selection.TypeParagraph()
            .Selection.TypeParagraph()

            .Selection.TypeText("E-Mail: ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "IndirizzoPostaElettronica")
            .Selection.TypeParagraph()

            ' WDFindText searches from the document start again, so the two placeholders may
            ' appear in either order, but only the first occurrence of each is filled.
            WDFindText("<Reminder>")

            .Selection.TypeText("Scadenza del ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "DataFine")
            .Selection.TypeParagraph()

            .Selection.TypeText("Ultimo versamento sino al ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "DataUltima")
            .Selection.TypeParagraph()

            .Selection.TypeText("Importo in scadenza Mesi ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Mesi")
            .Selection.TypeText(" € ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Importo")
        End With

        Exit Sub
L0:     MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds a receipt from the "IndirizziRicevuta" table for this PC. After the address block it
    ''' fills "&lt;Incasso&gt;" with a new paragraph and the payment line. With SiProg False that
    ''' line reads "  «Description» il «DataReport» € «Donazione»"; with True it is preceded by
    ''' "Progetto «Progetto»".
    ''' </summary>
    Public Sub WdInserisciIndirizziRicevuta(SiProg As Boolean)
        On Error Resume Next
        On Error GoTo L0
        Dim sql1 As String

        Dim Secondo As String
        Dim Primo As String

        Dim Stringa As String
        Dim Campi As String

        With MyWord

            sql = " Select Titolo ,Nome,Cognome,Indirizzo,cap,Citta, Provincia, Descstato "
            sql = sql & vbCrLf & ", Donazione "
            sql = sql & vbCrLf & ", DataReport "
            sql = sql & vbCrLf & ", NumeroTransazione "
            sql = sql & vbCrLf & ", Sede "
            sql = sql & vbCrLf & ", Description "
            sql = sql & vbCrLf & ", Progetto "

            sql = sql & vbCrLf & " from IndirizziRicevuta" & NomePc

            .ActiveDocument.MailMerge.MainDocumentType = 0 ' wdFormLetters

            Primo = "Provider=MSDASQL.1;Persist Security Info=True;Extended Properties="

            Primo = Primo & """"

            Secondo = "DSN=CogeETS;Description=Dati;UID=;Trusted_Connection=Yes;APP=Microsoft Office;WSID="
            Secondo = Secondo & Nome_Server
            Secondo = Secondo & ";DATABASE=" & Nome_Db & """;Initial Catalog=" & Nome_Db & """"

            Stringa = Primo & Secondo

            Campi = "IndirizziRicevuta"
            Campi = Campi & NomePc
            Call .ActiveDocument.MailMerge.OpenDataSource("C:\coge\FilesETS\IndirizziRicevuta.odc", 0, False, False, True, False, "", "", False, "", "", Stringa, "SELECT * FROM """ & Campi & """", "", , 0)


            WDFindText("<Indirizzo>")
            .Selection.TypeText("                                                                    ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Titolo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Cognome")
            .Selection.TypeText(" ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Nome")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Indirizzo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "cap")
            .Selection.TypeText(" ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Citta")
            .Selection.TypeText(" (")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Provincia")
            .Selection.TypeText(") - ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Descstato")
            .Selection.TypeParagraph()
            .Selection.TypeParagraph()

            .Selection.TypeText("E-Mail: ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "IndirizzoPostaElettronica")
            .Selection.TypeParagraph()

            WDFindText("<Incasso>")
            sql = sql & vbCrLf & ", Donazione "
            sql = sql & vbCrLf & ", DataReport "
            sql = sql & vbCrLf & ", NumeroTransazione "
            sql = sql & vbCrLf & ", Sede "
            sql = sql & vbCrLf & ", Description "
            sql = sql & vbCrLf & ", Progetto "
            .Selection.TypeParagraph()
            If SiProg = True Then
                .Selection.TypeText("Progetto ")
                .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Progetto")

            End If

            .Selection.TypeText("  ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Description")

            .Selection.TypeText(" il ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "DataReport")

            .Selection.TypeText(" € ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Donazione")



        End With

        Exit Sub
L0:     MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Same flow as WdInserisciIndirizziRicevuta, but its query reads the "IndirizziTanksSad" table
    ''' for this PC while reusing the receipt routine's connection file. The "&lt;Incasso&gt;" line
    ''' shows beneficiary, donation date and amount, with the project first when SiProg is True.
    ''' </summary>
    Public Sub WdInserisciIndirizziTanksSad(SiProg As Boolean)
        On Error Resume Next
        On Error GoTo L0
        Dim sql1 As String

        Dim Secondo As String
        Dim Primo As String

        Dim Stringa As String
        Dim Campi As String

        With MyWord
            .ActiveDocument.MailMerge.MainDocumentType = 0 ' wdFormLetters

            Primo = "Provider=MSDASQL.1;Persist Security Info=True;Extended Properties="

            Primo = Primo & """"

            Secondo = "DSN=CogeETS;Description=Dati;UID=;Trusted_Connection=Yes;APP=Microsoft Office;WSID="
            Secondo = Secondo & Nome_Server
            Secondo = Secondo & ";DATABASE=" & Nome_Db & """;Initial Catalog=" & Nome_Db & """"

            Stringa = Primo & Secondo

            Campi = "IndirizziTanksSad"
            Campi = Campi & NomePc
            Call .ActiveDocument.MailMerge.OpenDataSource("C:\coge\FilesETS\IndirizziRicevuta.odc", 0, False, False, True, False, "", "", False, "", "", Stringa, "SELECT * FROM """ & Campi & """", "", , 0)


            WDFindText("<Indirizzo>")
            .Selection.TypeText("                                                                    ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Titolo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Cognome")
            .Selection.TypeText(" ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Nome")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Indirizzo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "cap")
            .Selection.TypeText(" ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Citta")
            .Selection.TypeText(" (")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Provincia")
            .Selection.TypeText(") - ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Descstato")
            .Selection.TypeParagraph()
            .Selection.TypeParagraph()

            .Selection.TypeText("E-Mail: ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "IndirizzoPostaElettronica")
            .Selection.TypeParagraph()

            WDFindText("<Incasso>")

            .Selection.TypeParagraph()
            If SiProg = True Then
                .Selection.TypeText("Progetto ")
                .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Progetto")

            End If

            .Selection.TypeText("  Beneficiario")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Beneficiari")
            .Selection.TypeText("  Il")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "DataDonazione")
            .Selection.TypeText(" € ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Donazione")


        End With

        Exit Sub
L0:     MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Address block from the "IndirizziCertificazione" table for this PC. The "&lt;Incasso&gt;"
    ''' line holds only the amount, preceded by the project field when SiProg is True.
    ''' </summary>
    Public Sub WdInserisciIndirizziCertificazione(SiProg As Boolean)
        On Error Resume Next
        On Error GoTo L0
        Dim sql1 As String

        Dim Secondo As String
        Dim Primo As String

        Dim Stringa As String
        Dim Campi As String

        With MyWord

            sql = " Select Titolo ,Nome,Cognome,Indirizzo,cap,Citta, Provincia, Descstato from IndirizziCertificazione" & NomePc

            .ActiveDocument.MailMerge.MainDocumentType = 0 ' wdFormLetters

            Primo = "Provider=MSDASQL.1;Persist Security Info=True;Extended Properties="

            Primo = Primo & """"

            Secondo = "DSN=CogeETS;Description=Dati;UID=;Trusted_Connection=Yes;APP=Microsoft Office;WSID="
            Secondo = Secondo & Nome_Server
            Secondo = Secondo & ";DATABASE=" & Nome_Db & """;Initial Catalog=" & Nome_Db & """"

            Stringa = Primo & Secondo

            Campi = "IndirizziCertificazione"
            Campi = Campi & NomePc
            Call .ActiveDocument.MailMerge.OpenDataSource("C:\coge\FilesETS\IndirizziCertificazione.odc", 0, False, False, True, False, "", "", False, "", "", Stringa, "SELECT * FROM """ & Campi & """", "", , 0)


            WDFindText("<Indirizzo>")
            .Selection.TypeText("                                                                    ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Titolo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Cognome")
            .Selection.TypeText(" ")

            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Nome")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Indirizzo")
            .Selection.TypeParagraph()
            .Selection.TypeText("                                                                    ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "cap")
            .Selection.TypeText(" ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Citta")
            .Selection.TypeText(" (")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Provincia")
            .Selection.TypeText(") - ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Descstato")
            .Selection.TypeParagraph()
            .Selection.TypeParagraph()
            .Selection.TypeText("E-Mail: ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "IndirizzoPostaElettronica")
            .Selection.TypeParagraph()

            WDFindText("<Incasso>")
            sql = sql & vbCrLf & ", Donazione "
            sql = sql & vbCrLf & ", Description "
            sql = sql & vbCrLf & ", Progetto "
            .Selection.TypeParagraph()
            If SiProg = True Then
                .Selection.TypeText("Progetto ")
                .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Progetto")
            End If
            .Selection.TypeText(" € ")
            .ActiveDocument.MailMerge.Fields.Add(.Selection.Range, "Donazione")

        End With

        Exit Sub
L0:     MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Hides Word, proposes NomeFile with a .Docx extension and saves where the user chooses. On
    ''' cancel nothing is saved and Word stays open but hidden.
    ''' </summary>
    Public Sub SalvaDoc(NomeFile As String)
        Dim ErroreSalva As Boolean
        WordDoc.Application.Visible = False
        On Error Resume Next

        ' Replace ignores case here, so any spelling of ".Docx" is stripped before it is
        ' added back. "Lettera.Docx" and "Lettera" both become "Lettera.Docx".
        NomeFile = Replace(NomeFile, ".Docx", "", 1, -1, CompareMethod.Text)
        ' With NomeFile "Lettera" the dialog opens on "Lettera.Docx".
        CommonDialog1.FileName = NomeFile + ".Docx"

        CommonDialog1.Filter = "Doc files(*.Docx)|*.Docx|Doc files(*.Doc)|*.Doc|tutti i files(*.*)|*.*"
        CommonDialog1.FilterIndex = 0
        CommonDialog1.DefaultExt = ("Docx")
        On Error GoTo L0
        ' If SaveAs2 fails, L0 sets ErroreSalva, shows the message and resumes at the statement
        ' after SaveAs2. The check below then skips CloseWord, so the document stays open.
        If CommonDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            WordDoc.SaveAs2(FileName:=CommonDialog1.FileName)
            CommonDialog1.FileName = CommonDialog1.FileName
            If Not ErroreSalva Then CloseWord()


        End If
        Exit Sub
L0:     ErroreSalva = True
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Hides Word's first window and then quits it. Every error jumps to L0, which resumes at the
    ''' next statement, so all steps are attempted even after earlier ones fail. When DetectWord
    ''' found no Word window before start-up, WordProcessKill ends the recorded process as well.
    ''' </summary>
    Public Sub CloseWord()
        On Error Resume Next
        'Da VB è necessario rendere invisibile l'istanza aperta, in questo modo:

        MyWord.Application.Parent.Windows(1).Visible = False
        'Quindi chiudere il documento attivo.
        'Quindi uscire da Word con una doppia ridichiarazione:

        On Error GoTo L0

        ' False asks Word to discard unsaved changes instead of prompting.
        MyWord.Close(False)
        Stringa = Err.Number

        MyWord.Application.Quit()
        ' MyWord.Application is the same instance, so this second Quit may fail; the handler skips
        ' that failure.
        MyWord.Quit()
        'Questo dovrebbe garantire un corretto rilascio della memoria.

        If WordWasNotRunning Then WordProcessKill()

        Exit Sub

L0:
        Resume Next

    End Sub

    ''' <summary>
    ''' Lists every process named WINWORD and kills only the one whose id matches MyWordProcessesId,
    ''' which GetWord stored. An id of 0 matches no WINWORD process, so nothing is killed when
    ''' GetWord never recorded one.
    ''' </summary>
    Public Sub WordProcessKill()

        Dim MyWordProcesses() As Process
        Dim k As Integer

        MyWordProcesses = Process.GetProcessesByName("WINWORD")
        For k = 0 To MyWordProcesses.Length - 1
            If MyWordProcesses(k).Id = MyWordProcessesId Then
                MyWordProcesses(k).Kill()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Records whether a Word window already exists before this program starts its own instance.
    ''' The flag starts True and becomes False only when FindWindow returns a handle for that window
    ''' class, and in that case the WM_USER + 18 message is sent to the window.
    ''' </summary>
    Public Sub DetectWord()
        Dim hWnd As Integer
        Dim WdName As String

        WordWasNotRunning = True
        WdName = "OpusApp"
        hWnd = FindWindow(WdName, 0)
        If hWnd = 0 Then Exit Sub
        WordWasNotRunning = False
        SendMessage(hWnd, WM_USER + 18, 0, 0)
        Exit Sub

    End Sub
    ''' <summary>
    ''' Must run before the other routines. It creates a new Word instance and a document based on
    ''' NomeFile used as template, and fills MyWord and WordDoc. When Word was not running before,
    ''' it also stores the new instance's process id for CloseWord.
    ''' </summary>
    Public Sub GetWord(ByRef NomeFile As String)


        ' Effettuata la chiamata del metodo GetWord,
        ' questo inizializza la variabile MyWord
        ' dichiarata come Word.Application.


        On Error Resume Next
        NomeFile = NomeFile
        ' Runs before Word is created so the flag reflects only Word instances started outside
        ' this program.
        DetectWord()


        ' Clearing first means that a failed creation leaves Nothing instead of the previous
        ' instance.
        MyWord = Nothing
        WordDoc = Nothing
        MyWord = New Microsoft.Office.Interop.Word.ApplicationClass()
        WordDoc = MyWord.Application.Documents.Add(NomeFile, , , )
        ' Because errors are ignored here, a failed Add shows up only as a missing document; the
        ' message uses the pending error and the routine exits before Word is made visible.
        If WordDoc Is Nothing Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        If WordWasNotRunning = True Then

            ' The Word window found now belongs to the instance just created, since none existed
            ' before. Its process id goes to MyWordProcessesId for WordProcessKill.
            hWnd = FindWindow("OpusApp", 0)
            GetWindowThreadProcessId(hWnd, MyWordProcessesId)
            SendMessage(hWnd, WM_USER + 18, 0, 0)

        End If

        MyWord.Application.Visible = True
        WordDoc = WordDoc
        MyWord.Application.Visible = True

        MyWord.Parent.Windows(1).Visible = True


    End Sub

    ''' <summary>
    ''' Windows' base value for application-defined window messages.
    ''' </summary>
    Private Const WM_USER As Short = 1024

    Private rng As Microsoft.Office.Interop.Word.Range
    ''' <summary>
    ''' Holds the result of the latest find in WDFindText, WDFindReplaceText or WDFindDeleteText.
    ''' </summary>
    Private myRange As Microsoft.Office.Interop.Word.Range
    Private myRange1 As Microsoft.Office.Interop.Word.Range
    Private start As Integer
    Private finish As Integer
    ''' <summary>
    ''' The save and open dialogs are module fields, so each call reuses the same dialog object and
    ''' reconfigures it.
    ''' </summary>
    Private CommonDialog1 As System.Windows.Forms.SaveFileDialog = New SaveFileDialog
    Private CD As System.Windows.Forms.OpenFileDialog = New OpenFileDialog

    Public TestDoc As String
    ''' <summary>
    ''' Shared Word instance and document set by GetWord or WDApriNeWD; every other routine here
    ''' depends on them.
    ''' </summary>
    Public MyWord As Microsoft.Office.Interop.Word.Application
    Public WordDoc As Microsoft.Office.Interop.Word.Document
    Public WdLine As Microsoft.Office.Interop.Word.Range
    ''' <summary>
    ''' Set by DetectWord and read by CloseWord to decide whether to kill the process.
    ''' </summary>
    Public WordWasNotRunning As Boolean
    Private hWnd As Integer
    ''' <summary>
    ''' Filled by GetWindowThreadProcessId in GetWord and compared against running WINWORD processes
    ''' in WordProcessKill.
    ''' </summary>
    Private MyWordProcessesId As Integer
    Public oTable As Microsoft.Office.Interop.Word.Table

    ''' <summary>
    ''' Last paragraph added by WdAddParagraf; WdAddParagrafBeginning inserts before it.
    ''' </summary>
    Public oPara1 As Microsoft.Office.Interop.Word.Paragraph
    Public oRng As Microsoft.Office.Interop.Word.Range
    Public oShape As Microsoft.Office.Interop.Word.InlineShape
    Public oChart As Object
    ''' <summary>
    ''' The window-name parameter is declared as Integer so that passing 0 sends a null pointer,
    ''' which makes the lookup match by class name alone.
    ''' </summary>
    Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As Integer) As Integer
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' The process id comes back through the ByRef argument; the return value is the thread id,
    ''' which callers here ignore.
    ''' </summary>
    Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Integer, ByRef lpdwProcessId As Integer) As Integer


End Module
