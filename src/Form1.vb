' Prints a four-page PDF named Documento.pdf from the user's desktop on the configured printer,
' after checking that it is valid. The print button checks the printer, the paper, the file, the
' page selection and an activation code taken from text on the PDF's first page. It then renders
' all pages at 300 dpi into imgs and calls Print. Print raises BeginPrint, which sets the first
' value of Npage from the settings, then the page events once per sheet. The PrintPage handlers
' draw the images for the current Npage, advance it, and stop at -1 or at the last sheet; in demo
' mode pages get a FACS-SIMILE overlay.
Imports System.IO
Imports ImageMagick
Imports System.Drawing.Printing

Public Class Form1
	''' <summary>
	''' Horizontal print offset in printer units, set from the settings just before printing and
	''' added to every drawing position.
	''' </summary>
	Private OffX As Integer = 0
	Private OffY As Integer = 0
	''' <summary>
	''' The sheet the next PrintPage call draws. BeginPrint sets its first value, the PrintPage
	''' handlers advance it, and -1 means nothing is left.
	''' </summary>
	Private Npage As Integer
	Private bb As Brush = Brushes.Black
	Private pd As PrintDocument
	''' <summary>
	''' PDF pages rendered at 300 dpi; the handlers read them by index 0 to 3, so exactly four are
	''' required.
	''' </summary>
	Private imgs As MagickImageCollection
	''' <summary>
	''' Set by the activation check; when true, drawn pages get the FACS-SIMILE overlay.
	''' </summary>
	Private demo As Boolean

	Public Sub New()
		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
	End Sub

	Private Sub lblEmail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblEmail.LinkClicked
		'Invio e-mail per segnalare bug
		Process.Start("mailto:assistenza@supporto.example?subject=Richiesta assistenza tecnica TT2112 " & Velvanor.App.Major & "." & Velvanor.App.Minor)
	End Sub

	''' <summary>
	''' Puts the version and e-mail labels in the bottom corners of the client area. The current
	''' directory becomes the application folder, so relative names used later, such as
	''' pdftotext.exe, start from there.
	''' </summary>
	Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		lblVersione.Top=Me.ClientSize.Height - lblVersione.Height
		lblEmail.Top=lblVersione.Top
		lblEmail.Left = Me.ClientSize.Width - lblEmail.Width
		lblVersione.Text="versione " & Velvanor.App.Major & "." & Velvanor.App.Minor

		Environment.CurrentDirectory = Velvanor.App.Path
		MagickNET.SetGhostscriptDirectory(Velvanor.App.Path)
		Velvanor.Schermo.CentraOggetto(lblWait, Me)
	End Sub

	''' <summary>
	''' The main form stays hidden while the modal configuration dialog is open and is shown again
	''' when it closes.
	''' </summary>
	Private Sub btnConfigurazione_Click(sender As Object, e As EventArgs) Handles btnConfigurazione.Click
		Me.Hide
		Dim ff As New Configurazione
		ff.ShowDialog(Me)
		ff.Dispose
		Me.Show
	End Sub

	''' <summary>
	''' Shared failure exit of the print button: after the message it may open the configuration
	''' dialog, then re-enables both buttons that btnStampa_Click disabled on entry.
	''' </summary>
	Private Sub Errore(messaggio As String, Optional configurazione As Boolean = False)
		MessageBox.Show(messaggio,"Errore", MessageBoxButtons.OK,MessageBoxIcon.Exclamation)
		If configurazione Then
			btnConfigurazione_Click(Nothing, Nothing)
		End If
		btnStampa.Enabled = True
		btnConfigurazione.Enabled = True
		btnStampa.Focus
	End Sub

	''' <summary>
	''' Runs the checks in order and stops at the first failure through Errore. Only when all pass
	''' are the pages rendered and printed.
	''' </summary>
	Private Sub btnStampa_Click(sender As Object, e As EventArgs) Handles btnStampa.Click
		Dim A3 As Boolean=False
		btnStampa.Enabled = False
		btnConfigurazione.Enabled = False

		'conrrollo stampante selezionata
		If My.Settings.Stampante = "" Then
			Errore("Stampante non configurata", True)
			Exit Sub
		End If

		pd = New PrintDocument
		pd.DocumentName = "TT2112"

		'Ciclo sulle stampanti installate per verificare se quella configurata è disponibile
		Dim stamp As Boolean = False
		' With the A3 option on, the matched printer must list an A3 paper size; A3 becomes True
		' only then, and that choice selects the A3 layout below.
		For Each p As String In PrinterSettings.InstalledPrinters
			If p = My.Settings.Stampante Then
				stamp = True
				pd.PrinterSettings.PrinterName = p
				If My.Settings.A3 Then
					For Each ps As PaperSize In pd.PrinterSettings.PaperSizes
						If ps.Kind = PaperKind.A3  Then
							A3=True
							Exit For
						End If
					Next
					If A3 = False Then
						Errore("La stampante """ & My.Settings.Stampante & """ non supporta il formato A3", True)
						Exit Sub
					End If
				End If
				Application.DoEvents
				pd.PrinterSettings.Duplex=Printing.Duplex.Simplex
			End If
		Next
		If stamp = False Then
			Errore("Stampante """ & My.Settings.Stampante & """ non trovata", True)
			Exit Sub
		End If

		'Controllo presenza file da stampare
		Dim file As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "Documento.pdf")

		If My.Computer.FileSystem.FileExists(file) = False Then
			Errore("File ""Documento.pdf"" non trovato sul desktop")
			Exit Sub
		End If

		'Controllo pagine da stampare
		If My.Settings.PrnUfficio = False And My.Settings.PrnRichiedente = False And My.Settings.PrnEsiti = False Then
			Errore("Nessuna pagina selezionata da stampare, modificare la configurazione", True)
			Exit Sub
		End If

		'Controllo codici di attivazione
		Dim txt, out, codAt, codAd, codF, codP As String

		txt = Velvanor.App.ApplicationData(True) & "TT2112.txt"
		' pdftotext options: convert only page 1 (-f 1 -l 1) and keep the physical layout, so the
		' fixed lines tested below fall at fixed indexes.
		codP = "-f 1 -l 1 -layout """ & file & """ """ & txt & """"

		Using pdft As New System.Diagnostics.Process
			pdft.StartInfo.FileName = "pdftotext.exe"
			pdft.StartInfo.Arguments = codP
			pdft.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
			Try
				pdft.Start()
				pdft.WaitForExit()
			Catch ex As System.ComponentModel.Win32Exception
				' A missing pdftotext.exe writes no text file, as a damaged PDF does: both end at cod. 1.
			End Try
		End Using

		Dim righe() As String = {}
		If My.Computer.FileSystem.FileExists(txt) Then
			righe = System.IO.File.ReadAllLines(txt)
			My.Computer.FileSystem.DeleteFile(txt)
		End If

		' Fewer than 50 lines rejects the file and also guards the righe(4) and righe(5) lookups
		' below.
		If righe.Length < 50 Then
			Errore("File ""Documento.pdf"" non conforme al formato richiesto (cod. 1)")
			Exit Sub
		End If

		If righe(5).ToLower.StartsWith("al dipartimento per") = False Then
			Errore("File ""Documento.pdf"" non conforme al formato richiesto (cod. 2)")
			Exit Sub
		End If

		Dim codProv As Text.RegularExpressions.Match
		codProv = System.Text.RegularExpressions.Regex.Match(righe(4), "^\d\d(\w\w)\d\d\d\d\d\d\s\d\d\/\d\d\/\d\d\d\d\s+(\d\d\d\d)$")
		If codProv.Success = False Then
			Errore("File ""Documento.pdf"" non conforme al formato richiesto (cod. 3)")
			Exit Sub
		End If

		' Joins both groups, so "AB" and "1234" give "AB1234". This is then combined with the
		' product name and passed to the helper.
		codF = codProv.Groups.Item(1).value & codProv.Groups.Item(2).value
		codP = My.Application.Info.ProductName
		out = Velvanor.MD5(codF & codP)
		codAt = out.Substring(0, 6)
		' The first six characters of the helper's result are read as hexadecimal and turned into
		' a decimal string, e.g. "00ff10" gives "65296"; six hex digits always fit in Int32.
		' Either stored activation code may match.
		codAd = Convert.ToInt32(codAt, 16).ToString

		demo = False
		If codAd <> My.Settings.Attivazione1 And codAd <> My.Settings.Attivazione2 Then
			demo = True
			' Declining demo mode opens the configuration and re-enables the buttons, as Errore
			' does.
			If MessageBox.Show("Codici di attivazione programma non validi" & Velvanor.vbCr & Velvanor.vbCr & "Proseguire in modalità dimostrativa ?", "ATTENZIONE", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.No Then
				btnConfigurazione_Click(Nothing, Nothing)
				btnStampa.Enabled = True
				btnConfigurazione.Enabled = True
				btnStampa.Focus
				Exit Sub
			End If
		End If

		'Impostazione conversione PDF a bitmap
		lblWait.Text="Attendi..."
		lblWait.Visible = True
		lblWait.Refresh
		' Lets the wait label paint before the slow PDF rendering blocks the UI thread.
		Application.DoEvents

		Dim settings As New MagickReadSettings
		' At 300 dpi one image pixel equals one GraphicsUnit.Document unit (1/300 inch), so the
		' handlers draw images at pixel size without scaling.
		settings.Density=New Density(300, 300)
		imgs=New MagickImageCollection()
		imgs.Read(file, settings)
		If imgs.Count <> 4 Then
			lblWait.Visible = False
			Errore("File ""Documento.pdf"" non conforme al formato richiesto (cod. 4)")
			Exit Sub
		End If

		' The A3 layout also needs QueryPageSettingsA3, which switches the paper between the
		' combined A3 sheet and the A4 sheet.
		If A3 Then
			AddHandler pd.PrintPage, AddressOf pd_PrintPageA3
			AddHandler pd.QueryPageSettings, AddressOf pd_QueryPageSettingsA3
			AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
		Else
			AddHandler pd.PrintPage, AddressOf pd_PrintPageA4
			AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
		End If
		' Settings are scaled by 11.811 and narrowed to Integer, e.g. Sx = 10 gives OffX = 118.
		OffX = My.Settings.Sx * 11.811
		OffY = My.Settings.Top * 11.811

		' Print runs synchronously and raises BeginPrint and then the page events. So imgs, demo,
		' the handlers and the offsets must all be set before this call.
		pd.Print
		Velvanor.Sleep(500, 10)
		Me.Dispose
	End Sub


	''' <summary>
	''' A4: sheet 1 draws image 1, sheet 2 draws images 2 and 3, sheet 3 draws image 0. Sheet 1 is
	''' skipped when PrnRichiedente is off, and sheet 2 too when PrnEsiti is also off. A3: sheet 1
	''' is the combined sheet, sheet 2 is image 0.
	''' </summary>
	Private Sub pd_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
		Npage = 1
		If My.Settings.A3 Then
			If My.Settings.PrnRichiedente = False And My.Settings.PrnEsiti = False Then
				Npage = 2
			End If
		Else
			If My.Settings.PrnRichiedente = False Then Npage = 2
			If Npage = 2 And My.Settings.PrnEsiti = False Then Npage = 3
		End If
	End Sub

	''' <summary>
	''' Runs before each page: sheet 1 gets landscape A3 and sheet 2 portrait A4, using the first
	''' matching size the printer lists.
	''' </summary>
	Private Sub pd_QueryPageSettingsA3(sender As Object, e As QueryPageSettingsEventArgs)
		If Npage = 1 Then
			For Each ps As PaperSize In pd.PrinterSettings.PaperSizes
				If ps.Kind = PaperKind.A3 Then
					e.PageSettings.PaperSize = ps
					e.PageSettings.Landscape = True
					Exit For
				End If
			Next
		End If

		If Npage = 2 Then
			For Each ps As PaperSize In pd.PrinterSettings.PaperSizes
				If ps.Kind = PaperKind.A4 Then
					e.PageSettings.PaperSize = ps
					e.PageSettings.Landscape = False
					Exit For
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Converts one rendered page to a GDI+ bitmap through PNG bytes in memory; the caller owns the
	''' returned bitmap and must dispose it.
	''' </summary>
	Private Function Magick2Bmp(num As Integer) As Bitmap
		Dim bmp As Bitmap
		Dim s As New IO.MemoryStream
		imgs(num).Write(s, MagickFormat.Png)
		' A bitmap read from a stream needs that stream while it lives: the copy does not.
		Using img As New Bitmap(s)
			bmp = New Bitmap(img)
		End Using
		s.Dispose
		Return bmp
	End Function

	''' <summary>
	''' Sheet 1 puts three pages on one A3 sheet: image 2 at the offsets, image 3 rotated from x =
	''' OffX+1240, and image 1 shifted right by 2479. Image 0 on A4 follows only when PrnUfficio is
	''' on.
	''' </summary>
	Private Sub pd_PrintPageA3(sender As Object, e As PrintPageEventArgs)
		e.Graphics.PageUnit=GraphicsUnit.Document
		Dim bmp As Bitmap

		If Npage = 1 Then
			bmp = Magick2Bmp(2) 'Pag.2
			e.Graphics.DrawImage(bmp, OffX, OffY, bmp.Width, bmp.Height)

			' This must follow the page drawing, or the image would cover it. The image is drawn
			' 1:1, so source pixel (1395,212) lands at (OffX+1395, OffY+212), inside this white
			' area. The copy comes from bmp, not from the page, so the fill does not affect it.
			e.Graphics.FillRectangle(Brushes.White, OffX+1360, OffY+180, 1000, 820)					'Cancellazione firma
			Dim bmp2 As New Bitmap(950, 760)
			Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp2)
			gr.DrawImage(bmp, New Rectangle(0, 0, 950, 760), New Rectangle(1395, 212, 950, 760), GraphicsUnit.Pixel)	'Copia firma
			e.Graphics.DrawImage(bmp2, OffX+150, OffY+2450, bmp2.Width, bmp2.Height)	'Incolla firma
			gr.Dispose
			bmp2.Dispose
			If demo Then FacsSimile(bmp, e.Graphics)
			bmp.Dispose

			bmp = Magick2Bmp(3) 'Pag.3
			' In the default prepend order a point (x,y) is rotated and then translated, ending at
			' (y, 3508-x). So the image drawn at (-OffY, OffX+1240) starts at page x OffX+1240,
			' and its bottom edge sits at page y 3508+OffY.
			e.Graphics.TranslateTransform(0, 3508)
			e.Graphics.RotateTransform(-90)
			e.Graphics.DrawImage(bmp, 0-OffY, OffX+1240, bmp.Width, bmp.Height)
			e.Graphics.ResetTransform
			bmp.Dispose

			bmp = Magick2Bmp(1) 'Pag.1
			e.Graphics.DrawImage(bmp, OffX+2479, OffY, bmp.Width, bmp.Height)
			' Shift moves the overlay by the same 2479 as this image, so it covers image 1.
			If demo Then FacsSimile(bmp, e.Graphics, True)
			bmp.Dispose

			Npage = 2
			If My.Settings.PrnUfficio = False Then Npage=-1
			e.HasMorePages = Npage > 0
		Else
			bmp = Magick2Bmp(0) 'Pag.0
			e.Graphics.DrawImage(bmp, OffX, OffY, bmp.Width, bmp.Height)
			If demo Then FacsSimile(bmp, e.Graphics)
			bmp.Dispose

			e.HasMorePages = False
		End If
	End Sub

	''' <summary>
	''' Crosses the image area with two 20-unit diagonals and writes the label centred just above
	''' the bottom-left to top-right diagonal. The angle is -atan(H/W), so a square image gives -45
	''' degrees. The transform is cleared first.
	''' </summary>
	Private Sub FacsSimile(bmp As Bitmap, gr As System.Drawing.Graphics, Optional Shift As Boolean = False)
		Dim x As Integer=OffX
		If Shift Then x += 2479

		gr.ResetTransform
		gr.DrawLine(New Pen(Brushes.Black, 20), x, OffY, x+bmp.width, OffY+bmp.Height)
		gr.DrawLine(New Pen(Brushes.Black, 20), x, OffY+bmp.Height, x+bmp.width, OffY)
		gr.TranslateTransform(x + CInt(bmp.Width / 2), OffY + CInt(bmp.Height / 2))
		gr.RotateTransform(-Math.Atan(bmp.Height / bmp.Width) * 180 / Math.PI)
		gr.DrawString("FACS-SIMILE", New Font("Arial", 32), Brushes.Black, 0, 0, New StringFormat() With {.LineAlignment = StringAlignment.Far, .Alignment=StringAlignment.Center})
		gr.ResetTransform
	End Sub

	''' <summary>
	''' Sheet 1 draws image 1. Sheet 2 draws image 2 with the moved signature area and image 3
	''' rotated. Sheet 3 draws image 0. Each step skips sheets whose setting is off and sets -1 when
	''' none remain.
	''' </summary>
	Private Sub pd_PrintPageA4(sender As Object, e As PrintPageEventArgs)
		e.Graphics.PageUnit=GraphicsUnit.Document
		Dim bmp As Bitmap

		If Npage = 1 Then
			bmp = Magick2Bmp(1) 'Pag.1
			e.Graphics.DrawImage(bmp, OffX, OffY, bmp.Width, bmp.Height)
			If demo Then FacsSimile(bmp, e.Graphics)
			bmp.Dispose

			Npage = 2
			' With PrnEsiti off, sheet 2 is skipped, and sheet 3 still depends on PrnUfficio.
			If My.Settings.PrnEsiti = False Then
				Npage = 3
				If My.Settings.PrnUfficio = False Then Npage=-1
			End If
			e.HasMorePages = Npage > 0
		Else
			If Npage = 2 Then
				bmp = Magick2Bmp(2)	'Pag.2
				e.Graphics.DrawImage(bmp, OffX, OffY, bmp.Width, bmp.Height)

				e.Graphics.FillRectangle(Brushes.White, OffX+1360, OffY+180, 1000, 820)					'Cancellazione firma
				Dim bmp2 As New Bitmap(950, 760)
				Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp2)
				gr.DrawImage(bmp, New Rectangle(0, 0, 950, 760), New Rectangle(1395, 212, 950, 760), GraphicsUnit.Pixel)	'Copia firma
				e.Graphics.DrawImage(bmp2, OffX+150, OffY+2450, bmp2.Width, bmp2.Height)	'Incolla firma
				gr.Dispose
				bmp2.Dispose
				If demo Then FacsSimile(bmp, e.Graphics)
				bmp.Dispose

				bmp = Magick2Bmp(3)	'Pag.3
				e.Graphics.TranslateTransform(0, 3508)
				e.Graphics.RotateTransform(-90)
				e.Graphics.DrawImage(bmp, 0-OffY, OffX+1240, bmp.Width, bmp.Height)
				e.Graphics.ResetTransform
				bmp.Dispose

				Npage = 3
				If My.Settings.PrnUfficio = False Then Npage=-1
				e.HasMorePages = Npage > 0
			Else
				bmp = Magick2Bmp(0) 'Pag.0
				e.Graphics.DrawImage(bmp, OffX, OffY, bmp.Width, bmp.Height)
				If demo Then FacsSimile(bmp, e.Graphics)
				bmp.Dispose

				e.HasMorePages = False
			End If
		End If
	End Sub
End Class
