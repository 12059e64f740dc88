''' <summary>
''' Modal dialog showing either a plain message or a formatted exception chain, plus its source
''' location and the time it was shown. The shared helpers create the dialog, show it modally over
''' an optional owner form, then dispose it; both constructors set the title and fill the same
''' fields.
''' </summary>
Friend Class StandardMessageDialog

    Friend Shared Sub ShowMessage(ByVal _Message As String, ByVal _Location As String, Optional ByVal _Form As Form = Nothing)
        Dim dialog As New StandardMessageDialog(_Message, _Location)
        dialog.ShowDialog(_Form)
        ' A form shown with ShowDialog is not disposed when closed, so it must be disposed here.
        dialog.Dispose()
    End Sub

    Friend Shared Sub ShowException(ByVal _Ex As Exception, ByVal _Location As String, Optional ByVal _Form As Form = Nothing)
        Dim dialog As New StandardMessageDialog(_Ex, _Location)
        dialog.ShowDialog(_Form)
        dialog.Dispose()
    End Sub


    Friend Sub New(ByVal _Ex As Exception, ByVal _Location As String)
        InitializeComponent()

        Me.Text = "Exception in " + _Location
        Me.FillInformation(FileLogger.FormatExceptionChain(_Ex), _Location)
    End Sub

    Friend Sub New(ByVal _Message As String, ByVal _Location As String)
        InitializeComponent()

        Me.Text = "Message from " + _Location
        Me.FillInformation(_Message, _Location)
    End Sub

    Private Sub CloseForm(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub


    ' Fill: message, part (location), date and time.
    Private Sub FillInformation(ByVal _Message As String, ByVal _Location As String)

        Me.txtMessage.Text = _Message

        Me.lblLocationText.Text = _Location

        ' CStr formats the time with the current culture, so this text differs by locale.
        Me.lblDatetimeText.Text = CStr(DateAndTime.Now())

    End Sub

End Class
