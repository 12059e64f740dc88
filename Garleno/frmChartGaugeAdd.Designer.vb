<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChartGaugeAdd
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
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChartGaugeAdd))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BtnOk = New Infragistics.Win.Misc.UltraButton
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton
        Me.cboChartGaugeType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblType = New Infragistics.Win.Misc.UltraLabel
        Me.Panel1.SuspendLayout()
        CType(Me.cboChartGaugeType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BtnOk)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 62)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(415, 42)
        Me.Panel1.TabIndex = 2
        '
        'btnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Location = New System.Drawing.Point(238, 6)
        Me.BtnOk.Name = "btnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 30)
        Me.BtnOk.TabIndex = 3
        Me.BtnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(328, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'cboChartGaugeType
        '
        Me.cboChartGaugeType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboChartGaugeType.AutoComplete = True
        Me.cboChartGaugeType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboChartGaugeType.Location = New System.Drawing.Point(114, 12)
        Me.cboChartGaugeType.Name = "cboChartGaugeType"
        Me.cboChartGaugeType.Nullable = False
        Me.cboChartGaugeType.Size = New System.Drawing.Size(289, 21)
        Me.cboChartGaugeType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboChartGaugeType.TabIndex = 3
        '
        'lblType
        '
        appearance1.TextHAlignAsString = "Right"
        appearance1.TextVAlignAsString = "Middle"
        Me.lblType.Appearance = appearance1
        Me.lblType.Location = New System.Drawing.Point(14, 12)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(94, 21)
        Me.lblType.TabIndex = 4
        Me.lblType.Text = "Select Gauge:"
        '
        'frmChartGaugeAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 104)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cboChartGaugeType)
        Me.Controls.Add(Me.lblType)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChartGaugeAdd"
        Me.Text = "Gauge Add"
        Me.Panel1.ResumeLayout(False)
        CType(Me.cboChartGaugeType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cboChartGaugeType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblType As Infragistics.Win.Misc.UltraLabel
End Class
