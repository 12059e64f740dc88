' Offers the member names of an enum type in a combo box inside a titled group box. Title,
' Nullable and NullText pass straight through to the group box and combo, shadowing base members
' of the same names, and each combo ValueChanged is re-raised as this control's ValueChanged with
' the combo as sender.
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

Public Class ucChartGaugeSelectType

#Region "Friend Sub New"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Events"

    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "Properties"
    Public Shadows Property Title() As String
        Get
            Return Me.gbType.Text
        End Get

        Set(ByVal value As String)
            Me.gbType.Text = value
        End Set
    End Property

    Public Shadows Property Nullable() As Boolean
        Get
            Return Me.cboType.Nullable
        End Get
        Set(ByVal value As Boolean)
            Me.cboType.Nullable = value
        End Set
    End Property

    Public Shadows Property NullText() As String
        Get
            Return Me.cboType.NullText
        End Get
        Set(ByVal value As String)
            Me.cboType.NullText = value
        End Set
    End Property

    Friend Property EnumType() As System.Type
        Get
            Return CType(Me.cboType.Tag, System.Type)
        End Get

        Set(ByVal value As System.Type)
            Me.cboType.Tag = value
            ' The Type is kept in the combo's Tag so that the getter can return it. The list holds
            ' the names as strings, so the selected value is a name and not an enum value.
            ' Enum.GetNames throws when given Nothing or a type that is not an enum.
            Me.cboType.DataSource = [Enum].GetNames(CType(Me.cboType.Tag, System.Type))

        End Set
    End Property

#End Region


#Region "EventHandlers"

    Private Sub cboType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.ValueChanged
        RaiseEvent ValueChanged(sender, e)
    End Sub

#End Region

End Class
