<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDTCClear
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDTCClear))
        Appearance3 = New Infragistics.Win.Appearance
        Me.lblWarning = New Infragistics.Win.Misc.UltraLabel
        Me.lblSafety = New Infragistics.Win.Misc.UltraLabel
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnOk = New Infragistics.Win.Misc.UltraButton
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton
        Me.lblAffects = New Infragistics.Win.Misc.UltraLabel
        Me.lblQuestion = New Infragistics.Win.Misc.UltraLabel
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWarning
        '
        Appearance2.TextHAlignAsString = "Center"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblWarning.Appearance = Appearance2
        Me.lblWarning.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblWarning.Location = New System.Drawing.Point(0, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(472, 23)
        Me.lblWarning.TabIndex = 0
        Me.lblWarning.Text = "********** WARNING ********** "
        '
        'lblSafety
        '
        Appearance4.TextHAlignAsString = "Center"
        Me.lblSafety.Appearance = Appearance4
        Me.lblSafety.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSafety.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSafety.Location = New System.Drawing.Point(0, 23)
        Me.lblSafety.Name = "lblSafety"
        Me.lblSafety.Size = New System.Drawing.Size(472, 55)
        Me.lblSafety.TabIndex = 1
        Me.lblSafety.Text = "For safety reasons not all ECUs will respond to this request while the engine is " & _
            "running." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "All ECUs will respond to this request with the i" & _
            "gnition ON and with the engine not running."
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnOk)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 334)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(472, 40)
        Me.pnlBottom.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOk.Location = New System.Drawing.Point(295, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 30)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancel.Location = New System.Drawing.Point(385, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'lblAffects
        '
        Appearance5.TextHAlignAsString = "Center"
        Me.lblAffects.Appearance = Appearance5
        Me.lblAffects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAffects.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAffects.Location = New System.Drawing.Point(0, 78)
        Me.lblAffects.Name = "lblAffects"
        Me.lblAffects.Size = New System.Drawing.Size(472, 224)
        Me.lblAffects.TabIndex = 3
        Me.lblAffects.Text = resources.GetString("lblAffects.Text")
        '
        'lblQuestion
        '
        Appearance3.TextHAlignAsString = "Center"
        Appearance3.TextVAlignAsString = "Middle"
        Me.lblQuestion.Appearance = Appearance3
        Me.lblQuestion.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblQuestion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblQuestion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblQuestion.Location = New System.Drawing.Point(0, 302)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(472, 32)
        Me.lblQuestion.TabIndex = 4
        Me.lblQuestion.Text = "Are you certain that you want to continue?"
        '
        'frmDTCClear
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 374)
        Me.Controls.Add(Me.lblAffects)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.lblSafety)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.lblWarning)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(480, 360)
        Me.Name = "frmDTCClear"
        Me.Text = "Clear/Reset Emission-Related Diagnostic Information"
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblWarning As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSafety As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblAffects As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblQuestion As Infragistics.Win.Misc.UltraLabel
End Class
