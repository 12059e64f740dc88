''' <summary>
''' Lets the user choose a font through FontDialog1 and shows it as text. A click on btnFont seeds
''' the dialog with the current font, if there is one. On OK it stores the new font, refreshes the
''' text and raises SelectedFontChanged. SetFontText writes the name, size in points and style, so a
''' 9.75 pt bold Arial reads "Arial, 9.75, Bold". On load, the button's minimum and maximum sizes
''' are both set to its width and the text box's height, which pins its height to the text box.
''' </summary>
Friend Class FontPickerControl

#Region "Friend Sub New"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

#Region "Friend Events"

   
    Friend Event SelectedFontChanged As SelectedFontChangedHandler

    Friend Delegate Sub SelectedFontChangedHandler(ByVal _Font As System.Drawing.Font)


#End Region

#Region "Friend Properties"

    ''' <summary>
    ''' The value must not be Nothing, since SetFontText reads its members. Setting it does not
    ''' raise SelectedFontChanged.
    ''' </summary>
    Friend Property SelectedFont() As System.Drawing.Font
        Get
            Return Me._SelectedFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            Me._SelectedFont = value
            SetFontText()
        End Set
    End Property
    Dim _SelectedFont As System.Drawing.Font
#End Region

#Region "Event Handlers"

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click

        If _SelectedFont IsNot Nothing Then
            FontDialog1.Font = _SelectedFont
        End If

        If (FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            _SelectedFont = FontDialog1.Font
            SetFontText()
            RaiseEvent SelectedFontChanged(_SelectedFont)
        End If

    End Sub

#End Region

#Region "Private Sub SetFontText"

    Private Sub SetFontText()
        txtFont.Text = String.Format("{0}, {1}, {2}", Me._SelectedFont.Name, Me._SelectedFont.SizeInPoints, Me._SelectedFont.Style)
    End Sub

#End Region

#Region "UserControl_Load"

    Private Sub FontPickerControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.btnFont.MaximumSize = New System.Drawing.Size(Me.btnFont.Width, Me.txtFont.Height)
        Me.btnFont.MinimumSize = Me.btnFont.MaximumSize

    End Sub

#End Region


End Class
