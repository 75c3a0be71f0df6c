''' <summary>
''' Runs printing end to end against a print queue named TT2112, whose output lands in
''' /tmp/TT2112.ps. Before each test, Prepara resets the settings, clears that file and writes a
''' fresh four-page Documento.pdf on the desktop with Ghostscript. Each test presses Stampa while
''' Finestre records and answers the message boxes, then Fogli waits for the queue to drain and
''' counts the printed pages. The error cases each spoil one input, then expect a specific message,
''' a main window still usable and no sheet printed.
''' </summary>
<TestFixture>
Public Class StampaTests
    Private Const Coda As String = "TT2112"
    Private Const FileCoda As String = "/tmp/TT2112.ps"
    Private ReadOnly impostazioni As TT2112.My.MySettings = TT2112.My.MySettings.Default
    Private ReadOnly percorso As String = IO.Path.Combine(Microsoft.VisualBasic.FileIO.SpecialDirectories.Desktop, "Documento.pdf")
    ''' <summary>
    ''' One error case renames this executable to make it unavailable, and Ripristina renames it
    ''' back.
    ''' </summary>
    Private ReadOnly estrattore As String = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "pdftotext.exe")

    ''' <summary>The first page's lines as the program expects them from pdftotext -layout.</summary>
    Private Shared Function Righe() As List(Of String)
        Dim r As New List(Of String)
        For i As Integer = 0 To 59
            r.Add("Riga " & i)
        Next
        ' Rows 4 and 5 carry the text that the error cases alter to get cod. 3 and cod. 2, while
        ' the other 58 rows only fill the page to 60 lines.
        r(4) = "12AB345678 01/02/2026      1234"
        r(5) = "Al Dipartimento per le politiche"
        Return r
    End Function

    ''' <summary>Writes Documento.pdf on the desktop with Ghostscript, from a few lines of PostScript.</summary>
    Private Sub Documento(righe As List(Of String), Optional pagine As Integer = 4)
        Dim ps As New Text.StringBuilder
        ps.AppendLine("%!PS")
        ps.AppendLine("/Courier findfont 10 selectfont")
        For p As Integer = 1 To pagine
            ' Page 1 gets the given rows and every other page just "Pagina p"; the default of 4
            ' pages is the valid case, while 3 pages triggers cod. 4.
            Dim testo As IEnumerable(Of String) = If(p = 1, righe, {"Pagina " & p})
            For i As Integer = 0 To testo.Count - 1
                ' Each row goes 12 points below the previous one, starting at 800, so row 59 sits
                ' at 800 - 708 = 92 and all 60 rows fit on A4; the text goes into a PostScript
                ' string as is, so it must not hold parentheses or backslashes.
                ps.AppendLine("40 " & (800 - 12 * i) & " moveto (" & testo(i) & ") show")
            Next
            ps.AppendLine("showpage")
        Next
        Dim sorgente As String = IO.Path.GetTempFileName
        IO.File.WriteAllText(sorgente, ps.ToString)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(percorso))
        ' NOPAUSE and BATCH make Ghostscript run unattended and exit, and the paths are quoted in
        ' case they contain spaces.
        Esegui("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=pdfwrite -sPAPERSIZE=a4 -sOutputFile=""" & percorso & """ """ & sorgente & """")
        IO.File.Delete(sorgente)
    End Sub

    Private Shared Function Esegui(programma As String, argomenti As String) As String
        Dim psi As New ProcessStartInfo(programma, argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            ' All of standard output is read before WaitForExit, so a child that fills the pipe
            ' cannot block while the test waits on it.
            Dim uscita As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return uscita
        End Using
    End Function

    ''' <summary>Waits until the queue is empty and counts the sheets printed into its file.</summary>
    Private Shared Function Fogli() As Integer
        Dim attesa As Stopwatch = Stopwatch.StartNew
        ' lpstat -o lists the queue's pending jobs, so empty output means printing has finished;
        ' the wait gives up after 120 seconds.
        While Esegui("lpstat", "-o " & Coda).Trim <> "" And attesa.Elapsed.TotalSeconds < 120
            Threading.Thread.Sleep(500)
        End While
        ' With no output file, the count is 0, which is what the error cases expect.
        If Not IO.File.Exists(FileCoda) Then Return 0
        ' Each printed page carries one "%%Page:" comment in the PostScript output, so counting
        ' those lines counts sheets.
        Return IO.File.ReadAllLines(FileCoda).Count(Function(l) l.StartsWith("%%Page:"))
    End Function

    <SetUp>
    Public Sub Prepara()
        impostazioni.Stampante = Coda
        impostazioni.A3 = False
        impostazioni.Sx = 0
        impostazioni.Top = 0
        impostazioni.Attivazione1 = ""
        impostazioni.Attivazione2 = ""
        impostazioni.PrnUfficio = True
        impostazioni.PrnRichiedente = True
        impostazioni.PrnEsiti = True
        ' The output file is deleted so that sheets from an earlier test are not counted again.
        If IO.File.Exists(FileCoda) Then IO.File.Delete(FileCoda)
        Documento(Righe())
    End Sub

    <TearDown>
    Public Sub Ripristina()
        If IO.File.Exists(estrattore & ".tolto") Then IO.File.Move(estrattore & ".tolto", estrattore)
    End Sub

    ''' <summary>Presses Stampa on a new main window, answering the demo prompt as given.</summary>
    Private Function Stampa(main As Form1, Optional demo As DialogResult = DialogResult.Yes) As Finestre
        ' The returned Finestre is already disposed (its timer stopped), but its Messaggi and
        ' Configurazioni stay readable.
        Using finestre As New Finestre(demo)
            main.Show()
            main.btnStampa.PerformClick()
            Return finestre
        End Using
    End Function

    <Test>
    Public Sub InDemoModeItPrintsThreeA4SheetsAndClosesTheWindow()
        Dim main As New Form1
        Dim finestre As Finestre = Stampa(main)
        ' With the default Yes answer, only the invalid-codes prompt appears, and then all three
        ' ticked pages print.
        Assert.That(finestre.Messaggi.Count, [Is].EqualTo(1))
        Assert.That(finestre.Messaggi(0), [Does].StartWith("Codici di attivazione programma non validi"))
        Assert.That(main.IsDisposed)
        Assert.That(Fogli, [Is].EqualTo(3))
    End Sub

    ''' <summary>
    ''' The expected count depends on which pages are ticked, not only on how many: Ufficio alone or
    ''' Esiti alone gives 1 sheet, and adding Richiedente gives 2.
    ''' </summary>
    <TestCase(True, False, False, 1)>
    <TestCase(True, True, False, 2)>
    <TestCase(False, False, True, 1)>
    <TestCase(False, True, True, 2)>
    Public Sub TheSheetsFollowThePagesTicked(ufficio As Boolean, richiedente As Boolean, esiti As Boolean, fogliAttesi As Integer)
        impostazioni.PrnUfficio = ufficio
        impostazioni.PrnRichiedente = richiedente
        impostazioni.PrnEsiti = esiti
        Stampa(New Form1)
        Assert.That(Fogli, [Is].EqualTo(fogliAttesi))
    End Sub

    ''' <summary>
    ''' The last argument says whether the error must open Configurazione once; since Finestre has
    ''' no action here, it cancels the dialog.
    ''' </summary>
    <TestCase("nessuna stampante", "Stampante non configurata", True)>
    <TestCase("stampante assente", "Stampante ""Assente"" non trovata", True)>
    <TestCase("A3", "La stampante ""TT2112"" non supporta il formato A3", True)>
    <TestCase("nessun documento", "File ""Documento.pdf"" non trovato sul desktop", False)>
    <TestCase("nessuna pagina", "Nessuna pagina selezionata da stampare, modificare la configurazione", True)>
    <TestCase("poche righe", "File ""Documento.pdf"" non conforme al formato richiesto (cod. 1)", False)>
    <TestCase("PDF danneggiato", "File ""Documento.pdf"" non conforme al formato richiesto (cod. 1)", False)>
    <TestCase("pdftotext assente", "File ""Documento.pdf"" non conforme al formato richiesto (cod. 1)", False)>
    <TestCase("riga 5", "File ""Documento.pdf"" non conforme al formato richiesto (cod. 2)", False)>
    <TestCase("riga 4", "File ""Documento.pdf"" non conforme al formato richiesto (cod. 3)", False)>
    <TestCase("tre pagine", "File ""Documento.pdf"" non conforme al formato richiesto (cod. 4)", False)>
    <TestCase("demo rifiutata", "Codici di attivazione programma non validi", True)>
    Public Sub AnErrorShowsItsMessageAndPrintsNothing(caso As String, messaggio As String, configurazione As Boolean)
        Dim r As List(Of String) = Righe()
        Select Case caso
            Case "nessuna stampante" : impostazioni.Stampante = ""
            Case "stampante assente" : impostazioni.Stampante = "Assente"
            Case "A3" : impostazioni.A3 = True
            Case "nessun documento" : IO.File.Delete(percorso)
            Case "nessuna pagina"
                impostazioni.PrnUfficio = False
                impostazioni.PrnRichiedente = False
                impostazioni.PrnEsiti = False
            Case "poche righe" : Documento(r.GetRange(0, 40))
            ' This file has only a PDF header line and no content, so extracting its text fails.
            Case "PDF danneggiato" : IO.File.WriteAllText(percorso, "%PDF-1.4")
            Case "pdftotext assente" : IO.File.Move(estrattore, estrattore & ".tolto")
            Case "riga 5"
                r(5) = "Alla Direzione"
                Documento(r)
            Case "riga 4"
                r(4) = "12AB345678 01/02/2026"
                Documento(r)
            Case "tre pagine" : Documento(r, 3)
        End Select
        Using main As New Form1
            ' Only the demo case answers No to the prompt, so the run stops at the invalid-codes
            ' message.
            Dim finestre As Finestre = Stampa(main, If(caso = "demo rifiutata", DialogResult.No, DialogResult.Yes))
            ' Last is used because the invalid-codes prompt may come before the error message
            ' being checked.
            Assert.That(finestre.Messaggi.Last, [Does].StartWith(messaggio))
            Assert.That(finestre.Configurazioni, [Is].EqualTo(If(configurazione, 1, 0)))
            Assert.That(main.IsDisposed, [Is].False)
            ' After an error, both buttons must be enabled again so the user can fix the setup and
            ' retry.
            Assert.That(main.btnStampa.Enabled And main.btnConfigurazione.Enabled)
        End Using
        Assert.That(Fogli, [Is].EqualTo(0))
    End Sub
End Class
