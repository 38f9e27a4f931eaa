Imports Xunit
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' The start path beyond the plain start: users defined in the rights screen Login and their login
''' in About, the menu's housekeeping, its company change, its training-user rule and its exit, and
''' the end of an expired demo. The last ones end the program (End), so they run it as a process.
''' </summary>
Public Class StartTests

    Private Const Db As String = "CogeETSProvaLogin"

    ''' <summary>
    ''' ProvaLogin with no user (its About lets everyone in as administrator), then the user defined
    ''' through the menus, Anagrafiche di base and the rights screen Login, with every right.
    ''' </summary>
    Private Sub Definisci(ByVal utente As String)
        If Azienda.Id("ProvaLogin") <> 0 Then Programma.Valore(Db, "DELETE FROM AbilitazioneAccessi")
        Dim menu As Avvio_1 = Azienda.Apri("ProvaLogin")
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim anagrafica As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        Schermo.Completa(Sub()
                             anagrafica.SSTab1.SelectedTab = anagrafica.TabPage1
                             anagrafica.Button2.PerformClick()
                         End Sub)
        Dim diritti As Login = Schermo.Aperta(Of Login)()
        Schermo.Completa(Sub()
                             diritti.txtNomeUtente.Text = utente
                             Schermo.Tasto(diritti.txtNomeUtente, ChrW(13))
                             diritti.Command1.PerformClick()
                             diritti.cmdUpdate.PerformClick()
                             diritti.Close()
                             ' The registry menu closed too: activated again after the next About's load (which
                             ' disables every right until the login), it would refuse the user with a message.
                             anagrafica.Close()
                         End Sub)
    End Sub

    ''' <summary>The start again, as after a change of company: AvvioN opens the company and shows About.</summary>
    Private Function Riavvia() As About
        Schermo.Completa(Sub()
                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                 If f.Visible AndAlso f.Name <> "" Then f.Hide()
                             Next
                             TeldaRio.My.MyProject.Forms.AvvioN.Show()
                         End Sub)
        Return Schermo.Attiva(Schermo.Aperta(Of About)())
    End Function

    ''' <summary>Text typed into a box and Enter; the messages it shows.</summary>
    Private Function Scrivi(ByVal casella As TextBox, ByVal testo As String) As List(Of String)
        Return Schermo.Completa(Sub()
                                    casella.Focus()
                                    casella.Text = testo
                                    Schermo.Tasto(casella, ChrW(13))
                                End Sub)
    End Function

    ''' <summary>The company chosen in Avvio_Azienda's list, as the user does, and confirmed.</summary>
    Private Sub Scegli(ByVal scelta As Avvio_Azienda, ByVal nome As String)
        Schermo.Completa(Sub()
                             scelta.DataAzienda.SelectedValue = Azienda.Id(nome)
                             Schermo.Tasto(scelta.DataAzienda, ChrW(13))
                             scelta.CmdClose.PerformClick()
                         End Sub)
    End Sub

    <Fact>
    Public Sub TheFirstLoginOfAUserSetsThePasswordTwiceTyped()
        Definisci("Mario")
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM AbilitazioneAccessi WHERE NomeUtente = 'mario' AND PaswUtente IS NULL")))
        Dim login As About = Riavvia()
        Assert.Equal({"Immettere la Password"}, Scrivi(login.TxtUserName, "Mario"))
        Assert.Equal({"conferma la Password"}, Scrivi(login.TxtPassword, "Segreta"))
        Assert.Equal({"Password errata, Riprova!!!"}, Scrivi(login.TxtPassword1, "altra"))
        Assert.True(IsDBNull(Programma.Valore(Db, "SELECT PaswUtente FROM AbilitazioneAccessi WHERE NomeUtente = 'mario'")))
        Scrivi(login.TxtPassword, "Segreta")
        Assert.Empty(Scrivi(login.TxtPassword1, "segreta"))
        Assert.NotNull(Schermo.Aperta(Of Avvio_1)())
        Assert.Equal("segreta", Programma.Valore(Db, "SELECT PaswUtente FROM AbilitazioneAccessi WHERE NomeUtente = 'mario'"))
        Assert.True(AbilitazioneUtente.Amministratore)
    End Sub

    <Fact>
    Public Sub TheLoginRefusesAWrongPasswordAndOpensTheMenuWithTheRightOne()
        Definisci("Anna")
        Programma.Valore(Db, "UPDATE AbilitazioneAccessi SET PaswUtente = 'chiave' WHERE NomeUtente = 'anna'")
        Dim login As About = Riavvia()
        Assert.Empty(Scrivi(login.TxtUserName, "anna"))
        Assert.Equal({"Password errata, Riprova!!!"}, Scrivi(login.TxtPassword, "sbagliata"))
        Assert.True(Schermo.Leggi(Function() login.Visible AndAlso Not AbilitazioneUtente.Amministratore))
        Assert.Empty(Scrivi(login.TxtPassword, "chiave"))
        Assert.NotNull(Schermo.Aperta(Of Avvio_1)())
        Assert.True(AbilitazioneUtente.Amministratore And AbilitazioneUtente.AB_Inserisci And Not AbilitazioneUtente.AB_Disabilita)
    End Sub

    <Fact>
    Public Sub CambiaAziendaReopensTheStartOnTheChosenCompany()
        If Azienda.Id("ProvaLogin") <> 0 Then Programma.Valore(Db, "DELETE FROM AbilitazioneAccessi")
        Azienda.Crea("ProvaLogin2")
        Dim menu As Avvio_1 = Azienda.Apri("ProvaLogin")
        Dim log As String = Path.Combine(Programma.Radice, "work", "output", "access.log")
        Dim righe As Integer = If(File.Exists(log), File.ReadAllLines(log).Length, 0)
        Schermo.Completa(Sub() menu.Command15.PerformClick())
        Dim scelta As Avvio_Azienda = Schermo.Aperta(Of Avvio_Azienda)()
        Assert.Contains("ProvaLogin2", Schermo.Leggi(Function() scelta.DataAzienda.Items.Cast(Of Object).Select(Function(x) scelta.DataAzienda.GetItemText(x)).ToList()))
        ' The pick shows the company's name.
        Schermo.Completa(Sub() Schermo.Scegli(scelta.DataAzienda, Azienda.Id("ProvaLogin2")))
        Assert.Equal("ProvaLogin2", Schermo.Leggi(Function() scelta.DataAzienda.Text))
        Scegli(scelta, "ProvaLogin2")
        Assert.NotNull(Schermo.Aperta(Of Avvio_1)())
        Assert.Equal("ProvaLogin2", Schermo.Leggi(Function() ApriSql.Nome_Azienda))
        Assert.Equal(Azienda.Id("ProvaLogin2"), CInt(Programma.Valore("CoGeTelviRaAzienda", "SELECT Ultimo FROM link_programmaTerminale WHERE Nometerminale = N'" & ApriSql.NomePc & "'")))
        Dim dsn As String = File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".odbc.ini"))
        Assert.Matches("\[ETS_Odbc\][^\[]*Database=CogeETSProvaLogin2", dsn)
        Assert.Contains(File.ReadAllLines(log).Skip(righe), Function(r) r.Contains("ADOX.Catalog") And r.Contains("Ets.accdb"))
    End Sub

    <Fact>
    Public Sub TheTrainingUserIsSentToTheCompanyChoiceOutsideATrainingCompany()
        Dim menu As Avvio_1 = Azienda.Apri("ProvaLogin2")
        Dim utente As String = VariabiliComuni.UserName
        Try
            ' The menu comes back to the front: with no window manager on the test's display, the
            ' test raises its Activated event.
            Schermo.Completa(Sub()
                                 VariabiliComuni.UserName = "Formazione"
                                 Evento(menu, "OnActivated")
                             End Sub)
            Dim scelta As Avvio_Azienda = Schermo.Aperta(Of Avvio_Azienda)()
            Assert.NotNull(scelta)
            Assert.False(Schermo.Leggi(Function() menu.Visible))
        Finally
            Schermo.Esegui(Sub() VariabiliComuni.UserName = utente)
        End Try
        Scegli(Schermo.Aperta(Of Avvio_Azienda)(), "ProvaLogin2")
        Assert.NotNull(Schermo.Aperta(Of Avvio_1)())
    End Sub

    <Fact>
    Public Sub TheUtilitiesButtonOpensItsMenuInPlaceOfTheMenu()
        Dim menu As Avvio_1 = Azienda.Apri("ProvaLogin2")
        Schermo.Completa(Sub() menu.Command6.PerformClick())
        Dim utilita As Avvio_utilities = Schermo.Aperta(Of Avvio_utilities)()
        Assert.NotNull(utilita)
        Assert.False(Schermo.Leggi(Function() menu.Visible))
        Schermo.Completa(Sub() utilita.Command7.PerformClick())
        Assert.NotNull(Schermo.Aperta(Of Avvio_1)())
    End Sub

    ''' <summary>
    ''' TeldaRio started by its start command on ProvaLogin2, made this PC's last company; the test's
    ''' own windows are hidden first, so that the windows seen on the display are the program's.
    ''' </summary>
    Private Function Avvia() As Process
        Azienda.Crea("ProvaLogin2")
        Dim pc As String = TeldaRio.ModuliUniversali.Controlla_stringa(UCase(Strings.Left(Environment.MachineName, 15)))
        Programma.Valore("CoGeTelviRaAzienda", "DELETE FROM link_programmaTerminale WHERE Nometerminale = N'" & pc & "' " &
                         "INSERT INTO link_programmaTerminale (Nometerminale, Ultimo) VALUES (N'" & pc & "', " & Azienda.Id("ProvaLogin2") & ")")
        Schermo.Esegui(Sub()
                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                               f.Hide()
                           Next
                       End Sub)
        Return Programma.Avvia("TeldaRio")
    End Function

    ''' <summary>xdotool's output for the arguments given.</summary>
    Private Function Xdotool(ByVal argomenti As String) As String
        Dim x As Process = Process.Start(New ProcessStartInfo("xdotool", argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim uscita As String = x.StandardOutput.ReadToEnd()
        x.WaitForExit()
        Return uscita.Trim()
    End Function

    ''' <summary>The id of a window of the program on screen with this exact text, within the seconds given ("" if none).</summary>
    Private Function Finestra(ByVal testo As String, ByVal secondi As Integer) As String
        For n As Integer = 1 To secondi * 2
            ' The program's: a window of the test's own, hidden before the start, may be put back on screen by a window manager that comes late to it.
            Dim trovate As String() = Xdotool("search --onlyvisible --name ""^" & testo & "$""").Split({ChrW(10)}, StringSplitOptions.RemoveEmptyEntries).Except(Programma.Prima).ToArray()
            If trovate.Length > 0 Then Return trovate(0)
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    ''' <summary>The message box in that window answered with Enter, once a click has given it the keyboard.</summary>
    Private Sub Conferma(ByVal finestra As String)
        Assert.NotEqual("", finestra)
        Xdotool("mousemove --window " & finestra & " 5 5 click 1")
        Xdotool("key Return")
    End Sub

    <Fact>
    Public Sub TheMenuDoesItsHousekeepingOnLoadAndItsExitEndsTheProgram()
        Const Db2 As String = "CogeETSProvaLogin2"
        Azienda.Crea("ProvaLogin2")
        Programma.Valore(Db2, "UPDATE contatorepd SET Contatore = NULL INSERT INTO conti (IdGruppo) VALUES (1) IF OBJECT_ID('ElencoTabelle') IS NOT NULL DROP TABLE ElencoTabelle")
        ' A company from before the organisation's mail address: its other added columns are there already.
        Programma.Valore(Db2, "ALTER TABLE DatiAzienda DROP COLUMN PEC")
        Dim p As Process = Avvia()
        Try
            Dim menu As String = Finestra("Npw ", 60)
            Assert.NotEqual("", menu)
            Assert.Equal(0, CInt(Programma.Valore(Db2, "SELECT COUNT(*) FROM contatorepd WHERE Contatore IS NULL")))
            Assert.Equal(0, CInt(Programma.Valore(Db2, "SELECT COUNT(*) FROM conti WHERE idConto IS NULL")))
            Assert.Equal(1, CInt(Programma.Valore(Db2, "SELECT COUNT(*) FROM ElencoTabelle WHERE TABLE_NAME = 'partitadoppia'")))
            Assert.Equal(1, CInt(Programma.Valore(Db2, "SELECT COUNT(*) FROM datiGenerali WHERE Descrizione = 'Gestione Note di Debito'")))
            Assert.Equal(1, CInt(Programma.Valore(Db2, "SELECT COUNT(*) FROM sys.columns WHERE object_id = OBJECT_ID('DatiAzienda') AND name = 'PEC'")))
            ' The exit button Command8 (581, 431, 146 x 58 in Avvio_1's layout), then Yes in the
            ' message box (titled with the program's name) that asks whether to close Excel and Word.
            Xdotool("mousemove --window " & menu & " 654 460 click 1")
            Conferma(Finestra("TeldaRio", 30))
            Assert.True(p.WaitForExit(30000))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub AnExpiredDemoEndsTheStartWithAMessage()
        Dim demo As Object = Programma.Valore("CoGeTelviRaAzienda", "SELECT DataDemo FROM ControlloLicenza")
        Dim p As Process = Nothing
        Dim messaggio As String
        Try
            Programma.Valore("CoGeTelviRaAzienda", "UPDATE ControlloLicenza SET DataDemo = DATEADD(day, -1, GETDATE())")
            p = Avvia()
            messaggio = Finestra("TeldaRio", 60)
        Finally
            Programma.Valore("CoGeTelviRaAzienda", "UPDATE ControlloLicenza SET DataDemo = " & If(IsDBNull(demo), "NULL", "'" & CDate(demo).ToString("yyyyMMdd") & "'"))
        End Try
        Try
            Conferma(messaggio)
            Assert.True(p.WaitForExit(30000))
            Assert.Equal("", Finestra("Npw ", 1))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

End Class
