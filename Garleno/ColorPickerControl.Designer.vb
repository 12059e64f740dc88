<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPickerControl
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
        Me.gbColor = New Infragistics.Win.Misc.UltraGroupBox
        Me.UltraColorPicker1 = New Infragistics.Win.UltraWinEditors.UltraColorPicker
        CType(Me.gbColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbColor.SuspendLayout()
        CType(Me.UltraColorPicker1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbColor
        '
        Me.gbColor.Controls.Add(Me.UltraColorPicker1)
        Me.gbColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbColor.Location = New System.Drawing.Point(0, 0)
        Me.gbColor.Margin = New System.Windows.Forms.Padding(0)
        Me.gbColor.Name = "gbColor"
        Me.gbColor.Size = New System.Drawing.Size(150, 41)
        Me.gbColor.TabIndex = 5
        Me.gbColor.Text = "Color"
        '
        'UltraColorPicker1
        '
        Me.UltraColorPicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraColorPicker1.Location = New System.Drawing.Point(3, 16)
        Me.UltraColorPicker1.Name = "UltraColorPicker1"
        Me.UltraColorPicker1.Size = New System.Drawing.Size(144, 21)
        Me.UltraColorPicker1.TabIndex = 0
        Me.UltraColorPicker1.Text = "Control"
        '
        'ucColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbColor)
        Me.Name = "ucColor"
        Me.Size = New System.Drawing.Size(150, 41)
        CType(Me.gbColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbColor.ResumeLayout(False)
        Me.gbColor.PerformLayout()
        CType(Me.UltraColorPicker1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbColor As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraColorPicker1 As Infragistics.Win.UltraWinEditors.UltraColorPicker

End Class
