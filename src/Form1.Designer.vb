<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
	Inherits System.Windows.Forms.Form

	'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Richiesto da Progettazione Windows Form
	Private components As System.ComponentModel.IContainer

	'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
	'Può essere modificata in Progettazione Windows Form.  
	'Non modificarla nell'editor del codice.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.btnStampa = New System.Windows.Forms.Button()
		Me.btnConfigurazione = New System.Windows.Forms.Button()
		Me.lblVersione = New System.Windows.Forms.Label()
		Me.lblEmail = New System.Windows.Forms.LinkLabel()
		Me.lblWait = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'btnStampa
		'
		Me.btnStampa.Location = New System.Drawing.Point(32, 32)
		Me.btnStampa.Name = "btnStampa"
		Me.btnStampa.Size = New System.Drawing.Size(195, 50)
		Me.btnStampa.TabIndex = 0
		Me.btnStampa.Text = "Stampa"
		Me.btnStampa.UseVisualStyleBackColor = True
		'
		'btnConfigurazione
		'
		Me.btnConfigurazione.Location = New System.Drawing.Point(32, 114)
		Me.btnConfigurazione.Name = "btnConfigurazione"
		Me.btnConfigurazione.Size = New System.Drawing.Size(195, 50)
		Me.btnConfigurazione.TabIndex = 1
		Me.btnConfigurazione.Text = "Configurazione"
		Me.btnConfigurazione.UseVisualStyleBackColor = True
		'
		'lblVersione
		'
		Me.lblVersione.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersione.Location = New System.Drawing.Point(0, 172)
		Me.lblVersione.Name = "lblVersione"
		Me.lblVersione.Size = New System.Drawing.Size(105, 24)
		Me.lblVersione.TabIndex = 2
		Me.lblVersione.Text = "versione X.X"
		Me.lblVersione.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		'
		'lblEmail
		'
		Me.lblEmail.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEmail.Location = New System.Drawing.Point(118, 179)
		Me.lblEmail.Name = "lblEmail"
		Me.lblEmail.Size = New System.Drawing.Size(121, 17)
		Me.lblEmail.TabIndex = 3
		Me.lblEmail.TabStop = True
		Me.lblEmail.Text = "assistenza@supporto.example"
		Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.BottomRight
		'
		'lblWait
		'
		Me.lblWait.Font = New System.Drawing.Font("Arial", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWait.Location = New System.Drawing.Point(114, 19)
		Me.lblWait.Name = "lblWait"
		Me.lblWait.Size = New System.Drawing.Size(252, 145)
		Me.lblWait.TabIndex = 5
		Me.lblWait.Text = "Attendere..."
		Me.lblWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lblWait.Visible = False
		'
		'Form1
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(271, 212)
		Me.Controls.Add(Me.lblWait)
		Me.Controls.Add(Me.lblEmail)
		Me.Controls.Add(Me.lblVersione)
		Me.Controls.Add(Me.btnConfigurazione)
		Me.Controls.Add(Me.btnStampa)
		Me.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Form1"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Stampa TT2112"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents btnStampa As System.Windows.Forms.Button
	Friend WithEvents btnConfigurazione As System.Windows.Forms.Button
	Friend WithEvents lblVersione As System.Windows.Forms.Label
	Friend WithEvents lblEmail As System.Windows.Forms.LinkLabel
	Friend WithEvents lblWait As Label
End Class
