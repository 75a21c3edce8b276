<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBackup))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbRowDown = New System.Windows.Forms.Button()
        Me.pbRowUp = New System.Windows.Forms.Button()
        Me.pbChangeCheck = New System.Windows.Forms.Button()
        Me.pbDelete = New System.Windows.Forms.Button()
        Me.pbExit = New System.Windows.Forms.Button()
        Me.pbOk = New System.Windows.Forms.Button()
        Me.pbCancel = New System.Windows.Forms.Button()
        Me.pbHelp = New System.Windows.Forms.Button()
        Me.pbProt = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.obSaveOnlyChanged = New System.Windows.Forms.RadioButton()
        Me.obSaveAlle = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cbShutDown = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.dfZielLaufwerk = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbSelectAll = New System.Windows.Forms.CheckBox()
        Me.dgvDir = New System.Windows.Forms.DataGridView()
        Me.colExecute = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colSourceDir = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTargetDir = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLastCopy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChange = New System.Windows.Forms.DataGridViewImageColumn()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dfProtokoll = New System.Windows.Forms.TextBox()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.dgvDir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbRowDown
        '
        Me.pbRowDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbRowDown.BackColor = System.Drawing.Color.White
        Me.pbRowDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbRowDown.Image = CType(resources.GetObject("pbRowDown.Image"), System.Drawing.Image)
        Me.pbRowDown.Location = New System.Drawing.Point(557, 12)
        Me.pbRowDown.Name = "pbRowDown"
        Me.pbRowDown.Size = New System.Drawing.Size(44, 44)
        Me.pbRowDown.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.pbRowDown, "Die aktuelle Zeile nach unten verschieben")
        Me.pbRowDown.UseVisualStyleBackColor = False
        '
        'pbRowUp
        '
        Me.pbRowUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbRowUp.BackColor = System.Drawing.Color.White
        Me.pbRowUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbRowUp.Image = CType(resources.GetObject("pbRowUp.Image"), System.Drawing.Image)
        Me.pbRowUp.Location = New System.Drawing.Point(606, 12)
        Me.pbRowUp.Name = "pbRowUp"
        Me.pbRowUp.Size = New System.Drawing.Size(44, 44)
        Me.pbRowUp.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.pbRowUp, "Die aktuelle Zeile nach oben verschieben")
        Me.pbRowUp.UseVisualStyleBackColor = False
        '
        'pbChangeCheck
        '
        Me.pbChangeCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbChangeCheck.BackColor = System.Drawing.Color.White
        Me.pbChangeCheck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbChangeCheck.Image = CType(resources.GetObject("pbChangeCheck.Image"), System.Drawing.Image)
        Me.pbChangeCheck.Location = New System.Drawing.Point(508, 12)
        Me.pbChangeCheck.Name = "pbChangeCheck"
        Me.pbChangeCheck.Size = New System.Drawing.Size(44, 44)
        Me.pbChangeCheck.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.pbChangeCheck, "Die markierten Quellordner auf Änderungen prüfen")
        Me.pbChangeCheck.UseVisualStyleBackColor = False
        '
        'pbDelete
        '
        Me.pbDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbDelete.BackColor = System.Drawing.Color.White
        Me.pbDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbDelete.Image = CType(resources.GetObject("pbDelete.Image"), System.Drawing.Image)
        Me.pbDelete.Location = New System.Drawing.Point(655, 12)
        Me.pbDelete.Name = "pbDelete"
        Me.pbDelete.Size = New System.Drawing.Size(44, 44)
        Me.pbDelete.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.pbDelete, "Die aktuelle Zeile löschen")
        Me.pbDelete.UseVisualStyleBackColor = False
        '
        'pbExit
        '
        Me.pbExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbExit.BackColor = System.Drawing.Color.White
        Me.pbExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pbExit.Image = CType(resources.GetObject("pbExit.Image"), System.Drawing.Image)
        Me.pbExit.Location = New System.Drawing.Point(803, 12)
        Me.pbExit.Margin = New System.Windows.Forms.Padding(1)
        Me.pbExit.Name = "pbExit"
        Me.pbExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbExit.Size = New System.Drawing.Size(44, 44)
        Me.pbExit.TabIndex = 10
        Me.pbExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.pbExit, "Programm beenden")
        Me.pbExit.UseVisualStyleBackColor = False
        '
        'pbOk
        '
        Me.pbOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbOk.BackColor = System.Drawing.Color.White
        Me.pbOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbOk.Image = CType(resources.GetObject("pbOk.Image"), System.Drawing.Image)
        Me.pbOk.Location = New System.Drawing.Point(410, 12)
        Me.pbOk.Name = "pbOk"
        Me.pbOk.Size = New System.Drawing.Size(44, 44)
        Me.pbOk.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.pbOk, "Kopieren Starten")
        Me.pbOk.UseVisualStyleBackColor = False
        '
        'pbCancel
        '
        Me.pbCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbCancel.BackColor = System.Drawing.Color.White
        Me.pbCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbCancel.Image = CType(resources.GetObject("pbCancel.Image"), System.Drawing.Image)
        Me.pbCancel.Location = New System.Drawing.Point(459, 12)
        Me.pbCancel.Name = "pbCancel"
        Me.pbCancel.Size = New System.Drawing.Size(44, 44)
        Me.pbCancel.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.pbCancel, "Kopieren abbrechen")
        Me.pbCancel.UseVisualStyleBackColor = False
        '
        'pbHelp
        '
        Me.pbHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbHelp.BackColor = System.Drawing.Color.White
        Me.pbHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbHelp.Image = CType(resources.GetObject("pbHelp.Image"), System.Drawing.Image)
        Me.pbHelp.Location = New System.Drawing.Point(755, 12)
        Me.pbHelp.Name = "pbHelp"
        Me.pbHelp.Size = New System.Drawing.Size(44, 44)
        Me.pbHelp.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.pbHelp, "Hilfe anzeigen")
        Me.pbHelp.UseVisualStyleBackColor = False
        '
        'pbProt
        '
        Me.pbProt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProt.BackColor = System.Drawing.Color.White
        Me.pbProt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbProt.Image = CType(resources.GetObject("pbProt.Image"), System.Drawing.Image)
        Me.pbProt.Location = New System.Drawing.Point(705, 12)
        Me.pbProt.Name = "pbProt"
        Me.pbProt.Size = New System.Drawing.Size(44, 44)
        Me.pbProt.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.pbProt, "Protokoldatei anzeigen")
        Me.pbProt.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 689)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(856, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(222, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ausrufezeichen.jpg")
        Me.ImageList1.Images.SetKeyName(1, "ok.jpg")
        Me.ImageList1.Images.SetKeyName(2, "fragezeichen.jpg")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.pbProt)
        Me.Panel1.Controls.Add(Me.pbHelp)
        Me.Panel1.Controls.Add(Me.pbCancel)
        Me.Panel1.Controls.Add(Me.pbRowDown)
        Me.Panel1.Controls.Add(Me.pbRowUp)
        Me.Panel1.Controls.Add(Me.pbChangeCheck)
        Me.Panel1.Controls.Add(Me.obSaveOnlyChanged)
        Me.Panel1.Controls.Add(Me.pbDelete)
        Me.Panel1.Controls.Add(Me.obSaveAlle)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.pbExit)
        Me.Panel1.Controls.Add(Me.pbOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(856, 76)
        Me.Panel1.TabIndex = 0
        '
        'obSaveOnlyChanged
        '
        Me.obSaveOnlyChanged.AutoSize = True
        Me.obSaveOnlyChanged.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.obSaveOnlyChanged.Location = New System.Drawing.Point(82, 36)
        Me.obSaveOnlyChanged.Name = "obSaveOnlyChanged"
        Me.obSaveOnlyChanged.Size = New System.Drawing.Size(194, 19)
        Me.obSaveOnlyChanged.TabIndex = 1
        Me.obSaveOnlyChanged.TabStop = True
        Me.obSaveOnlyChanged.Text = "Nur geändert Dateien kopieren"
        Me.obSaveOnlyChanged.UseVisualStyleBackColor = True
        '
        'obSaveAlle
        '
        Me.obSaveAlle.AutoSize = True
        Me.obSaveAlle.Checked = True
        Me.obSaveAlle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.obSaveAlle.Location = New System.Drawing.Point(82, 11)
        Me.obSaveAlle.Name = "obSaveAlle"
        Me.obSaveAlle.Size = New System.Drawing.Size(142, 19)
        Me.obSaveAlle.TabIndex = 0
        Me.obSaveAlle.TabStop = True
        Me.obSaveAlle.Text = "Alle Dateien kopieren"
        Me.obSaveAlle.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 5)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(59, 60)
        Me.PictureBox1.TabIndex = 270
        Me.PictureBox1.TabStop = False
        '
        'cbShutDown
        '
        Me.cbShutDown.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbShutDown.Location = New System.Drawing.Point(443, 0)
        Me.cbShutDown.Name = "cbShutDown"
        Me.cbShutDown.Size = New System.Drawing.Size(182, 40)
        Me.cbShutDown.TabIndex = 3
        Me.cbShutDown.Text = "Nach dem Kopieren Computer herunterfahren"
        Me.cbShutDown.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.dfZielLaufwerk)
        Me.Panel3.Controls.Add(Me.cbShutDown)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.cbSelectAll)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 76)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(856, 46)
        Me.Panel3.TabIndex = 1
        '
        'dfZielLaufwerk
        '
        Me.dfZielLaufwerk.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dfZielLaufwerk.Location = New System.Drawing.Point(239, 9)
        Me.dfZielLaufwerk.Name = "dfZielLaufwerk"
        Me.dfZielLaufwerk.Size = New System.Drawing.Size(167, 21)
        Me.dfZielLaufwerk.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(180, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 32)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Ziel"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSelectAll
        '
        Me.cbSelectAll.AutoSize = True
        Me.cbSelectAll.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSelectAll.Location = New System.Drawing.Point(52, 9)
        Me.cbSelectAll.Name = "cbSelectAll"
        Me.cbSelectAll.Size = New System.Drawing.Size(110, 19)
        Me.cbSelectAll.TabIndex = 0
        Me.cbSelectAll.Text = "Alle auswählen"
        Me.cbSelectAll.UseVisualStyleBackColor = True
        '
        'dgvDir
        '
        Me.dgvDir.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDir.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvDir.BackgroundColor = System.Drawing.Color.White
        Me.dgvDir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvDir.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvDir.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDir.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colExecute, Me.colSourceDir, Me.colTargetDir, Me.colLastCopy, Me.colChange})
        Me.dgvDir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDir.Location = New System.Drawing.Point(0, 0)
        Me.dgvDir.Name = "dgvDir"
        Me.dgvDir.RowHeadersWidth = 30
        Me.dgvDir.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDir.RowTemplate.Height = 30
        Me.dgvDir.Size = New System.Drawing.Size(856, 333)
        Me.dgvDir.TabIndex = 0
        '
        'colExecute
        '
        Me.colExecute.HeaderText = "Kopieren"
        Me.colExecute.Name = "colExecute"
        Me.colExecute.Width = 63
        '
        'colSourceDir
        '
        Me.colSourceDir.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        Me.colSourceDir.DefaultCellStyle = DataGridViewCellStyle5
        Me.colSourceDir.HeaderText = "Quellordner"
        Me.colSourceDir.Name = "colSourceDir"
        Me.colSourceDir.Width = 86
        '
        'colTargetDir
        '
        Me.colTargetDir.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTargetDir.HeaderText = "Ziel"
        Me.colTargetDir.Name = "colTargetDir"
        Me.colTargetDir.ReadOnly = True
        Me.colTargetDir.Width = 49
        '
        'colLastCopy
        '
        Me.colLastCopy.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colLastCopy.HeaderText = "Zuletzt Kopiert"
        Me.colLastCopy.Name = "colLastCopy"
        Me.colLastCopy.ReadOnly = True
        '
        'colChange
        '
        Me.colChange.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Red
        DataGridViewCellStyle6.NullValue = CType(resources.GetObject("DataGridViewCellStyle6.NullValue"), Object)
        Me.colChange.DefaultCellStyle = DataGridViewCellStyle6
        Me.colChange.FillWeight = 25.0!
        Me.colChange.HeaderText = "Änderung"
        Me.colChange.Image = CType(resources.GetObject("colChange.Image"), System.Drawing.Image)
        Me.colChange.Name = "colChange"
        Me.colChange.ReadOnly = True
        Me.colChange.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colChange.Width = 59
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 122)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvDir)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dfProtokoll)
        Me.SplitContainer1.Size = New System.Drawing.Size(856, 567)
        Me.SplitContainer1.SplitterDistance = 333
        Me.SplitContainer1.TabIndex = 4
        '
        'dfProtokoll
        '
        Me.dfProtokoll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dfProtokoll.Location = New System.Drawing.Point(0, 0)
        Me.dfProtokoll.Multiline = True
        Me.dfProtokoll.Name = "dfProtokoll"
        Me.dfProtokoll.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dfProtokoll.Size = New System.Drawing.Size(856, 230)
        Me.dfProtokoll.TabIndex = 0
        Me.dfProtokoll.TabStop = False
        '
        'frmBackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.pbCancel
        Me.ClientSize = New System.Drawing.Size(856, 711)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBackup"
        Me.Text = "frmBackup"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.dgvDir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cbShutDown As CheckBox
    Friend WithEvents pbRowDown As Button
    Friend WithEvents pbRowUp As Button
    Friend WithEvents pbChangeCheck As Button
    Friend WithEvents obSaveOnlyChanged As RadioButton
    Friend WithEvents pbDelete As Button
    Friend WithEvents obSaveAlle As RadioButton
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents pbExit As Button
    Friend WithEvents pbOk As Button
    Friend WithEvents Panel3 As Panel
    Friend WithEvents dfZielLaufwerk As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cbSelectAll As CheckBox
    Friend WithEvents dgvDir As DataGridView
    Friend WithEvents colExecute As DataGridViewCheckBoxColumn
    Friend WithEvents colSourceDir As DataGridViewTextBoxColumn
    Friend WithEvents colTargetDir As DataGridViewTextBoxColumn
    Friend WithEvents colLastCopy As DataGridViewTextBoxColumn
    Friend WithEvents colChange As DataGridViewImageColumn
    Friend WithEvents pbCancel As Button
    Friend WithEvents pbHelp As Button
    Friend WithEvents pbProt As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents dfProtokoll As TextBox
End Class
