Imports System.IO.Ports

''' <summary>
''' The reader settings: the adapter ("ELM" or "mOByDic") and the serial port it is on, with a
''' check that the adapter answers there. frmMain saves and applies the choice.
''' </summary>
Friend Class ReaderSettingsForm

    Friend ReadOnly Property ReaderKey() As String
        Get
            Return CStr(cboReader.SelectedItem)
        End Get
    End Property

    Friend ReadOnly Property PortName() As String
        Get
            Return cboPort.Text.Trim
        End Get
    End Property

    ''' <summary>
    ''' Shows the saved reader and port; the ports of this machine are offered, and any other can
    ''' be typed.
    ''' </summary>
    Private Sub HandleLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each key As String In AppUtilities._readersByKey.Keys
            cboReader.Items.Add(key)
        Next
        cboReader.SelectedItem = My.Settings.ReaderKey
        If cboReader.SelectedIndex < 0 AndAlso cboReader.Items.Count > 0 Then cboReader.SelectedIndex = 0

        cboPort.Items.AddRange(SerialPort.GetPortNames())
        If My.Settings.ReaderSettings IsNot Nothing Then
            For Each setting As String In My.Settings.ReaderSettings
                If setting.StartsWith("PortName=") Then cboPort.Text = setting.Substring("PortName=".Length)
            Next
        End If
        If cboPort.Text.Length = 0 AndAlso cboPort.Items.Count > 0 Then cboPort.SelectedIndex = 0
    End Sub

    Private Sub OnDetectClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnDetect.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim found As String = DirectCast(AppUtilities._readersByKey(ReaderKey), IGaugePort).ExistsOnPort(PortName, Me, AppUtilities.LogLevelState)
            If found.Length = 0 Then found = String.Format("No {0} reader answered on {1}.", ReaderKey, PortName)
            txtDetected.Text = found
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.79.2", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

End Class
