' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win.UltraWinTabControl):
' a tab control built on a Windows Forms TabControl. Each visible UltraTab gets one page showing
' its UltraTabPageControl; the controls on the shared controls page go along to the selected page.

Namespace UltraWinTabControl

    Public Class UltraTabControl
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents _strip As New TabControl With {.Dock = DockStyle.Fill}
        Private ReadOnly _sharedControls As New List(Of Control)
        Private _selectedTab As UltraTab
        Private _sharedControlsPage As UltraTabSharedControlsPage
        Private _initializing As Boolean
        Private _refreshing As Boolean

        Public Event SelectedTabChanged(ByVal sender As Object, ByVal e As SelectedTabChangedEventArgs)

        Public Sub New()
            Tabs = New UltraTabsCollection(Me)
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Tabs As UltraTabsCollection
        ''' <summary>
        ''' Style and StyleSetName are only stored here and change nothing on screen, whereas
        ''' Infragistics' UltraTabControl draws its tabs by them.
        ''' </summary>
        Public Property Style As UltraTabControlStyle
        Public Property StyleSetName As String

        ''' <summary>The selected tab; setting a visible, enabled tab selects it.</summary>
        Public Property SelectedTab As UltraTab
            Get
                Return _selectedTab
            End Get
            Set(ByVal value As UltraTab)
                If value IsNot Nothing AndAlso _strip.TabPages.Contains(value.Page) AndAlso value.Enabled Then _strip.SelectedTab = value.Page
                ShowSelectedTab()
            End Set
        End Property

        ''' <summary>Its controls are shown on every tab.</summary>
        Public Property SharedControlsPage As UltraTabSharedControlsPage
            Get
                Return _sharedControlsPage
            End Get
            Set(ByVal value As UltraTabSharedControlsPage)
                _sharedControlsPage = value
                ShowSharedControls()
            End Set
        End Property

        ''' <summary>Puts one page per visible tab on the strip, in the order of Tabs.</summary>
        Friend Sub ShowTabs()
            If _initializing Then Return
            Dim pages As TabPage() = Tabs.List.Where(Function(t) t.Visible).Select(Function(t) t.Page).ToArray()
            If Not pages.SequenceEqual(_strip.TabPages.Cast(Of TabPage)()) Then
                Dim selected As TabPage = _strip.SelectedTab
                _refreshing = True
                _strip.TabPages.Clear()
                _strip.TabPages.AddRange(pages)
                If pages.Contains(selected) Then _strip.SelectedTab = selected
                _refreshing = False
            End If
            ShowSelectedTab()
        End Sub

        ''' <summary>Follows the strip's selection and raises SelectedTabChanged when it changed.</summary>
        Private Sub ShowSelectedTab()
            If _refreshing Then Return
            Dim tab As UltraTab = If(_strip.SelectedTab Is Nothing, Nothing, DirectCast(_strip.SelectedTab.Tag, UltraTab))
            If tab Is _selectedTab Then Return
            _selectedTab = tab
            ShowSharedControls()
            RaiseEvent SelectedTabChanged(Me, New SelectedTabChangedEventArgs)
        End Sub

        Private Sub ShowSharedControls()
            If _sharedControlsPage Is Nothing OrElse _selectedTab Is Nothing OrElse _selectedTab.TabPage Is Nothing Then Return
            _sharedControls.AddRange(_sharedControlsPage.Controls.Cast(Of Control)().ToArray())
            For Each sharedControl As Control In _sharedControls
                _selectedTab.TabPage.Controls.Add(sharedControl)
                sharedControl.BringToFront()
            Next
        End Sub

        Private Sub OnStripSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _strip.SelectedIndexChanged
            ShowSelectedTab()
        End Sub

        Private Sub OnStripSelecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles _strip.Selecting
            If e.TabPage IsNot Nothing AndAlso Not e.TabPage.Enabled Then e.Cancel = True
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Tabs.List.ForEach(Sub(t) t.Page.Dispose())
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            ShowTabs()
        End Sub
    End Class

    Public Class UltraTabsCollection
        Private ReadOnly _owner As UltraTabControl
        Friend ReadOnly List As New List(Of UltraTab)

        Friend Sub New(ByVal owner As UltraTabControl)
            _owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraTab
            Get
                Return List(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal key As String) As UltraTab
            Get
                Dim tab As UltraTab = List.Find(Function(t) t.Key = key)
                If tab Is Nothing Then Throw New ArgumentException(String.Format("No tab has the key '{0}'.", key))
                Return tab
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public Sub AddRange(ByVal tabs As UltraTab())
            For Each tab As UltraTab In tabs
                tab.Owner = _owner
                List.Add(tab)
            Next
            _owner.ShowTabs()
        End Sub
    End Class

    ''' <summary>A tab: its header text and the page control shown when it is selected.</summary>
    Public Class UltraTab
        Private _tabPage As UltraTabPageControl
        Private _visible As Boolean = True
        Friend Owner As UltraTabControl
        Friend ReadOnly Page As New TabPage

        Public Sub New()
            Page.Tag = Me
        End Sub

        Public Property Key As String

        Public Property Text As String
            Get
                Return Page.Text
            End Get
            Set(ByVal value As String)
                Page.Text = value
            End Set
        End Property

        Public Property TabPage As UltraTabPageControl
            Get
                Return _tabPage
            End Get
            Set(ByVal value As UltraTabPageControl)
                _tabPage = value
                value.Dock = DockStyle.Fill
                Page.Controls.Add(value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                If Owner IsNot Nothing Then Owner.ShowTabs()
            End Set
        End Property

        ''' <summary>A disabled tab cannot be selected and its page takes no input.</summary>
        Public Property Enabled As Boolean
            Get
                Return Page.Enabled
            End Get
            Set(ByVal value As Boolean)
                Page.Enabled = value
            End Set
        End Property

        ''' <summary>
        ''' Appearance and ToolTipText are only stored in this stub: no tab is drawn with the
        ''' appearance and no tip is shown, unlike Infragistics' UltraTab.
        ''' </summary>
        Public Property Appearance As New Appearance
        Public Property ToolTipText As String
    End Class

    ''' <summary>The page of one tab; a designer first places it on the tab control.</summary>
    Public Class UltraTabPageControl
        Inherits Panel
    End Class

    Public Class UltraTabSharedControlsPage
        Inherits Panel
    End Class

    ''' <summary>
    ''' Carries no data here, unlike Infragistics' SelectedTabChangedEventArgs, which gives the
    ''' newly and the previously selected tab.
    ''' </summary>
    Public Class SelectedTabChangedEventArgs
        Inherits EventArgs
    End Class

    Public Enum UltraTabControlStyle
        Excel
        Outlook
        Wizard
    End Enum

End Namespace
