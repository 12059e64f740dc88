Partial Class ChartGaugeEnabledBase
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.chkEnabled = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.SuspendLayout()
        '
        'chkEnabled
        '
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Location = New System.Drawing.Point(1, 1)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(13, 13)
        Me.chkEnabled.TabIndex = 0
        '
        'ucChartGaugeEnabledBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.chkEnabled)
        Me.Name = "ucChartGaugeEnabledBase"
        Me.Size = New System.Drawing.Size(270, 197)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkEnabled As Infragistics.Win.UltraWinEditors.UltraCheckEditor

End Class
