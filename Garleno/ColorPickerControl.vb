' Wraps an UltraColorPicker in a titled group box: each ValueChanged from the picker is re-raised
' as ColorChanged with the picker's current Color, and Title reads and writes the group box
' caption.
Option Explicit On
Imports System.Drawing.Color
Friend Class ColorPickerControl

#Region "Friend Events"

    Public Event ColorChanged As ColorChangedHandler

    Public Delegate Sub ColorChangedHandler(ByVal _Color As Color)

#End Region

#Region "Private Events"

    Private Sub OnColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraColorPicker1.ValueChanged

        RaiseEvent ColorChanged(UltraColorPicker1.Color)

    End Sub

#End Region

#Region "Friend Properties"

    Public Property Title() As String
        Get
            Return Me.gbColor.Text
        End Get
        Set(ByVal value As String)
            Me.gbColor.Text = value
        End Set
    End Property

#End Region

    
End Class
