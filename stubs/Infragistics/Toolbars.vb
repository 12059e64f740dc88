' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win.UltraWinToolbars):
' a toolbars manager that builds a MenuStrip (the main menu bar) and ToolStrips (other toolbars) in
' its top dock area. The tools on a toolbar or popup menu are instances naming a root tool of the
' manager by key; the root tool holds the state, and a click on any instance acts on the root tool.

Imports Infragistics.Win.UltraWinEditors

Namespace UltraWinToolbars

    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _strips As New List(Of ToolStrip)
        Private _initializing As Boolean
        Friend ReadOnly DockAreas As New List(Of UltraToolbarsDockArea)

        Public Event ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs)
        ''' <summary>A ComboBoxTool's Value or a StateButtonTool's Checked changed, by the user or by code.</summary>
        Public Event ToolValueChanged(ByVal sender As Object, ByVal e As ToolClickEventArgs)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
            Tools = New RootToolsCollection(Me)
            Toolbars = New UltraToolbarsCollection(Me)
        End Sub

        Public ReadOnly Property Tools As RootToolsCollection
        Public ReadOnly Property Toolbars As UltraToolbarsCollection
        ''' <summary>The form; its MainMenuStrip is the main menu bar.</summary>
        Public Property DockWithinContainer As Control
        Public Property DesignerFlags As Integer
        Public Property ShowFullMenusDelay As Integer

        Friend Sub RaiseToolClick(ByVal tool As ToolBase)
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(tool))
        End Sub

        Friend Sub RaiseToolValueChanged(ByVal tool As ToolBase)
            RaiseEvent ToolValueChanged(Me, New ToolClickEventArgs(tool))
        End Sub

        ''' <summary>(Re)builds the main menu bar first, then the other toolbars below it, in the top dock area.</summary>
        Friend Sub Build()
            ' Only the Top dock area is ever filled, so Bottom, Left and Right areas stay empty
            ' and every toolbar is stacked at the top, whereas Infragistics docks toolbars on any
            ' side.
            Dim area As UltraToolbarsDockArea = DockAreas.Find(Function(a) a.DockedPosition = DockedPosition.Top)
            If _initializing OrElse area Is Nothing Then Return
            _strips.ForEach(Sub(s) s.Dispose())
            _strips.Clear()
            Tools.List.ForEach(Sub(t) t.StripItems.Clear())

            Dim height As Integer = 0
            For Each toolbar As UltraToolbar In Toolbars.OrderBy(Function(t) Not t.IsMainMenuBar)
                Dim strip As ToolStrip = If(toolbar.IsMainMenuBar, New MenuStrip, New ToolStrip)
                strip.Text = toolbar.Text
                strip.Dock = DockStyle.Top
                For Each instance As ToolBase In toolbar.Tools.List
                    strip.Items.Add(CreateItem(instance, toolbar.IsMainMenuBar))
                Next
                toolbar.Settings.Strip = strip
                toolbar.Settings.ShowDisplayStyle()
                area.Controls.Add(strip)
                ' A Top-docked control in front is laid out below those behind it.
                strip.BringToFront()
                _strips.Add(strip)
                height += strip.Height
                If toolbar.IsMainMenuBar AndAlso TypeOf DockWithinContainer Is Form Then DirectCast(DockWithinContainer, Form).MainMenuStrip = DirectCast(strip, MenuStrip)
            Next
            area.Height = height
        End Sub

        ''' <summary>A menu item (in menus) or button (on toolbars) for the root tool of instance's key.</summary>
        Private Function CreateItem(ByVal instance As ToolBase, ByVal inMenu As Boolean) As ToolStripItem
            Dim tool As ToolBase = If(Tools.Find(instance.Key), instance)
            Dim item As ToolStripItem
            If TypeOf tool Is PopupMenuTool OrElse TypeOf tool Is ComboBoxTool Then
                ' On screen a ComboBoxTool is a submenu or drop-down button in this stub, while
                ' Infragistics shows it as a combo box editor on the toolbar.
                item = If(inMenu, New ToolStripMenuItem, DirectCast(New ToolStripDropDownButton, ToolStripItem))
                If TypeOf tool Is PopupMenuTool Then
                    For Each child As ToolBase In DirectCast(tool, PopupMenuTool).Tools.List
                        DirectCast(item, ToolStripDropDownItem).DropDownItems.Add(CreateItem(child, True))
                    Next
                End If
            Else
                item = If(inMenu, New ToolStripMenuItem, DirectCast(New ToolStripButton, ToolStripItem))
            End If
            tool.Manager = Me
            tool.StripItems.Add(item)
            AddHandler item.Click, Sub(sender, e) tool.OnClick()
            tool.ShowState()
            Return item
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Build()
        End Sub
    End Class

    ''' <summary>The manager's root tools, by key.</summary>
    Public Class RootToolsCollection
        Private ReadOnly _manager As UltraToolbarsManager
        Friend ReadOnly List As New List(Of ToolBase)

        Friend Sub New(ByVal manager As UltraToolbarsManager)
            _manager = manager
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As ToolBase
            Get
                Dim tool As ToolBase = Find(key)
                If tool Is Nothing Then Throw New ArgumentException(String.Format("No tool has the key '{0}'.", key))
                Return tool
            End Get
        End Property

        Public Sub AddRange(ByVal tools As ToolBase())
            For Each tool As ToolBase In tools
                tool.Manager = _manager
                List.Add(tool)
            Next
            _manager.Build()
        End Sub

        Friend Function Find(ByVal key As String) As ToolBase
            Return List.Find(Function(t) t.Key = key)
        End Function
    End Class

    ''' <summary>The tool instances on a toolbar or popup menu.</summary>
    Public Class ToolsCollection
        Friend ReadOnly List As New List(Of ToolBase)

        Public Sub AddRange(ByVal tools As ToolBase())
            ' Nothing is rebuilt here, so instances added after the manager's last Build appear
            ' only after another Build (root tools' or toolbars' AddRange, EndInit, or setting a
            ' dock area's manager), whereas Infragistics shows added tools at once.
            List.AddRange(tools)
        End Sub
    End Class

    Public Class UltraToolbarsCollection
        Implements IEnumerable(Of UltraToolbar)

        Private ReadOnly _manager As UltraToolbarsManager
        Private ReadOnly _toolbars As New List(Of UltraToolbar)

        Friend Sub New(ByVal manager As UltraToolbarsManager)
            _manager = manager
        End Sub

        Public Sub AddRange(ByVal toolbars As UltraToolbar())
            _toolbars.AddRange(toolbars)
            _manager.Build()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of UltraToolbar) Implements IEnumerable(Of UltraToolbar).GetEnumerator
            Return _toolbars.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class UltraToolbar
        Public Sub New(ByVal key As String)
            Text = key
        End Sub

        Public Property IsMainMenuBar As Boolean
        Public ReadOnly Property Settings As New ToolbarSettings
        Public Property Text As String
        Public ReadOnly Property Tools As New ToolsCollection
        ''' <summary>
        ''' These docking places and the Allow settings below are only stored in this stub: strips
        ''' never float, move, hide or open for customizing, unlike Infragistics' toolbars, which
        ''' follow them.
        ''' </summary>
        Public Property DockedColumn As Integer
        Public Property DockedRow As Integer
    End Class

    Public Class ToolbarSettings
        Private _toolDisplayStyle As ToolDisplayStyle
        ''' <summary>The strip the manager built for the toolbar.</summary>
        Friend Strip As ToolStrip

        Public Property AllowCustomize As DefaultableBoolean
        Public Property AllowDockBottom As DefaultableBoolean
        Public Property AllowDockLeft As DefaultableBoolean
        Public Property AllowDockRight As DefaultableBoolean
        Public Property AllowDockTop As DefaultableBoolean
        Public Property AllowFloating As DefaultableBoolean
        Public Property AllowHiding As DefaultableBoolean
        Public Property FillEntireRow As DefaultableBoolean
        Public Property GrabHandleStyle As GrabHandleStyle

        ''' <summary>How the toolbar's buttons show: image, text or both (Default: both).</summary>
        Public Property ToolDisplayStyle As ToolDisplayStyle
            Get
                Return _toolDisplayStyle
            End Get
            Set(ByVal value As ToolDisplayStyle)
                _toolDisplayStyle = value
                ShowDisplayStyle()
            End Set
        End Property

        ''' <summary>The strip's buttons show as ToolDisplayStyle says.</summary>
        Friend Sub ShowDisplayStyle()
            If Strip Is Nothing Then Return
            Dim style As ToolStripItemDisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            If _toolDisplayStyle = ToolDisplayStyle.ImageOnlyOnToolbars Then style = ToolStripItemDisplayStyle.Image
            If _toolDisplayStyle = ToolDisplayStyle.TextOnlyAlways Then style = ToolStripItemDisplayStyle.Text
            For Each item As ToolStripItem In Strip.Items
                item.DisplayStyle = style
            Next
        End Sub
    End Class

    ''' <summary>A tool; its menu items and buttons show the caption and state of its SharedProps.</summary>
    Public Class ToolBase
        Friend Manager As UltraToolbarsManager
        Friend ReadOnly StripItems As New List(Of ToolStripItem)

        Friend Sub New(ByVal key As String)
            Me.Key = key
            SharedProps = New SharedProps(Me)
        End Sub

        Public ReadOnly Property Key As String
        Public ReadOnly Property SharedProps As SharedProps

        Friend Overridable Sub ShowState()
            For Each item As ToolStripItem In StripItems
                item.Text = If(SharedProps.Caption, Key)
                item.Enabled = SharedProps.Enabled
            Next
        End Sub

        Friend Overridable Sub OnClick()
            If Manager IsNot Nothing Then Manager.RaiseToolClick(Me)
        End Sub
    End Class

    ''' <summary>The properties all instances of a tool share.</summary>
    Public Class SharedProps
        Private ReadOnly _tool As ToolBase
        Private _enabled As Boolean = True
        Private _caption As String

        Friend Sub New(ByVal tool As ToolBase)
            _tool = tool
        End Sub

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                _tool.ShowState()
            End Set
        End Property

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
                _tool.ShowState()
            End Set
        End Property

        Public Property Category As String
        Public Property AllowMultipleInstances As Boolean
    End Class

    Public Class ButtonTool
        Inherits ToolBase

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
    End Class

    ''' <summary>A menu; its Tools are the items shown when it opens.</summary>
    Public Class PopupMenuTool
        Inherits ToolBase

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub

        Public ReadOnly Property Tools As New ToolsCollection

        Friend Overrides Sub OnClick()
        End Sub
    End Class

    ''' <summary>A button that stays pressed (a checked menu item); a click toggles Checked.</summary>
    Public Class StateButtonTool
        Inherits ToolBase

        Private _checked As Boolean

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                If _checked = value Then Return
                _checked = value
                ShowState()
                If Manager IsNot Nothing Then Manager.RaiseToolValueChanged(Me)
            End Set
        End Property

        Friend Overrides Sub ShowState()
            MyBase.ShowState()
            For Each item As ToolStripItem In StripItems
                If TypeOf item Is ToolStripMenuItem Then DirectCast(item, ToolStripMenuItem).Checked = _checked
                If TypeOf item Is ToolStripButton Then DirectCast(item, ToolStripButton).Checked = _checked
            Next
        End Sub

        Friend Overrides Sub OnClick()
            Checked = Not _checked
            MyBase.OnClick()
        End Sub
    End Class

    ''' <summary>
    ''' A choice among the entries of Items, shown as a submenu (or drop-down button) whose checked
    ''' entry is the selected one. Value is the selected entry's data value.
    ''' </summary>
    Public Class ComboBoxTool
        Inherits ToolBase

        Private _value As Object
        Private _selectedIndex As Integer = -1

        Public Sub New(ByVal key As String)
            MyBase.New(key)
            Items.Changed = AddressOf ShowState
        End Sub

        ''' <summary>The entries to choose from: Items.Add(dataValue, displayText).</summary>
        Public ReadOnly Property Items As New ValueListItemsCollection

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                Dim index As Integer = Items.IndexOfValue(value)
                Choose(index, If(index < 0, value, Items(index).DataValue))
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return _selectedIndex
            End Get
            Set(ByVal value As Integer)
                Choose(value, If(value < 0, Nothing, Items(value).DataValue))
            End Set
        End Property

        Private Sub Choose(ByVal index As Integer, ByVal value As Object)
            Dim changed As Boolean = Not Object.Equals(_value, value)
            _selectedIndex = index
            _value = value
            ShowState()
            If changed AndAlso Manager IsNot Nothing Then Manager.RaiseToolValueChanged(Me)
        End Sub

        Friend Overrides Sub ShowState()
            MyBase.ShowState()
            For Each item As ToolStripItem In StripItems
                Dim entries As ToolStripItemCollection = DirectCast(item, ToolStripDropDownItem).DropDownItems
                If entries.Count <> Items.Count Then
                    entries.Clear()
                    For i As Integer = 0 To Items.Count - 1
                        Dim index As Integer = i
                        entries.Add(New ToolStripMenuItem(String.Empty, Nothing, Sub(sender, e) SelectedIndex = index))
                    Next
                End If
                For i As Integer = 0 To Items.Count - 1
                    entries(i).Text = Items(i).DisplayText
                    DirectCast(entries(i), ToolStripMenuItem).Checked = (i = _selectedIndex)
                Next
            Next
        End Sub

        Friend Overrides Sub OnClick()
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal tool As ToolBase)
            Me.Tool = tool
        End Sub

        Public ReadOnly Property Tool As ToolBase
    End Class

    ''' <summary>
    ''' A side of the form where toolbars dock; it docks itself to that side. The manager builds its
    ''' menu bar and toolbars in its top dock area.
    ''' </summary>
    Public Class UltraToolbarsDockArea
        Inherits Control

        Private _dockedPosition As DockedPosition
        Private _toolbarsManager As UltraToolbarsManager

        Public Property DockedPosition As DockedPosition
            Get
                Return _dockedPosition
            End Get
            Set(ByVal value As DockedPosition)
                _dockedPosition = value
                ' DockStyle lists Top, Bottom, Left, Right in the same order, after None.
                Dock = CType(value + 1, DockStyle)
            End Set
        End Property

        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return _toolbarsManager
            End Get
            Set(ByVal value As UltraToolbarsManager)
                _toolbarsManager = value
                value.DockAreas.Add(Me)
                value.Build()
            End Set
        End Property
    End Class

    Public Enum ToolDisplayStyle
        DefaultForToolType
        ImageOnlyOnToolbars
        TextOnlyAlways
        TextOnlyInMenus
        ImageAndText
    End Enum

    Public Enum DockedPosition
        Top
        Bottom
        Left
        Right
    End Enum

    Public Enum GrabHandleStyle
        None
    End Enum

End Namespace
