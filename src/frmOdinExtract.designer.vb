<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOdinExtract
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOdinExtract))
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtdelay = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.cmdstartodin = New System.Windows.Forms.Button
        Me.cmdstopodin = New System.Windows.Forms.Button
        Me.cmdrefresh = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.chkListbox = New System.Windows.Forms.CheckedListBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuregister = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuunregister = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuselectodin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuabountus = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuexit = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.dgvodin = New System.Windows.Forms.DataGridView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnucopydde = New System.Windows.Forms.ToolStripMenuItem
        Me.mnucopydde1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnucopydde2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblcount = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoddepush = New System.Windows.Forms.RadioButton
        Me.rdodde = New System.Windows.Forms.RadioButton
        Me.MenuStrip1.SuspendLayout()
        CType(Me.dgvodin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Purple
        Me.Label27.Location = New System.Drawing.Point(352, 38)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(31, 15)
        Me.Label27.TabIndex = 310
        Me.Label27.Text = "sec."
        '
        'txtdelay
        '
        Me.txtdelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdelay.Location = New System.Drawing.Point(285, 34)
        Me.txtdelay.Name = "txtdelay"
        Me.txtdelay.Size = New System.Drawing.Size(61, 21)
        Me.txtdelay.TabIndex = 306
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Purple
        Me.Label34.Location = New System.Drawing.Point(155, 36)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(121, 15)
        Me.Label34.TabIndex = 309
        Me.Label34.Text = "Script Refresh Rate:"
        '
        'cmdstartodin
        '
        Me.cmdstartodin.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdstartodin.ForeColor = System.Drawing.Color.DarkBlue
        Me.cmdstartodin.Location = New System.Drawing.Point(120, 61)
        Me.cmdstartodin.Name = "cmdstartodin"
        Me.cmdstartodin.Size = New System.Drawing.Size(152, 26)
        Me.cmdstartodin.TabIndex = 307
        Me.cmdstartodin.Text = "Start Extract"
        Me.cmdstartodin.UseVisualStyleBackColor = True
        '
        'cmdstopodin
        '
        Me.cmdstopodin.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdstopodin.ForeColor = System.Drawing.Color.DarkBlue
        Me.cmdstopodin.Location = New System.Drawing.Point(304, 61)
        Me.cmdstopodin.Name = "cmdstopodin"
        Me.cmdstopodin.Size = New System.Drawing.Size(152, 26)
        Me.cmdstopodin.TabIndex = 308
        Me.cmdstopodin.Text = "Stop Extract"
        Me.cmdstopodin.UseVisualStyleBackColor = True
        '
        'cmdrefresh
        '
        Me.cmdrefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdrefresh.ForeColor = System.Drawing.Color.DarkBlue
        Me.cmdrefresh.Location = New System.Drawing.Point(643, 27)
        Me.cmdrefresh.Name = "cmdrefresh"
        Me.cmdrefresh.Size = New System.Drawing.Size(61, 21)
        Me.cmdrefresh.TabIndex = 303
        Me.cmdrefresh.Text = "Refresh"
        Me.cmdrefresh.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Purple
        Me.Label13.Location = New System.Drawing.Point(499, 31)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 15)
        Me.Label13.TabIndex = 305
        Me.Label13.Text = "Select WatchList"
        '
        'chkListbox
        '
        Me.chkListbox.CheckOnClick = True
        Me.chkListbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListbox.FormattingEnabled = True
        Me.chkListbox.Location = New System.Drawing.Point(502, 52)
        Me.chkListbox.Name = "chkListbox"
        Me.chkListbox.Size = New System.Drawing.Size(201, 100)
        Me.chkListbox.TabIndex = 304
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuregister, Me.mnuunregister, Me.mnuselectodin, Me.mnuabountus, Me.mnuexit})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(863, 24)
        Me.MenuStrip1.TabIndex = 314
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuregister
        '
        Me.mnuregister.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuregister.ForeColor = System.Drawing.Color.DarkRed
        Me.mnuregister.Name = "mnuregister"
        Me.mnuregister.Size = New System.Drawing.Size(73, 20)
        Me.mnuregister.Text = "Register"
        '
        'mnuunregister
        '
        Me.mnuunregister.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuunregister.ForeColor = System.Drawing.Color.DarkRed
        Me.mnuunregister.Name = "mnuunregister"
        Me.mnuunregister.Size = New System.Drawing.Size(86, 20)
        Me.mnuunregister.Text = "Unregister"
        '
        'mnuselectodin
        '
        Me.mnuselectodin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuselectodin.ForeColor = System.Drawing.Color.DarkRed
        Me.mnuselectodin.Name = "mnuselectodin"
        Me.mnuselectodin.Size = New System.Drawing.Size(93, 20)
        Me.mnuselectodin.Text = "Select Odin"
        '
        'mnuabountus
        '
        Me.mnuabountus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuabountus.ForeColor = System.Drawing.Color.DarkRed
        Me.mnuabountus.Name = "mnuabountus"
        Me.mnuabountus.Size = New System.Drawing.Size(72, 20)
        Me.mnuabountus.Text = "AboutUs"
        '
        'mnuexit
        '
        Me.mnuexit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuexit.ForeColor = System.Drawing.Color.DarkRed
        Me.mnuexit.Name = "mnuexit"
        Me.mnuexit.Size = New System.Drawing.Size(43, 20)
        Me.mnuexit.Text = "Exit"
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 10000
        '
        'Timer4
        '
        Me.Timer4.Interval = 1000
        '
        'dgvodin
        '
        Me.dgvodin.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvodin.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvodin.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvodin.Location = New System.Drawing.Point(7, 182)
        Me.dgvodin.Name = "dgvodin"
        Me.dgvodin.RowHeadersWidth = 20
        Me.dgvodin.Size = New System.Drawing.Size(850, 351)
        Me.dgvodin.TabIndex = 315
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucopydde, Me.mnucopydde1, Me.mnucopydde2})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(204, 70)
        '
        'mnucopydde
        '
        Me.mnucopydde.Name = "mnucopydde"
        Me.mnucopydde.Size = New System.Drawing.Size(203, 22)
        Me.mnucopydde.Text = "Copy DDE Link--Cell"
        '
        'mnucopydde1
        '
        Me.mnucopydde1.Name = "mnucopydde1"
        Me.mnucopydde1.Size = New System.Drawing.Size(203, 22)
        Me.mnucopydde1.Text = "Copy DDE Link--Row"
        '
        'mnucopydde2
        '
        Me.mnucopydde2.Name = "mnucopydde2"
        Me.mnucopydde2.Size = New System.Drawing.Size(203, 22)
        Me.mnucopydde2.Text = "Copy DDE Link--All Items"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(567, 16)
        Me.Label1.TabIndex = 316
        Me.Label1.Text = "Excel link: Application|ColumnHeader!RowHeader                ex. =OdinExcel|Ltp!" & _
            "Gold"
        '
        'lblcount
        '
        Me.lblcount.AutoSize = True
        Me.lblcount.Location = New System.Drawing.Point(664, 163)
        Me.lblcount.Name = "lblcount"
        Me.lblcount.Size = New System.Drawing.Size(0, 13)
        Me.lblcount.TabIndex = 317
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoddepush)
        Me.GroupBox1.Controls.Add(Me.rdodde)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Crimson
        Me.GroupBox1.Location = New System.Drawing.Point(713, 58)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(136, 78)
        Me.GroupBox1.TabIndex = 318
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Excel Options"
        '
        'rdoddepush
        '
        Me.rdoddepush.AutoSize = True
        Me.rdoddepush.Location = New System.Drawing.Point(6, 47)
        Me.rdoddepush.Name = "rdoddepush"
        Me.rdoddepush.Size = New System.Drawing.Size(96, 20)
        Me.rdoddepush.TabIndex = 1
        Me.rdoddepush.Text = "DDE Push"
        Me.rdoddepush.UseVisualStyleBackColor = True
        '
        'rdodde
        '
        Me.rdodde.AutoSize = True
        Me.rdodde.Checked = True
        Me.rdodde.Location = New System.Drawing.Point(6, 21)
        Me.rdodde.Name = "rdodde"
        Me.rdodde.Size = New System.Drawing.Size(58, 20)
        Me.rdodde.TabIndex = 0
        Me.rdodde.TabStop = True
        Me.rdodde.Text = "DDE"
        Me.rdodde.UseVisualStyleBackColor = True
        '
        'frmOdinExtract
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaShell
        Me.ClientSize = New System.Drawing.Size(863, 541)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblcount)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgvodin)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.txtdelay)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.cmdstartodin)
        Me.Controls.Add(Me.cmdstopodin)
        Me.Controls.Add(Me.cmdrefresh)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.chkListbox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOdinExtract"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Brasatix Odin To Excel"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.dgvodin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents Label27 As System.Windows.Forms.Label
    Private WithEvents txtdelay As System.Windows.Forms.TextBox
    Private WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cmdstartodin As System.Windows.Forms.Button
    Friend WithEvents cmdstopodin As System.Windows.Forms.Button
    Friend WithEvents cmdrefresh As System.Windows.Forms.Button
    Private WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkListbox As System.Windows.Forms.CheckedListBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuregister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuunregister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuabountus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuexit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents mnuselectodin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgvodin As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnucopydde As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnucopydde1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucopydde2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblcount As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoddepush As System.Windows.Forms.RadioButton
    Friend WithEvents rdodde As System.Windows.Forms.RadioButton
End Class
