' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win.UltraWinStatusBar):
' a status strip whose panels are text labels looked up by key.

Namespace UltraWinStatusBar

    Public Class UltraStatusBar
        Inherits StatusStrip

        Public Sub New()
            Panels = New UltraStatusPanelsCollection(Me)
        End Sub

        Public ReadOnly Property Panels As UltraStatusPanelsCollection
    End Class

    ''' <summary>The panels by key; a key's panel is added to the bar the first time it is asked for.</summary>
    Public Class UltraStatusPanelsCollection
        Private ReadOnly _bar As UltraStatusBar
        Private ReadOnly _panels As New Dictionary(Of String, UltraStatusPanel)

        Friend Sub New(ByVal bar As UltraStatusBar)
            _bar = bar
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As UltraStatusPanel
            Get
                SyncLock _panels
                    Dim panel As UltraStatusPanel = Nothing
                    If Not _panels.TryGetValue(key, panel) Then
                        panel = New UltraStatusPanel(_bar)
                        _panels.Add(key, panel)
                    End If
                    Return panel
                End SyncLock
            End Get
        End Property
    End Class

    ''' <summary>A text panel; its Text is kept in a field and shown on the bar's own thread.</summary>
    Public Class UltraStatusPanel
        Private ReadOnly _bar As UltraStatusBar
        Private ReadOnly _label As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
        Private _text As String

        Friend Sub New(ByVal bar As UltraStatusBar)
            _bar = bar
            OnBarThread(Sub() _bar.Items.Add(_label))
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                OnBarThread(Sub() _label.Text = value)
            End Set
        End Property

        Public Property Style As PanelStyle
        Public ReadOnly Property MarqueeInfo As New MarqueeInfo

        Private Sub OnBarThread(ByVal action As Action)
            If _bar.InvokeRequired Then _bar.BeginInvoke(action) Else action()
        End Sub
    End Class

    ''' <summary>The moving marquee of a panel; not drawn by this stand-in.</summary>
    Public Class MarqueeInfo
        Public Sub Start()
        End Sub
    End Class

    Public Enum PanelStyle
        Text
        Marquee
    End Enum

End Namespace
