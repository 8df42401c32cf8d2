<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCreatePdf
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.gboMailmergeFields = New System.Windows.Forms.GroupBox()
        Me.dgvFields = New System.Windows.Forms.DataGridView()
        Me.gboSerienbrief = New System.Windows.Forms.GroupBox()
        Me.tboCountRecords = New System.Windows.Forms.TextBox()
        Me.lblCountRecords = New System.Windows.Forms.Label()
        Me.tboAnzahlFelder = New System.Windows.Forms.TextBox()
        Me.lblAnzahlFelder = New System.Windows.Forms.Label()
        Me.tboAbfrage = New System.Windows.Forms.TextBox()
        Me.lblAbfrage = New System.Windows.Forms.Label()
        Me.tboDatenquelle = New System.Windows.Forms.TextBox()
        Me.lblDatenquelle = New System.Windows.Forms.Label()
        Me.gboSelection = New System.Windows.Forms.GroupBox()
        Me.tboTo = New System.Windows.Forms.TextBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.tboFrom = New System.Windows.Forms.TextBox()
        Me.rdbFromTo = New System.Windows.Forms.RadioButton()
        Me.rdbCurrentRecord = New System.Windows.Forms.RadioButton()
        Me.rdbAllRecords = New System.Windows.Forms.RadioButton()
        Me.gboOptions = New System.Windows.Forms.GroupBox()
        Me.chkShowPdfFile = New System.Windows.Forms.CheckBox()
        Me.chkExcelWorkbook = New System.Windows.Forms.CheckBox()
        Me.gboMessages = New System.Windows.Forms.GroupBox()
        Me.tboMessage = New System.Windows.Forms.TextBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.gboPdfFile = New System.Windows.Forms.GroupBox()
        Me.btnBrowseDirectory = New System.Windows.Forms.Button()
        Me.tboDateiname = New System.Windows.Forms.TextBox()
        Me.cmsPlaceholder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmInsertPlaceholder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tboOrdner = New System.Windows.Forms.TextBox()
        Me.lblDateiname = New System.Windows.Forms.Label()
        Me.lblOrdner = New System.Windows.Forms.Label()
        Me.fdbPdfFile = New System.Windows.Forms.FolderBrowserDialog()
        Me.gboOptionenOverwrite = New System.Windows.Forms.GroupBox()
        Me.rdbCreateNewFileName = New System.Windows.Forms.RadioButton()
        Me.rdbOverwrite = New System.Windows.Forms.RadioButton()
        Me.rdbSkip = New System.Windows.Forms.RadioButton()
        Me.sstSerienbriefPdf = New System.Windows.Forms.StatusStrip()
        Me.tslCounter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.gboMailmergeFields.SuspendLayout()
        CType(Me.dgvFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboSerienbrief.SuspendLayout()
        Me.gboSelection.SuspendLayout()
        Me.gboOptions.SuspendLayout()
        Me.gboMessages.SuspendLayout()
        Me.gboPdfFile.SuspendLayout()
        Me.cmsPlaceholder.SuspendLayout()
        Me.gboOptionenOverwrite.SuspendLayout()
        Me.sstSerienbriefPdf.SuspendLayout()
        Me.SuspendLayout()
        '
        'gboMailmergeFields
        '
        Me.gboMailmergeFields.Controls.Add(Me.dgvFields)
        Me.gboMailmergeFields.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboMailmergeFields.Location = New System.Drawing.Point(14, 389)
        Me.gboMailmergeFields.Name = "gboMailmergeFields"
        Me.gboMailmergeFields.Size = New System.Drawing.Size(672, 257)
        Me.gboMailmergeFields.TabIndex = 5
        Me.gboMailmergeFields.TabStop = False
        Me.gboMailmergeFields.Text = "Seriendruckfelder für Serienmail"
        '
        'dgvFields
        '
        Me.dgvFields.AllowUserToAddRows = False
        Me.dgvFields.AllowUserToDeleteRows = False
        Me.dgvFields.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgvFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFields.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFields.Location = New System.Drawing.Point(3, 18)
        Me.dgvFields.Name = "dgvFields"
        Me.dgvFields.Size = New System.Drawing.Size(666, 236)
        Me.dgvFields.TabIndex = 0
        '
        'gboSerienbrief
        '
        Me.gboSerienbrief.Controls.Add(Me.tboCountRecords)
        Me.gboSerienbrief.Controls.Add(Me.lblCountRecords)
        Me.gboSerienbrief.Controls.Add(Me.tboAnzahlFelder)
        Me.gboSerienbrief.Controls.Add(Me.lblAnzahlFelder)
        Me.gboSerienbrief.Controls.Add(Me.tboAbfrage)
        Me.gboSerienbrief.Controls.Add(Me.lblAbfrage)
        Me.gboSerienbrief.Controls.Add(Me.tboDatenquelle)
        Me.gboSerienbrief.Controls.Add(Me.lblDatenquelle)
        Me.gboSerienbrief.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboSerienbrief.Location = New System.Drawing.Point(14, 3)
        Me.gboSerienbrief.Margin = New System.Windows.Forms.Padding(4)
        Me.gboSerienbrief.Name = "gboSerienbrief"
        Me.gboSerienbrief.Padding = New System.Windows.Forms.Padding(4)
        Me.gboSerienbrief.Size = New System.Drawing.Size(672, 120)
        Me.gboSerienbrief.TabIndex = 0
        Me.gboSerienbrief.TabStop = False
        Me.gboSerienbrief.Text = "Serienbrief"
        '
        'tboCountRecords
        '
        Me.tboCountRecords.BackColor = System.Drawing.Color.AliceBlue
        Me.tboCountRecords.Location = New System.Drawing.Point(307, 87)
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
        Me.lblCountRecords.Location = New System.Drawing.Point(173, 87)
        Me.lblCountRecords.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCountRecords.Name = "lblCountRecords"
        Me.lblCountRecords.Size = New System.Drawing.Size(119, 16)
        Me.lblCountRecords.TabIndex = 10
        Me.lblCountRecords.Text = "Anzahl Datensätze"
        '
        'tboAnzahlFelder
        '
        Me.tboAnzahlFelder.BackColor = System.Drawing.Color.AliceBlue
        Me.tboAnzahlFelder.Location = New System.Drawing.Point(114, 87)
        Me.tboAnzahlFelder.Margin = New System.Windows.Forms.Padding(4)
        Me.tboAnzahlFelder.Name = "tboAnzahlFelder"
        Me.tboAnzahlFelder.ReadOnly = True
        Me.tboAnzahlFelder.Size = New System.Drawing.Size(44, 22)
        Me.tboAnzahlFelder.TabIndex = 9
        '
        'lblAnzahlFelder
        '
        Me.lblAnzahlFelder.AutoSize = True
        Me.lblAnzahlFelder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAnzahlFelder.Location = New System.Drawing.Point(9, 87)
        Me.lblAnzahlFelder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzahlFelder.Name = "lblAnzahlFelder"
        Me.lblAnzahlFelder.Size = New System.Drawing.Size(90, 16)
        Me.lblAnzahlFelder.TabIndex = 8
        Me.lblAnzahlFelder.Text = "Anzahl Felder"
        '
        'tboAbfrage
        '
        Me.tboAbfrage.BackColor = System.Drawing.Color.AliceBlue
        Me.tboAbfrage.Location = New System.Drawing.Point(114, 55)
        Me.tboAbfrage.Margin = New System.Windows.Forms.Padding(4)
        Me.tboAbfrage.Name = "tboAbfrage"
        Me.tboAbfrage.ReadOnly = True
        Me.tboAbfrage.Size = New System.Drawing.Size(537, 22)
        Me.tboAbfrage.TabIndex = 7
        '
        'lblAbfrage
        '
        Me.lblAbfrage.AutoSize = True
        Me.lblAbfrage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAbfrage.Location = New System.Drawing.Point(9, 55)
        Me.lblAbfrage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAbfrage.Name = "lblAbfrage"
        Me.lblAbfrage.Size = New System.Drawing.Size(56, 16)
        Me.lblAbfrage.TabIndex = 6
        Me.lblAbfrage.Text = "Abfrage"
        '
        'tboDatenquelle
        '
        Me.tboDatenquelle.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDatenquelle.Location = New System.Drawing.Point(114, 25)
        Me.tboDatenquelle.Margin = New System.Windows.Forms.Padding(4)
        Me.tboDatenquelle.Name = "tboDatenquelle"
        Me.tboDatenquelle.ReadOnly = True
        Me.tboDatenquelle.Size = New System.Drawing.Size(537, 22)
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
        'gboSelection
        '
        Me.gboSelection.Controls.Add(Me.tboTo)
        Me.gboSelection.Controls.Add(Me.lblTo)
        Me.gboSelection.Controls.Add(Me.tboFrom)
        Me.gboSelection.Controls.Add(Me.rdbFromTo)
        Me.gboSelection.Controls.Add(Me.rdbCurrentRecord)
        Me.gboSelection.Controls.Add(Me.rdbAllRecords)
        Me.gboSelection.Enabled = False
        Me.gboSelection.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboSelection.Location = New System.Drawing.Point(14, 130)
        Me.gboSelection.Name = "gboSelection"
        Me.gboSelection.Size = New System.Drawing.Size(671, 54)
        Me.gboSelection.TabIndex = 1
        Me.gboSelection.TabStop = False
        Me.gboSelection.Text = "Datensatzauswahl"
        '
        'tboTo
        '
        Me.tboTo.Location = New System.Drawing.Point(469, 21)
        Me.tboTo.Name = "tboTo"
        Me.tboTo.Size = New System.Drawing.Size(61, 22)
        Me.tboTo.TabIndex = 8
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTo.Location = New System.Drawing.Point(436, 23)
        Me.lblTo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(26, 16)
        Me.lblTo.TabIndex = 7
        Me.lblTo.Text = "bis"
        '
        'tboFrom
        '
        Me.tboFrom.Location = New System.Drawing.Point(368, 22)
        Me.tboFrom.Name = "tboFrom"
        Me.tboFrom.Size = New System.Drawing.Size(61, 22)
        Me.tboFrom.TabIndex = 3
        '
        'rdbFromTo
        '
        Me.rdbFromTo.AutoSize = True
        Me.rdbFromTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbFromTo.Location = New System.Drawing.Point(313, 21)
        Me.rdbFromTo.Name = "rdbFromTo"
        Me.rdbFromTo.Size = New System.Drawing.Size(48, 20)
        Me.rdbFromTo.TabIndex = 2
        Me.rdbFromTo.Text = "von"
        Me.rdbFromTo.UseVisualStyleBackColor = True
        '
        'rdbCurrentRecord
        '
        Me.rdbCurrentRecord.AutoSize = True
        Me.rdbCurrentRecord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbCurrentRecord.Location = New System.Drawing.Point(152, 22)
        Me.rdbCurrentRecord.Name = "rdbCurrentRecord"
        Me.rdbCurrentRecord.Size = New System.Drawing.Size(141, 20)
        Me.rdbCurrentRecord.TabIndex = 1
        Me.rdbCurrentRecord.Text = "Aktueller Datensatz"
        Me.rdbCurrentRecord.UseVisualStyleBackColor = True
        '
        'rdbAllRecords
        '
        Me.rdbAllRecords.AutoSize = True
        Me.rdbAllRecords.Checked = True
        Me.rdbAllRecords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbAllRecords.Location = New System.Drawing.Point(12, 22)
        Me.rdbAllRecords.Name = "rdbAllRecords"
        Me.rdbAllRecords.Size = New System.Drawing.Size(120, 20)
        Me.rdbAllRecords.TabIndex = 0
        Me.rdbAllRecords.TabStop = True
        Me.rdbAllRecords.Text = "Alle Datensätze"
        Me.rdbAllRecords.UseVisualStyleBackColor = True
        '
        'gboOptions
        '
        Me.gboOptions.Controls.Add(Me.chkShowPdfFile)
        Me.gboOptions.Controls.Add(Me.chkExcelWorkbook)
        Me.gboOptions.Enabled = False
        Me.gboOptions.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboOptions.Location = New System.Drawing.Point(14, 334)
        Me.gboOptions.Name = "gboOptions"
        Me.gboOptions.Size = New System.Drawing.Size(672, 49)
        Me.gboOptions.TabIndex = 4
        Me.gboOptions.TabStop = False
        Me.gboOptions.Text = "Optionen"
        '
        'chkShowPdfFile
        '
        Me.chkShowPdfFile.AutoSize = True
        Me.chkShowPdfFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowPdfFile.Location = New System.Drawing.Point(313, 22)
        Me.chkShowPdfFile.Name = "chkShowPdfFile"
        Me.chkShowPdfFile.Size = New System.Drawing.Size(163, 20)
        Me.chkShowPdfFile.TabIndex = 1
        Me.chkShowPdfFile.Text = "PDF-Dateien anzeigen"
        Me.chkShowPdfFile.UseVisualStyleBackColor = True
        '
        'chkExcelWorkbook
        '
        Me.chkExcelWorkbook.AutoSize = True
        Me.chkExcelWorkbook.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcelWorkbook.Location = New System.Drawing.Point(12, 22)
        Me.chkExcelWorkbook.Name = "chkExcelWorkbook"
        Me.chkExcelWorkbook.Size = New System.Drawing.Size(287, 20)
        Me.chkExcelWorkbook.TabIndex = 0
        Me.chkExcelWorkbook.Text = "Excel-Arbeitsmappe für Serienmail erstellen"
        Me.chkExcelWorkbook.UseVisualStyleBackColor = True
        '
        'gboMessages
        '
        Me.gboMessages.Controls.Add(Me.tboMessage)
        Me.gboMessages.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboMessages.Location = New System.Drawing.Point(14, 652)
        Me.gboMessages.Name = "gboMessages"
        Me.gboMessages.Size = New System.Drawing.Size(672, 91)
        Me.gboMessages.TabIndex = 6
        Me.gboMessages.TabStop = False
        Me.gboMessages.Text = "Hinweise"
        '
        'tboMessage
        '
        Me.tboMessage.BackColor = System.Drawing.Color.AliceBlue
        Me.tboMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tboMessage.Location = New System.Drawing.Point(3, 18)
        Me.tboMessage.Multiline = True
        Me.tboMessage.Name = "tboMessage"
        Me.tboMessage.ReadOnly = True
        Me.tboMessage.Size = New System.Drawing.Size(666, 70)
        Me.tboMessage.TabIndex = 0
        '
        'btnStart
        '
        Me.btnStart.Enabled = False
        Me.btnStart.Location = New System.Drawing.Point(127, 759)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(126, 25)
        Me.btnStart.TabIndex = 7
        Me.btnStart.Text = "&Starten"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(349, 759)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(126, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gboPdfFile
        '
        Me.gboPdfFile.Controls.Add(Me.btnBrowseDirectory)
        Me.gboPdfFile.Controls.Add(Me.tboDateiname)
        Me.gboPdfFile.Controls.Add(Me.tboOrdner)
        Me.gboPdfFile.Controls.Add(Me.lblDateiname)
        Me.gboPdfFile.Controls.Add(Me.lblOrdner)
        Me.gboPdfFile.Enabled = False
        Me.gboPdfFile.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboPdfFile.Location = New System.Drawing.Point(13, 190)
        Me.gboPdfFile.Name = "gboPdfFile"
        Me.gboPdfFile.Size = New System.Drawing.Size(672, 74)
        Me.gboPdfFile.TabIndex = 2
        Me.gboPdfFile.TabStop = False
        Me.gboPdfFile.Text = "PDF-Datei"
        '
        'btnBrowseDirectory
        '
        Me.btnBrowseDirectory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowseDirectory.Image = My.Resources.Resources.openfolderHS
        Me.btnBrowseDirectory.Location = New System.Drawing.Point(634, 18)
        Me.btnBrowseDirectory.Name = "btnBrowseDirectory"
        Me.btnBrowseDirectory.Size = New System.Drawing.Size(31, 23)
        Me.btnBrowseDirectory.TabIndex = 11
        Me.btnBrowseDirectory.UseVisualStyleBackColor = True
        '
        'tboDateiname
        '
        Me.tboDateiname.ContextMenuStrip = Me.cmsPlaceholder
        Me.tboDateiname.Location = New System.Drawing.Point(114, 46)
        Me.tboDateiname.Name = "tboDateiname"
        Me.tboDateiname.Size = New System.Drawing.Size(514, 22)
        Me.tboDateiname.TabIndex = 10
        '
        'cmsPlaceholder
        '
        Me.cmsPlaceholder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmInsertPlaceholder})
        Me.cmsPlaceholder.Name = "cmsPlaceholder"
        Me.cmsPlaceholder.Size = New System.Drawing.Size(240, 26)
        '
        'tsmInsertPlaceholder
        '
        Me.tsmInsertPlaceholder.Name = "tsmInsertPlaceholder"
        Me.tsmInsertPlaceholder.Size = New System.Drawing.Size(239, 22)
        Me.tsmInsertPlaceholder.Text = "markierten Platzhalter einfügen"
        '
        'tboOrdner
        '
        Me.tboOrdner.ContextMenuStrip = Me.cmsPlaceholder
        Me.tboOrdner.Location = New System.Drawing.Point(114, 18)
        Me.tboOrdner.Name = "tboOrdner"
        Me.tboOrdner.Size = New System.Drawing.Size(514, 22)
        Me.tboOrdner.TabIndex = 9
        '
        'lblDateiname
        '
        Me.lblDateiname.AutoSize = True
        Me.lblDateiname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateiname.Location = New System.Drawing.Point(10, 43)
        Me.lblDateiname.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDateiname.Name = "lblDateiname"
        Me.lblDateiname.Size = New System.Drawing.Size(74, 16)
        Me.lblDateiname.TabIndex = 8
        Me.lblDateiname.Text = "Dateiname"
        '
        'lblOrdner
        '
        Me.lblOrdner.AutoSize = True
        Me.lblOrdner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrdner.Location = New System.Drawing.Point(10, 18)
        Me.lblOrdner.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOrdner.Name = "lblOrdner"
        Me.lblOrdner.Size = New System.Drawing.Size(49, 16)
        Me.lblOrdner.TabIndex = 7
        Me.lblOrdner.Text = "Ordner"
        '
        'gboOptionenOverwrite
        '
        Me.gboOptionenOverwrite.Controls.Add(Me.rdbCreateNewFileName)
        Me.gboOptionenOverwrite.Controls.Add(Me.rdbOverwrite)
        Me.gboOptionenOverwrite.Controls.Add(Me.rdbSkip)
        Me.gboOptionenOverwrite.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboOptionenOverwrite.Location = New System.Drawing.Point(14, 270)
        Me.gboOptionenOverwrite.Name = "gboOptionenOverwrite"
        Me.gboOptionenOverwrite.Size = New System.Drawing.Size(673, 58)
        Me.gboOptionenOverwrite.TabIndex = 3
        Me.gboOptionenOverwrite.TabStop = False
        Me.gboOptionenOverwrite.Text = "Verhalten, falls Datei bereits vorhanden"
        '
        'rdbCreateNewFileName
        '
        Me.rdbCreateNewFileName.AutoSize = True
        Me.rdbCreateNewFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbCreateNewFileName.Location = New System.Drawing.Point(251, 22)
        Me.rdbCreateNewFileName.Name = "rdbCreateNewFileName"
        Me.rdbCreateNewFileName.Size = New System.Drawing.Size(362, 20)
        Me.rdbCreateNewFileName.TabIndex = 2
        Me.rdbCreateNewFileName.Text = "neuen Dateinamen mit eindeutiger lfd. Nummer erzeugen"
        Me.rdbCreateNewFileName.UseVisualStyleBackColor = True
        '
        'rdbOverwrite
        '
        Me.rdbOverwrite.AutoSize = True
        Me.rdbOverwrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbOverwrite.Location = New System.Drawing.Point(130, 22)
        Me.rdbOverwrite.Name = "rdbOverwrite"
        Me.rdbOverwrite.Size = New System.Drawing.Size(115, 20)
        Me.rdbOverwrite.TabIndex = 1
        Me.rdbOverwrite.Text = "Überschreiben"
        Me.rdbOverwrite.UseVisualStyleBackColor = True
        '
        'rdbSkip
        '
        Me.rdbSkip.AutoSize = True
        Me.rdbSkip.Checked = True
        Me.rdbSkip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbSkip.Location = New System.Drawing.Point(10, 22)
        Me.rdbSkip.Name = "rdbSkip"
        Me.rdbSkip.Size = New System.Drawing.Size(108, 20)
        Me.rdbSkip.TabIndex = 0
        Me.rdbSkip.TabStop = True
        Me.rdbSkip.Text = "Überspringen"
        Me.rdbSkip.UseVisualStyleBackColor = True
        '
        'sstSerienbriefPdf
        '
        Me.sstSerienbriefPdf.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslCounter})
        Me.sstSerienbriefPdf.Location = New System.Drawing.Point(0, 792)
        Me.sstSerienbriefPdf.Name = "sstSerienbriefPdf"
        Me.sstSerienbriefPdf.Size = New System.Drawing.Size(698, 22)
        Me.sstSerienbriefPdf.TabIndex = 9
        Me.sstSerienbriefPdf.Text = "StatusStrip1"
        '
        'tslCounter
        '
        Me.tslCounter.BackColor = System.Drawing.SystemColors.Control
        Me.tslCounter.Name = "tslCounter"
        Me.tslCounter.Size = New System.Drawing.Size(0, 17)
        '
        'frmCreatePdf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(698, 814)
        Me.Controls.Add(Me.sstSerienbriefPdf)
        Me.Controls.Add(Me.gboOptionenOverwrite)
        Me.Controls.Add(Me.gboPdfFile)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.gboMessages)
        Me.Controls.Add(Me.gboOptions)
        Me.Controls.Add(Me.gboSelection)
        Me.Controls.Add(Me.gboSerienbrief)
        Me.Controls.Add(Me.gboMailmergeFields)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreatePdf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PDF-Dateien aus Serienbriefen  erzeugen"
        Me.gboMailmergeFields.ResumeLayout(False)
        CType(Me.dgvFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboSerienbrief.ResumeLayout(False)
        Me.gboSerienbrief.PerformLayout()
        Me.gboSelection.ResumeLayout(False)
        Me.gboSelection.PerformLayout()
        Me.gboOptions.ResumeLayout(False)
        Me.gboOptions.PerformLayout()
        Me.gboMessages.ResumeLayout(False)
        Me.gboMessages.PerformLayout()
        Me.gboPdfFile.ResumeLayout(False)
        Me.gboPdfFile.PerformLayout()
        Me.cmsPlaceholder.ResumeLayout(False)
        Me.gboOptionenOverwrite.ResumeLayout(False)
        Me.gboOptionenOverwrite.PerformLayout()
        Me.sstSerienbriefPdf.ResumeLayout(False)
        Me.sstSerienbriefPdf.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gboMailmergeFields As System.Windows.Forms.GroupBox
    Friend WithEvents gboSerienbrief As System.Windows.Forms.GroupBox
    Friend WithEvents tboCountRecords As System.Windows.Forms.TextBox
    Friend WithEvents lblCountRecords As System.Windows.Forms.Label
    Friend WithEvents tboAnzahlFelder As System.Windows.Forms.TextBox
    Friend WithEvents lblAnzahlFelder As System.Windows.Forms.Label
    Friend WithEvents tboAbfrage As System.Windows.Forms.TextBox
    Friend WithEvents lblAbfrage As System.Windows.Forms.Label
    Friend WithEvents tboDatenquelle As System.Windows.Forms.TextBox
    Friend WithEvents lblDatenquelle As System.Windows.Forms.Label
    Friend WithEvents gboSelection As System.Windows.Forms.GroupBox
    Friend WithEvents tboTo As System.Windows.Forms.TextBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents tboFrom As System.Windows.Forms.TextBox
    Friend WithEvents rdbFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCurrentRecord As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAllRecords As System.Windows.Forms.RadioButton
    Friend WithEvents gboOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkExcelWorkbook As System.Windows.Forms.CheckBox
    Friend WithEvents gboMessages As System.Windows.Forms.GroupBox
    Friend WithEvents tboMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dgvFields As System.Windows.Forms.DataGridView
    Friend WithEvents gboPdfFile As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseDirectory As System.Windows.Forms.Button
    Friend WithEvents tboDateiname As System.Windows.Forms.TextBox
    Friend WithEvents tboOrdner As System.Windows.Forms.TextBox
    Friend WithEvents lblDateiname As System.Windows.Forms.Label
    Friend WithEvents lblOrdner As System.Windows.Forms.Label
    Friend WithEvents fdbPdfFile As System.Windows.Forms.FolderBrowserDialog
    Private WithEvents gboOptionenOverwrite As GroupBox
    Private WithEvents rdbCreateNewFileName As RadioButton
    Private WithEvents rdbOverwrite As RadioButton
    Private WithEvents rdbSkip As RadioButton
    Friend WithEvents sstSerienbriefPdf As StatusStrip
    Friend WithEvents tslCounter As ToolStripStatusLabel
    Friend WithEvents chkShowPdfFile As CheckBox
    Friend WithEvents cmsPlaceholder As ContextMenuStrip
    Friend WithEvents tsmInsertPlaceholder As ToolStripMenuItem
End Class
