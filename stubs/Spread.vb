' Stand-in for the spreadsheet control that Reports uses (FpSpread, SheetView, SpreadChart,
' ExcelSaveFlags), which no registry here serves: only the members Reports calls. Each sheet is
' a tab holding a DataGridView; SaveExcel writes an .xls workbook through NPOI.
Imports System.IO
Imports NPOI.HSSF.UserModel

Namespace Global.FarPoint.Win.Spread

    ''' <summary>
    ''' One tab a sheet; a tab is drawn in the colours set through TabStrip(i).
    ''' </summary>
    Public Class FpSpread
        Inherits TabControl

        Public ReadOnly Property Sheets() As New SheetViewCollection(Me)

        Public Sub New()
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        Public ReadOnly Property TabStrip(ByVal index As Integer) As TabPage
            Get
                Return TabPages(index)
            End Get
        End Property

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            Dim page As TabPage = TabPages(e.Index)
            Using back As New SolidBrush(page.BackColor), fore As New SolidBrush(page.ForeColor)
                e.Graphics.FillRectangle(back, e.Bounds)
                e.Graphics.DrawString(page.Text, Font, fore, e.Bounds.X + 3, e.Bounds.Y + 3)
            End Using
        End Sub

        ''' <summary>
        ''' Writes an .xls workbook: one worksheet per sheet, under its name, with each cell's text
        ''' at the same row and column.
        ''' </summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal flags As FarPoint.Excel.ExcelSaveFlags)
            ' Only each cell's text reaches the workbook, every value as a string with no colours
            ' or column widths, and the flags argument is ignored; Spread's own SaveExcel also
            ' writes cell formatting and honours its save flags.
            Dim book As New HSSFWorkbook()
            For Each sheet As SheetView In Sheets
                Dim ws = book.CreateSheet(sheet.SheetName)
                For r As Integer = 0 To sheet.RowCount - 1
                    Dim row = ws.CreateRow(r)
                    For c As Integer = 0 To sheet.ColumnCount - 1
                        If sheet.Cells(r, c).Text <> "" Then row.CreateCell(c).SetCellValue(sheet.Cells(r, c).Text)
                    Next
                Next
            Next
            Using fs As New FileStream(fileName, FileMode.Create)
                book.Write(fs)
            End Using
        End Sub
    End Class

    Public Class SheetViewCollection
        Inherits System.Collections.ObjectModel.Collection(Of SheetView)

        Private ReadOnly Owner As FpSpread

        Public Sub New(ByVal owner As FpSpread)
            Me.Owner = owner
        End Sub

        Public Sub AddRange(ByVal sheets() As SheetView)
            For Each sheet As SheetView In sheets
                Add(sheet)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As SheetView)
            MyBase.InsertItem(index, item)
            Owner.TabPages.Insert(index, item)
        End Sub
    End Class

    ''' <summary>
    ''' A sheet: a tab whose grid grows to hold any cell that is touched.
    ''' </summary>
    Public Class SheetView
        Inherits TabPage

        Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
            .AllowUserToAddRows = False, .ColumnHeadersVisible = False}

        Public Sub New()
            Controls.Add(Grid)
        End Sub

        Public Property SheetName() As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Public Property RowCount() As Integer
            Get
                Return Grid.RowCount
            End Get
            Set(ByVal value As Integer)
                Grid.RowCount = value
            End Set
        End Property

        Public Property ColumnCount() As Integer
            Get
                Return Grid.ColumnCount
            End Get
            Set(ByVal value As Integer)
                Grid.ColumnCount = value
            End Set
        End Property

        Public ReadOnly Property Columns(ByVal index As Integer) As DataGridViewColumn
            Get
                Return Grid.Columns(index)
            End Get
        End Property

        Public ReadOnly Property RowHeader() As RowHeaderView
            Get
                Return New RowHeaderView(Grid)
            End Get
        End Property

        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                If column >= Grid.ColumnCount Then Grid.ColumnCount = column + 1
                If row >= Grid.RowCount Then Grid.RowCount = row + 1
                Return New Cell(Grid.Rows(row).Cells(column))
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The row header, one column wide.
    ''' </summary>
    Public Class RowHeaderView
        Private ReadOnly Grid As DataGridView

        Public Sub New(ByVal grid As DataGridView)
            Me.Grid = grid
        End Sub

        ''' <summary>
        ''' Any index returns this same header, so all columns share the grid's one row-header
        ''' width; Spread's row header can hold several columns, each sized on its own.
        ''' </summary>
        Public ReadOnly Property Columns(ByVal index As Integer) As RowHeaderView
            Get
                Return Me
            End Get
        End Property

        Public Property Width() As Integer
            Get
                Return Grid.RowHeadersWidth
            End Get
            Set(ByVal value As Integer)
                Grid.RowHeadersWidth = value
            End Set
        End Property
    End Class

    Public Class Cell
        Private ReadOnly GridCell As DataGridViewCell

        Public Sub New(ByVal gridCell As DataGridViewCell)
            Me.GridCell = gridCell
        End Sub

        Public Property Text() As String
            Get
                Return If(CStr(GridCell.Value), "")
            End Get
            Set(ByVal value As String)
                GridCell.Value = value
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return GridCell.Style.BackColor
            End Get
            Set(ByVal value As Color)
                GridCell.Style.BackColor = value
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return GridCell.Style.ForeColor
            End Get
            Set(ByVal value As Color)
                GridCell.Style.ForeColor = value
            End Set
        End Property
    End Class

End Namespace

Namespace Global.FarPoint.Win.Spread.Chart
    Public Class SpreadChart
    End Class
End Namespace

Namespace Global.FarPoint.Excel
    Public Enum ExcelSaveFlags
        None = 0
    End Enum
End Namespace
