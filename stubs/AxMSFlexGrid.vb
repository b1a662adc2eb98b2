' Stand-in for the AxMSFlexGrid ActiveX report grid, written for this program because the ActiveX
' control cannot be used here (no COM). It is a plain Windows Forms control that keeps a table of
' cell texts and paints it, and it has only the members the program calls.

Namespace Global.MSFlexGridLib

    ' Value = 3 * horizontal (left, center, right) + vertical (top, center, bottom); General is
    ' the default of a cell and is painted left-centre.
    Public Enum AlignmentSettings
        flexAlignLeftTop = 0
        flexAlignLeftCenter = 1
        flexAlignLeftBottom = 2
        flexAlignCenterTop = 3
        flexAlignCenterCenter = 4
        flexAlignCenterBottom = 5
        flexAlignRightTop = 6
        flexAlignRightCenter = 7
        flexAlignRightBottom = 8
        flexAlignGeneral = 9
    End Enum

    Public Enum MergeCellsSettings
        flexMergeNever = 0
        flexMergeFree = 1
    End Enum

End Namespace

Namespace Global.AxMSFlexGridLib

    ''' <summary>
    ''' A grid of text cells addressed through a current cell: Row and Col select it, then Text
    ''' and CellAlignment read or write it. Fixed rows and columns are painted gray like headers.
    ''' </summary>
    Public Class AxMSFlexGrid
        Inherits ScrollableControl
        Implements System.ComponentModel.ISupportInitialize

        Private Const ColumnWidth As Integer = 80
        Private Const FirstFixedColumnWidth As Integer = 20
        Private Const TextPadding As Integer = 3

        Private Shared ReadOnly HorizontalFlags() As TextFormatFlags = _
            {TextFormatFlags.Left, TextFormatFlags.HorizontalCenter, TextFormatFlags.Right}
        Private Shared ReadOnly VerticalFlags() As TextFormatFlags = _
            {TextFormatFlags.Top, TextFormatFlags.VerticalCenter, TextFormatFlags.Bottom}

        Private mRows As Integer
        Private mCols As Integer
        Private mFixedRows As Integer = 1
        Private mFixedCols As Integer = 1
        Private mRow As Integer = 1
        Private mCol As Integer = 1
        Private mTexts(,) As String
        Private mAlignments(,) As MSFlexGridLib.AlignmentSettings
        Private mMergeCells As MSFlexGridLib.MergeCellsSettings = MSFlexGridLib.MergeCellsSettings.flexMergeNever
        Private mMergeRow() As Boolean = {}
        Private mMergeCol() As Boolean = {}

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.AppWorkspace
            AutoScroll = True
            SetTableSize(2, 2, False)
        End Sub

        Public Property Rows() As Integer
            Get
                Return mRows
            End Get
            Set(ByVal value As Integer)
                If value < 1 OrElse value <= mFixedRows Then Throw New ArgumentOutOfRangeException("Rows", value, "Rows must exceed FixedRows.")
                SetTableSize(value, mCols, True)
            End Set
        End Property

        Public Property Cols() As Integer
            Get
                Return mCols
            End Get
            Set(ByVal value As Integer)
                If value < 1 OrElse value <= mFixedCols Then Throw New ArgumentOutOfRangeException("Cols", value, "Cols must exceed FixedCols.")
                SetTableSize(mRows, value, True)
            End Set
        End Property

        Public Property FixedRows() As Integer
            Get
                Return mFixedRows
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mRows Then Throw New ArgumentOutOfRangeException("FixedRows", value, "FixedRows must be below Rows.")
                mFixedRows = value
                Invalidate()
            End Set
        End Property

        Public Property FixedCols() As Integer
            Get
                Return mFixedCols
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mCols Then Throw New ArgumentOutOfRangeException("FixedCols", value, "FixedCols must be below Cols.")
                mFixedCols = value
                UpdateScrollSize()
                Invalidate()
            End Set
        End Property

        ' Current cell row.
        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mRows Then Throw New ArgumentOutOfRangeException("Row", value, "Row is outside the grid.")
                mRow = value
            End Set
        End Property

        ' Current cell column.
        Public Property Col() As Integer
            Get
                Return mCol
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mCols Then Throw New ArgumentOutOfRangeException("Col", value, "Col is outside the grid.")
                mCol = value
            End Set
        End Property

        ' Text of the current cell (not a caption, unlike Control.Text).
        Public Overrides Property Text() As String
            Get
                If mTexts Is Nothing Then Return ""
                Return If(mTexts(mRow, mCol), "")
            End Get
            Set(ByVal value As String)
                If mTexts Is Nothing Then Return
                mTexts(mRow, mCol) = value
                Invalidate()
            End Set
        End Property

        ' Alignment of the current cell.
        Public Property CellAlignment() As MSFlexGridLib.AlignmentSettings
            Get
                Return mAlignments(mRow, mCol)
            End Get
            Set(ByVal value As MSFlexGridLib.AlignmentSettings)
                mAlignments(mRow, mCol) = value
                Invalidate()
            End Set
        End Property

        Public Property MergeCells() As MSFlexGridLib.MergeCellsSettings
            Get
                Return mMergeCells
            End Get
            Set(ByVal value As MSFlexGridLib.MergeCellsSettings)
                mMergeCells = value
                Invalidate()
            End Set
        End Property

        ' With MergeCells on, equal non-empty neighbours in a flagged row paint as one cell.
        Public Property MergeRow(ByVal index As Integer) As Boolean
            Get
                Return mMergeRow(index)
            End Get
            Set(ByVal value As Boolean)
                mMergeRow(index) = value
                Invalidate()
            End Set
        End Property

        ' With MergeCells on, equal non-empty cells stacked in a flagged column paint as one cell.
        Public Property MergeCol(ByVal index As Integer) As Boolean
            Get
                Return mMergeCol(index)
            End Get
            Set(ByVal value As Boolean)
                mMergeCol(index) = value
                Invalidate()
            End Set
        End Property

        ' Set by the designer lines; stored and otherwise unused.
        Public Property OcxState() As AxHost.State
        Public Property ContainingControl() As ContainerControl

        ' Empties every cell and resets its alignment; the size, fixed counts and merge flags stay.
        Public Sub Clear()
            SetTableSize(mRows, mCols, False)
        End Sub

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ' Builds a rowCount x colCount table with default alignment, copying the old cells that fit
        ' when keepTexts is True, and keeps the current cell inside the table.
        Private Sub SetTableSize(ByVal rowCount As Integer, ByVal colCount As Integer, ByVal keepTexts As Boolean)
            Dim texts(rowCount - 1, colCount - 1) As String
            Dim alignments(rowCount - 1, colCount - 1) As MSFlexGridLib.AlignmentSettings
            Dim r, c As Integer

            For r = 0 To rowCount - 1
                For c = 0 To colCount - 1
                    If keepTexts AndAlso r < mRows AndAlso c < mCols Then
                        texts(r, c) = mTexts(r, c)
                        alignments(r, c) = mAlignments(r, c)
                    Else
                        alignments(r, c) = MSFlexGridLib.AlignmentSettings.flexAlignGeneral
                    End If
                Next
            Next

            mTexts = texts
            mAlignments = alignments
            ReDim Preserve mMergeRow(rowCount - 1)
            ReDim Preserve mMergeCol(colCount - 1)
            mRows = rowCount
            mCols = colCount
            mRow = Math.Min(mRow, rowCount - 1)
            mCol = Math.Min(mCol, colCount - 1)
            UpdateScrollSize()
            Invalidate()
        End Sub

        Private ReadOnly Property RowHeight() As Integer
            Get
                Return Font.Height + 6
            End Get
        End Property

        ' Left edge of column c in grid coordinates; column 0 is narrow when it is fixed.
        Private Function ColumnLeft(ByVal c As Integer) As Integer
            If c = 0 Then Return 0
            Return If(mFixedCols > 0, FirstFixedColumnWidth, ColumnWidth) + (c - 1) * ColumnWidth
        End Function

        Private Sub UpdateScrollSize()
            AutoScrollMinSize = New Size(ColumnLeft(mCols), mRows * RowHeight)
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            UpdateScrollSize()
        End Sub

        Private Function IsFixed(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return r < mFixedRows OrElse c < mFixedCols
        End Function

        ' True when two cells may paint as one: same non-empty text, both fixed or both not.
        Private Function SameCell(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As Boolean
            Return Not String.IsNullOrEmpty(mTexts(r1, c1)) AndAlso mTexts(r1, c1) = mTexts(r2, c2) _
                AndAlso IsFixed(r1, c1) = IsFixed(r2, c2)
        End Function

        ' Walks the cells row by row. Each cell not yet painted starts a block: a run to the
        ' right in a merged row, or, if that run is a single cell, a run down a merged column.
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim painted(mRows - 1, mCols - 1) As Boolean
            Dim merging As Boolean = (mMergeCells <> MSFlexGridLib.MergeCellsSettings.flexMergeNever)
            Dim r, c, lastRow, lastCol, rr, cc As Integer

            For r = 0 To mRows - 1
                For c = 0 To mCols - 1
                    If Not painted(r, c) Then
                        lastRow = r
                        lastCol = c
                        If merging AndAlso mMergeRow(r) Then
                            Do While lastCol + 1 < mCols AndAlso Not painted(r, lastCol + 1) AndAlso SameCell(r, c, r, lastCol + 1)
                                lastCol += 1
                            Loop
                        End If
                        If merging AndAlso lastCol = c AndAlso mMergeCol(c) Then
                            Do While lastRow + 1 < mRows AndAlso SameCell(r, c, lastRow + 1, c)
                                lastRow += 1
                            Loop
                        End If
                        For rr = r To lastRow
                            For cc = c To lastCol
                                painted(rr, cc) = True
                            Next
                        Next
                        PaintBlock(e, r, c, lastRow, lastCol)
                    End If
                Next
            Next
        End Sub

        ' Paints rows r0..r1 x columns c0..c1 as one cell showing the text of (r0, c0).
        Private Sub PaintBlock(ByVal e As PaintEventArgs, ByVal r0 As Integer, ByVal c0 As Integer, ByVal r1 As Integer, ByVal c1 As Integer)
            Dim origin As Point = AutoScrollPosition
            Dim bounds As New Rectangle(ColumnLeft(c0) + origin.X, r0 * RowHeight + origin.Y, _
                                        ColumnLeft(c1 + 1) - ColumnLeft(c0), (r1 - r0 + 1) * RowHeight)
            If Not bounds.IntersectsWith(e.ClipRectangle) Then Return

            Dim fixedCell As Boolean = IsFixed(r0, c0)
            Dim g As Graphics = e.Graphics
            g.FillRectangle(If(fixedCell, SystemBrushes.Control, SystemBrushes.Window), bounds)
            g.DrawLine(SystemPens.ControlDark, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
            g.DrawLine(SystemPens.ControlDark, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)

            Dim cellText As String = mTexts(r0, c0)
            If String.IsNullOrEmpty(cellText) Then Return
            Dim alignment As Integer = mAlignments(r0, c0)
            Dim flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix
            If alignment = MSFlexGridLib.AlignmentSettings.flexAlignGeneral Then
                flags = flags Or TextFormatFlags.Left Or TextFormatFlags.VerticalCenter
            Else
                flags = flags Or HorizontalFlags(alignment \ 3) Or VerticalFlags(alignment Mod 3)
            End If
            Dim textBounds As New Rectangle(bounds.Left + TextPadding, bounds.Top, bounds.Width - 2 * TextPadding - 1, bounds.Height - 1)
            TextRenderer.DrawText(g, cellText, Font, textBounds, If(fixedCell, SystemColors.ControlText, SystemColors.WindowText), flags)
        End Sub

    End Class

End Namespace
