' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win.UltraWinGrid): a
' grid bound to a DataTable, shown and edited in a DataGridView. Rows and cells read and write the
' table's rows directly, so a worker thread can read them without touching the window.

Imports System.Drawing.Printing

Namespace UltraWinGrid

    ''' <summary>Shows and edits the DataTable given as DataSource; band 0's column settings apply.</summary>
    Public Class UltraGrid
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents _view As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
            .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .BackgroundColor = SystemColors.Window}
        Private _dataSource As Object
        Private _printInfo As LogicalPageLayoutInfo
        Private _printRow As Integer
        Private _printPage As Integer

        Public Event InitializePrintPreview(ByVal sender As Object, ByVal e As CancelablePrintPreviewEventArgs)

        Public Sub New()
            Rows = New RowsCollection(Me)
            Controls.Add(_view)
        End Sub

        ''' <summary>The DataTable shown; the getter returns the very table assigned.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                If value IsNot _dataSource Then
                    _dataSource = value
                    ShowColumns()
                End If
                _view.DataSource = value
            End Set
        End Property

        Public ReadOnly Property DisplayLayout As New UltraGridLayout
        Public ReadOnly Property Rows As RowsCollection

        ''' <summary>The rows in the order shown.</summary>
        Friend ReadOnly Property View As DataView
            Get
                Dim table As DataTable = TryCast(_dataSource, DataTable)
                Return If(table Is Nothing, Nothing, table.DefaultView)
            End Get
        End Property

        ''' <summary>Commits the cell being edited to the DataTable.</summary>
        Public Sub UpdateData()
            _view.EndEdit()
            If _dataSource IsNot Nothing AndAlso _view.BindingContext IsNot Nothing Then _view.BindingContext(_dataSource).EndCurrentEdit()
        End Sub

        ''' <summary>Raises InitializePrintPreview, then previews the rows on printDocument.</summary>
        Public Sub PrintPreview(ByVal layout As UltraGridLayout, ByVal printDocument As PrintDocument)
            Dim args As New CancelablePrintPreviewEventArgs(printDocument)
            RaiseEvent InitializePrintPreview(Me, args)
            If args.Cancel Then Return

            _printInfo = args.DefaultLogicalPageLayoutInfo
            AddHandler printDocument.BeginPrint, AddressOf OnBeginPrint
            AddHandler printDocument.PrintPage, AddressOf OnPrintPage
            Try
                Using dialog As New PrintPreviewDialog
                    dialog.Document = printDocument
                    With args.PrintPreviewSettings
                        If .DialogWidth > 0 AndAlso .DialogHeight > 0 Then
                            dialog.StartPosition = FormStartPosition.Manual
                            dialog.Bounds = New Rectangle(.DialogLeft, .DialogTop, .DialogWidth, .DialogHeight)
                        End If
                        If .Zoom > 0 Then dialog.PrintPreviewControl.Zoom = .Zoom
                    End With
                    dialog.ShowDialog(FindForm())
                End Using
            Finally
                RemoveHandler printDocument.BeginPrint, AddressOf OnBeginPrint
                RemoveHandler printDocument.PrintPage, AddressOf OnPrintPage
            End Try
        End Sub

        Private Sub OnBeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
            _printRow = 0
            _printPage = 0
        End Sub

        ''' <summary>Prints the page header, the column headers, as many rows as fit and the footer.</summary>
        Private Sub OnPrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim area As Rectangle = e.MarginBounds
            Dim lineHeight As Integer = CInt(Math.Ceiling(Font.GetHeight(e.Graphics))) + 4
            Dim columns As List(Of DataGridViewColumn) = _view.Columns.Cast(Of DataGridViewColumn)().
                Where(Function(c) c.Visible).ToList()
            Dim width As Single = CSng(area.Width / Math.Max(columns.Count, 1))
            Dim top As Integer = area.Top
            Dim footerTop As Integer = area.Bottom - Math.Max(_printInfo.PageFooterHeight, lineHeight)
            Dim rows As DataView = View

            _printPage += 1
            If Not String.IsNullOrEmpty(_printInfo.PageHeader) Then
                e.Graphics.DrawString(_printInfo.PageHeader, Font, Brushes.Black, area.Left, top)
                top += Math.Max(_printInfo.PageHeaderHeight, lineHeight)
            End If
            Using bold As New Font(Font, FontStyle.Bold)
                PrintLine(e.Graphics, bold, columns.Select(Function(c) c.HeaderText), area.Left, top, width, lineHeight)
            End Using
            top += lineHeight
            While rows IsNot Nothing AndAlso _printRow < rows.Count AndAlso top + lineHeight <= footerTop
                Dim row As DataRowView = rows(_printRow)
                PrintLine(e.Graphics, Font, columns.Select(Function(c) Convert.ToString(row(c.DataPropertyName))), area.Left, top, width, lineHeight)
                top += lineHeight
                _printRow += 1
            End While
            If Not String.IsNullOrEmpty(_printInfo.PageFooter) Then
                e.Graphics.DrawString(_printInfo.PageFooter.Replace("<#>", _printPage.ToString()), Font, Brushes.Black, area.Left, footerTop)
            End If
            e.HasMorePages = rows IsNot Nothing AndAlso _printRow < rows.Count
        End Sub

        Private Shared Sub PrintLine(ByVal graphics As Graphics, ByVal font As Font, ByVal texts As IEnumerable(Of String), ByVal left As Integer, ByVal top As Integer, ByVal width As Single, ByVal height As Integer)
            Dim x As Single = left
            For Each text As String In texts
                graphics.DrawString(text, font, Brushes.Black, New RectangleF(x, top, width, height))
                x += width
            Next
        End Sub

        ''' <summary>
        ''' Shows the table's columns in band 0's VisiblePosition order (columns with none keep the
        ''' table's order, last), with its Hidden, Caption and CellActivation.
        ''' </summary>
        Private Sub ShowColumns()
            _view.Columns.Clear()
            Dim table As DataTable = TryCast(_dataSource, DataTable)
            If table Is Nothing Then Return
            Dim band As UltraGridBand = DisplayLayout.Bands(0)
            For Each source As DataColumn In table.Columns.Cast(Of DataColumn)().OrderBy(Function(c) band.Columns(c.ColumnName).Header.VisiblePosition)
                Dim column As UltraGridColumn = band.Columns(source.ColumnName)
                Dim shown As DataGridViewColumn = If(source.DataType Is GetType(Boolean), New DataGridViewCheckBoxColumn, DirectCast(New DataGridViewTextBoxColumn, DataGridViewColumn))
                shown.Name = source.ColumnName
                shown.DataPropertyName = source.ColumnName
                shown.HeaderText = If(column.Header.Caption, source.ColumnName)
                shown.Visible = Not column.Hidden
                shown.ReadOnly = (column.CellActivation = Activation.Disabled)
                _view.Columns.Add(shown)
            Next
        End Sub

        ''' <summary>An edit is committed when the grid loses focus.</summary>
        Private Sub OnViewLeave(ByVal sender As Object, ByVal e As EventArgs) Handles _view.Leave
            UpdateData()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The grid's bands and its (cosmetic) look.</summary>
    Public Class UltraGridLayout
        Public Sub New()
            BandsSerializer = New BandsSerializer(Bands)
        End Sub

        Public ReadOnly Property Bands As New BandsCollection
        Public ReadOnly Property BandsSerializer As BandsSerializer
        Public ReadOnly Property Override As New UltraGridOverride
        Public ReadOnly Property GroupByBox As New GroupByBox
        Public Property Appearance As Appearance
        Public Property AutoFitStyle As AutoFitStyle
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
    End Class

    Public Class BandsCollection
        Friend ReadOnly List As New List(Of UltraGridBand)

        ''' <summary>Band 0 exists even when no designer defined it.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridBand
            Get
                If List.Count = 0 Then List.Add(New UltraGridBand("Band 0", -1))
                Return List(index)
            End Get
        End Property
    End Class

    ''' <summary>Takes the bands a designer defines.</summary>
    Public Class BandsSerializer
        Private ReadOnly _bands As BandsCollection

        Friend Sub New(ByVal bands As BandsCollection)
            _bands = bands
        End Sub

        Public Sub Add(ByVal band As UltraGridBand)
            _bands.List.Add(band)
        End Sub
    End Class

    Public Class UltraGridBand
        ''' <summary>
        ''' The key and parent index are discarded in this stub, where Infragistics keeps them as
        ''' the band's key and its parent band.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal parentIndex As Integer)
        End Sub

        Public ReadOnly Property Columns As New ColumnsCollection
        ''' <summary>
        ''' The auto-preview settings are kept but not applied in this stub. No preview text is
        ''' drawn under the rows, unlike Infragistics, which shows the AutoPreviewField value there
        ''' when AutoPreviewEnabled is True.
        ''' </summary>
        Public Property AutoPreviewEnabled As Boolean
        Public Property AutoPreviewField As String
        Public Property AutoPreviewIndentation As Integer
        Public Property AutoPreviewMaxLines As Integer
    End Class

    ''' <summary>Column settings by key (the DataTable column name); a key not yet set has the defaults.</summary>
    Public Class ColumnsCollection
        Private ReadOnly _columns As New List(Of UltraGridColumn)

        Public Sub AddRange(ByVal columns As Object())
            _columns.AddRange(columns.Cast(Of UltraGridColumn)())
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As UltraGridColumn
            Get
                Dim column As UltraGridColumn = _columns.Find(Function(c) c.Key = key)
                If column Is Nothing Then
                    column = New UltraGridColumn(key)
                    _columns.Add(column)
                End If
                Return column
            End Get
        End Property
    End Class

    Public Class UltraGridColumn
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub

        Friend ReadOnly Property Key As String
        Public ReadOnly Property Header As New ColumnHeader
        Public Property Hidden As Boolean
        Public Property CellActivation As Activation
        ''' <summary>
        ''' EditorControl and ButtonDisplayStyle are kept but not used by this stub. Cells are
        ''' edited in plain DataGridView text or check box cells, not through the given editor
        ''' control as in Infragistics.
        ''' </summary>
        Public Property EditorControl As Object
        Public Property ButtonDisplayStyle As ButtonDisplayStyle
    End Class

    ''' <summary>Header text and place of a column; columns with no place keep the table's order, last.</summary>
    Public Class ColumnHeader
        Public Property Caption As String
        Public Property VisiblePosition As Integer = Integer.MaxValue
    End Class

    ''' <summary>
    ''' Every setting here is kept but not applied in this stub. AllowUpdate, AllowDelete and
    ''' AllowAddNew do not restrict editing as they do in Infragistics. Instead, rows can never be
    ''' added or deleted by the user, and only a column's CellActivation of Disabled makes its cells
    ''' read-only.
    ''' </summary>
    Public Class UltraGridOverride
        Public Property ActiveCellAppearance As Appearance
        Public Property ActiveRowAppearance As Appearance
        Public Property AllowAddNew As AllowAddNew
        Public Property AllowDelete As DefaultableBoolean
        Public Property AllowRowSummaries As AllowRowSummaries
        Public Property AllowUpdate As DefaultableBoolean
        Public Property AllowColMoving As AllowColMoving
        Public Property AllowColSwapping As AllowColSwapping
        Public Property AllowRowFiltering As DefaultableBoolean
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CardAreaAppearance As Appearance
        Public Property CellAppearance As Appearance
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property GroupByRowAppearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property RowAppearance As Appearance
        Public Property RowSelectors As DefaultableBoolean
        Public Property SelectTypeCell As SelectType
        Public Property SelectTypeCol As SelectType
        Public Property SelectTypeRow As SelectType
        Public Property TemplateAddRowAppearance As Appearance
    End Class

    Public Class GroupByBox
        Public Property Appearance As Appearance
        Public Property BandLabelAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property PromptAppearance As Appearance
    End Class

    ''' <summary>The bound rows, in the order shown.</summary>
    Public Class RowsCollection
        Implements IEnumerable(Of UltraGridRow)

        Private ReadOnly _grid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            _grid = grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Dim view As DataView = _grid.View
                Return If(view Is Nothing, 0, view.Count)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridRow
            Get
                Return New UltraGridRow(_grid.View(index).Row)
            End Get
        End Property

        Public Iterator Function GetEnumerator() As IEnumerator(Of UltraGridRow) Implements IEnumerable(Of UltraGridRow).GetEnumerator
            For i As Integer = 0 To Count - 1
                Yield Item(i)
            Next
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class UltraGridRow
        Friend Sub New(ByVal row As DataRow)
            Cells = New CellsCollection(row)
        End Sub

        Public ReadOnly Property Cells As CellsCollection
    End Class

    ''' <summary>The cells of a row, by column name or by column index in the table.</summary>
    Public Class CellsCollection
        Private ReadOnly _row As DataRow

        Friend Sub New(ByVal row As DataRow)
            _row = row
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As UltraGridCell
            Get
                Return New UltraGridCell(_row, _row.Table.Columns(key))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridCell
            Get
                Return New UltraGridCell(_row, _row.Table.Columns(index))
            End Get
        End Property
    End Class

    ''' <summary>One value of a bound row; writing it writes the DataRow, and the grid shows it.</summary>
    Public Class UltraGridCell
        Private ReadOnly _row As DataRow
        Private ReadOnly _column As DataColumn

        Friend Sub New(ByVal row As DataRow, ByVal column As DataColumn)
            If column Is Nothing Then Throw New ArgumentException("The row has no such column.")
            _row = row
            _column = column
        End Sub

        Public Property Value As Object
            Get
                Return _row(_column)
            End Get
            Set(ByVal value As Object)
                _row(_column) = If(value, DBNull.Value)
            End Set
        End Property
    End Class

    Public Class CancelablePrintPreviewEventArgs
        Inherits CancelEventArgs

        Friend Sub New(ByVal printDocument As PrintDocument)
            Me.PrintDocument = printDocument
        End Sub

        Public ReadOnly Property PrintPreviewSettings As New PrintPreviewSettings
        Public ReadOnly Property DefaultLogicalPageLayoutInfo As New LogicalPageLayoutInfo
        Public ReadOnly Property PrintDocument As PrintDocument
    End Class

    ''' <summary>Place, size and zoom of the preview window.</summary>
    Public Class PrintPreviewSettings
        Public Property Zoom As Double
        Public Property DialogLeft As Integer
        Public Property DialogTop As Integer
        Public Property DialogWidth As Integer
        Public Property DialogHeight As Integer
    End Class

    ''' <summary>Page header and footer ("&lt;#&gt;" in the footer is the page number); the rest is cosmetic.</summary>
    Public Class LogicalPageLayoutInfo
        ''' <summary>
        ''' FitWidthToPages, the header and footer appearances and border styles, and
        ''' ClippingOverride are kept but not used when this stub prints. A wide grid is not scaled
        ''' across the pages as Infragistics does; each visible column simply gets an equal share of
        ''' the margin width.
        ''' </summary>
        Public Property FitWidthToPages As Integer
        Public Property PageHeader As String
        Public Property PageHeaderHeight As Integer
        Public ReadOnly Property PageHeaderAppearance As New Appearance
        Public Property PageHeaderBorderStyle As UIElementBorderStyle
        Public Property PageFooter As String
        Public Property PageFooterHeight As Integer
        Public ReadOnly Property PageFooterAppearance As New Appearance
        Public Property PageFooterBorderStyle As UIElementBorderStyle
        Public Property ClippingOverride As ClippingOverride
    End Class

    Public Enum AutoFitStyle
        ExtendLastColumn
    End Enum

    Public Enum AllowAddNew
        No
    End Enum

    Public Enum AllowRowSummaries
        [False]
    End Enum

    Public Enum AllowColMoving
        NotAllowed
    End Enum

    Public Enum AllowColSwapping
        NotAllowed
    End Enum

    Public Enum CellClickAction
        EditAndSelectText
    End Enum

    Public Enum HeaderClickAction
        [Select]
        SortMulti
    End Enum

    Public Enum SelectType
        [Single]
    End Enum

    Public Enum ScrollBounds
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        Immediate
    End Enum

    Public Enum Activation
        AllowEdit
        Disabled
    End Enum

    Public Enum ButtonDisplayStyle
        Always
    End Enum

    Public Enum ClippingOverride
        Yes
    End Enum

End Namespace
