''' <summary>
''' Buttons set DialogResult: OK confirms clearing, while Cancel or closing returns Cancel.
''' </summary>
Public Class frmDTCClear

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

End Class
