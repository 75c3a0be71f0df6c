' Loads the saved activation codes, printer, margins, A3 flag and three print options into the
' form's controls, then writes them back and persists them on save, while cancel closes without
' saving.
Imports System.Drawing.Printing

Public Class Configurazione

    Private Sub Configurazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Settings.Attivazione1 <> "" Then
            tbAttivazione1.Text = My.Settings.Attivazione1
        End If
        If My.Settings.Attivazione2 <> "" Then
            tbAttivazione2.Text = My.Settings.Attivazione2
        End If
        ' i starts at -1 so the first printer gets index 0, matching its position in Items; pos
        ' stays -1 when the saved printer is not installed, which leaves no selection.
        Dim pos As Integer = -1
        Dim i As Integer = -1
        For Each strPrinter As String In PrinterSettings.InstalledPrinters
            i += 1
            cbStampanti.Items.Add(strPrinter)
            If My.Settings.Stampante = strPrinter Then
                pos = i
            End If
        Next strPrinter
        cbStampanti.SelectedIndex = pos

        mrgSx.Value = My.Settings.Sx
        mrgUp.Value = My.Settings.Top

        chkA3.Checked = My.Settings.A3

        PrnUfficio.Checked = My.Settings.PrnUfficio
        PrnRichiedente.Checked = My.Settings.PrnRichiedente
        PrnEsiti.Checked = My.Settings.PrnEsiti
    End Sub

    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        Me.Close()
    End Sub

    Private Sub tbAttivazione_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbAttivazione2.KeyPress, tbAttivazione1.KeyPress
        ' Control keys such as Backspace pass through, and any other non-digit keystroke is
        ' discarded.
        If Not Char.IsControl(e.KeyChar) And Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub


    Private Sub btnSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalva.Click
        My.Settings.Attivazione1 = tbAttivazione1.Text
        My.Settings.Attivazione2 = tbAttivazione2.Text
        ' Stores the combo's displayed text, which is empty when no printer is selected.
        My.Settings.Stampante = cbStampanti.Text

        My.Settings.Sx = Convert.ToInt32(mrgSx.Value)
        My.Settings.Top = Convert.ToInt32(mrgUp.Value)

        My.Settings.A3 = chkA3.Checked

        My.Settings.PrnUfficio = PrnUfficio.Checked
        My.Settings.PrnRichiedente = PrnRichiedente.Checked
        My.Settings.PrnEsiti = PrnEsiti.Checked
        ' Without Save the new values would last only for the current session.
        My.Settings.Save()

        Me.Close()
    End Sub

End Class
