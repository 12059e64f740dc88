''' <summary>
''' A dialog that lets the user choose a blank chart or gauge, or a saved template of the same kind,
''' and hands back a new control built from that choice. ShowForTemplate sets ItemType before
''' showing the form, which sets the icon, caption and display name that the Load handler then uses
''' to fill the combo. On OK, btnOK_Click creates the control, then either opens the preferences
''' dialog for a blank item or loads the chosen template. ShowForTemplate disposes any created
''' control unless the dialog ends with OK.
''' </summary>
Friend Class frmChartGaugeAdd

    Private Const ModuleCode As String = "17"
    Private mItem As ChartGaugeEnabledBase = Nothing
    Private mItemDisplayName As String = ""
    Private mItemType As String = ""

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Friend Property ItemType() As String
        Get
            Return mItemType
        End Get
        Set(ByVal Value As String)
            mItemType = Value
            ' Any other value leaves mItemDisplayName empty, so the caption reads "Add ".
            Select Case Value
                Case AppUtilities.GaugeControlName
                    Me.Icon = ucGauge.GaugeIcon
                    mItemDisplayName = ucGauge.GaugeDisplayName
                Case AppUtilities.ChartControlName
                    Me.Icon = ucChart.ChartIcon
                    mItemDisplayName = ucChart.ChartDisplayName
            End Select
            Me.Text = "Add " & mItemDisplayName
            cboChartGaugeType.Text = "Select " & mItemDisplayName
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when the user cancels; otherwise the caller owns the returned control, since
    ''' the Using block disposes only the form.
    ''' </summary>
    Friend Shared Function ShowForTemplate(ByVal _ItemType As String) As ChartGaugeEnabledBase
        Using dialog As frmChartGaugeAdd = New frmChartGaugeAdd
            dialog.ItemType = _ItemType
            ' A control may already exist here, for example after OK created it and the form still
            ' closed without OK, so it is disposed rather than leaked.
            If dialog.ShowDialog <> DialogResult.OK Then
                If Not dialog.mItem Is Nothing Then
                    dialog.mItem.Dispose()
                    dialog.mItem = Nothing
                End If
            End If
            Return dialog.mItem
        End Using
    End Function

    Private Sub frmChartGaugeAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTemplateList()
    End Sub

    Private Sub LoadTemplateList()
        Try
            ' The "*" key marks the blank choice that btnOK_Click checks for.
            Me.cboChartGaugeType.Items.Add("*", "Blank " & mItemDisplayName)
            For Each templatePath As String In My.Computer.FileSystem.GetFiles(AppUtilities.GetDataPath(AppUtilities.TemplatesFolder, ""))
                If templatePath.ToLower.EndsWith(AppUtilities.DmtFileExtension) Then
                    Dim template As New ChartGaugeEnabledBase.TemplateInfo(AppUtilities.GetDataPath(AppUtilities.TemplatesFolder, templatePath))
                    ' Templates with no type, or with the other kind's type, are left out.
                    If template.ItemType.Length > 0 AndAlso template.ItemType = Me.ItemType Then
                        ' The key is the file path, which btnOK_Click later passes to
                        ' LoadTemplate; the template's name is the visible text.
                        Me.cboChartGaugeType.Items.Add(templatePath, template.Name)
                    End If
                End If
            Next
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".1", True)
        End Try
    End Sub

    ''' <summary>
    ''' With an unrecognised ItemType, mItem is left as it was.
    ''' </summary>
    Private Sub CreateItem()
        Select Case Me.ItemType
            Case AppUtilities.ChartControlName
                mItem = New ucChart
            Case AppUtilities.GaugeControlName
                mItem = New ucGauge
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        If Not Me.cboChartGaugeType.Value Is Nothing Then
            CreateItem()
            If Me.cboChartGaugeType.Value.ToString = "*" Then
                If ChartGaugePreferencesForm.ShowPreferences(mItem) = DialogResult.OK Then
                    mItem.Dock = DockStyle.None
                    Select Case Me.ItemType
                        Case AppUtilities.ChartControlName
                            ' A new blank chart starts with no points in its first series.
                            CType(mItem, ucChart).chart1.Series(0).Points.Clear()
                        Case AppUtilities.GaugeControlName
                            'blank gauge
                    End Select
                    DialogResult = DialogResult.OK
                Else
                    mItem.Dispose()
                    mItem = Nothing
                    ' Cancelling the preferences dialog closes this dialog too, instead of
                    ' returning to the list.
                    DialogResult = DialogResult.Cancel
                End If
            Else
                mItem.LoadTemplate(CStr(Me.cboChartGaugeType.Value))
                DialogResult = DialogResult.OK
            End If
        Else
            ' DialogResult is not set here, so the dialog stays open for another choice.
            MsgBox("Please select a Gauge.")
        End If
    End Sub

End Class
