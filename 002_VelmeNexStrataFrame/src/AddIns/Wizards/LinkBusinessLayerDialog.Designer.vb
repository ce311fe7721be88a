Namespace AddIns.Wizards
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LinkBusinessLayerDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LinkBusinessLayerDialog))
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.grpTable1 = New System.Windows.Forms.GroupBox()
        Me.grpTable2 = New System.Windows.Forms.GroupBox()
        Me.grpTableLink = New System.Windows.Forms.GroupBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cboTable1 = New System.Windows.Forms.ComboBox()
        Me.cboTable2 = New System.Windows.Forms.ComboBox()
        Me.cboTableLink = New System.Windows.Forms.ComboBox()
        Me.grpTable1.SuspendLayout()
        Me.grpTable2.SuspendLayout()
        Me.grpTableLink.SuspendLayout()
        Me.SuspendLayout()
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Select the types for Table1, Table2 and TableLink."
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(592, 60)
        Me.GradientFormHeader1.TabIndex = 0
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Link Business Object Configuration"
        '
        'grpTable1
        '
        Me.grpTable1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTable1.Controls.Add(Me.cboTable1)
        Me.grpTable1.Location = New System.Drawing.Point(7, 67)
        Me.grpTable1.Name = "grpTable1"
        Me.grpTable1.Size = New System.Drawing.Size(577, 57)
        Me.grpTable1.TabIndex = 1
        Me.grpTable1.TabStop = False
        Me.grpTable1.Text = "Table1 Type"
        '
        'grpTable2
        '
        Me.grpTable2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTable2.Controls.Add(Me.cboTable2)
        Me.grpTable2.Location = New System.Drawing.Point(7, 130)
        Me.grpTable2.Name = "grpTable2"
        Me.grpTable2.Size = New System.Drawing.Size(577, 57)
        Me.grpTable2.TabIndex = 2
        Me.grpTable2.TabStop = False
        Me.grpTable2.Text = "Table2 Type"
        '
        'grpTableLink
        '
        Me.grpTableLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTableLink.Controls.Add(Me.cboTableLink)
        Me.grpTableLink.Location = New System.Drawing.Point(7, 193)
        Me.grpTableLink.Name = "grpTableLink"
        Me.grpTableLink.Size = New System.Drawing.Size(577, 57)
        Me.grpTableLink.TabIndex = 2
        Me.grpTableLink.TabStop = False
        Me.grpTableLink.Text = "TableLink Type"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(509, 272)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(428, 272)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cboTable1
        '
        Me.cboTable1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTable1.FormattingEnabled = True
        Me.cboTable1.Location = New System.Drawing.Point(9, 21)
        Me.cboTable1.Name = "cboTable1"
        Me.cboTable1.Size = New System.Drawing.Size(559, 21)
        Me.cboTable1.TabIndex = 0
        '
        'cboTable2
        '
        Me.cboTable2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTable2.FormattingEnabled = True
        Me.cboTable2.Location = New System.Drawing.Point(9, 21)
        Me.cboTable2.Name = "cboTable2"
        Me.cboTable2.Size = New System.Drawing.Size(559, 21)
        Me.cboTable2.TabIndex = 1
        '
        'cboTableLink
        '
        Me.cboTableLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTableLink.FormattingEnabled = True
        Me.cboTableLink.Location = New System.Drawing.Point(9, 21)
        Me.cboTableLink.Name = "cboTableLink"
        Me.cboTableLink.Size = New System.Drawing.Size(559, 21)
        Me.cboTableLink.TabIndex = 1
        '
        'LinkBusinessLayerDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 311)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.grpTableLink)
        Me.Controls.Add(Me.grpTable2)
        Me.Controls.Add(Me.grpTable1)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "LinkBusinessLayerDialog"
        Me.Text = "LinkBusinessLayerDialog"
        Me.grpTable1.ResumeLayout(False)
        Me.grpTable2.ResumeLayout(False)
        Me.grpTableLink.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents grpTable1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboTable1 As System.Windows.Forms.ComboBox
    Friend WithEvents grpTable2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboTable2 As System.Windows.Forms.ComboBox
    Friend WithEvents grpTableLink As System.Windows.Forms.GroupBox
    Friend WithEvents cboTableLink As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
End Namespace
