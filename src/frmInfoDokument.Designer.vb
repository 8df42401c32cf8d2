<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoDokument
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDokumentname = New System.Windows.Forms.Label()
        Me.tboDokumentname = New System.Windows.Forms.TextBox()
        Me.tboDokumentvorlage = New System.Windows.Forms.TextBox()
        Me.lblDokumentvorlage = New System.Windows.Forms.Label()
        Me.gboSerienbrief = New System.Windows.Forms.GroupBox()
        Me.tboCountRecords = New System.Windows.Forms.TextBox()
        Me.lblCountRecords = New System.Windows.Forms.Label()
        Me.tboVerbindung = New System.Windows.Forms.TextBox()
        Me.lblVerbindung = New System.Windows.Forms.Label()
        Me.tboAnzahlFelder = New System.Windows.Forms.TextBox()
        Me.lblAnzahlFelder = New System.Windows.Forms.Label()
        Me.tboAbfrage = New System.Windows.Forms.TextBox()
        Me.lblAbfrage = New System.Windows.Forms.Label()
        Me.tboDatenquellentyp = New System.Windows.Forms.TextBox()
        Me.lblTyp = New System.Windows.Forms.Label()
        Me.tboDatenquelle = New System.Windows.Forms.TextBox()
        Me.lblDatenquelle = New System.Windows.Forms.Label()
        Me.gboDokument = New System.Windows.Forms.GroupBox()
        Me.tboDokumenttyp = New System.Windows.Forms.TextBox()
        Me.lblDokumenttyp = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.gboAddIn = New System.Windows.Forms.GroupBox()
        Me.tboVersion = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.tboSpeicherort = New System.Windows.Forms.TextBox()
        Me.lblSpeicherort = New System.Windows.Forms.Label()
        Me.gboSerienbrief.SuspendLayout()
        Me.gboDokument.SuspendLayout()
        Me.gboAddIn.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDokumentname
        '
        Me.lblDokumentname.AutoSize = True
        Me.lblDokumentname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDokumentname.Location = New System.Drawing.Point(9, 23)
        Me.lblDokumentname.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDokumentname.Name = "lblDokumentname"
        Me.lblDokumentname.Size = New System.Drawing.Size(45, 16)
        Me.lblDokumentname.TabIndex = 0
        Me.lblDokumentname.Text = "Name"
        '
        'tboDokumentname
        '
        Me.tboDokumentname.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDokumentname.Location = New System.Drawing.Point(143, 23)
        Me.tboDokumentname.Margin = New System.Windows.Forms.Padding(4)
        Me.tboDokumentname.Name = "tboDokumentname"
        Me.tboDokumentname.ReadOnly = True
        Me.tboDokumentname.Size = New System.Drawing.Size(508, 22)
        Me.tboDokumentname.TabIndex = 1
        '
        'tboDokumentvorlage
        '
        Me.tboDokumentvorlage.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDokumentvorlage.Location = New System.Drawing.Point(143, 55)
        Me.tboDokumentvorlage.Margin = New System.Windows.Forms.Padding(4)
        Me.tboDokumentvorlage.Name = "tboDokumentvorlage"
        Me.tboDokumentvorlage.ReadOnly = True
        Me.tboDokumentvorlage.Size = New System.Drawing.Size(508, 22)
        Me.tboDokumentvorlage.TabIndex = 3
        '
        'lblDokumentvorlage
        '
        Me.lblDokumentvorlage.AutoSize = True
        Me.lblDokumentvorlage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDokumentvorlage.Location = New System.Drawing.Point(9, 55)
        Me.lblDokumentvorlage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDokumentvorlage.Name = "lblDokumentvorlage"
        Me.lblDokumentvorlage.Size = New System.Drawing.Size(115, 16)
        Me.lblDokumentvorlage.TabIndex = 2
        Me.lblDokumentvorlage.Text = "Dokumentvorlage"
        '
        'gboSerienbrief
        '
        Me.gboSerienbrief.Controls.Add(Me.tboCountRecords)
        Me.gboSerienbrief.Controls.Add(Me.lblCountRecords)
        Me.gboSerienbrief.Controls.Add(Me.tboVerbindung)
        Me.gboSerienbrief.Controls.Add(Me.lblVerbindung)
        Me.gboSerienbrief.Controls.Add(Me.tboAnzahlFelder)
        Me.gboSerienbrief.Controls.Add(Me.lblAnzahlFelder)
        Me.gboSerienbrief.Controls.Add(Me.tboAbfrage)
        Me.gboSerienbrief.Controls.Add(Me.lblAbfrage)
        Me.gboSerienbrief.Controls.Add(Me.tboDatenquellentyp)
        Me.gboSerienbrief.Controls.Add(Me.lblTyp)
        Me.gboSerienbrief.Controls.Add(Me.tboDatenquelle)
        Me.gboSerienbrief.Controls.Add(Me.lblDatenquelle)
        Me.gboSerienbrief.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboSerienbrief.Location = New System.Drawing.Point(16, 153)
        Me.gboSerienbrief.Margin = New System.Windows.Forms.Padding(4)
        Me.gboSerienbrief.Name = "gboSerienbrief"
        Me.gboSerienbrief.Padding = New System.Windows.Forms.Padding(4)
        Me.gboSerienbrief.Size = New System.Drawing.Size(672, 267)
        Me.gboSerienbrief.TabIndex = 1
        Me.gboSerienbrief.TabStop = False
        Me.gboSerienbrief.Text = "Serienbrief"
        '
        'tboCountRecords
        '
        Me.tboCountRecords.BackColor = System.Drawing.Color.AliceBlue
        Me.tboCountRecords.Location = New System.Drawing.Point(143, 234)
        Me.tboCountRecords.Margin = New System.Windows.Forms.Padding(4)
        Me.tboCountRecords.Name = "tboCountRecords"
        Me.tboCountRecords.ReadOnly = True
        Me.tboCountRecords.Size = New System.Drawing.Size(55, 22)
        Me.tboCountRecords.TabIndex = 11
        '
        'lblCountRecords
        '
        Me.lblCountRecords.AutoSize = True
        Me.lblCountRecords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCountRecords.Location = New System.Drawing.Point(9, 234)
        Me.lblCountRecords.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCountRecords.Name = "lblCountRecords"
        Me.lblCountRecords.Size = New System.Drawing.Size(119, 16)
        Me.lblCountRecords.TabIndex = 10
        Me.lblCountRecords.Text = "Anzahl Datensätze"
        '
        'tboVerbindung
        '
        Me.tboVerbindung.BackColor = System.Drawing.Color.AliceBlue
        Me.tboVerbindung.Location = New System.Drawing.Point(143, 89)
        Me.tboVerbindung.Margin = New System.Windows.Forms.Padding(4)
        Me.tboVerbindung.Multiline = True
        Me.tboVerbindung.Name = "tboVerbindung"
        Me.tboVerbindung.ReadOnly = True
        Me.tboVerbindung.Size = New System.Drawing.Size(508, 73)
        Me.tboVerbindung.TabIndex = 5
        '
        'lblVerbindung
        '
        Me.lblVerbindung.AutoSize = True
        Me.lblVerbindung.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerbindung.Location = New System.Drawing.Point(9, 89)
        Me.lblVerbindung.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVerbindung.Name = "lblVerbindung"
        Me.lblVerbindung.Size = New System.Drawing.Size(77, 16)
        Me.lblVerbindung.TabIndex = 4
        Me.lblVerbindung.Text = "Verbindung"
        '
        'tboAnzahlFelder
        '
        Me.tboAnzahlFelder.BackColor = System.Drawing.Color.AliceBlue
        Me.tboAnzahlFelder.Location = New System.Drawing.Point(143, 202)
        Me.tboAnzahlFelder.Margin = New System.Windows.Forms.Padding(4)
        Me.tboAnzahlFelder.Name = "tboAnzahlFelder"
        Me.tboAnzahlFelder.ReadOnly = True
        Me.tboAnzahlFelder.Size = New System.Drawing.Size(55, 22)
        Me.tboAnzahlFelder.TabIndex = 9
        '
        'lblAnzahlFelder
        '
        Me.lblAnzahlFelder.AutoSize = True
        Me.lblAnzahlFelder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAnzahlFelder.Location = New System.Drawing.Point(9, 202)
        Me.lblAnzahlFelder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzahlFelder.Name = "lblAnzahlFelder"
        Me.lblAnzahlFelder.Size = New System.Drawing.Size(90, 16)
        Me.lblAnzahlFelder.TabIndex = 8
        Me.lblAnzahlFelder.Text = "Anzahl Felder"
        '
        'tboAbfrage
        '
        Me.tboAbfrage.BackColor = System.Drawing.Color.AliceBlue
        Me.tboAbfrage.Location = New System.Drawing.Point(143, 170)
        Me.tboAbfrage.Margin = New System.Windows.Forms.Padding(4)
        Me.tboAbfrage.Name = "tboAbfrage"
        Me.tboAbfrage.ReadOnly = True
        Me.tboAbfrage.Size = New System.Drawing.Size(508, 22)
        Me.tboAbfrage.TabIndex = 7
        '
        'lblAbfrage
        '
        Me.lblAbfrage.AutoSize = True
        Me.lblAbfrage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAbfrage.Location = New System.Drawing.Point(9, 170)
        Me.lblAbfrage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAbfrage.Name = "lblAbfrage"
        Me.lblAbfrage.Size = New System.Drawing.Size(56, 16)
        Me.lblAbfrage.TabIndex = 6
        Me.lblAbfrage.Text = "Abfrage"
        '
        'tboDatenquellentyp
        '
        Me.tboDatenquellentyp.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDatenquellentyp.Location = New System.Drawing.Point(143, 57)
        Me.tboDatenquellentyp.Margin = New System.Windows.Forms.Padding(4)
        Me.tboDatenquellentyp.Name = "tboDatenquellentyp"
        Me.tboDatenquellentyp.ReadOnly = True
        Me.tboDatenquellentyp.Size = New System.Drawing.Size(508, 22)
        Me.tboDatenquellentyp.TabIndex = 3
        '
        'lblTyp
        '
        Me.lblTyp.AutoSize = True
        Me.lblTyp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTyp.Location = New System.Drawing.Point(9, 57)
        Me.lblTyp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTyp.Name = "lblTyp"
        Me.lblTyp.Size = New System.Drawing.Size(32, 16)
        Me.lblTyp.TabIndex = 2
        Me.lblTyp.Text = "Typ"
        '
        'tboDatenquelle
        '
        Me.tboDatenquelle.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDatenquelle.Location = New System.Drawing.Point(143, 25)
        Me.tboDatenquelle.Margin = New System.Windows.Forms.Padding(4)
        Me.tboDatenquelle.Name = "tboDatenquelle"
        Me.tboDatenquelle.ReadOnly = True
        Me.tboDatenquelle.Size = New System.Drawing.Size(508, 22)
        Me.tboDatenquelle.TabIndex = 1
        '
        'lblDatenquelle
        '
        Me.lblDatenquelle.AutoSize = True
        Me.lblDatenquelle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatenquelle.Location = New System.Drawing.Point(9, 25)
        Me.lblDatenquelle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatenquelle.Name = "lblDatenquelle"
        Me.lblDatenquelle.Size = New System.Drawing.Size(81, 16)
        Me.lblDatenquelle.TabIndex = 0
        Me.lblDatenquelle.Text = "Datenquelle"
        '
        'gboDokument
        '
        Me.gboDokument.Controls.Add(Me.tboDokumenttyp)
        Me.gboDokument.Controls.Add(Me.lblDokumenttyp)
        Me.gboDokument.Controls.Add(Me.tboDokumentname)
        Me.gboDokument.Controls.Add(Me.lblDokumentname)
        Me.gboDokument.Controls.Add(Me.tboDokumentvorlage)
        Me.gboDokument.Controls.Add(Me.lblDokumentvorlage)
        Me.gboDokument.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboDokument.Location = New System.Drawing.Point(16, 16)
        Me.gboDokument.Margin = New System.Windows.Forms.Padding(4)
        Me.gboDokument.Name = "gboDokument"
        Me.gboDokument.Padding = New System.Windows.Forms.Padding(4)
        Me.gboDokument.Size = New System.Drawing.Size(672, 129)
        Me.gboDokument.TabIndex = 0
        Me.gboDokument.TabStop = False
        Me.gboDokument.Text = "Aktuelles Dokument"
        '
        'tboDokumenttyp
        '
        Me.tboDokumenttyp.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDokumenttyp.Location = New System.Drawing.Point(143, 87)
        Me.tboDokumenttyp.Margin = New System.Windows.Forms.Padding(4)
        Me.tboDokumenttyp.Name = "tboDokumenttyp"
        Me.tboDokumenttyp.ReadOnly = True
        Me.tboDokumenttyp.Size = New System.Drawing.Size(508, 22)
        Me.tboDokumenttyp.TabIndex = 5
        '
        'lblDokumenttyp
        '
        Me.lblDokumenttyp.AutoSize = True
        Me.lblDokumenttyp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDokumenttyp.Location = New System.Drawing.Point(9, 87)
        Me.lblDokumenttyp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDokumenttyp.Name = "lblDokumenttyp"
        Me.lblDokumenttyp.Size = New System.Drawing.Size(87, 16)
        Me.lblDokumenttyp.TabIndex = 4
        Me.lblDokumenttyp.Text = "Dokumenttyp"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(277, 532)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(133, 25)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'gboAddIn
        '
        Me.gboAddIn.Controls.Add(Me.tboVersion)
        Me.gboAddIn.Controls.Add(Me.lblVersion)
        Me.gboAddIn.Controls.Add(Me.tboSpeicherort)
        Me.gboAddIn.Controls.Add(Me.lblSpeicherort)
        Me.gboAddIn.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboAddIn.Location = New System.Drawing.Point(16, 428)
        Me.gboAddIn.Margin = New System.Windows.Forms.Padding(4)
        Me.gboAddIn.Name = "gboAddIn"
        Me.gboAddIn.Padding = New System.Windows.Forms.Padding(4)
        Me.gboAddIn.Size = New System.Drawing.Size(672, 88)
        Me.gboAddIn.TabIndex = 6
        Me.gboAddIn.TabStop = False
        Me.gboAddIn.Text = "Add-In"
        '
        'tboVersion
        '
        Me.tboVersion.BackColor = System.Drawing.Color.AliceBlue
        Me.tboVersion.Location = New System.Drawing.Point(143, 23)
        Me.tboVersion.Margin = New System.Windows.Forms.Padding(4)
        Me.tboVersion.Name = "tboVersion"
        Me.tboVersion.ReadOnly = True
        Me.tboVersion.Size = New System.Drawing.Size(508, 22)
        Me.tboVersion.TabIndex = 1
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Location = New System.Drawing.Point(9, 23)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(54, 16)
        Me.lblVersion.TabIndex = 0
        Me.lblVersion.Text = "Version"
        '
        'tboSpeicherort
        '
        Me.tboSpeicherort.BackColor = System.Drawing.Color.AliceBlue
        Me.tboSpeicherort.Location = New System.Drawing.Point(143, 55)
        Me.tboSpeicherort.Margin = New System.Windows.Forms.Padding(4)
        Me.tboSpeicherort.Name = "tboSpeicherort"
        Me.tboSpeicherort.ReadOnly = True
        Me.tboSpeicherort.Size = New System.Drawing.Size(508, 22)
        Me.tboSpeicherort.TabIndex = 3
        '
        'lblSpeicherort
        '
        Me.lblSpeicherort.AutoSize = True
        Me.lblSpeicherort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeicherort.Location = New System.Drawing.Point(9, 55)
        Me.lblSpeicherort.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSpeicherort.Name = "lblSpeicherort"
        Me.lblSpeicherort.Size = New System.Drawing.Size(77, 16)
        Me.lblSpeicherort.TabIndex = 2
        Me.lblSpeicherort.Text = "Speicherort"
        '
        'frmInfoDokument
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(709, 569)
        Me.Controls.Add(Me.gboAddIn)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gboDokument)
        Me.Controls.Add(Me.gboSerienbrief)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfoDokument"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Informationen zum aktuellen Dokument"
        Me.gboSerienbrief.ResumeLayout(False)
        Me.gboSerienbrief.PerformLayout()
        Me.gboDokument.ResumeLayout(False)
        Me.gboDokument.PerformLayout()
        Me.gboAddIn.ResumeLayout(False)
        Me.gboAddIn.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDokumentname As Label
    Friend WithEvents tboDokumentname As TextBox
    Friend WithEvents tboDokumentvorlage As TextBox
    Friend WithEvents lblDokumentvorlage As Label
    Friend WithEvents gboSerienbrief As GroupBox
    Friend WithEvents tboDatenquelle As TextBox
    Friend WithEvents lblDatenquelle As Label
    Friend WithEvents tboAnzahlFelder As TextBox
    Friend WithEvents lblAnzahlFelder As Label
    Friend WithEvents tboAbfrage As TextBox
    Friend WithEvents lblAbfrage As Label
    Friend WithEvents tboDatenquellentyp As TextBox
    Friend WithEvents lblTyp As Label
    Friend WithEvents gboDokument As GroupBox
    Friend WithEvents tboDokumenttyp As TextBox
    Friend WithEvents lblDokumenttyp As Label
    Friend WithEvents tboVerbindung As TextBox
    Friend WithEvents lblVerbindung As Label
    Friend WithEvents tboCountRecords As TextBox
    Friend WithEvents lblCountRecords As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents gboAddIn As GroupBox
    Friend WithEvents tboVersion As TextBox
    Friend WithEvents lblVersion As Label
    Friend WithEvents tboSpeicherort As TextBox
    Friend WithEvents lblSpeicherort As Label
End Class
