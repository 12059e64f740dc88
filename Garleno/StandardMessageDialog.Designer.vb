<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class StandardMessageDialog
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnOk = New Infragistics.Win.Misc.UltraButton
        Me.txtMessage = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblMessage = New Infragistics.Win.Misc.UltraLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblLocation = New Infragistics.Win.Misc.UltraLabel
        Me.pnlMessage = New System.Windows.Forms.Panel
        Me.pnlDatetime = New System.Windows.Forms.Panel
        Me.lblDatetimeText = New System.Windows.Forms.Label
        Me.pnlLocation = New System.Windows.Forms.Panel
        Me.lblLocationText = New System.Windows.Forms.Label
        Me.lblDatetime = New Infragistics.Win.Misc.UltraLabel
        CType(Me.txtMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlMessage.SuspendLayout()
        Me.pnlDatetime.SuspendLayout()
        Me.pnlLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(219, 4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 26)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&Ok"
        '
        'txtMessage
        '
        Me.txtMessage.AcceptsReturn = True
        Me.txtMessage.AcceptsTab = True
        Me.txtMessage.AlwaysInEditMode = True
        Me.txtMessage.AutoSize = False
        Me.txtMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMessage.Location = New System.Drawing.Point(20, 0)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        Me.txtMessage.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(274, 106)
        Me.txtMessage.TabIndex = 1
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMessage.Location = New System.Drawing.Point(12, 6)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(53, 14)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "Message:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(12, 208)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(294, 33)
        Me.Panel1.TabIndex = 3
        '
        'lblLocation
        '
        Appearance1.TextVAlignAsString = "Bottom"
        Me.lblLocation.Appearance = Appearance1
        Me.lblLocation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblLocation.Location = New System.Drawing.Point(12, 126)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(294, 24)
        Me.lblLocation.TabIndex = 4
        Me.lblLocation.Text = "Location:"
        '
        'pnlMessage
        '
        Me.pnlMessage.Controls.Add(Me.txtMessage)
        Me.pnlMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMessage.Location = New System.Drawing.Point(12, 20)
        Me.pnlMessage.Name = "pnlMessage"
        Me.pnlMessage.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.pnlMessage.Size = New System.Drawing.Size(294, 106)
        Me.pnlMessage.TabIndex = 5
        '
        'pnlDatetime
        '
        Me.pnlDatetime.Controls.Add(Me.lblDatetimeText)
        Me.pnlDatetime.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDatetime.Location = New System.Drawing.Point(12, 186)
        Me.pnlDatetime.Name = "pnlDatetime"
        Me.pnlDatetime.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.pnlDatetime.Size = New System.Drawing.Size(294, 22)
        Me.pnlDatetime.TabIndex = 6
        '
        'lblDatetimeText
        '
        Me.lblDatetimeText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDatetimeText.Location = New System.Drawing.Point(20, 0)
        Me.lblDatetimeText.Name = "lblDatetimeText"
        Me.lblDatetimeText.Size = New System.Drawing.Size(274, 22)
        Me.lblDatetimeText.TabIndex = 1
        '
        'pnlLocation
        '
        Me.pnlLocation.Controls.Add(Me.lblLocationText)
        Me.pnlLocation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlLocation.Location = New System.Drawing.Point(12, 150)
        Me.pnlLocation.Name = "pnlLocation"
        Me.pnlLocation.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.pnlLocation.Size = New System.Drawing.Size(294, 22)
        Me.pnlLocation.TabIndex = 8
        '
        'lblLocationText
        '
        Me.lblLocationText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLocationText.Location = New System.Drawing.Point(20, 0)
        Me.lblLocationText.Name = "lblLocationText"
        Me.lblLocationText.Size = New System.Drawing.Size(274, 22)
        Me.lblLocationText.TabIndex = 0
        '
        'lblDatetime
        '
        Me.lblDatetime.AutoSize = True
        Me.lblDatetime.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblDatetime.Location = New System.Drawing.Point(12, 172)
        Me.lblDatetime.Name = "lblDatetime"
        Me.lblDatetime.Size = New System.Drawing.Size(53, 14)
        Me.lblDatetime.TabIndex = 7
        Me.lblDatetime.Text = "Datetime:"
        '
        'frmStandardMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(318, 241)
        Me.Controls.Add(Me.pnlMessage)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.pnlLocation)
        Me.Controls.Add(Me.lblDatetime)
        Me.Controls.Add(Me.pnlDatetime)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmStandardMessage"
        Me.Padding = New System.Windows.Forms.Padding(12, 6, 12, 0)
        Me.Text = "frmStandardMessage"
        CType(Me.txtMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnlMessage.ResumeLayout(False)
        Me.pnlDatetime.ResumeLayout(False)
        Me.pnlLocation.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents btnOk As Infragistics.Win.Misc.UltraButton
    Protected WithEvents txtMessage As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblMessage As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblLocation As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlMessage As System.Windows.Forms.Panel
    Friend WithEvents pnlDatetime As System.Windows.Forms.Panel
    Friend WithEvents pnlLocation As System.Windows.Forms.Panel
    Friend WithEvents lblDatetime As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblDatetimeText As System.Windows.Forms.Label
    Friend WithEvents lblLocationText As System.Windows.Forms.Label
#End Region

End Class
