' Serves as the common base for chart and gauge user controls. It keeps a key-sorted table of
' assignable values, an enabled flag mirrored by the chkEnabled checkbox, a measurement system and
' a template file name, while its Overridable members return empty defaults for derived controls
' to replace. Enabling flows both ways: setting ItemEnabled, from any thread, updates the checkbox
' and raises ChartGaugeEnabledChanged, and a user toggle of the checkbox goes back through
' ItemEnabled. Mouse downs are re-raised as ucChartGaugeMouseClick. The nested TemplateInfo reads
' a template file's root element to learn its item type, and BrowseImageFile asks for a path to
' save an image.
Option Explicit On

Imports System.IO
Imports System.Xml



Friend Class ChartGaugeEnabledBase

#Region "Constructor"

    Public Sub New()
        Me.InitializeComponent()
    End Sub

#End Region

#Region "Members"


#Region "Constants"

    Private Const ModuleId As String = "25"
#End Region

#Region "Variables"

    Private _FileName As String = String.Empty
    Private _MeasurementType As UnitConverter.UnitSystem
    ''' <summary>
    ''' Keyed by Short and kept in ascending key order; Values hands out this same instance, and
    ''' PIDsList walks it in that key order, so entries added by derived classes show up in both.
    ''' </summary>
    Protected _assignableValues As New SortedList(Of Short, AssignableValue)
    Private _ItemName As String
    Private _ItemEnabled As Boolean = False


#End Region

#Region "Events"

    'When the checkbox is changed, a ChartGaugeEnabledChanged event is fired
    Friend Event ChartGaugeEnabledChanged As ItemEnabledChangedHandler
    Friend Event ucChartGaugeMouseClick As ChartMouseHandler

    Friend Delegate Sub ItemEnabledChangedHandler(ByVal Sender As Object, ByVal Enabled As Boolean)
    ''' <summary>
    ''' Lets the ItemEnabled setter run SetItemEnabled on the control's own thread through Invoke.
    ''' </summary>
    Private Delegate Sub SetEnabledHandler(ByVal _Value As Boolean)
    Friend Delegate Sub ChartMouseHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

#End Region

#End Region

#Region "Properties"

    Friend Overridable Property Value(ByVal _PIDKey As Short) As Double
        Get

        End Get
        Set(ByVal value As Double)

        End Set
    End Property

    ''' <summary>
    ''' Icon, DisplayName, ImageFormats, AssignableValues and Clone return Nothing or an empty
    ''' string here, so callers get real data only from an override.
    ''' </summary>
    Friend Overridable ReadOnly Property Icon() As System.Drawing.Icon

        Get
            Return Nothing
        End Get

    End Property

    Friend Overridable ReadOnly Property DisplayName() As String

        Get
            Return ""
        End Get

    End Property

    ''' <summary>
    ''' Returns a list of the formats in which images can be stored (by default)
    ''' </summary>
    Friend Overridable ReadOnly Property ImageFormats() As Dictionary(Of String, Integer)

        Get
            Return Nothing
        End Get

    End Property

    Friend Overridable ReadOnly Property AssignableValues() As List(Of AssignableValue)

        Get
            Return Nothing
        End Get

    End Property

    Friend Overridable Sub ShowWizard(ByVal _LoadData As Boolean)

    End Sub

    Friend Overridable Sub LoadTemplate(ByVal _FileName As String)
    End Sub

    Friend Overridable Sub SaveTemplate(ByVal _FileName As String)
    End Sub

    Friend Overridable Sub SaveTemplate()
    End Sub

    Friend Overridable Sub SaveImageAs()

    End Sub

    Friend Overridable Sub Print()

    End Sub

    Friend Overridable Function Clone() As ChartGaugeEnabledBase
        Return Nothing
    End Function

    Friend Overridable Function SetPIDs(ByVal _PIDs As List(Of Short)) As Boolean

    End Function

    Friend Property FileName() As String

        Get
            ' With no name set, a free numbered name is probed from 1 upward: if
            ' LayoutFileNameBase_1 and LayoutFileNameBase_2 (plus DmtFileExtension) exist in the
            ' templates folder, the loop stops at i = 3 and that path is returned.
            If _FileName = String.Empty Then
                Dim layoutFileName As String = AppUtilities.GetDataPath(AppUtilities.TemplatesFolder, Me.LayoutFileNameBase & "_{0}" & AppUtilities.DmtFileExtension)
                Dim i As Integer = 1
                While File.Exists(String.Format(layoutFileName, i))
                    i += 1
                End While
                ' The probed name is not stored in _FileName, so every read probes again and
                ' returns a higher number once that file has been created.
                Return String.Format(layoutFileName, i)
            Else
                Return _FileName
            End If
        End Get

        Set(ByVal value As String)
            _FileName = value
        End Set

    End Property

    Friend Property MeasurementType() As UnitConverter.UnitSystem
        Get
            Return _MeasurementType
        End Get
        Set(ByVal value As UnitConverter.UnitSystem)
            _MeasurementType = value
        End Set
    End Property

    Friend ReadOnly Property Values() As SortedList(Of Short, AssignableValue)
        Get
            Return Me._assignableValues
        End Get
    End Property

    Friend ReadOnly Property ValuesCount() As Integer
        Get
            Return Me._assignableValues.Count
        End Get
    End Property

    Friend ReadOnly Property PIDsList() As List(Of Short)

        Get
            Dim _PIDsList As New List(Of Short)
            ' Builds a new list on each read, one Pid per entry in key order; equal Pid values
            ' under different keys are not merged.
            For Each value As AssignableValue In _assignableValues.Values
                _PIDsList.Add(value.Pid)
            Next
            Return _PIDsList
        End Get

    End Property

    Friend Overridable Property ItemName() As String

        Get
            Return Me._ItemName
        End Get

        Set(ByVal Value As String)
            Me._ItemName = Value
        End Set

    End Property

    Friend Overridable Property ItemEnabled() As Boolean

        Get
            Return Me._ItemEnabled
        End Get

        Set(ByVal Value As Boolean)
            ' Only a real change goes on, which also stops the call that comes back from
            ' chkEnabled_CheckedChanged from doing anything.
            If (_ItemEnabled <> Value) Then
                If Me.IsHandleCreated Then
                    ' Once the handle exists the checkbox is touched only through Invoke, which
                    ' runs SetItemEnabled on the thread that owns the control and waits for it;
                    ' before that, the call is made directly.
                    Me.Invoke(New SetEnabledHandler(AddressOf Me.SetItemEnabled), New Object() {Value})
                Else
                    Me.SetItemEnabled(Value)
                End If
            End If
        End Set

    End Property

    Private Sub SetItemEnabled(ByVal _Value As Boolean)
        Try
            ' The field is set before the checkbox, because Checked raises CheckedChanged, which
            ' sets ItemEnabled again. With the field already equal, that call does nothing, so
            ' ChartGaugeEnabledChanged is raised once per change.
            _ItemEnabled = _Value
            Me.chkEnabled.Checked = _Value
            RaiseEvent ChartGaugeEnabledChanged(Me, Me.chkEnabled.Checked)

        Catch ex As Exception
            AppUtilities.LogException(ex, "25.2", True)
        End Try
    End Sub

    Friend Overridable ReadOnly Property LayoutFileNameBase() As String
        Get
            Return "GarlenoBase"
        End Get
    End Property

#End Region

#Region "Structures"

    Friend Structure AssignableValue

        Friend Pid As Short
        Friend Name As String
        Friend Index As Integer

        Friend Sub New(ByVal _PID As Short, ByVal _Name As String, ByVal _Index As Integer)
            Me.Pid = _PID
            Me.Name = _Name
            Me.Index = _Index
        End Sub

    End Structure

    Friend Structure TemplateInfo
        Private _Name As String
        Private _ItemType As String

        Friend ReadOnly Property Name() As String
            Get
                Return Me._Name
            End Get
        End Property

        Friend ReadOnly Property ItemType() As String
            Get
                Return Me._ItemType
            End Get
        End Property

        Friend Sub New(ByVal _Template As String)
            ' Fields start as empty strings, so a missing file, an XML error or a root element
            ' with another name leaves Name and ItemType empty.
            Reset()
            Try
                If File.Exists(_Template) Then
                    ' Using closes the file on every path, a file that is no XML included.
                    Using _XMLReader As New XmlTextReader(_Template)
                        ' With no resolver, external entities and DTDs named in the template are
                        ' not fetched.
                        _XMLReader.XmlResolver = Nothing
                        ' IsStartElement skips to the first element and checks that its name is
                        ' the product name; Name and ItemType are then read as attributes of that
                        ' root.
                        If _XMLReader.IsStartElement(My.Application.Info.ProductName) Then
                            Me._Name = _XMLReader.Item("Name")
                            Me._ItemType = _XMLReader.Item("ItemType")
                        End If
                        _XMLReader.Close()
                    End Using
                End If
            Catch ex As Exception
                AppUtilities.LogException(ex, "25.1", True)
            End Try
        End Sub

        Friend Sub Reset()
            Me._Name = ""
            Me._ItemType = ""
        End Sub

        Friend Shared Function IsMatchingTemplate(ByVal _Template As String, ByVal _ItemType As String) As Boolean

            ' True only for a path ending in DmtFileExtension (the path is lower-cased before the
            ' check) that exists and whose root ItemType is non-empty and equal to _ItemType; a
            ' template with no ItemType attribute value never matches.
            If _Template.ToLower.EndsWith(AppUtilities.DmtFileExtension) AndAlso IO.File.Exists(_Template) Then
                Dim info As New TemplateInfo(_Template)
                If info.ItemType.Length > 0 Then
                    If info.ItemType = _ItemType Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

        End Function

    End Structure

#End Region

#Region "EventHandlers"

    ''' <summary>
    ''' Friend so that child controls can send their own mouse downs through the same event; the
    ''' original sender and arguments are passed on unchanged.
    ''' </summary>
    Friend Sub RaiseChartMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'Passes a mouse click to the underlying form
        RaiseEvent ucChartGaugeMouseClick(sender, e)
    End Sub

    ''' <summary>
    ''' A user click goes through the ItemEnabled setter, so the field is updated and
    ''' ChartGaugeEnabledChanged is raised from one place.
    ''' </summary>
    Private Sub chkEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged

        Me.ItemEnabled = Me.chkEnabled.Checked

    End Sub

#End Region

#Region "ucChartGaugeEnabledBase_MouseDown"
    Private Sub ucChartGaugeEnabledBase_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        Me.RaiseChartMouseDown(sender, e)

    End Sub
#End Region

#Region "BrowseImageFile"

    Protected Function BrowseImageFile() As String

        Dim _FileName As String = String.Empty
        Dim _Filter As String = String.Empty
        Try
            Using _SFD As New SaveFileDialog
                With _SFD
                    .AddExtension = True
                    .ValidateNames = True
                    ' Each key becomes one filter pair, with a dot added if missing: keys "png"
                    ' and ".jpg" give "<description> (*.png)|*.png|<description> (*.jpg)|*.jpg",
                    ' where each description comes from GetExtensionDescription.
                    For Each sExt As String In Me.ImageFormats.Keys
                        Dim sExtTmp As String
                        If Not sExt.StartsWith(".") Then
                            sExtTmp = "." & sExt
                        Else
                            sExtTmp = sExt
                        End If
                        If (_Filter.Length > 0) Then
                            _Filter &= "|"
                        End If
                        _Filter &= String.Format("{0} (*{1})|*{1}", AppUtilities.GetExtensionDescription(sExtTmp), sExtTmp)
                    Next

                    .Filter = _Filter
                    .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                    ' Cancel leaves _FileName empty, so callers treat an empty result as no
                    ' choice.
                    If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        _FileName = .FileName
                    End If
                End With
            End Using

        Catch ex As Exception
            ' Any failure, including reading Keys while ImageFormats is Nothing, is logged and
            ' also returns an empty string.
            AppUtilities.LogException(ex, "25.3", True)
        End Try

        Return _FileName

    End Function

#End Region

End Class
