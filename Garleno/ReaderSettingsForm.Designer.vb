<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReaderSettingsForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblReader = New System.Windows.Forms.Label()
        Me.cboReader = New System.Windows.Forms.ComboBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.cboPort = New System.Windows.Forms.ComboBox()
        Me.btnDetect = New System.Windows.Forms.Button()
        Me.txtDetected = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblReader
        '
        Me.lblReader.Location = New System.Drawing.Point(12, 15)
        Me.lblReader.Name = "lblReader"
        Me.lblReader.Size = New System.Drawing.Size(70, 20)
        Me.lblReader.Text = "Reader:"
        '
        'cboReader
        '
        Me.cboReader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReader.Location = New System.Drawing.Point(90, 12)
        Me.cboReader.Name = "cboReader"
        Me.cboReader.Size = New System.Drawing.Size(200, 21)
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(12, 45)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(70, 20)
        Me.lblPort.Text = "Serial port:"
        '
        'cboPort
        '
        Me.cboPort.Location = New System.Drawing.Point(90, 42)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(200, 21)
        '
        'btnDetect
        '
        Me.btnDetect.Location = New System.Drawing.Point(300, 40)
        Me.btnDetect.Name = "btnDetect"
        Me.btnDetect.Size = New System.Drawing.Size(80, 25)
        Me.btnDetect.Text = "Detect"
        '
        'txtDetected
        '
        Me.txtDetected.Location = New System.Drawing.Point(12, 75)
        Me.txtDetected.Multiline = True
        Me.txtDetected.Name = "txtDetected"
        Me.txtDetected.ReadOnly = True
        Me.txtDetected.Size = New System.Drawing.Size(368, 70)
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(214, 155)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 25)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(300, 155)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 25)
        Me.btnCancel.Text = "Cancel"
        '
        'ReaderSettingsForm
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 192)
        Me.Controls.Add(Me.lblReader)
        Me.Controls.Add(Me.cboReader)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.cboPort)
        Me.Controls.Add(Me.btnDetect)
        Me.Controls.Add(Me.txtDetected)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReaderSettingsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reader Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblReader As System.Windows.Forms.Label
    Friend WithEvents cboReader As System.Windows.Forms.ComboBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents btnDetect As System.Windows.Forms.Button
    Friend WithEvents txtDetected As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
