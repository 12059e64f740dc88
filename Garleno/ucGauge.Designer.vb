<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGauge
    Inherits ChartGaugeEnabledBase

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
        Dim CircularGauge1 As Dundas.Gauges.WinControl.CircularGauge = New Dundas.Gauges.WinControl.CircularGauge
        Dim CircularPointer1 As Dundas.Gauges.WinControl.CircularPointer = New Dundas.Gauges.WinControl.CircularPointer
        Dim CircularRange1 As Dundas.Gauges.WinControl.CircularRange = New Dundas.Gauges.WinControl.CircularRange
        Dim CircularScale1 As Dundas.Gauges.WinControl.CircularScale = New Dundas.Gauges.WinControl.CircularScale
        Dim InputValue1 As Dundas.Gauges.WinControl.InputValue = New Dundas.Gauges.WinControl.InputValue
        Me.GaugeContainer1 = New Dundas.Gauges.WinControl.GaugeContainer
        CType(Me.GaugeContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GaugeContainer1
        '
        Me.GaugeContainer1.BackColor = System.Drawing.Color.Transparent
        Me.GaugeContainer1.BackFrame.Shape = Dundas.Gauges.WinControl.BackFrameShape.Rectangular
        Me.GaugeContainer1.BackFrame.Style = Dundas.Gauges.WinControl.BackFrameStyle.None
        CircularGauge1.BackFrame.Shape = Dundas.Gauges.WinControl.BackFrameShape.Circular
        CircularGauge1.BackFrame.Style = Dundas.Gauges.WinControl.BackFrameStyle.Edged
        CircularGauge1.Location.X = 0.0!
        CircularGauge1.Location.Y = 0.0!
        CircularGauge1.Name = "Default"
        CircularGauge1.PivotPoint.X = 50.0!
        CircularGauge1.PivotPoint.Y = 50.0!
        CircularPointer1.Name = "Default"
        CircularGauge1.Pointers.Add(CircularPointer1)
        CircularRange1.Name = "Range1"
        CircularGauge1.Ranges.Add(CircularRange1)
        CircularScale1.Name = "Default"
        CircularGauge1.Scales.Add(CircularScale1)
        CircularGauge1.Size.Height = 100.0!
        CircularGauge1.Size.Width = 100.0!
        Me.GaugeContainer1.CircularGauges.Add(CircularGauge1)
        Me.GaugeContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GaugeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.GaugeContainer1.Name = "GaugeContainer1"
        Me.GaugeContainer1.Size = New System.Drawing.Size(270, 197)
        Me.GaugeContainer1.TabIndex = 1
        InputValue1.Name = "Default"
        Me.GaugeContainer1.Values.Add(InputValue1)
        '
        'ucGauge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.GaugeContainer1)
        Me.Name = "ucGauge"
        Me.Controls.SetChildIndex(Me.GaugeContainer1, 0)
        CType(Me.GaugeContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GaugeContainer1 As Dundas.Gauges.WinControl.GaugeContainer

End Class
