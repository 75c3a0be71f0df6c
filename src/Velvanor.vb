Imports System.Runtime.CompilerServices
Imports System.IO
Imports System.IO.Directory
Imports System.Diagnostics.FileVersionInfo
Imports System.Runtime.InteropServices
Imports System.Net.NetworkInformation
Imports System.Text

Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Holds shared helpers for dialogs, hashing, file output and UI waiting, and nests the App,
''' Schermo and Stringa helper classes, so callers reach everything through Velvanor without
''' creating an instance.
''' </summary>
Public Class Velvanor

#Region "Dichiarazioni"

    ''' <summary>
    ''' The False argument means no byte order mark is written, so files saved with this encoding
    ''' start directly with their first character.
    ''' </summary>
    Public Shared utf8NoBOM As New UTF8Encoding(False)

    ''' <summary>
    ''' Single-character strings built from character codes; WriteToLog qualifies its line ending as
    ''' Velvanor.vbCrLf to use this member.
    ''' </summary>
    Public Shared ReadOnly vbTab As String = Convert.ToChar(9)
    Public Shared ReadOnly vbCr As String = Convert.ToChar(13)
    Public Shared ReadOnly vbLf As String = Convert.ToChar(10)
    Public Shared ReadOnly vbCrLf As String = Convert.ToChar(13) & Convert.ToChar(10)

    ''' <summary>
    ''' Typed alternative to the Object-based IIf: the result needs no cast, though both parts are
    ''' still evaluated before the call because they are ordinary arguments.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Shared Function IIf(ByVal Condition As Boolean, ByVal TruePart As String, ByVal FalsePart As String) As String
        If Condition Then
            Return TruePart
        Else
            Return FalsePart
        End If
    End Function

    ''' <summary>
    ''' Same selection as the String overload, kept as Decimal so numeric values are not boxed or
    ''' converted on the way back.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Shared Function IIf(ByVal Condition As Boolean, ByVal TruePart As Decimal, ByVal FalsePart As Decimal) As Decimal
        If Condition Then
            Return TruePart
        Else
            Return FalsePart
        End If
    End Function

    ''' <summary>
    ''' Where ScalaForm places the form after scaling; FullScreen also makes the first scaling use
    ''' the whole screen bounds instead of the working area.
    ''' </summary>
    Public Enum Posizione
        Nulla
        Home
        Center
        Full
        FullScreen
    End Enum

    ''' <summary>
    ''' Builds a modal prompt in code; txtValue supplies the initial text and is overwritten with
    ''' whatever is in the box when the dialog closes, whether the user pressed Ok or Annulla.
    ''' </summary>
    Public Shared Function InputBox(ByVal txtTitle As String, ByVal txtPrompt As String, ByRef txtValue As String, Optional ByVal password As Boolean = False, Optional ByVal UpperCase As Boolean = False) As DialogResult

        Dim form As New Form()
        Dim lblPrompt As New Label()
        Dim txtVal As New TextBox()
        Dim btnOk As New Button()
        Dim btnCancel As New Button()

        form.Text = txtTitle
        lblPrompt.Text = txtPrompt
        txtVal.Text = txtValue
        If password Then
            txtVal.PasswordChar = "*"
        End If
        If UpperCase Then
            txtVal.CharacterCasing = CharacterCasing.Upper
        End If

        btnOk.Text = "Ok"
        btnCancel.Text = "Annulla"
        ' Setting DialogResult on the buttons makes clicking either one close the modal form and
        ' become the value ShowDialog returns.
        btnOk.DialogResult = DialogResult.OK
        btnCancel.DialogResult = DialogResult.Cancel

        lblPrompt.SetBounds(9, 20, 372, 13)
        txtVal.SetBounds(12, 36, 372, 20)
        btnOk.SetBounds(228, 72, 75, 23)
        btnCancel.SetBounds(309, 72, 75, 23)

        lblPrompt.AutoSize = True
        txtVal.Anchor = txtVal.Anchor Or AnchorStyles.Right
        btnOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        form.ClientSize = New Size(396, 107)
        form.Controls.AddRange(New Control() {lblPrompt, txtVal, btnOk, btnCancel})
        ' Runs after the controls are added so the auto-sized label has its real width: the dialog
        ' is at least 300 wide and grows to fit a long prompt plus a 10 pixel margin.
        form.ClientSize = New Size(Math.Max(300, lblPrompt.Right + 10), form.ClientSize.Height)
        form.FormBorderStyle = FormBorderStyle.FixedDialog
        form.StartPosition = FormStartPosition.CenterScreen
        form.MinimizeBox = False
        form.MaximizeBox = False
        ' AcceptButton and CancelButton map Enter and Esc to the two buttons.
        form.AcceptButton = btnOk
        form.CancelButton = btnCancel

        Dim dr As DialogResult = form.ShowDialog
        ' The text is read before Dispose, since the controls are released together with the form.
        txtValue = txtVal.Text
        form.Dispose()

        Return dr

    End Function

    ''' <summary>
    ''' Waits without freezing the UI: messages are pumped around each short sleep, so the real wait
    ''' can exceed MilliSeconds by up to one Intervallo plus the time spent handling messages.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Shared Sub Sleep(ByVal MilliSeconds As Integer, Optional ByVal Intervallo As Integer = 10)

        Application.DoEvents()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < MilliSeconds
            Application.DoEvents()
            Threading.Thread.Sleep(Intervallo)
            Application.DoEvents()
        End While
        sw.Stop()

    End Sub

    ''' <summary>
    ''' Returns the 16-byte digest as 32 uppercase hex characters, two per byte.
    ''' </summary>
    Public Shared Function MD5(buffer As Byte()) As String

        Dim hasher As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
        Dim data As Byte() = hasher.ComputeHash(buffer)
        Dim sBuilder As New System.Text.StringBuilder()
        For i As Integer = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("X2"))
        Next
        Return sBuilder.ToString()

    End Function

    Public Shared Function MD5bytes(buffer As Byte()) As Byte()

        Dim hasher As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
        Dim data As Byte() = hasher.ComputeHash(buffer)
        Return data

    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the text and returns lowercase hex, so its output differs in case
    ''' from the Byte() overload even for identical bytes.
    ''' </summary>
    Public Shared Function MD5(Txt As String) As String

        Dim hasher As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim b As Byte() = System.Text.Encoding.UTF8.GetBytes(Txt)
        Dim x As Byte() = hasher.ComputeHash(b)
        Dim s As New System.Text.StringBuilder()
        For Each by As Byte In x
            s.Append(by.ToString("x02"))
        Next
        Return s.ToString

    End Function

    Public Shared Function ImageFromFile(ImageName As String) As Bitmap

        ' Opening read-only and closing the stream once the copy exists leaves the image file
        ' unlocked for other code.
        Dim fs As New FileStream(ImageName, FileMode.Open, FileAccess.Read)
        Dim im As Bitmap
        ' A bitmap read from a stream needs that stream while it lives: the copy does not.
        Using src As New Bitmap(fs)
            im = New Bitmap(src)
        End Using
        fs.Close()
        Return im     ' e l'immagine è caricata

    End Function

    Public Shared Sub SaveToDesktop(FileName As String, Text As String)

        ' Overwrites any existing file of that name on the desktop, since append is False, and
        ' writes UTF-8 without a byte order mark.
        My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & FileName, Text, False, utf8NoBOM)

    End Sub

#End Region

#Region "Class  App"

    <DebuggerStepThrough()>
    Public Class App

        ''' <summary>
        ''' An empty testo deletes the log file instead of writing, and any failure of that delete,
        ''' such as a missing file, is ignored.
        ''' </summary>
        Public Shared Sub WriteToLog(testo As String, filename As String)

            If testo = "" Then
                Try
                    My.Computer.FileSystem.DeleteFile(filename)
                Catch ex As Exception

                End Try
            Else
                ' Appends one line with a timestamp; the backslash before each slash makes the
                ' slash literal, so the separator does not follow the current culture.
                My.Computer.FileSystem.WriteAllText(filename, Date.Now.ToString("dd\/MM\/yyyy HH:mm:ss") & " " & testo & Velvanor.vbCrLf, True, System.Text.Encoding.Default)
            End If

        End Sub

        ''' <summary>
        ''' The Static variable caches the result, so only the first call computes the path and runs
        ''' the cleanup; DirDelete passed on later calls has no effect.
        ''' </summary>
        Public Shared Function ApplicationData(Optional DirDelete As Boolean = True) As String

            Static appData As String = ""
            If appData = "" Then
                ' Blanking the last segment and joining again drops the final folder but keeps a
                ' trailing separator: a\b\c becomes a\b\.
                Dim sa() As String = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData.Split(IO.Path.DirectorySeparatorChar)
                sa(sa.Length - 1) = ""
                appData = String.Join(IO.Path.DirectorySeparatorChar, sa)

                If DirDelete Then
                    Dim fv As FileVersionInfo = GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
                    Dim Versione As String = fv.FileMajorPart.ToString & "." & fv.FileMinorPart.ToString & "." & fv.FileBuildPart.ToString & "." & fv.FilePrivatePart.ToString
                    Dim dirList = My.Computer.FileSystem.GetDirectories(appData)
                    For Each Dir In dirList        ' Apro la lista delle dir versione..
                        If (Dir.Length - Dir.Replace(".", "").Length) = 3 Then      ' 3 punti
                            ' Every other version folder is deleted recursively with all its
                            ' contents; only the one matching the running assembly's file version
                            ' survives.
                            If System.IO.Path.GetFileName(Dir) <> Versione Then
                                System.IO.Directory.Delete(Dir, True)
                            End If
                        End If
                    Next
                End If
            End If

            Return appData

        End Function

        <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
        Public Shared Function Path() As String
            ' Adds a backslash so callers can append a file name directly; PathNoSlash returns the
            ' same folder without it.
            Return My.Application.Info.DirectoryPath & "\"
        End Function

        <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
        Public Shared Function PathNoSlash() As String
            Return My.Application.Info.DirectoryPath
        End Function

        Public Shared Function IsIde() As Boolean

            ' Returns False unconditionally.
            Return False

        End Function

        Public Shared Function Major() As Integer
            Return GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart
        End Function

        Public Shared Function Minor() As Integer
            Return GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart
        End Function

        Public Shared Function Build() As Integer
            Return GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart
        End Function

        Public Shared Function Revision() As Integer
            Return GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FilePrivatePart
        End Function

        Public Shared Function Version(Level As Integer) As String

            Dim Ver As String = Major.ToString
            If Level >= 2 Then
                Ver &= "." & Minor.ToString
            End If
            If Level >= 3 Then
                Ver &= "." & Build.ToString
            End If
            If Level >= 4 Then
                Ver &= "." & Revision.ToString
            End If
            Return Ver

        End Function

        Public Shared Function IP() As IPAddress

            Dim IPComputer As New IPAddress(0)
            For Each Nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If ((Nic.NetworkInterfaceType = NetworkInterfaceType.Ethernet) Or
                       (Nic.NetworkInterfaceType = NetworkInterfaceType.Wireless80211)) _
                    And
                        ' VB's And and Or do not short-circuit, so every condition is evaluated
                        ' for each adapter even after one has failed.
                        Not Nic.Description.Contains("Virtual") And
                        Not Nic.Description.Contains("Pseudo") And
                    Nic.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then

                    Dim ipProperties As IPInterfaceProperties = Nic.GetIPProperties()
                    With ipProperties
                        If .UnicastAddresses.Count > 0 And .GatewayAddresses.Count > 0 Then
                            ' Only the adapter's last unicast address is checked, and the search
                            ' ends at the first adapter where that address is IPv4.
                            If .UnicastAddresses(.UnicastAddresses.Count - 1).Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                                IPComputer = .UnicastAddresses(.UnicastAddresses.Count - 1).Address
                                Exit For
                            End If
                        End If
                    End With
                End If
            Next Nic
            Return IPComputer

        End Function

        ''' <summary>
        ''' Prefers the first qualifying Ethernet adapter and returns it at once; otherwise the
        ''' first qualifying Wi-Fi adapter found is used. Adapters that are down still count, so the
        ''' value does not change when a cable is unplugged.
        ''' </summary>
        Public Shared Function MAC() As String

            Dim nicr As NetworkInterface = Nothing
            For Each Nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If ((Nic.NetworkInterfaceType = NetworkInterfaceType.Ethernet) Or
                    (Nic.NetworkInterfaceType = NetworkInterfaceType.Wireless80211)) And
                    Not Nic.Description.Contains("Virtual") And
                    Not Nic.Description.Contains("Pseudo") Then

                    Dim ipProperties As IPInterfaceProperties = Nic.GetIPProperties()

                    With ipProperties
                        If .UnicastAddresses.Count > 0 And .GatewayAddresses.Count > 0 Then
                            If (Nic.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up) Or Nic.OperationalStatus = Net.NetworkInformation.OperationalStatus.Down Then
                                If Nic.NetworkInterfaceType = NetworkInterfaceType.Ethernet Then
                                    ' PhysicalAddress.ToString gives the hex digits without
                                    ' separators, so this normally has 12 characters.
                                    Return Nic.GetPhysicalAddress.ToString
                                Else
                                    If nicr Is Nothing Then nicr = Nic
                                End If
                            End If
                        End If
                    End With
                End If
            Next Nic
            If nicr IsNot Nothing Then
                Return nicr.GetPhysicalAddress.ToString
            End If
            ' Twelve zeros keep the same shape as a real address when no adapter qualifies.
            Return "000000000000"

        End Function

        ''' <summary>
        ''' Unlike MAC, this ignores operational status and collects every qualifying adapter's
        ''' address once, in the order the adapters are enumerated.
        ''' </summary>
        Public Shared Function MACs() As List(Of String)

            Dim tot As New List(Of String)
            For Each Nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If ((Nic.NetworkInterfaceType = NetworkInterfaceType.Ethernet) Or
                    (Nic.NetworkInterfaceType = NetworkInterfaceType.Wireless80211)) And
                    Not Nic.Description.Contains("Virtual") And
                    Not Nic.Description.Contains("Pseudo") Then

                    Dim ipProperties As IPInterfaceProperties = Nic.GetIPProperties()

                    With ipProperties
                        If .UnicastAddresses.Count > 0 And .GatewayAddresses.Count > 0 Then
                            If Not tot.Contains(Nic.GetPhysicalAddress.ToString) Then
                                tot.Add(Nic.GetPhysicalAddress.ToString)
                            End If
                        End If
                    End With
                End If
            Next Nic
            Return tot

        End Function

        ''' <summary>
        ''' Folds the MAC into 8 hex digits: "001122334455" becomes "0000001122334455", and 00000011
        ''' Xor 22334455 gives "22334444". Both halves are parsed as hex, so MAC must return 12 hex
        ''' digits for the second part to hold exactly 8.
        ''' </summary>
        Public Shared Function GetPcID() As String

            Dim m As String = "0000" & MAC()
            Return (Convert.ToUInt32(m.Substring(0, 8), 16) Xor Convert.ToUInt32(m.Substring(8), 16)).ToString("X8")

        End Function

    End Class

#End Region

#Region "Class  Schermo"

    <DebuggerStepThrough()>
    Public Class Schermo

        ''' <summary>
        ''' Shared by every form: Scala 0 means not yet computed, and the first ScalaForm call fixes
        ''' Scala and Offset for the rest of the run.
        ''' </summary>
        Public Shared Scala As Single = 0
        Public Shared Offset As Integer = 0
        ''' <summary>
        ''' Design size of the layout; when left at 0, the first form passed to ScalaForm supplies
        ''' it, and setting it beforehand makes every form scale from that size.
        ''' </summary>
        Public Shared PrjWidth As Integer = 0
        Public Shared PrjHeight As Integer = 0

        Public Shared Sub ScalaForm(Formm As System.Windows.Forms.Form, WindowState As FormWindowState, Position As Posizione)

            If Scala = 0 Then
                If PrjWidth = 0 Then PrjWidth = Formm.Width
                If PrjHeight = 0 Then PrjHeight = Formm.Height
                ' The smaller of the width and height ratios keeps proportions. With a 1024x768
                ' design and a 1920x1040 working area, Scala is 1040/768 = 1.354 and Offset is
                ' floor((1920 - 1386.7) / 2) = 266.
                Scala = Screen.PrimaryScreen.WorkingArea.Width / PrjWidth
                Dim sc As Single = Screen.PrimaryScreen.WorkingArea.Height / PrjHeight
                If sc < Scala Then Scala = sc
                Offset = Math.Floor((Screen.PrimaryScreen.WorkingArea.Width - Scala * PrjWidth) / 2)
                If Offset < 0 Then Offset = 0
                ' FullScreen repeats the same calculation against the whole screen bounds, which
                ' include the taskbar area.
                If Position = Posizione.FullScreen Then
                    Scala = Screen.PrimaryScreen.Bounds.Width / PrjWidth
                    sc = Screen.PrimaryScreen.Bounds.Height / PrjHeight
                    If sc < Scala Then Scala = sc
                    Offset = Math.Floor((Screen.PrimaryScreen.Bounds.Width - Scala * PrjWidth) / 2)
                    If Offset < 0 Then Offset = 0
                End If
            End If
            ' Skipped only when Scala is exactly 1 and Offset is 0; because Scala is shared,
            ' calling this twice on the same form scales it twice.
            If Scala <> 1 Or Offset > 0 Then
                For Each ctrl As Control In Formm.Controls
                    ' A normal window is resized itself, so its controls are not shifted; a
                    ' maximized window keeps the screen width, so the scaled layout is centered by
                    ' shifting top-level controls by Offset.
                    If WindowState = FormWindowState.Normal Then
                        ScalaFormObj(ctrl, 0)
                    Else
                        ScalaFormObj(ctrl, Offset)
                    End If
                Next
                If WindowState = FormWindowState.Normal Then
                    Formm.Width = Math.Floor(Formm.Width * Scala)
                    Formm.Height = Math.Floor(Formm.Height * Scala)
                    ' Only the width is clamped to the working area; the height may exceed it.
                    If Formm.Width > Screen.PrimaryScreen.WorkingArea.Width Then
                        Formm.Width = Screen.PrimaryScreen.WorkingArea.Width
                    End If
                Else
                    Formm.WindowState = WindowState
                End If
            End If
            Select Case Position
                Case Posizione.Home
                    Formm.Top = 0
                    Formm.Left = 0
                Case Posizione.Center
                    ' Centers within the working area using the form's size after scaling.
                    Formm.Top = (Screen.PrimaryScreen.WorkingArea.Height - Formm.Height) / 2
                    Formm.Left = (Screen.PrimaryScreen.WorkingArea.Width - Formm.Width) / 2
                Case Posizione.Full
                    Formm.Top = 0
                    Formm.Left = 0
                    Formm.Width = Screen.PrimaryScreen.WorkingArea.Width
                    Formm.Height = Screen.PrimaryScreen.WorkingArea.Height
            End Select

        End Sub

        Public Shared Sub ScalaForm(Form As System.Windows.Forms.Form)

            ScalaForm(Form, FormWindowState.Normal, Posizione.Nulla)

        End Sub

        Public Shared Sub ScalaForm(Form As System.Windows.Forms.Form, WindowState As FormWindowState)

            ScalaForm(Form, WindowState, Posizione.Nulla)

        End Sub

        ''' <summary>
        ''' Scales one control and its children; Left is always scaled and shifted, while size and
        ''' font change only when Scala differs from 1.
        ''' </summary>
        Private Shared Sub ScalaFormObj(ByRef Ctrl As Control, Offset As Integer)

            Dim h As Integer

            ' Controls without a Name are left as they are, and their children are not visited
            ' either.
            If Ctrl.Name = "" Then Exit Sub
            Ctrl.Left = Math.Floor(Ctrl.Left * Scala) + Offset
            If Scala <> 1 Then
                Ctrl.Top = Math.Floor(Ctrl.Top * Scala)
                Ctrl.Width = Math.Floor(Ctrl.Width * Scala)
                h = Math.Floor(Ctrl.Height * Scala)
                ' AutoSize is turned off on a MaskedTextBox so the scaled height assigned next is
                ' not replaced by the one its font would choose.
                If TypeOf Ctrl Is System.Windows.Forms.MaskedTextBox Then Ctrl.AutoSize = False
                Ctrl.Height = h
                If TypeOf Ctrl Is System.Windows.Forms.DataGridView Then
                    Dim DT As System.Windows.Forms.DataGridView = Ctrl
                    ' Fonts grow by the square root of Scala, so text grows less than the layout:
                    ' Scala 1.354 gives fonts about 1.16 times larger.
                    Dim newFont As New System.Drawing.Font(DT.DefaultCellStyle.Font.FontFamily, CSng(DT.DefaultCellStyle.Font.Size * Math.Sqrt(Scala)), DT.DefaultCellStyle.Font.Style)
                    DT.DefaultCellStyle.Font = newFont
                    newFont = New System.Drawing.Font(DT.ColumnHeadersDefaultCellStyle.Font.FontFamily, CSng(DT.ColumnHeadersDefaultCellStyle.Font.Size * Math.Sqrt(Scala)), DT.ColumnHeadersDefaultCellStyle.Font.Style)
                    DT.ColumnHeadersDefaultCellStyle.Font = newFont
                    ' Grid columns scale linearly with the layout; the grid's child controls are
                    ' not visited by this branch.
                    For Each col As DataGridViewColumn In DT.Columns
                        col.Width = Math.Floor(Scala * col.Width)
                    Next
                Else
                    Ctrl.Font = New System.Drawing.Font(Ctrl.Font.FontFamily, Ctrl.Font.Size * Math.Sqrt(Scala), Ctrl.Font.Style, Ctrl.Font.Unit)
                    For Each ctrln As Control In Ctrl.Controls
                        ' Children are placed relative to their parent, so they receive no Offset.
                        ScalaFormObj(ctrln, 0)
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Moves the control to the center of the form's client area and returns that location; a
        ''' control larger than the client area gets negative coordinates.
        ''' </summary>
        Public Shared Function CentraOggetto(Oggetto As Control, Frm As Form) As Point   ' Centro il controllo nel form

            Dim Pnt As New Point
            Pnt.X = Math.Floor((Frm.ClientRectangle.Width - Oggetto.Width) / 2)
            Pnt.Y = Math.Floor((Frm.ClientRectangle.Height - Oggetto.Height) / 2)

            Oggetto.Location = Pnt
            Return Pnt

        End Function


    End Class

#End Region

#Region "Class  Stringa"

    <DebuggerStepThrough()>
    Public Class Stringa

        ''' <summary>
        ''' Cuts text longer than len, then pads both sides, the odd space going to the right: "abc"
        ''' with len 6 becomes " abc  ".
        ''' </summary>
        Public Shared Function PadCenter(txt As String, len As Integer) As String

            If txt.Length > len Then txt = txt.Substring(0, len)
            Return txt.PadLeft((len + txt.Length) \ 2).PadRight(len)

        End Function

        ''' <summary>
        ''' Zero or a negative count returns an empty string.
        ''' </summary>
        Public Shared Function Replicate(txt As String, count As Integer) As String
            Dim Risult As String = ""
            While count > 0
                Risult &= txt
                count -= 1
            End While
            Return Risult
        End Function

        ''' <summary>
        ''' Only a Date other than Date.MinValue is formatted; any other object, or a value whose
        ''' text is empty, gives an empty string. Data must not be Nothing, since ToString is called
        ''' on it first.
        ''' </summary>
        Public Shared Function DateFormat(Data As Object, Optional Format As String = "dd\/MM\/yyyy") As String
            If Data.ToString = "" Then Return ""
            If TypeOf Data Is Date AndAlso CDate(Data) <> Date.MinValue Then
                Return CDate(Data).ToString(Format)
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Always returns exactly numeroCaratteri characters, padding with spaces or cutting: "ab"
        ''' with 4 gives "ab  " and "abcdef" with 4 gives "abcd".
        ''' </summary>
        Public Shared Function StrFix(testo As String, numeroCaratteri As Integer) As String

            Dim tmp As String = testo.PadRight(numeroCaratteri)
            Return tmp.Substring(0, numeroCaratteri)

        End Function

        ''' <summary>
        ''' Like StrFix, then trims both ends, so the result can be shorter than the limit: "  ab"
        ''' with 3 becomes "  a" and then "a".
        ''' </summary>
        Public Shared Function StrMax(testo As String, numeroMaxCaratteri As Integer) As String

            Dim tmp As String = testo.PadRight(numeroMaxCaratteri)
            Return tmp.Substring(0, numeroMaxCaratteri).Trim

        End Function

        Public Shared Function Space(numeroSpazi As Integer) As String

            Return New String(" ", numeroSpazi)

        End Function

    End Class

#End Region

End Class

''' <summary>
''' Extension methods on String, available wherever this module is in scope.
''' </summary>
Module StringExtension

    <Extension>
    Public Function DoppiSpazi(txt As String) As String
        ' Each Replace halves a run of spaces, so the loop repeats until none is left: "a    b"
        ' becomes "a  b" and then "a b".
        While txt.Contains("  ")
            txt = txt.Replace("  ", " ")
        End While
        Return txt
    End Function

    <Extension>
    <DebuggerStepThrough()>
    Public Function Apici(txt As String) As String
        ' Doubles every single quote, as in SQL string literals: O'Neil becomes O''Neil.
        Return txt.Replace("'", "''")
    End Function

    <Extension>
    <DebuggerStepThrough()>
    Public Function Fix(txt As String, numeroCaratteri As Integer) As String

        ' Same behavior as Stringa.StrFix, as an extension method: pads or cuts to exactly
        ' numeroCaratteri characters.
        Dim tmp As String = txt.PadRight(numeroCaratteri)
        Return tmp.Substring(0, numeroCaratteri)

    End Function

    <Extension>
    Public Function MaxLength(txt As String, numeroCaratteri As Integer) As String

        If txt.Length > numeroCaratteri Then
            Return txt.Substring(0, numeroCaratteri)
        Else
            Return txt
        End If

    End Function

End Module
