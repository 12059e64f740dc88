' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win.UltraWinToolTip):
' tool tips shown through a Windows Forms ToolTip.

Namespace UltraWinToolTip

    Public Class UltraToolTipManager
        Inherits Component

        Private ReadOnly _toolTip As New ToolTip

        ''' <summary>Shows the tip's text over control; a disabled tip removes it.</summary>
        Public Sub SetUltraToolTip(ByVal control As Control, ByVal toolTipInfo As UltraToolTipInfo)
            _toolTip.SetToolTip(control, If(toolTipInfo.Enabled = DefaultableBoolean.False, Nothing, toolTipInfo.ToolTipText))
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _toolTip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A tip's text and whether it is shown; its image and title are not drawn.</summary>
    Public Class UltraToolTipInfo
        Friend ReadOnly ToolTipText As String
        Friend ReadOnly Enabled As DefaultableBoolean

        Public Sub New(ByVal toolTipText As String, ByVal toolTipImage As ToolTipImage, ByVal toolTipTitle As String, ByVal enabled As DefaultableBoolean)
            Me.ToolTipText = toolTipText
            Me.Enabled = enabled
        End Sub
    End Class

End Namespace
