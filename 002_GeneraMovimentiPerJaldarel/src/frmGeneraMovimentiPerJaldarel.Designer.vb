<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeneraMovimentiPerJaldarel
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbRagioneSociale = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCodiceFiscale = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPartitaIva = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDato0 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDato1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDato2 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDato3 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDato4 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtDato5 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtRicavi = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtProtocolloPart = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtDestinazione = New System.Windows.Forms.TextBox
        Me.chkSemplificata = New System.Windows.Forms.CheckBox
        Me.chkForzaturaConto = New System.Windows.Forms.CheckBox
        Me.cmdGenera = New System.Windows.Forms.Button
        Me.cmdInformazioni = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ragione sociale:"
        '
        'cmbRagioneSociale
        '
        Me.cmbRagioneSociale.Location = New System.Drawing.Point(210, 12)
        Me.cmbRagioneSociale.Name = "cmbRagioneSociale"
        Me.cmbRagioneSociale.Size = New System.Drawing.Size(250, 20)
        Me.cmbRagioneSociale.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Codice fiscale:"
        '
        'txtCodiceFiscale
        '
        Me.txtCodiceFiscale.Location = New System.Drawing.Point(210, 39)
        Me.txtCodiceFiscale.Name = "txtCodiceFiscale"
        Me.txtCodiceFiscale.Size = New System.Drawing.Size(250, 20)
        Me.txtCodiceFiscale.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Partita IVA:"
        '
        'txtPartitaIva
        '
        Me.txtPartitaIva.Location = New System.Drawing.Point(210, 66)
        Me.txtPartitaIva.Name = "txtPartitaIva"
        Me.txtPartitaIva.Size = New System.Drawing.Size(250, 20)
        Me.txtPartitaIva.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Causale fatture e parcelle:"
        '
        'txtDato0
        '
        Me.txtDato0.Location = New System.Drawing.Point(210, 93)
        Me.txtDato0.Name = "txtDato0"
        Me.txtDato0.Size = New System.Drawing.Size(250, 20)
        Me.txtDato0.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Causale note di credito:"
        '
        'txtDato1
        '
        Me.txtDato1.Location = New System.Drawing.Point(210, 120)
        Me.txtDato1.Name = "txtDato1"
        Me.txtDato1.Size = New System.Drawing.Size(250, 20)
        Me.txtDato1.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Conto clienti:"
        '
        'txtDato2
        '
        Me.txtDato2.Location = New System.Drawing.Point(210, 147)
        Me.txtDato2.Name = "txtDato2"
        Me.txtDato2.Size = New System.Drawing.Size(250, 20)
        Me.txtDato2.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 177)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Conto IVA:"
        '
        'txtDato3
        '
        Me.txtDato3.Location = New System.Drawing.Point(210, 174)
        Me.txtDato3.Name = "txtDato3"
        Me.txtDato3.Size = New System.Drawing.Size(250, 20)
        Me.txtDato3.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 204)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Conto predefinito (forzato o vuoto):"
        '
        'txtDato4
        '
        Me.txtDato4.Location = New System.Drawing.Point(210, 201)
        Me.txtDato4.Name = "txtDato4"
        Me.txtDato4.Size = New System.Drawing.Size(250, 20)
        Me.txtDato4.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 231)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Numero registro IVA:"
        '
        'txtDato5
        '
        Me.txtDato5.Location = New System.Drawing.Point(210, 228)
        Me.txtDato5.Name = "txtDato5"
        Me.txtDato5.Size = New System.Drawing.Size(250, 20)
        Me.txtDato5.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 258)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Conto ricavi:"
        '
        'txtRicavi
        '
        Me.txtRicavi.Location = New System.Drawing.Point(210, 255)
        Me.txtRicavi.Name = "txtRicavi"
        Me.txtRicavi.Size = New System.Drawing.Size(250, 20)
        Me.txtRicavi.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 285)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Primo numero di protocollo:"
        '
        'txtProtocolloPart
        '
        Me.txtProtocolloPart.Location = New System.Drawing.Point(210, 282)
        Me.txtProtocolloPart.Name = "txtProtocolloPart"
        Me.txtProtocolloPart.Size = New System.Drawing.Size(250, 20)
        Me.txtProtocolloPart.TabIndex = 21
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 312)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Cartella di destinazione:"
        '
        'txtDestinazione
        '
        Me.txtDestinazione.Location = New System.Drawing.Point(210, 309)
        Me.txtDestinazione.Name = "txtDestinazione"
        Me.txtDestinazione.Size = New System.Drawing.Size(250, 20)
        Me.txtDestinazione.TabIndex = 23
        '
        'chkSemplificata
        '
        Me.chkSemplificata.Location = New System.Drawing.Point(12, 336)
        Me.chkSemplificata.Name = "chkSemplificata"
        Me.chkSemplificata.Size = New System.Drawing.Size(200, 17)
        Me.chkSemplificata.TabIndex = 24
        Me.chkSemplificata.Text = "Contabilità semplificata"
        Me.chkSemplificata.UseVisualStyleBackColor = True
        '
        'chkForzaturaConto
        '
        Me.chkForzaturaConto.Location = New System.Drawing.Point(210, 336)
        Me.chkForzaturaConto.Name = "chkForzaturaConto"
        Me.chkForzaturaConto.Size = New System.Drawing.Size(250, 17)
        Me.chkForzaturaConto.TabIndex = 25
        Me.chkForzaturaConto.Text = "Forza il conto predefinito"
        Me.chkForzaturaConto.UseVisualStyleBackColor = True
        '
        'cmdGenera
        '
        Me.cmdGenera.Location = New System.Drawing.Point(12, 366)
        Me.cmdGenera.Name = "cmdGenera"
        Me.cmdGenera.Size = New System.Drawing.Size(150, 23)
        Me.cmdGenera.TabIndex = 26
        Me.cmdGenera.Text = "Genera movimenti"
        Me.cmdGenera.UseVisualStyleBackColor = True
        '
        'cmdInformazioni
        '
        Me.cmdInformazioni.Location = New System.Drawing.Point(310, 366)
        Me.cmdInformazioni.Name = "cmdInformazioni"
        Me.cmdInformazioni.Size = New System.Drawing.Size(150, 23)
        Me.cmdInformazioni.TabIndex = 27
        Me.cmdInformazioni.Text = "Informazioni su..."
        Me.cmdInformazioni.UseVisualStyleBackColor = True
        '
        'frmGeneraMovimentiPerJaldarel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 401)
        Me.Controls.Add(Me.cmdInformazioni)
        Me.Controls.Add(Me.cmdGenera)
        Me.Controls.Add(Me.chkForzaturaConto)
        Me.Controls.Add(Me.chkSemplificata)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtDestinazione)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtProtocolloPart)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtRicavi)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtDato5)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtDato4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDato3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtDato2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtDato1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDato0)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtPartitaIva)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCodiceFiscale)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbRagioneSociale)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmGeneraMovimentiPerJaldarel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Genera Movimenti Per B.Point"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbRagioneSociale As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCodiceFiscale As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPartitaIva As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDato0 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDato1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDato2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDato3 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDato4 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDato5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtRicavi As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtProtocolloPart As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtDestinazione As System.Windows.Forms.TextBox
    Friend WithEvents chkSemplificata As System.Windows.Forms.CheckBox
    Friend WithEvents chkForzaturaConto As System.Windows.Forms.CheckBox
    Friend WithEvents cmdGenera As System.Windows.Forms.Button
    Friend WithEvents cmdInformazioni As System.Windows.Forms.Button
End Class
