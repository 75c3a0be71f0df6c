''' <summary>
''' Drives the Configurazione dialog the way a user would, by clicking the main window's button,
''' with a Finestre instance whose timer hands the opened dialog to each test's action. Imposta
''' saves a known starting state into MySettings.Default before each test, because that shared
''' instance and its stored file outlive single tests. After the dialog closes, Reload rereads the
''' stored settings, so the asserts see what was actually saved. The last test reaches the protected
''' OnKeyPress by reflection to check which keys the code boxes reject.
''' </summary>
<TestFixture>
Public Class ConfigurazioneTests
    Private ReadOnly impostazioni As TT2112.My.MySettings = TT2112.My.MySettings.Default

    ''' <summary>Opens Configurazione from the main window's button, as a user does.</summary>
    Private Function Apri(azione As Action(Of Configurazione)) As Integer
        ' Finestre has to exist before PerformClick, because the click shows the dialog modally
        ' and does not return until it closes; the action runs from the timer ticking inside that
        ' modal loop.
        Using main As New Form1, finestre As New Finestre(azione:=azione)
            main.Show()
            main.btnConfigurazione.PerformClick()
            ' Configurazioni counts the Configurazione windows that Finestre handled, so a test
            ' can check that exactly one opened.
            Return finestre.Configurazioni
        End Using
    End Function

    ''' <summary>
    ''' Imposta also saves, so a later Reload cannot bring back values that an earlier test left
    ''' stored.
    ''' </summary>
    Private Sub Imposta(stampante As String, codice1 As String, codice2 As String, sx As Integer, top As Integer, a3 As Boolean, ufficio As Boolean, richiedente As Boolean, esiti As Boolean)
        impostazioni.Stampante = stampante
        impostazioni.Attivazione1 = codice1
        impostazioni.Attivazione2 = codice2
        impostazioni.Sx = sx
        impostazioni.Top = top
        impostazioni.A3 = a3
        impostazioni.PrnUfficio = ufficio
        impostazioni.PrnRichiedente = richiedente
        impostazioni.PrnEsiti = esiti
        impostazioni.Save()
    End Sub

    <Test>
    Public Sub SalvaStoresEveryFieldAndSavesThem()
        Imposta("non installata", "", "", 0, 0, False, False, False, False)
        ' The value -2 is neither -1 nor a valid index, so the assert below fails if the action
        ' never ran.
        Dim scelta As Integer = -2
        Assert.That(Apri(Sub(f)
                             scelta = f.cbStampanti.SelectedIndex
                             f.tbAttivazione1.Text = "123"
                             f.tbAttivazione2.Text = "4567"
                             ' Assigning SelectedItem selects only an item already in the list;
                             ' otherwise the combo keeps SelectedIndex -1, and the expected stored
                             ' printer "TT2112" would not follow.
                             f.cbStampanti.SelectedItem = "TT2112"
                             ' A negative left margin is set on purpose, so the controls must
                             ' accept -12 and 34 as values.
                             f.mrgSx.Value = -12
                             f.mrgUp.Value = 34
                             f.chkA3.Checked = True
                             f.PrnUfficio.Checked = True
                             f.PrnRichiedente.Checked = False
                             f.PrnEsiti.Checked = True
                             f.btnSalva.PerformClick()
                         End Sub), [Is].EqualTo(1))
        Assert.That(scelta, [Is].EqualTo(-1), "a printer that is not installed is not selected")
        ' Reload drops the in-memory values and rereads the stored ones, so these asserts prove
        ' that Salva saved the settings and did not just set them.
        impostazioni.Reload()
        Assert.That({impostazioni.Attivazione1, impostazioni.Attivazione2, impostazioni.Stampante}, [Is].EqualTo({"123", "4567", "TT2112"}))
        Assert.That({impostazioni.Sx, impostazioni.Top}, [Is].EqualTo({-12, 34}))
        Assert.That({impostazioni.A3, impostazioni.PrnUfficio, impostazioni.PrnRichiedente, impostazioni.PrnEsiti}, [Is].EqualTo({True, True, False, True}))
    End Sub

    <Test>
    Public Sub ItShowsTheSavedSettingsAndAnnullaStoresNothing()
        ' Each field gets a distinct, recognisable value, such as Sx 3 and Top -4, so a swapped
        ' field would show up in the comparison.
        Imposta("TT2112", "11", "22", 3, -4, True, True, False, True)
        Dim mostrati() As Object = Nothing
        Apri(Sub(f)
                 ' This snapshot is taken before any edit, to check that the dialog loaded the
                 ' saved settings.
                 mostrati = {f.tbAttivazione1.Text, f.tbAttivazione2.Text, f.cbStampanti.SelectedItem, f.mrgSx.Value, f.mrgUp.Value, f.chkA3.Checked, f.PrnUfficio.Checked, f.PrnRichiedente.Checked, f.PrnEsiti.Checked}
                 f.tbAttivazione1.Text = "99"
                 f.cbStampanti.SelectedIndex = -1
                 f.mrgSx.Value = 50
                 f.chkA3.Checked = False
                 f.PrnRichiedente.Checked = True
                 f.btnAnnulla.PerformClick()
             End Sub)
        ' The margins are written as Decimal literals (3D, -4D) to match the boxed Value that the
        ' margin controls return.
        Assert.That(mostrati, [Is].EqualTo(New Object() {"11", "22", "TT2112", 3D, -4D, True, True, False, True}))
        impostazioni.Reload()
        ' After Annulla, none of the edits (code 99, no printer, Sx 50, A3 off, Richiedente on)
        ' may reach the stored settings.
        Assert.That({impostazioni.Attivazione1, impostazioni.Stampante}, [Is].EqualTo({"11", "TT2112"}))
        Assert.That({impostazioni.Sx, impostazioni.A3, impostazioni.PrnRichiedente}, [Is].EqualTo(New Object() {3, True, False}))
    End Sub

    <Test>
    Public Sub TheCodeBoxesKeepDigitsAndControlKeysOnly()
        ' OnKeyPress is Protected on Control, so it is fetched with NonPublic Or Instance;
        ' invoking it raises the box's KeyPress handlers without a real keystroke or message loop.
        Dim premi = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using f As New Configurazione
            For Each casella As TextBox In {f.tbAttivazione1, f.tbAttivazione2}
                ' The keys tried are a digit, a letter, a minus sign and backspace (character 8).
                For Each tasto As Char In "7a-" & Convert.ToChar(8)
                    Dim e As New KeyPressEventArgs(tasto)
                    premi.Invoke(casella, {e})
                    ' Only the letter and the minus must be marked Handled (rejected), while the
                    ' digit and backspace pass through; the message gives the box name and the
                    ' character code of a failing case.
                    Assert.That(e.Handled, [Is].EqualTo(tasto = "a"c Or tasto = "-"c), casella.Name & " " & Convert.ToInt32(tasto))
                Next
            Next
        End Using
    End Sub
End Class
