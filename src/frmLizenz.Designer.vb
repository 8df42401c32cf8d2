<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLizenz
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
        Me.components = New System.ComponentModel.Container()
        Me.gboLizenznehmer = New System.Windows.Forms.GroupBox()
        Me.tboOrt = New System.Windows.Forms.TextBox()
        Me.lblOrt = New System.Windows.Forms.Label()
        Me.tboLizenznehmer = New System.Windows.Forms.TextBox()
        Me.lblLizenznehmer = New System.Windows.Forms.Label()
        Me.tboCode = New System.Windows.Forms.TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ofdLicense = New System.Windows.Forms.OpenFileDialog()
        Me.gboLizenzcode = New System.Windows.Forms.GroupBox()
        Me.lblDemo = New System.Windows.Forms.Label()
        Me.chkDemo = New System.Windows.Forms.CheckBox()
        Me.lblGueltig = New System.Windows.Forms.Label()
        Me.chkGueltig = New System.Windows.Forms.CheckBox()
        Me.btnOrder = New System.Windows.Forms.Button()
        Me.ttLicense = New System.Windows.Forms.ToolTip(Me.components)
        Me.gboLizenznehmer.SuspendLayout()
        Me.gboLizenzcode.SuspendLayout()
        Me.SuspendLayout()
        '
        'gboLizenznehmer
        '
        Me.gboLizenznehmer.Controls.Add(Me.tboOrt)
        Me.gboLizenznehmer.Controls.Add(Me.lblOrt)
        Me.gboLizenznehmer.Controls.Add(Me.tboLizenznehmer)
        Me.gboLizenznehmer.Controls.Add(Me.lblLizenznehmer)
        Me.gboLizenznehmer.Location = New System.Drawing.Point(13, 13)
        Me.gboLizenznehmer.Name = "gboLizenznehmer"
        Me.gboLizenznehmer.Size = New System.Drawing.Size(461, 74)
        Me.gboLizenznehmer.TabIndex = 0
        Me.gboLizenznehmer.TabStop = False
        Me.gboLizenznehmer.Text = "Lizenznehmer"
        '
        'tboOrt
        '
        Me.tboOrt.BackColor = System.Drawing.Color.AliceBlue
        Me.tboOrt.Location = New System.Drawing.Point(97, 46)
        Me.tboOrt.Name = "tboOrt"
        Me.tboOrt.ReadOnly = True
        Me.tboOrt.Size = New System.Drawing.Size(345, 20)
        Me.tboOrt.TabIndex = 3
        '
        'lblOrt
        '
        Me.lblOrt.AutoSize = True
        Me.lblOrt.Location = New System.Drawing.Point(7, 46)
        Me.lblOrt.Name = "lblOrt"
        Me.lblOrt.Size = New System.Drawing.Size(21, 13)
        Me.lblOrt.TabIndex = 2
        Me.lblOrt.Text = "Ort"
        '
        'tboLizenznehmer
        '
        Me.tboLizenznehmer.BackColor = System.Drawing.Color.AliceBlue
        Me.tboLizenznehmer.Location = New System.Drawing.Point(97, 20)
        Me.tboLizenznehmer.Name = "tboLizenznehmer"
        Me.tboLizenznehmer.ReadOnly = True
        Me.tboLizenznehmer.Size = New System.Drawing.Size(345, 20)
        Me.tboLizenznehmer.TabIndex = 1
        '
        'lblLizenznehmer
        '
        Me.lblLizenznehmer.AutoSize = True
        Me.lblLizenznehmer.Location = New System.Drawing.Point(7, 20)
        Me.lblLizenznehmer.Name = "lblLizenznehmer"
        Me.lblLizenznehmer.Size = New System.Drawing.Size(35, 13)
        Me.lblLizenznehmer.TabIndex = 0
        Me.lblLizenznehmer.Text = "Name"
        '
        'tboCode
        '
        Me.tboCode.BackColor = System.Drawing.Color.AliceBlue
        Me.tboCode.Location = New System.Drawing.Point(97, 20)
        Me.tboCode.Name = "tboCode"
        Me.tboCode.ReadOnly = True
        Me.tboCode.Size = New System.Drawing.Size(345, 20)
        Me.tboCode.TabIndex = 7
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(7, 20)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(32, 13)
        Me.lblCode.TabIndex = 6
        Me.lblCode.Text = "Code"
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(13, 227)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(102, 23)
        Me.btnLoad.TabIndex = 2
        Me.btnLoad.Text = "Aus Datei &laden"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(128, 227)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(106, 23)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "&Speichern"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(366, 227)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(106, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gboLizenzcode
        '
        Me.gboLizenzcode.Controls.Add(Me.lblDemo)
        Me.gboLizenzcode.Controls.Add(Me.chkDemo)
        Me.gboLizenzcode.Controls.Add(Me.lblGueltig)
        Me.gboLizenzcode.Controls.Add(Me.chkGueltig)
        Me.gboLizenzcode.Controls.Add(Me.tboCode)
        Me.gboLizenzcode.Controls.Add(Me.lblCode)
        Me.gboLizenzcode.Location = New System.Drawing.Point(12, 93)
        Me.gboLizenzcode.Name = "gboLizenzcode"
        Me.gboLizenzcode.Size = New System.Drawing.Size(461, 106)
        Me.gboLizenzcode.TabIndex = 1
        Me.gboLizenzcode.TabStop = False
        Me.gboLizenzcode.Text = "Lizenz"
        '
        'lblDemo
        '
        Me.lblDemo.AutoSize = True
        Me.lblDemo.Location = New System.Drawing.Point(7, 80)
        Me.lblDemo.Name = "lblDemo"
        Me.lblDemo.Size = New System.Drawing.Size(79, 13)
        Me.lblDemo.TabIndex = 13
        Me.lblDemo.Text = "Demo-Version?"
        '
        'chkDemo
        '
        Me.chkDemo.AutoSize = True
        Me.chkDemo.Enabled = False
        Me.chkDemo.Location = New System.Drawing.Point(97, 80)
        Me.chkDemo.Name = "chkDemo"
        Me.chkDemo.Size = New System.Drawing.Size(15, 14)
        Me.chkDemo.TabIndex = 12
        Me.chkDemo.UseVisualStyleBackColor = True
        '
        'lblGueltig
        '
        Me.lblGueltig.AutoSize = True
        Me.lblGueltig.Location = New System.Drawing.Point(7, 52)
        Me.lblGueltig.Name = "lblGueltig"
        Me.lblGueltig.Size = New System.Drawing.Size(38, 13)
        Me.lblGueltig.TabIndex = 11
        Me.lblGueltig.Text = "gültig?"
        '
        'chkGueltig
        '
        Me.chkGueltig.AutoSize = True
        Me.chkGueltig.Enabled = False
        Me.chkGueltig.Location = New System.Drawing.Point(97, 52)
        Me.chkGueltig.Name = "chkGueltig"
        Me.chkGueltig.Size = New System.Drawing.Size(15, 14)
        Me.chkGueltig.TabIndex = 10
        Me.chkGueltig.UseVisualStyleBackColor = True
        '
        'btnOrder
        '
        Me.btnOrder.Location = New System.Drawing.Point(247, 227)
        Me.btnOrder.Name = "btnOrder"
        Me.btnOrder.Size = New System.Drawing.Size(106, 23)
        Me.btnOrder.TabIndex = 0
        Me.btnOrder.Text = "An&fordern"
        Me.ttLicense.SetToolTip(Me.btnOrder, "Lizenzschlüssel per E-Mail anfordern")
        Me.btnOrder.UseVisualStyleBackColor = True
        '
        'frmLizenz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(499, 269)
        Me.Controls.Add(Me.btnOrder)
        Me.Controls.Add(Me.gboLizenzcode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.gboLizenznehmer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLizenz"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lizenzinformationen"
        Me.gboLizenznehmer.ResumeLayout(False)
        Me.gboLizenznehmer.PerformLayout()
        Me.gboLizenzcode.ResumeLayout(False)
        Me.gboLizenzcode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gboLizenznehmer As GroupBox
    Friend WithEvents tboLizenznehmer As TextBox
    Friend WithEvents lblLizenznehmer As Label
    Friend WithEvents tboCode As TextBox
    Friend WithEvents lblCode As Label
    Friend WithEvents tboOrt As TextBox
    Friend WithEvents lblOrt As Label
    Friend WithEvents btnLoad As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents ofdLicense As OpenFileDialog
    Friend WithEvents gboLizenzcode As GroupBox
    Friend WithEvents lblGueltig As Label
    Friend WithEvents chkGueltig As CheckBox
    Friend WithEvents btnOrder As Button
    Friend WithEvents ttLicense As ToolTip
    Friend WithEvents lblDemo As Label
    Friend WithEvents chkDemo As CheckBox
End Class
