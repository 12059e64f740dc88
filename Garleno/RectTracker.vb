Option Explicit On

''' <summary> RectTracker class
'''   Custom control User Control for Garleno Applications.  Respresent it self as 4 separate rectangles 
'''   around a control that it is assigned to.
''' </summary>
''' <remarks></remarks>
Friend Class RectTracker

#Region "Type Declarations"
    ''' <summary>
    ''' None marks the middle area, which moves the control instead of resizing it.
    ''' </summary>
    Public Enum HandlePosition
        None
        Top
        Right
        Bottom
        Left
        TopLeft
        TopRight
        BottomLeft
        BottomRight
    End Enum
#End Region

#Region "Constants"

    ''' Constant Declarations
    Private Const cModuleCode As String = "27"
#End Region

#Region "Private Variables"

    ''' <summary>Bound rectangle</summary>
    Private trkMiddleRect As Rectangle
    ''' <summary>A rectangle for each of the 8 handles</summary>
    Private trkHandleRectangles() As Rectangle

    ''' <summary>Track Handle Size</summary>
    Private trkHandleSize As Size
    ''' <summary>Track Handle Color</summary>
    Private trkHandleColor As Color
    ''' <summary>Track Handle Border Color</summary>
    Private trkHandleBorderColor As Color
    ''' <summary>Control we are tracking </summary>
    Private trkControl As Control
    ''' <summary>The bounds of the tracked control</summary>
    Private trkCtrlRect As Rectangle
    ''' <summary>Tracking area of the tracked control</summary>
    Private trkSelectedArea As HandlePosition
    ''' <summary>A graphics object rectangletracker</summary>
    Private trkGraphics As System.Drawing.Graphics
    ''' <summary>Mouse down point when tracking or moving</summary>
    ''' <remarks></remarks>
    Private trkClickPoint As Point
    ''' <summary>Track Dragging flag</summary>
    Private trkDraggingTracker As Boolean

#End Region


#Region "Properties"

    ''' <summary>Handle Color Property</summary>
    ''' <value>Color: Read/Write</value>
    ''' <returns>Color</returns>
    ''' <remarks></remarks>
    Friend Property HandleColor() As System.Drawing.Color
        Get
            Return trkHandleColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.trkHandleColor = Value
        End Set
    End Property

    ''' <summary>Handle Border Color Property</summary>
    ''' <value>Color: Read/Write</value>
    ''' <returns>Color</returns>
    ''' <remarks></remarks>
    Public Property HandleBorderColor() As System.Drawing.Color
        Get
            Return trkHandleBorderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.trkHandleBorderColor = Value
        End Set
    End Property

    ''' <summary>Control Property</summary>
    ''' <value>Control: Read/Write</value>
    ''' <returns>Control</returns>
    ''' <remarks></remarks>
    Friend Property TrackedControl() As Control
        Get
            Return trkControl
        End Get
        Set(ByVal Value As Control)
            trkControl = Value
            ' A control given is framed at once; the tracker must already share its parent.
            If Value IsNot Nothing Then AttachTrackerToControl()
        End Set
    End Property

    ''' <summary>Persist bounds of the tracked control</summary>
    ''' <value>Read-only</value>
    ''' <returns>Rectangle</returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property TrackedRect() As Rectangle
        Get
            Return trkCtrlRect
        End Get
    End Property

#End Region

#Region "Constructors / Destructors"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        'init trackers
        trkMiddleRect = New Rectangle
        ReDim trkHandleRectangles(7)        'need 8 rectangles for handles

        ' The handle size sets the frame width; the tracker bounds and every region strip are
        ' derived from it.
        trkHandleSize = New Size(5, 5)      'set handle default sizes
        HandleColor = Color.Blue
        HandleBorderColor = Color.Black
        TrackedControl = Nothing            'default tracked control
    End Sub

#End Region

#Region "Methods"


    ''' <summary>Draw the"tracking"  Handles</summary>
    ''' <remarks></remarks>
    Friend Sub DrawHandles()
        ' trkGraphics exists only after AttachTrackerToControl; earlier calls throw and are only
        ' logged.
        Try
            'Create handles Graphics.FillRectangles
            Using lBrush As New SolidBrush(trkHandleColor), lPen As New Pen(trkHandleBorderColor)
                trkGraphics.FillRectangles(lBrush, trkHandleRectangles)
                trkGraphics.DrawRectangles(lPen, trkHandleRectangles)
            End Using

        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".2", False)
        End Try
    End Sub

    ''' <summary>Returns True if we are user selected part oif the tracker'</summary>
    ''' <param name="p_CurrPoint">Point: Location where the individual handle is positioned</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Friend Overloads Function UpdateCursor(ByVal p_CurrPoint As Point) As Boolean
        'test to see if the point lies within one of the drag handles.
        Try
            ' Points outside the middle rectangle give an arrow cursor and False; an exception is
            ' logged and also yields False.
            If Not trkMiddleRect.Contains(p_CurrPoint) Then
                ' get outta here...
                Cursor.Current = Cursors.Arrow
                Return False
            Else
                ' Handle index order is fixed here: 0 top-left, 1 top-right, 2 bottom-left, 3
                ' bottom-right, 4 top, 5 bottom, 6 left, 7 right. This is not the HandlePosition
                ' order, so whatever fills trkHandleRectangles must follow it. Corners are tested
                ' first, so where a corner and an edge handle overlap, the corner wins.
                If trkHandleRectangles(0).Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeNWSE
                    trkSelectedArea = HandlePosition.TopLeft
                ElseIf trkHandleRectangles(3).Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeNWSE
                    trkSelectedArea = HandlePosition.BottomRight
                ElseIf trkHandleRectangles(1).Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeNESW
                    trkSelectedArea = HandlePosition.TopRight
                ElseIf trkHandleRectangles(2).Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeNESW
                    trkSelectedArea = HandlePosition.BottomLeft
                ElseIf trkHandleRectangles(4).Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeNS
                    trkSelectedArea = HandlePosition.Top
                ElseIf trkHandleRectangles(5).Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeNS
                    trkSelectedArea = HandlePosition.Bottom
                ElseIf trkHandleRectangles(6).Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeWE
                    trkSelectedArea = HandlePosition.Left
                ElseIf trkHandleRectangles(7).Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeWE
                    trkSelectedArea = HandlePosition.Right
                ElseIf trkMiddleRect.Contains(p_CurrPoint) Then
                    Cursor.Current = Cursors.SizeAll
                    trkSelectedArea = HandlePosition.None
                End If
                Return True
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".3", False)
        End Try
    End Function

    ''' <summary>Calls UpdateCursor</summary>
    ''' <param name="x">x coordinate to test</param>
    ''' <param name="y">y coordinate to test</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Friend Overloads Function UpdateCursor(ByVal x As Integer, ByVal y As Integer) As Boolean
        Return UpdateCursor(New Point(x, y))

    End Function

    ''' <summary>Reset Tracked Ctrl (Nothing)</summary>
    ''' <remarks></remarks>
    Friend Sub ClearTargetControl()
        ' Only the reference is cleared; TrackedRect keeps the last attached bounds, and the
        ' tracker's position and visibility are unchanged.
        TrackedControl = Nothing            'default tracked control
    End Sub

    ''' <summary>Initialize the Tracker with gthe "selected" Control</summary>
    ''' <remarks></remarks>
    Private Sub AttachTrackerToControl()

        ' The tracker grows by one handle size on each side plus one pixel, so a control at
        ' (20,30) sized 100 by 50 gives bounds (15,25,111,61). Both rectangles are in parent
        ' coordinates, so the tracker and the control must share a parent. trkControl must be set
        ' first; otherwise the error is only logged.
        Try

            'attach the tracker to a control -- 'note we enlarge 

            Me.Bounds = New Rectangle(trkControl.Bounds.X - trkHandleSize.Width, _
                                      trkControl.Bounds.Y - trkHandleSize.Height, _
                                      trkControl.Bounds.Width + trkHandleSize.Width * 2 + 1, _
                                      trkControl.Bounds.Height + trkHandleSize.Height * 2 + 1)

            ' Sent behind the control, which shows and takes clicks in the frame's interior: Mono
            ' clips only the tracker's drawing to the region set below, not its window, so a tracker
            ' in front hides the control. The frame strips lie outside the control and stay visible.
            Me.SendToBack()

            'save the bounds so we can figure out the size later
            trkCtrlRect = trkControl.Bounds
            'create a graphics object for this tracker
            Me.Region = New Region(BuildPathFromRects())
            ' DrawHandles draws through this object, so handles cannot be drawn before the first
            ' attach.
            If trkGraphics IsNot Nothing Then trkGraphics.Dispose()
            trkGraphics = Me.CreateGraphics
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".4", False)
        End Try
    End Sub
    '
    ''' <summary>Builds the graphic path for the region of the user control "Tracker" that lie outside the Grap[hics tracked control</summary>
    ''' <returns>System.Drawing.Drawing2D.GraphicsPath</returns>
    ''' <remarks></remarks>
    Private Function BuildPathFromRects() As System.Drawing.Drawing2D.GraphicsPath
        Dim objGraphicsPath As System.Drawing.Drawing2D.GraphicsPath
        Try
            objGraphicsPath = New System.Drawing.Drawing2D.GraphicsPath

            ' The region is four frame strips around the tracked control. With 5 by 5 handles and
            ' a 100 by 50 control they are top (0,0,111,6), left (0,6,6,56), bottom (6,55,106,6)
            ' and right (105,6,6,48). The strips must not overlap: a GraphicsPath fills in
            ' alternate mode by default, so an area covered twice drops out of the region.
            objGraphicsPath.AddRectangle(New Rectangle(0, 0, TrackedControl.Width + trkHandleSize.Width * 2 + 1, trkHandleSize.Height + 1))
            objGraphicsPath.AddRectangle(New Rectangle(0, trkHandleSize.Height + 1, trkHandleSize.Width + 1, TrackedControl.Bounds.Height + trkHandleSize.Height + 1))
            objGraphicsPath.AddRectangle(New Rectangle(trkHandleSize.Width + 1, TrackedControl.Bounds.Height + trkHandleSize.Height, TrackedControl.Width + trkHandleSize.Width + 1, trkHandleSize.Height + 1))
            objGraphicsPath.AddRectangle(New Rectangle(TrackedControl.Width + trkHandleSize.Width, trkHandleSize.Height + 1, trkHandleSize.Width + 1, TrackedControl.Height - 2))

            Return objGraphicsPath
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".5", False)
            Return Nothing
        End Try
    End Function

#End Region

#Region "Events - Component"

    ''' <summary> Event Handling for the MouseMove event control'''</summary>
    ''' <param name="sender">Object: who sent this call</param>
    ''' <param name="e">System.Windows.Forms.MouseEventArgs: data for this event call</param>
    ''' <remarks></remarks>
    Private Sub TrackerMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Try
            ' Only a drag with the left button held moves the control.
            If e.Button <> MouseButtons.Left Then Exit Sub
            ' Sizes below 8 are snapped to 8 and the rest of this move is skipped; height is
            ' checked first, so only one dimension is corrected per event.
            If Me.trkControl.Height < 8 Then
                Me.trkControl.Height = 8
                Exit Sub
            ElseIf Me.trkControl.Width < 8 Then
                Me.trkControl.Width = 8
                Exit Sub
            End If
            Dim lOrigin As Point = Me.Location
            Select Case trkSelectedArea
                Case HandlePosition.Top
                    ' For top and left edges the size changes by the negative drag, and the
                    ' position follows only while the size stays above 8, so the opposite edge
                    ' stays put. A click at Y 10 dragged to Y 4 adds 6 to Height and subtracts 6
                    ' from Top.
                    trkControl.Height = trkControl.Height - e.Y + trkClickPoint.Y
                    If trkControl.Height > 8 Then
                        trkControl.Top = trkControl.Top + e.Y - trkClickPoint.Y
                    End If
                Case HandlePosition.TopLeft
                    trkControl.Height = trkControl.Height - e.Y + trkClickPoint.Y
                    If trkControl.Height > 8 Then
                        trkControl.Top = trkControl.Top + e.Y - trkClickPoint.Y
                    End If
                    trkControl.Width = trkControl.Width - e.X + trkClickPoint.X
                    If trkControl.Width > 8 Then
                        trkControl.Left = trkControl.Left + e.X - trkClickPoint.X
                    End If
                Case HandlePosition.TopRight
                    trkControl.Height = trkControl.Height - e.Y + trkClickPoint.Y
                    If trkControl.Height > 8 Then
                        trkControl.Top = trkControl.Top + e.Y - trkClickPoint.Y
                    End If
                    trkControl.Width = trkControl.Width + e.X - trkClickPoint.X
                Case HandlePosition.Right
                    trkControl.Width = trkControl.Width + e.X - trkClickPoint.X
                Case HandlePosition.Bottom
                    trkControl.Height = trkControl.Height + e.Y - trkClickPoint.Y
                Case HandlePosition.BottomLeft
                    trkControl.Height = trkControl.Height + e.Y - trkClickPoint.Y
                    trkControl.Width = trkControl.Width - e.X + trkClickPoint.X
                    If trkControl.Width > 8 Then
                        trkControl.Left = trkControl.Left + e.X - trkClickPoint.X
                    End If
                Case HandlePosition.BottomRight
                    trkControl.Height = trkControl.Height + e.Y - trkClickPoint.Y
                    trkControl.Width = trkControl.Width + e.X - trkClickPoint.X
                Case HandlePosition.Left
                    trkControl.Width = trkControl.Width - e.X + trkClickPoint.X
                    If trkControl.Width > 8 Then
                        trkControl.Left = trkControl.Left + e.X - trkClickPoint.X
                    End If
                Case HandlePosition.None
                    trkControl.Location = New Point(trkControl.Location.X + e.X - trkClickPoint.X, _
                                                   trkControl.Location.Y + e.Y - trkClickPoint.Y)
                Case Else
            End Select
            ' The frame follows the control, and the click point is kept where the mouse now is on
            ' the moved frame, so the next move adds only its own travel.
            AttachTrackerToControl()
            trkClickPoint = New Point(e.X - Me.Left + lOrigin.X, e.Y - Me.Top + lOrigin.Y)
        Catch ex As Exception
            AppUtilities.LogException(ex, cModuleCode & ".6", False)
        End Try
    End Sub

    ''' <summary> Event Handling for the OnPaint event control'''</summary>
    ''' <param name="sender">Object: who sent this call</param>
    ''' <param name="e">System.Windows.Forms.PaintEventArgs: data for this event call</param>
    ''' <remarks></remarks>
    Private Sub TrackerOnPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        DrawHandles()
    End Sub

    ''' <summary> Event Handling for the MouseDown event control'''</summary>
    ''' <param name="sender">Object: who sent this call</param>
    ''' <param name="e">System.Windows.Forms.MouseEventArgs: data for this event call</param>
    ''' <remarks></remarks>
    Private Sub TrackerMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Each press re-reads the control bounds, so the frame follows the control after it has
        ' been moved or resized.
        AttachTrackerToControl()
        trkClickPoint = e.Location
        Me.Visible = True
    End Sub

#End Region

End Class
