Partial Class FontPickerControl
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnFont = New Infragistics.Win.Misc.UltraButton
        Me.txtFont = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.gbFont = New Infragistics.Win.Misc.UltraGroupBox
        CType(Me.txtFont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFont.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnFont
        '
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.TextVAlignAsString = "Middle"
        Me.btnFont.Appearance = Appearance1
        Me.btnFont.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnFont.Location = New System.Drawing.Point(205, 16)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(40, 22)
        Me.btnFont.TabIndex = 1
        Me.btnFont.Text = "..."
        '
        'txtFont
        '
        Me.txtFont.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFont.Location = New System.Drawing.Point(3, 16)
        Me.txtFont.Name = "txtFont"
        Me.txtFont.ReadOnly = True
        Me.txtFont.Size = New System.Drawing.Size(202, 21)
        Me.txtFont.TabIndex = 0
        '
        'gbFont
        '
        Me.gbFont.Controls.Add(Me.txtFont)
        Me.gbFont.Controls.Add(Me.btnFont)
        Me.gbFont.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbFont.Location = New System.Drawing.Point(0, 0)
        Me.gbFont.Margin = New System.Windows.Forms.Padding(0)
        Me.gbFont.Name = "gbFont"
        Me.gbFont.Size = New System.Drawing.Size(248, 41)
        Me.gbFont.TabIndex = 4
        Me.gbFont.Text = "Font"
        '
        'ucFont
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbFont)
        Me.Name = "ucFont"
        Me.Size = New System.Drawing.Size(248, 41)
        CType(Me.txtFont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFont.ResumeLayout(False)
        Me.gbFont.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnFont As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtFont As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents gbFont As Infragistics.Win.Misc.UltraGroupBox

End Class
