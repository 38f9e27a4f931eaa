Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

' One UI thread and the program's globals are shared: the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's own forms and modules on one UI thread, as the program does (its default
''' form instances belong to the thread that makes them), from the working folder that holds
''' C:/coge/..., and reads and answers the message boxes the code shows.
''' </summary>
Public Module Schermo

    Private Ospite As Form

    Private Sub Parti()
        If Ospite IsNot Nothing Then Return
        Dim lavoro As String = Path.Combine(Programma.Radice, "work")
        Directory.CreateDirectory(Path.Combine(lavoro, "C:/coge/FilesETS"))
        Environment.CurrentDirectory = lavoro
        Dim pronto As New ManualResetEvent(False)
        Dim errore As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    Dim f As New Form()
                                    Dim h As IntPtr = f.Handle
                                    Ospite = f
                                Catch ex As Exception
                                    errore = ex
                                Finally
                                    pronto.Set()
                                End Try
                                If errore Is Nothing Then Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        pronto.WaitOne()
        If errore IsNot Nothing Then Throw New InvalidOperationException("The UI thread did not start", errore)
    End Sub

    ''' <summary>Runs the action on the UI thread and waits for it to end.</summary>
    Public Sub Esegui(ByVal azione As Action)
        Parti()
        Ospite.Invoke(azione)
    End Sub

    Public Function Leggi(Of T)(ByVal f As Func(Of T)) As T
        Parti()
        Return CType(Ospite.Invoke(f), T)
    End Function

    ''' <summary>Starts the action on the UI thread without waiting: for one that shows a message box or a modal form.</summary>
    Public Sub Avvia(ByVal azione As Action)
        Parti()
        Ospite.BeginInvoke(azione)
    End Sub

    ''' <summary>Lets the UI thread handle what is pending (posted actions, events, closing forms).</summary>
    Public Sub Attendi()
        Esegui(Sub() Application.DoEvents())
    End Sub

    ''' <summary>A key typed into the control, as the user types it (its KeyPress handlers run).</summary>
    Public Sub Tasto(ByVal controllo As Control, ByVal carattere As Char)
        Evento(controllo, "OnKeyPress", New KeyPressEventArgs(carattere))
    End Sub

    ''' <summary>An event of the control as the user raises it (its On... method: a field entered or left, a key released, a click).</summary>
    Public Sub Evento(ByVal c As Control, ByVal nome As String, Optional ByVal e As EventArgs = Nothing)
        e = If(e, EventArgs.Empty)
        c.GetType().GetMethod(nome, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>Text typed into a field, then Enter; a read-only box takes no typing, so the test fails there.</summary>
    Public Sub Scrivi(ByVal c As Control, ByVal testo As String)
        If TypeOf c Is TextBoxBase AndAlso CType(c, TextBoxBase).ReadOnly Then Throw New InvalidOperationException(c.Name & " is read-only: a user can't type into it")
        c.Focus()
        c.Text = testo
        Tasto(c, ChrW(13))
    End Sub

    ''' <summary>The user picks the item of that value in the combo (its SelectionChangeCommitted handlers run).</summary>
    Public Sub Scegli(ByVal combo As ComboBox, ByVal valore As Object)
        combo.Focus()
        combo.SelectedValue = valore
        Evento(combo, "OnSelectionChangeCommitted")
    End Sub

    ''' <summary>The user picks the item whose text holds the words (its SelectionChangeCommitted handlers run).</summary>
    Public Sub ScegliVoce(ByVal combo As ComboBox, ByVal testo As String)
        combo.Focus()
        For i As Integer = 0 To combo.Items.Count - 1
            If combo.GetItemText(combo.Items(i)).Contains(testo) Then combo.SelectedIndex = i : Exit For
        Next
        Evento(combo, "OnSelectionChangeCommitted")
    End Sub

    ''' <summary>The grid's row whose cell in the column holds the value (compared as numbers where both are) made current, at its first visible cell.</summary>
    Public Sub Riga(ByVal grid As DataGridView, ByVal colonna As String, ByVal valore As Object)
        For Each r As DataGridViewRow In grid.Rows
            Dim v As Object = r.Cells(colonna).Value
            If If(IsNumeric(v) AndAlso IsNumeric(valore), CDec(v) = CDec(valore), Object.Equals(CStr(v), CStr(valore))) Then
                grid.CurrentCell = r.Cells.Cast(Of DataGridViewCell)().First(Function(c) c.Visible)
                Return
            End If
        Next
        Throw New InvalidOperationException("No row with " & colonna & " = " & CStr(valore))
    End Sub

    ''' <summary>That row double-clicked, as the user opens it.</summary>
    Public Sub DoppioClic(ByVal grid As DataGridView, ByVal colonna As String, ByVal valore As Object)
        Riga(grid, colonna, valore)
        Evento(grid, "OnDoubleClick")
    End Sub

    ''' <summary>The user opens the menu's tab that holds the button and clicks it.</summary>
    Public Sub Clicca(ByVal b As Button)
        Dim c As Control = b
        Do Until c Is Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        Loop
        b.PerformClick()
    End Sub

    ''' <summary>
    ''' Waits for a message box, closes it with the answer given and returns its text. This runs on
    ''' the test's thread: a modal box's loop doesn't take the actions posted by Esegui.
    ''' </summary>
    Public Function Messaggio(Optional ByVal risposta As DialogResult = DialogResult.OK, Optional ByVal secondi As Integer = 60) As String
        For n As Integer = 1 To secondi * 10
            Dim testo As String = ChiudiMessaggio(risposta)
            If testo IsNot Nothing Then Return testo
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs the action on the UI thread and waits for it to end, closing with the answer given each
    ''' message box it shows; returns their texts. An exception of the action is thrown here.
    ''' </summary>
    Public Function Completa(ByVal azione As Action, Optional ByVal risposta As DialogResult = DialogResult.OK, Optional ByVal secondi As Integer = 600) As List(Of String)
        Dim messaggi As New List(Of String)
        Dim fatto As New ManualResetEvent(False)
        Dim errore As Exception = Nothing
        Avvia(Sub()
                  Try
                      azione()
                  Catch ex As Exception
                      errore = ex
                  End Try
                  fatto.Set()
              End Sub)
        Dim limite As Date = Now.AddSeconds(secondi)
        Do Until fatto.WaitOne(100)
            Dim testo As String = ChiudiMessaggio(risposta)
            If testo IsNot Nothing Then messaggi.Add(testo)
            If Now > limite Then Throw New TimeoutException(String.Join(" | ", messaggi))
        Loop
        If errore IsNot Nothing Then Throw errore
        Return messaggi
    End Function

    Private Function ChiudiMessaggio(ByVal risposta As DialogResult) As String
        For Each f As Form In Aperte()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim testo As Object = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                f.DialogResult = risposta
                Return CStr(testo)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>The open forms, read from the test's thread while the UI thread may open or close one (then read again).</summary>
    Public Function Aperte() As Form()
        Do
            Try
                Return Application.OpenForms.Cast(Of Form)().ToArray()
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

    ''' <summary>The open form of the given type, once it is on screen (Nothing after the seconds given).</summary>
    Public Function Aperta(Of T As Form)(Optional ByVal secondi As Integer = 60) As T
        For n As Integer = 0 To secondi * 10
            Dim f As T = Aperte().OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
            If f IsNot Nothing Then Return f
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The form once the window manager has made it the active one and its Activated handlers have run (the start
    ''' menu's one resets the forms' history; the registry form's loads its lists): what a user sees before typing or clicking.
    ''' </summary>
    Public Function Attiva(Of T As Form)(ByVal f As T) As T
        For n As Integer = 1 To 50
            If Leggi(Function() Form.ActiveForm Is f) Then Exit For
            Thread.Sleep(100)
        Next
        Attendi()
        Return f
    End Function

    Public Function Controlli(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Controlli(x)))
    End Function

    ''' <summary>
    ''' Runs the action, which asks for a file in the Save As or Open dialog: types the file's path
    ''' and clicks Save or Open, as the user does; answers the message boxes shown on the way with
    ''' the answer given and returns their texts.
    ''' </summary>
    Public Function Dialogo(ByVal azione As Action, ByVal file As String, Optional ByVal risposta As DialogResult = DialogResult.OK) As List(Of String)
        Dim messaggi As New List(Of String)
        Dim fatto As Boolean = False
        Avvia(Sub()
                  azione()
                  fatto = True
              End Sub)
        For k = 1 To 600
            If fatto Then Exit For
            Esegui(Sub()
                       Dim d As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = "DialogForm")
                       If d Is Nothing Then Return
                       Controlli(d).OfType(Of ComboBox)().First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                       Controlli(d).OfType(Of Button)().First(Function(x) {"Save", "Salva", "Open", "Apri"}.Contains(x.Text.Replace("&", ""))).PerformClick()
                   End Sub)
            Dim testo As String = ChiudiMessaggio(risposta)
            If testo IsNot Nothing Then messaggi.Add(testo)
            Thread.Sleep(200)
        Next
        Return messaggi
    End Function

    ''' <summary>A workbook saved through the Save As dialog (SalvaXls) in the output folder under the proposed name; its path.</summary>
    Public Function Salva(ByVal azione As Action, ByVal nome As String) As String
        Dim file As String = IO.Path.Combine(Programma.Radice, "work", "output", nome & ".xlsx")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Dialogo(azione, file)
        Return file
    End Function

End Module
