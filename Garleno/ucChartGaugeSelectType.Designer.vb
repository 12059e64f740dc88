Partial Class ucChartGaugeSelectType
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
        Me.gbType = New Infragistics.Win.Misc.UltraGroupBox
        Me.cboType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        CType(Me.gbType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbType.SuspendLayout()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbType
        '
        Me.gbType.Controls.Add(Me.cboType)
        Me.gbType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbType.Location = New System.Drawing.Point(0, 0)
        Me.gbType.Margin = New System.Windows.Forms.Padding(0)
        Me.gbType.Name = "gbType"
        Me.gbType.Size = New System.Drawing.Size(150, 41)
        Me.gbType.TabIndex = 6
        Me.gbType.Text = "Type"
        '
        'cboType
        '
        Me.cboType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboType.Location = New System.Drawing.Point(3, 16)
        Me.cboType.Name = "cboType"
        Me.cboType.Nullable = False
        Me.cboType.Size = New System.Drawing.Size(144, 21)
        Me.cboType.TabIndex = 0
        '
        'ucChartGaugeSelectType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbType)
        Me.Name = "ucChartGaugeSelectType"
        Me.Size = New System.Drawing.Size(150, 41)
        CType(Me.gbType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbType.ResumeLayout(False)
        Me.gbType.PerformLayout()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbType As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cboType As Infragistics.Win.UltraWinEditors.UltraComboEditor

End Class
