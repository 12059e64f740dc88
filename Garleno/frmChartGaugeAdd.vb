Friend Class frmChartGaugeAdd

    Private Const ModuleCode As String = "17"
    Private mGauge As ChartGaugeEnabledBase = Nothing
    Private sImage As String = ""
    Private msGaugeType As String = ""

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Friend Property sGaugeType() As String
        Get
            Return msGaugeType
        End Get
        Set(ByVal Value As String)
            msGaugeType = Value
            ' Any other value leaves sImage empty, so the caption reads "Add ".
            Select Case Value
                Case "ucGauge"
                    Me.Icon = ucGauge.GaugeIcon
                    sImage = ucGauge.GaugeDisplayName
                Case "ucChart"
                    Me.Icon = ucChart.ItemIcon
                    sImage = ucChart.ItemTypeName
            End Select
            Me.Text = "Add " & sImage
            cboChartGaugeType.Text = "Select " & sImage
        End Set
    End Property

    ''' <summary>
    ''' Returns the new control only when the dialog ends with OK, and the caller then owns it. On
    ''' any other result a control created here is disposed and Nothing is returned.
    ''' </summary>
    Friend Shared Function ShowForTemplate(ByVal sGaugeType As String) As ChartGaugeEnabledBase
        Using gauge As frmChartGaugeAdd = New frmChartGaugeAdd
            ' Must be set before ShowDialog, because the Load handler filters the template list by
            ' this type.
            gauge.sGaugeType = sGaugeType
            If gauge.ShowDialog <> DialogResult.OK Then
                If Not gauge.mGauge Is Nothing Then
                    gauge.mGauge.Dispose()
                    gauge.mGauge = Nothing
                End If
            End If
            Return gauge.mGauge
        End Using
    End Function

    Private Sub frmGaugeAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddGaugeList()
    End Sub

    Private Sub AddGaugeList()
        Try
            Me.cboChartGaugeType.Items.Add("*", "Blank " & sImage)
            For Each sGauge As String In My.Computer.FileSystem.GetFiles(AppUtilities.GetDataPath("Templates", ""))
                If sGauge.ToLower.EndsWith(".dmt") Then
                    Dim cGauge As New ChartGaugeEnabledBase.TemplateInfo(AppUtilities.GetDataPath("Templates", sGauge))
                    ' Lists only templates whose ItemType matches the requested type. Templates
                    ' with an empty ItemType are skipped.
                    If cGauge.ItemType.Length > 0 AndAlso cGauge.ItemType = Me.sGaugeType Then
                        Me.cboChartGaugeType.Items.Add(sGauge, cGauge.Name)
                    End If
                End If
            Next
        Catch ex As Exception
            ' A failure is logged and stops the scan, so the list keeps only the items added
            ' before it.
            AppUtilities.LogException(ex, ModuleCode & ".1", True)
        End Try
    End Sub

    Private Sub AddGauge()
        Select Case Me.sGaugeType
            Case "ucChart"
                mGauge = New ucChart
            Case "ucGauge"
                mGauge = New ucGauge
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Value is Nothing until a list item is chosen. The prompt text alone does not count.
        If Not Me.cboChartGaugeType.Value Is Nothing Then
            AddGauge()
            ' "*" means a blank control set up through the preferences dialog. Any other value is
            ' the template path.
            If Me.cboChartGaugeType.Value.ToString = "*" Then
                If ChartGaugePreferencesForm.ShowPreferences(mGauge) = DialogResult.OK Then
                    mGauge.Dock = DockStyle.None
                    Select Case Me.sGaugeType
                        Case "ucChart"
                            ' Assumes the chart has at least one series. Its points are cleared so
                            ' a blank chart starts with no data.
                            CType(mGauge, ucChart).chart1.Series(0).Points.Clear()
                        Case "ucGauge"
                            'blank gauge
                    End Select
                    DialogResult = DialogResult.OK
                Else
                    mGauge.Dispose()
                    mGauge = Nothing
                    DialogResult = DialogResult.Cancel
                End If
            Else
                mGauge.LoadTemplate(CStr(Me.cboChartGaugeType.Value))
                DialogResult = DialogResult.OK
            End If
        Else
            MsgBox("Please select a Gauge.")
        End If
    End Sub

End Class
