Imports System.Reflection

''' <summary>
''' Answers the modal windows that a job opens, from a WinForms timer that ticks inside their
''' message loops: each message box is recorded and answered, each Configurazione is handed to
''' the test's action, or cancelled.
''' </summary>
Public Class Finestre
    Implements IDisposable

    Public ReadOnly Messaggi As New List(Of String)
    Public Configurazioni As Integer
    Private ReadOnly demo As DialogResult
    Private ReadOnly azione As Action(Of Configurazione)
    Private ReadOnly viste As New HashSet(Of Form)
    Private WithEvents timer As New Timer With {.Interval = 100}

    Public Sub New(Optional demo As DialogResult = DialogResult.Yes, Optional azione As Action(Of Configurazione) = Nothing)
        Me.demo = demo
        Me.azione = azione
        timer.Start()
    End Sub

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms
            If Not f.Visible OrElse Not viste.Add(f) Then Continue For
            Dim testo As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If testo IsNot Nothing Then
                Messaggi.Add(CStr(testo.GetValue(f)))
                ' Mono's message box buttons do not all carry their DialogResult: set the form's.
                f.DialogResult = If(f.Text = "ATTENZIONE", demo, DialogResult.OK)
                Exit For
            ElseIf TypeOf f Is Configurazione Then
                Configurazioni += 1
                If azione Is Nothing Then
                    DirectCast(f, Configurazione).btnAnnulla.PerformClick()
                Else
                    azione(DirectCast(f, Configurazione))
                End If
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
