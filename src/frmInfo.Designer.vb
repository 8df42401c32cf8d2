<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHerausgeber = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pboLogo = New System.Windows.Forms.PictureBox()
        Me.llbHomepage = New System.Windows.Forms.LinkLabel()
        Me.lblHomepage = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.llbEmail = New System.Windows.Forms.LinkLabel()
        Me.lblAdresse = New System.Windows.Forms.Label()
        Me.lblPLZOrt = New System.Windows.Forms.Label()
        Me.lblTelefon = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        CType(Me.pboLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHerausgeber
        '
        Me.lblHerausgeber.AutoSize = True
        Me.lblHerausgeber.Location = New System.Drawing.Point(9, 134)
        Me.lblHerausgeber.Name = "lblHerausgeber"
        Me.lblHerausgeber.Size = New System.Drawing.Size(211, 13)
        Me.lblHerausgeber.TabIndex = 0
        Me.lblHerausgeber.Text = "IT-Service Telnodex Dr. Lorvenex && Partner GbR"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(87, 299)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(89, 23)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'pboLogo
        '
        Me.pboLogo.Image = My.Resources.Resources.IT_Service_telnodex_Logo
        Me.pboLogo.Location = New System.Drawing.Point(12, 2)
        Me.pboLogo.Name = "pboLogo"
        Me.pboLogo.Size = New System.Drawing.Size(230, 99)
        Me.pboLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pboLogo.TabIndex = 2
        Me.pboLogo.TabStop = False
        '
        'llbHomepage
        '
        Me.llbHomepage.AutoSize = True
        Me.llbHomepage.Location = New System.Drawing.Point(84, 239)
        Me.llbHomepage.Name = "llbHomepage"
        Me.llbHomepage.Size = New System.Drawing.Size(112, 13)
        Me.llbHomepage.TabIndex = 7
        Me.llbHomepage.TabStop = True
        Me.llbHomepage.Text = "www.beispiel-software.example"
        '
        'lblHomepage
        '
        Me.lblHomepage.AutoSize = True
        Me.lblHomepage.Location = New System.Drawing.Point(9, 239)
        Me.lblHomepage.Name = "lblHomepage"
        Me.lblHomepage.Size = New System.Drawing.Size(62, 13)
        Me.lblHomepage.TabIndex = 6
        Me.lblHomepage.Text = "Homepage:"
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(9, 263)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(39, 13)
        Me.lblEmail.TabIndex = 10
        Me.lblEmail.Text = "E-Mail:"
        '
        'llbEmail
        '
        Me.llbEmail.AutoSize = True
        Me.llbEmail.Location = New System.Drawing.Point(84, 263)
        Me.llbEmail.Name = "llbEmail"
        Me.llbEmail.Size = New System.Drawing.Size(113, 13)
        Me.llbEmail.TabIndex = 11
        Me.llbEmail.TabStop = True
        Me.llbEmail.Text = "info@beispiel-software.example"
        '
        'lblAdresse
        '
        Me.lblAdresse.AutoSize = True
        Me.lblAdresse.Location = New System.Drawing.Point(9, 152)
        Me.lblAdresse.Name = "lblAdresse"
        Me.lblAdresse.Size = New System.Drawing.Size(67, 13)
        Me.lblAdresse.TabIndex = 1
        Me.lblAdresse.Text = "Musterstr. 1"
        '
        'lblPLZOrt
        '
        Me.lblPLZOrt.AutoSize = True
        Me.lblPLZOrt.Location = New System.Drawing.Point(9, 170)
        Me.lblPLZOrt.Name = "lblPLZOrt"
        Me.lblPLZOrt.Size = New System.Drawing.Size(86, 13)
        Me.lblPLZOrt.TabIndex = 2
        Me.lblPLZOrt.Text = "12345 Musterstadt"
        '
        'lblTelefon
        '
        Me.lblTelefon.AutoSize = True
        Me.lblTelefon.Location = New System.Drawing.Point(9, 188)
        Me.lblTelefon.Name = "lblTelefon"
        Me.lblTelefon.Size = New System.Drawing.Size(135, 13)
        Me.lblTelefon.TabIndex = 4
        Me.lblTelefon.Text = "Tel. +49 00 00 / 00 00 0- 0"
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(9, 206)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(140, 13)
        Me.lblFax.TabIndex = 5
        Me.lblFax.Text = "Fax +49 00 00 / 00 00 0- 10"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(9, 104)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(56, 15)
        Me.lblVersion.TabIndex = 0
        Me.lblVersion.Text = "Produkt"
        '
        'frmInfo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(261, 334)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.lblTelefon)
        Me.Controls.Add(Me.lblPLZOrt)
        Me.Controls.Add(Me.lblAdresse)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.llbEmail)
        Me.Controls.Add(Me.lblHomepage)
        Me.Controls.Add(Me.llbHomepage)
        Me.Controls.Add(Me.pboLogo)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblHerausgeber)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Serienbrief_PDF - Information"
        CType(Me.pboLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHerausgeber As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pboLogo As System.Windows.Forms.PictureBox
    Friend WithEvents llbHomepage As System.Windows.Forms.LinkLabel
    Friend WithEvents lblHomepage As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents llbEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAdresse As System.Windows.Forms.Label
    Friend WithEvents lblPLZOrt As System.Windows.Forms.Label
    Friend WithEvents lblTelefon As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
End Class
