<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnCopyToClipboard = New System.Windows.Forms.Button()
        Me.lblFinalUrl = New System.Windows.Forms.Label()
        Me.txtFinalUrl = New System.Windows.Forms.TextBox()
        Me.txtRMA = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnTNTReference = New System.Windows.Forms.Button()
        Me.btnTNTShipping = New System.Windows.Forms.Button()
        Me.btnFedexShipping = New System.Windows.Forms.Button()
        Me.btnDHLShipping = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblCoppiedNotifyer = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCopyToClipboard
        '
        Me.btnCopyToClipboard.Location = New System.Drawing.Point(11, 203)
        Me.btnCopyToClipboard.Name = "btnCopyToClipboard"
        Me.btnCopyToClipboard.Size = New System.Drawing.Size(138, 23)
        Me.btnCopyToClipboard.TabIndex = 0
        Me.btnCopyToClipboard.Text = "Copy to Clipboard"
        Me.btnCopyToClipboard.UseVisualStyleBackColor = True
        '
        'lblFinalUrl
        '
        Me.lblFinalUrl.AutoSize = True
        Me.lblFinalUrl.Location = New System.Drawing.Point(8, 161)
        Me.lblFinalUrl.Name = "lblFinalUrl"
        Me.lblFinalUrl.Size = New System.Drawing.Size(99, 13)
        Me.lblFinalUrl.TabIndex = 1
        Me.lblFinalUrl.Text = "Final Tracking URL"
        '
        'txtFinalUrl
        '
        Me.txtFinalUrl.Location = New System.Drawing.Point(12, 177)
        Me.txtFinalUrl.Name = "txtFinalUrl"
        Me.txtFinalUrl.ReadOnly = True
        Me.txtFinalUrl.Size = New System.Drawing.Size(652, 20)
        Me.txtFinalUrl.TabIndex = 2
        '
        'txtRMA
        '
        Me.txtRMA.Location = New System.Drawing.Point(12, 41)
        Me.txtRMA.Name = "txtRMA"
        Me.txtRMA.Size = New System.Drawing.Size(197, 20)
        Me.txtRMA.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Customer Reference or Shipping Number"
        '
        'btnTNTReference
        '
        Me.btnTNTReference.Location = New System.Drawing.Point(12, 70)
        Me.btnTNTReference.Name = "btnTNTReference"
        Me.btnTNTReference.Size = New System.Drawing.Size(137, 23)
        Me.btnTNTReference.TabIndex = 9
        Me.btnTNTReference.Text = "TNT Customer Referance"
        Me.btnTNTReference.UseVisualStyleBackColor = True
        '
        'btnTNTShipping
        '
        Me.btnTNTShipping.Location = New System.Drawing.Point(155, 70)
        Me.btnTNTShipping.Name = "btnTNTShipping"
        Me.btnTNTShipping.Size = New System.Drawing.Size(137, 23)
        Me.btnTNTShipping.TabIndex = 10
        Me.btnTNTShipping.Text = "TNT Shipping Number"
        Me.btnTNTShipping.UseVisualStyleBackColor = True
        '
        'btnFedexShipping
        '
        Me.btnFedexShipping.Location = New System.Drawing.Point(298, 70)
        Me.btnFedexShipping.Name = "btnFedexShipping"
        Me.btnFedexShipping.Size = New System.Drawing.Size(137, 23)
        Me.btnFedexShipping.TabIndex = 11
        Me.btnFedexShipping.Text = "FedEx Shipping Number"
        Me.btnFedexShipping.UseVisualStyleBackColor = True
        '
        'btnDHLShipping
        '
        Me.btnDHLShipping.Location = New System.Drawing.Point(441, 69)
        Me.btnDHLShipping.Name = "btnDHLShipping"
        Me.btnDHLShipping.Size = New System.Drawing.Size(137, 23)
        Me.btnDHLShipping.TabIndex = 12
        Me.btnDHLShipping.Text = "DHL Shipping Number"
        Me.btnDHLShipping.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(587, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'lblCoppiedNotifyer
        '
        Me.lblCoppiedNotifyer.AutoSize = True
        Me.lblCoppiedNotifyer.Location = New System.Drawing.Point(13, 100)
        Me.lblCoppiedNotifyer.Name = "lblCoppiedNotifyer"
        Me.lblCoppiedNotifyer.Size = New System.Drawing.Size(92, 13)
        Me.lblCoppiedNotifyer.TabIndex = 14
        Me.lblCoppiedNotifyer.Text = "lblCoppiedNotifyer"
        '
        'Timer1
        '
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 122)
        Me.Controls.Add(Me.lblCoppiedNotifyer)
        Me.Controls.Add(Me.btnDHLShipping)
        Me.Controls.Add(Me.btnFedexShipping)
        Me.Controls.Add(Me.btnTNTShipping)
        Me.Controls.Add(Me.btnTNTReference)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRMA)
        Me.Controls.Add(Me.txtFinalUrl)
        Me.Controls.Add(Me.lblFinalUrl)
        Me.Controls.Add(Me.btnCopyToClipboard)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "Shipping Tracker"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCopyToClipboard As Button
    Friend WithEvents lblFinalUrl As Label
    Friend WithEvents txtFinalUrl As TextBox
    Friend WithEvents txtRMA As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnTNTReference As Button
    Friend WithEvents btnTNTShipping As Button
    Friend WithEvents btnFedexShipping As Button
    Friend WithEvents btnDHLShipping As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblCoppiedNotifyer As Label
    Friend WithEvents Timer1 As Timer
End Class
