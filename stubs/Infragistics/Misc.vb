' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win.Misc): label,
' button and group box, built on the Windows Forms ones.

Namespace Misc

    ''' <summary>A label; its Appearance is kept but not drawn.</summary>
    Public Class UltraLabel
        Inherits Label

        Public Property Appearance As Appearance
    End Class

    ''' <summary>A push button; its Appearance is kept but not drawn.</summary>
    Public Class UltraButton
        Inherits Button

        Public Property Appearance As Appearance
    End Class

    ''' <summary>A group box hosting child controls.</summary>
    Public Class UltraGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
