<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmail))
        Me.cmdTo = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.mnuSend = New System.Windows.Forms.ToolStripButton
        Me.cmdCC = New System.Windows.Forms.Button
        Me.lblSubject = New System.Windows.Forms.Label
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtCC = New System.Windows.Forms.TextBox
        Me.txtSubject = New System.Windows.Forms.TextBox
        Me.lblAttachment = New System.Windows.Forms.Label
        Me.lblAttachmentFile = New System.Windows.Forms.LinkLabel
        Me.txtBody = New System.Windows.Forms.TextBox
        Me.errEmail = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolStrip1.SuspendLayout()
        CType(Me.errEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdTo
        '
        Me.cmdTo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTo.Location = New System.Drawing.Point(7, 34)
        Me.cmdTo.Name = "cmdTo"
        Me.cmdTo.Size = New System.Drawing.Size(75, 23)
        Me.cmdTo.TabIndex = 0
        Me.cmdTo.Text = "To&..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSend})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(614, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'mnuSend
        '
        Me.mnuSend.Image = CType(resources.GetObject("mnuSend.Image"), System.Drawing.Image)
        Me.mnuSend.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSend.Name = "mnuSend"
        Me.mnuSend.Text = " Send "
        '
        'cmdCC
        '
        Me.cmdCC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCC.Location = New System.Drawing.Point(7, 60)
        Me.cmdCC.Name = "cmdCC"
        Me.cmdCC.Size = New System.Drawing.Size(75, 23)
        Me.cmdCC.TabIndex = 2
        Me.cmdCC.Text = "&Cc..."
        '
        'lblSubject
        '
        Me.lblSubject.Location = New System.Drawing.Point(7, 86)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(66, 18)
        Me.lblSubject.TabIndex = 3
        Me.lblSubject.Text = "Sub&ject:"
        Me.lblSubject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTo
        '
        Me.txtTo.Location = New System.Drawing.Point(88, 34)
        Me.txtTo.MaxLength = 512
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(502, 20)
        Me.txtTo.TabIndex = 4
        '
        'txtCC
        '
        Me.txtCC.Location = New System.Drawing.Point(88, 60)
        Me.txtCC.MaxLength = 512
        Me.txtCC.Name = "txtCC"
        Me.txtCC.Size = New System.Drawing.Size(502, 20)
        Me.txtCC.TabIndex = 5
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(88, 86)
        Me.txtSubject.MaxLength = 512
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(502, 20)
        Me.txtSubject.TabIndex = 6
        '
        'lblAttachment
        '
        Me.lblAttachment.Location = New System.Drawing.Point(7, 108)
        Me.lblAttachment.Name = "lblAttachment"
        Me.lblAttachment.Size = New System.Drawing.Size(66, 18)
        Me.lblAttachment.TabIndex = 8
        Me.lblAttachment.Text = "Attachment:"
        Me.lblAttachment.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAttachmentFile
        '
        Me.lblAttachmentFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblAttachmentFile.Image = CType(resources.GetObject("lblAttachmentFile.Image"), System.Drawing.Image)
        Me.lblAttachmentFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAttachmentFile.Location = New System.Drawing.Point(87, 109)
        Me.lblAttachmentFile.Name = "lblAttachmentFile"
        Me.lblAttachmentFile.Padding = New System.Windows.Forms.Padding(22, 2, 0, 0)
        Me.lblAttachmentFile.Size = New System.Drawing.Size(521, 20)
        Me.lblAttachmentFile.TabIndex = 10
        Me.lblAttachmentFile.TabStop = True
        Me.lblAttachmentFile.Text = "[Attachment not found]"
        '
        'txtBody
        '
        Me.txtBody.Location = New System.Drawing.Point(7, 133)
        Me.txtBody.Multiline = True
        Me.txtBody.Name = "txtBody"
        Me.txtBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBody.Size = New System.Drawing.Size(601, 242)
        Me.txtBody.TabIndex = 11
        '
        'errEmail
        '
        Me.errEmail.ContainerControl = Me
        '
        'frmEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 387)
        Me.Controls.Add(Me.txtBody)
        Me.Controls.Add(Me.lblAttachmentFile)
        Me.Controls.Add(Me.lblAttachment)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.txtCC)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.lblSubject)
        Me.Controls.Add(Me.cmdCC)
        Me.Controls.Add(Me.cmdTo)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmEmail"
        Me.Text = "Email Secure File"
        Me.ToolStrip1.ResumeLayout(False)
        CType(Me.errEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdTo As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdCC As System.Windows.Forms.Button
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents txtCC As System.Windows.Forms.TextBox
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblAttachment As System.Windows.Forms.Label
    Friend WithEvents lblAttachmentFile As System.Windows.Forms.LinkLabel
    Friend WithEvents mnuSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtBody As System.Windows.Forms.TextBox
    Friend WithEvents errEmail As System.Windows.Forms.ErrorProvider
End Class
