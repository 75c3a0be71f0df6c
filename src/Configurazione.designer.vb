<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Configurazione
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbAttivazione1 = New System.Windows.Forms.TextBox()
        Me.tbAttivazione2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkA3 = New System.Windows.Forms.CheckBox()
        Me.mrgSx = New System.Windows.Forms.NumericUpDown()
        Me.mrgUp = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbStampanti = New System.Windows.Forms.ComboBox()
        Me.btnSalva = New System.Windows.Forms.Button()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.PrnUfficio = New System.Windows.Forms.CheckBox()
        Me.PrnRichiedente = New System.Windows.Forms.CheckBox()
        Me.PrnEsiti = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.mrgSx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mrgUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Primo codice:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbAttivazione1
        '
        Me.tbAttivazione1.Location = New System.Drawing.Point(159, 29)
        Me.tbAttivazione1.MaxLength = 8
        Me.tbAttivazione1.Name = "tbAttivazione1"
        Me.tbAttivazione1.Size = New System.Drawing.Size(100, 26)
        Me.tbAttivazione1.TabIndex = 1
        '
        'tbAttivazione2
        '
        Me.tbAttivazione2.Location = New System.Drawing.Point(451, 29)
        Me.tbAttivazione2.MaxLength = 8
        Me.tbAttivazione2.Name = "tbAttivazione2"
        Me.tbAttivazione2.Size = New System.Drawing.Size(100, 26)
        Me.tbAttivazione2.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(297, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 26)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Secondo codice:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbAttivazione1)
        Me.GroupBox1.Controls.Add(Me.tbAttivazione2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(578, 82)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Attivazione programma"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PrnEsiti)
        Me.GroupBox2.Controls.Add(Me.PrnRichiedente)
        Me.GroupBox2.Controls.Add(Me.PrnUfficio)
        Me.GroupBox2.Controls.Add(Me.chkA3)
        Me.GroupBox2.Controls.Add(Me.mrgSx)
        Me.GroupBox2.Controls.Add(Me.mrgUp)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.cbStampanti)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 113)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(578, 218)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Stampa"
        '
        'chkA3
        '
        Me.chkA3.AutoSize = True
        Me.chkA3.Location = New System.Drawing.Point(503, 82)
        Me.chkA3.Name = "chkA3"
        Me.chkA3.Size = New System.Drawing.Size(48, 23)
        Me.chkA3.TabIndex = 12
        Me.chkA3.Text = "A3"
        Me.chkA3.UseVisualStyleBackColor = True
        '
        'mrgSx
        '
        Me.mrgSx.Location = New System.Drawing.Point(429, 79)
        Me.mrgSx.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.mrgSx.Name = "mrgSx"
        Me.mrgSx.Size = New System.Drawing.Size(56, 26)
        Me.mrgSx.TabIndex = 11
        '
        'mrgUp
        '
        Me.mrgUp.Location = New System.Drawing.Point(193, 79)
        Me.mrgUp.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.mrgUp.Name = "mrgUp"
        Me.mrgUp.Size = New System.Drawing.Size(56, 26)
        Me.mrgUp.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(187, 26)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Margine superiore mm:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(227, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(196, 26)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Margine sinistro mm:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(43, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 25)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Stampante:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbStampanti
        '
        Me.cbStampanti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbStampanti.FormattingEnabled = True
        Me.cbStampanti.Location = New System.Drawing.Point(193, 34)
        Me.cbStampanti.Name = "cbStampanti"
        Me.cbStampanti.Size = New System.Drawing.Size(358, 27)
        Me.cbStampanti.TabIndex = 4
        '
        'btnSalva
        '
        Me.btnSalva.Location = New System.Drawing.Point(12, 355)
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.Size = New System.Drawing.Size(195, 50)
        Me.btnSalva.TabIndex = 6
        Me.btnSalva.Text = "Salva"
        Me.btnSalva.UseVisualStyleBackColor = True
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Location = New System.Drawing.Point(395, 355)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(195, 50)
        Me.btnAnnulla.TabIndex = 7
        Me.btnAnnulla.Text = "Annulla"
        Me.btnAnnulla.UseVisualStyleBackColor = True
        '
        'PrnUfficio
        '
        Me.PrnUfficio.AutoSize = True
        Me.PrnUfficio.Location = New System.Drawing.Point(193, 121)
        Me.PrnUfficio.Name = "PrnUfficio"
        Me.PrnUfficio.Size = New System.Drawing.Size(270, 23)
        Me.PrnUfficio.TabIndex = 13
        Me.PrnUfficio.Text = "Pagina ""COPIA PER L'UFFICIO"""
        Me.PrnUfficio.UseVisualStyleBackColor = True
        '
        'PrnRichiedente
        '
        Me.PrnRichiedente.AutoSize = True
        Me.PrnRichiedente.Location = New System.Drawing.Point(193, 150)
        Me.PrnRichiedente.Name = "PrnRichiedente"
        Me.PrnRichiedente.Size = New System.Drawing.Size(321, 23)
        Me.PrnRichiedente.TabIndex = 14
        Me.PrnRichiedente.Text = "Pagina ""COPIA PER IL RICHIEDENTE"""
        Me.PrnRichiedente.UseVisualStyleBackColor = True
        '
        'PrnEsiti
        '
        Me.PrnEsiti.AutoSize = True
        Me.PrnEsiti.Location = New System.Drawing.Point(193, 179)
        Me.PrnEsiti.Name = "PrnEsiti"
        Me.PrnEsiti.Size = New System.Drawing.Size(238, 23)
        Me.PrnEsiti.TabIndex = 15
        Me.PrnEsiti.Text = "Pagina esiti con foto e firma"
        Me.PrnEsiti.UseVisualStyleBackColor = True
        '
        'Configurazione
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(606, 424)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnSalva)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(20, 160)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Configurazione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configurazione"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.mrgSx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mrgUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbAttivazione1 As System.Windows.Forms.TextBox
    Friend WithEvents tbAttivazione2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbStampanti As System.Windows.Forms.ComboBox
    Friend WithEvents mrgSx As System.Windows.Forms.NumericUpDown
    Friend WithEvents mrgUp As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSalva As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
    Friend WithEvents chkA3 As System.Windows.Forms.CheckBox
    Friend WithEvents PrnEsiti As System.Windows.Forms.CheckBox
    Friend WithEvents PrnRichiedente As System.Windows.Forms.CheckBox
    Friend WithEvents PrnUfficio As System.Windows.Forms.CheckBox
End Class
