<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyrightAddInDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyrightAddInDialog))
        Me.grpCopyright = New System.Windows.Forms.GroupBox()
        Me.txtCopyright = New System.Windows.Forms.TextBox()
        Me.grpProgress = New System.Windows.Forms.GroupBox()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.prgProgress = New System.Windows.Forms.ProgressBar()
        Me.cmbWriteProgress = New System.Windows.Forms.Button()
        Me.grpCopyright.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCopyright
        '
        Me.grpCopyright.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCopyright.Controls.Add(Me.txtCopyright)
        Me.grpCopyright.Location = New System.Drawing.Point(12, 114)
        Me.grpCopyright.Name = "grpCopyright"
        Me.grpCopyright.Size = New System.Drawing.Size(542, 402)
        Me.grpCopyright.TabIndex = 1
        Me.grpCopyright.TabStop = False
        Me.grpCopyright.Text = "Copyright Text"
        '
        'txtCopyright
        '
        Me.txtCopyright.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCopyright.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCopyright.Location = New System.Drawing.Point(3, 16)
        Me.txtCopyright.Multiline = True
        Me.txtCopyright.Name = "txtCopyright"
        Me.txtCopyright.Size = New System.Drawing.Size(536, 383)
        Me.txtCopyright.TabIndex = 0
        Me.txtCopyright.Text = "Copyright body goes here..."
        '
        'grpProgress
        '
        Me.grpProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpProgress.Controls.Add(Me.lblProgress)
        Me.grpProgress.Controls.Add(Me.prgProgress)
        Me.grpProgress.Location = New System.Drawing.Point(12, 41)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(542, 67)
        Me.grpProgress.TabIndex = 2
        Me.grpProgress.TabStop = False
        Me.grpProgress.Text = "Progress"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(6, 45)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(57, 13)
        Me.lblProgress.TabIndex = 1
        Me.lblProgress.Text = "Progress..."
        '
        'prgProgress
        '
        Me.prgProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgProgress.Location = New System.Drawing.Point(6, 19)
        Me.prgProgress.Name = "prgProgress"
        Me.prgProgress.Size = New System.Drawing.Size(530, 23)
        Me.prgProgress.TabIndex = 0
        '
        'cmbWriteProgress
        '
        Me.cmbWriteProgress.Location = New System.Drawing.Point(12, 12)
        Me.cmbWriteProgress.Name = "cmbWriteProgress"
        Me.cmbWriteProgress.Size = New System.Drawing.Size(141, 23)
        Me.cmbWriteProgress.TabIndex = 3
        Me.cmbWriteProgress.Text = "Write Copyright to Files"
        Me.cmbWriteProgress.UseVisualStyleBackColor = True
        '
        'CopyrightAddInDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(566, 528)
        Me.Controls.Add(Me.cmbWriteProgress)
        Me.Controls.Add(Me.grpProgress)
        Me.Controls.Add(Me.grpCopyright)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CopyrightAddInDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "© Source Copyright Manager"
        Me.grpCopyright.ResumeLayout(False)
        Me.grpCopyright.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCopyright As System.Windows.Forms.GroupBox
    Friend WithEvents txtCopyright As System.Windows.Forms.TextBox
    Friend WithEvents grpProgress As System.Windows.Forms.GroupBox
    Friend WithEvents prgProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents cmbWriteProgress As System.Windows.Forms.Button
End Class
