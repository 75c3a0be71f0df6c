''' <summary>
''' Starts the application through its VB application framework entry point. A timer ticking inside
''' that message loop waits for the first open form, reads its version label and closes it, which
''' lets Run return. The test then expects Form1 showing "versione Major.Minor" taken from the
''' assembly version.
''' </summary>
<TestFixture>
Public Class MainWindowTests

    <Test>
    Public Sub TheStartShowsForm1WithItsVersion()
        Dim versione As Version = GetType(Form1).Assembly.GetName.Version
        Dim mostrata As Form = Nothing
        Dim testo As String = Nothing
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   ' The timer may tick before the main form opens, so it waits
                                   ' until a form appears.
                                   If Application.OpenForms.Count = 0 Then Exit Sub
                                   t.Stop()
                                   mostrata = Application.OpenForms(0)
                                   testo = DirectCast(mostrata, Form1).lblVersione.Text
                                   mostrata.Close()
                               End Sub
            t.Start()
            TT2112.My.MyProject.Application.Run(New String() {})
        End Using
        Assert.That(mostrata, [Is].InstanceOf(Of Form1))
        Assert.That(testo, [Is].EqualTo("versione " & versione.Major & "." & versione.Minor))
    End Sub
End Class
