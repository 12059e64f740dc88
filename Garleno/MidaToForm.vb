' Runs a modal dialog that uploads a chosen local file to a remote upload service and lists the
' packages that service offers for download. Page_Load creates the UploadClient, fills the two
' type combos and binds an empty typed DataTable to the download grid, which later handlers read
' back through the grid's DataSource. The Execute button picks the upload or download routine from
' the selected tab's key. While an upload runs, the client's StatusChanged and Progress events
' drive the status label and progress bar, and the e-mail address is kept between sessions in
' My.Settings.
Imports MidaTo
Friend Class MidaToForm
    Private Const c_ModuleID As String = "31"
    ''' <summary>
    ''' WithEvents wires UploadResults and UploadProgress to this client; it is assigned only in
    ''' Page_Load, so it is Nothing until the form has loaded.
    ''' </summary>
    Private WithEvents c_WebService As UploadClient

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            c_WebService = New UploadClient
            LoadPageInfo()
            If My.Settings.EMail.Length > 0 Then
                txtEMail.Text = My.Settings.EMail
            End If
            ' The bracketed tokens are progress-bar placeholders that display the bar's current
            ' Value and Maximum.
            UltraProgressBar1.Text = "[Completed]" & " of " & "[Maximum]"
        Catch ex As Exception
            AppUtilities.LogException(ex, "31.1", True)
        End Try
    End Sub

    Private Sub LoadPageInfo()
        Dim dt As DataTable
        With cboUploadType.Items
            ' Each item's value is an enum member, which UploadData reads back with
            ' CInt(cboUploadType.Value).
            .Add(eSessionUploadType.AppLog, "Application Log")
            .Add(eSessionUploadType.DataLog, "Data Log")
            .Add(eSessionUploadType.Gauge, "Gauge")
            .Add(eSessionUploadType.Chart, "Chart")
            .Add(eSessionUploadType.SnapShot, "Snapshot File")
        End With
        With cboDownload.Items
            .Add(eSessionDownloadType.GaugePack, "Gauge Package")
            .Add(eSessionDownloadType.ChartPack, "Chart Package")
        End With
        ' The column order must match the argument order of the Rows.Add call in
        ' Download_Type_Changed: ID, selected flag, name, size, date, description.
        dt = New DataTable
        With dt.Columns
            .Add("PackageID", Type.GetType("System.Int32"))
            .Add("Selected", Type.GetType("System.Boolean"))
            .Add("PackageName", Type.GetType("System.String"))
            .Add("PackageSize", Type.GetType("System.Decimal"))
            .Add("PackageDate", Type.GetType("System.DateTime"))
            .Add("PackageDescr", Type.GetType("System.String"))
        End With
        ' The grid gets a copy, so disposing dt below leaves the bound table intact; later code
        ' casts DataSource back to DataTable.
        grdDownloads.DataSource = dt.Copy
        dt.Dispose()
        dt = Nothing

    End Sub

    Private Sub PingGarleno()
        Try
            ' AndAlso skips TestConnection when no client exists, so both a missing client and a
            ' False result reach the error message.
            If c_WebService IsNot Nothing AndAlso c_WebService.TestConnection() Then
                MessageBox.Show("Communication with Garleno Web Service was successful.", "Garleno Ping", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            MessageBox.Show("Unable to communicate with Garleno Web Service.", "Garleno Ping", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            AppUtilities.LogException(ex, "31.2", True)
        End Try
    End Sub

    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        ' Only the tab keys "Upload" and "Download" act; any other key leaves the click without
        ' effect.
        Dim udtTab As String = tcMain.SelectedTab.Key
        Select Case udtTab
            Case "Upload"
                If UploadData() Then
                    MessageBox.Show("Upload completed successfully.", "Upload", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Upload did not complete successfully.", "Upload", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Case "Download"
                If DownloadData() Then
                    MessageBox.Show("Download completed successfully.", "Download", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Download did not complete successfully.", "Download", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
        End Select
    End Sub

    Private Function UploadData() As Boolean
        Try
            Dim udtRetVal As Boolean
            Dim udtFilePath As String = String.Empty
            Dim udtFileExtension As String = String.Empty
            Dim udtFileDescription As String = String.Empty
            Dim udtFolderPath As String = String.Empty
            ' Only AppLog sets a path directly; the other types set the dialog's filter and folder
            ' and leave the path empty, so the file dialog below is shown.
            Select Case CInt(cboUploadType.Value)
                Case eSessionUploadType.AppLog
                    udtFilePath = AppUtilities.LogWriter.LogFileName
                Case eSessionUploadType.DataLog
                    udtFileDescription = "Data Log"
                    udtFileExtension = AppUtilities.CsvFileExtension
                    udtFolderPath = AppUtilities.GetDataPath(AppUtilities.DataLogsFolder, "")
                Case eSessionUploadType.Gauge
                    udtFileDescription = "Gauge"
                    udtFileExtension = AppUtilities.DmtFileExtension
                    udtFolderPath = AppUtilities.GetDataPath(AppUtilities.TemplatesFolder, "")
                Case eSessionUploadType.Chart
                    udtFileDescription = "Chart"
                    udtFileExtension = AppUtilities.DmtFileExtension
                    udtFolderPath = AppUtilities.GetDataPath(AppUtilities.TemplatesFolder, "")
                Case eSessionUploadType.SnapShot
                    udtFileDescription = "Snapshot"
                    udtFileExtension = AppUtilities.XmlFileExtension
                    udtFolderPath = AppUtilities.GetDataPath(AppUtilities.SnapShotsFolder, "")
            End Select
            ' Cancelling the dialog returns False, which btnExecute_Click reports as an
            ' unsuccessful upload.
            If udtFilePath = String.Empty Then
                Using ofd As New OpenFileDialog
                    With ofd
                        .DefaultExt = udtFileExtension
                        ' FileFilterFormat receives the description as {0} and the extension as
                        ' {1}, e.g. "Gauge" with DmtFileExtension.
                        .Filter = String.Format(AppUtilities.FileFilterFormat, udtFileDescription, udtFileExtension)
                        .InitialDirectory = udtFolderPath
                        ' Rejecting names of missing files ensures the template check and the
                        ' upload receive an existing path.
                        .CheckFileExists = True
                        If .ShowDialog <> DialogResult.OK Then
                            Return False
                        Else
                            udtFilePath = .FileName
                        End If
                    End With
                End Using
            End If
            ' Gauge and Chart share an extension and folder, so only this content check against
            ' the control name tells them apart; the other types are not checked.
            Select Case CInt(cboUploadType.Value)
                Case eSessionUploadType.Chart
                    If Not ChartGaugeEnabledBase.TemplateInfo.IsMatchingTemplate(udtFilePath, AppUtilities.ChartControlName) Then
                        MessageBox.Show(String.Format("The selected File ({0}) does not appear to be the correct type.  Please try again.", udtFilePath), "Incorrect File Type", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                Case eSessionUploadType.Gauge
                    If Not ChartGaugeEnabledBase.TemplateInfo.IsMatchingTemplate(udtFilePath, AppUtilities.GaugeControlName) Then
                        MessageBox.Show(String.Format("The selected File ({0}) does not appear to be the correct type.  Please try again.", udtFilePath), "Incorrect File Type", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
            End Select
            ' Only a non-empty address replaces the stored one, so clearing the box keeps the old
            ' setting; it is saved before the upload, so it persists even if the upload fails.
            If txtEMail.TextLength > 0 Then
                My.Settings.EMail = txtEMail.Text
                My.Settings.Save()
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Maximum stays 0 until the first Progress event supplies the real total; Visible must
            ' be True because UploadProgress ignores events while the bar is hidden.
            UltraProgressBar1.Value = 0
            UltraProgressBar1.Maximum = 0
            UltraProgressBar1.Visible = True
            ' The result is returned straight away, so the transfer completes inside this call and
            ' status and progress arrive through the client's events in the meantime.
            udtRetVal = c_WebService.UploadFile(udtFilePath, CType(CInt(cboUploadType.Value), eSessionUploadType), 0, AppUtilities.ReaderInstance.Source, txtEMail.Text, txtUploadNotes.Text, 16384)
            Return udtRetVal
        Catch ex As Exception
            ' After a logged exception the function falls through and returns the default False,
            ' so the caller shows the failure message.
            AppUtilities.LogException(ex, "31.4", True)
        Finally
            ' Runs on every exit, including cancel and the type-mismatch returns, so the cursor
            ' and bar never stay in the busy state.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            UltraProgressBar1.Visible = False
        End Try
    End Function

    ''' <summary>
    ''' Stores a non-empty e-mail address in My.Settings under the wait cursor; exceptions are
    ''' logged under code 31.5.
    ''' </summary>
    Private Function DownloadData() As Boolean
        Try
            If txtEMail.TextLength > 0 Then
                My.Settings.EMail = txtEMail.Text
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Catch ex As Exception
            AppUtilities.LogException(ex, "31.5", True)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    Private Sub Execute_Type_Changed(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles tcMain.SelectedTabChanged
        ' SelectedTab may be Nothing during a change; the button caption follows the tab, and the
        ' status text is cleared so the previous operation's message does not linger.
        If Not tcMain.SelectedTab Is Nothing Then
            btnExecute.Text = tcMain.SelectedTab.Text
            lblStatus.Text = ""
        End If
    End Sub

    Private Sub Download_Type_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDownload.ValueChanged
        Dim udtPackages() As MidaTo.PackageInfo
        Dim udtPackage As MidaTo.PackageInfo

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' One service call is made for every change of the combo's value; if it throws, the
            ' error is logged under 31.3 and the grid keeps its current rows.
            udtPackages = c_WebService.ListPackages(CType(CInt(cboDownload.Value), eSessionDownloadType))
            ' Rows are replaced when the service returns at least one package. A null or empty
            ' result empties the grid, so no package of the previous type stays listed.
            If Not udtPackages Is Nothing AndAlso udtPackages.Length > 0 Then
                Dim dt As DataTable = CType(grdDownloads.DataSource, DataTable)
                dt.Clear()
                For Each udtPackage In udtPackages
                    ' Every row starts unselected, and values are added positionally in the column
                    ' order set in LoadPageInfo.
                    dt.Rows.Add(udtPackage.PackageID, False, udtPackage.FileName, udtPackage.FileSize, udtPackage.FileDate, udtPackage.Description)
                Next
                dt = Nothing
            Else
                CType(grdDownloads.DataSource, DataTable).Clear()
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "31.3", True)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub Close_Dialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refresh and DoEvents let the label repaint and pending messages run while UploadFile has not
    ''' yet returned.
    ''' </summary>
    Private Sub UploadResults(ByVal pTxt As String) Handles c_WebService.StatusChanged
        lblStatus.Text = pTxt
        lblStatus.Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Maximum is set before Value because UploadData leaves Maximum at 0: setting Value 4096 first
    ''' would exceed it, while setting Maximum 16384 first keeps 4096 in range. Both Decimals must
    ''' fit in Int32 for CInt.
    ''' </summary>
    Private Sub UploadProgress(ByVal pCur As Decimal, ByVal pMax As Decimal) Handles c_WebService.Progress
        With UltraProgressBar1
            If .Visible Then
                .Maximum = CInt(pMax)
                .Value = CInt(pCur)
                .Refresh()
                System.Windows.Forms.Application.DoEvents()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Tool keys select the action; "mnuFileClose" closes the dialog and "mnuPingGarleno" tests the
    ''' service connection.
    ''' </summary>
    Private Sub mnuTools_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Dim udtName As String = e.Tool.Key
        Select Case udtName
            Case "mnuFileClose"
                Me.Close()
            Case "mnuPingGarleno"
                PingGarleno()
        End Select
    End Sub

    ''' <summary>
    ''' A form shown with ShowDialog is not disposed when it closes, so it is disposed explicitly
    ''' once the dialog returns.
    ''' </summary>
    Friend Shared Sub OpenModal(ByVal par As Form)
        Dim frm As New MidaToForm

        frm.ShowDialog(par)
        frm.Dispose()
        frm = Nothing
    End Sub

End Class
