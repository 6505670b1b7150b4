Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Chart
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Reports
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents FpSpread1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FpSpread1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents FpSpread1_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents FpSpread1_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents FpSpread1_Sheet2_SpreadChart1 As FarPoint.Win.Spread.Chart.SpreadChart

    Dim Data As String
    Dim FileNumber1 As Integer
    Dim i As Double
    Dim TS As Double
    Dim ReportStartDateTime As String
    Dim ReportEndDateTime As String
    Dim ReportGeneratedDateTime As String
    Dim ReportUnits As String
    Dim VolumeConvert As Double
    Dim Line As Double
    Dim n As Double
    Dim n2 As Double
    Dim n3 As Double
    Dim tsErrorText As String
    Dim ReportError As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose call; when disposing is False,
            ' other managed objects may already be finalized. The components field stays Nothing
            ' if nothing was added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form still disposes even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button5 = New System.Windows.Forms.Button
        Me.FpSpread1 = New FarPoint.Win.Spread.FpSpread
        Me.FpSpread1_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.FpSpread1_Sheet2 = New FarPoint.Win.Spread.SheetView
        Me.FpSpread1_Sheet3 = New FarPoint.Win.Spread.SheetView
        Me.SuspendLayout()
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(10, 9)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(141, 27)
        Me.Button5.TabIndex = 0
        Me.Button5.Text = "Save to Excel"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'FpSpread1
        '
        Me.FpSpread1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FpSpread1.Location = New System.Drawing.Point(10, 42)
        Me.FpSpread1.Name = "FpSpread1"
        Me.FpSpread1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FpSpread1_Sheet1, Me.FpSpread1_Sheet2, Me.FpSpread1_Sheet3})
        Me.FpSpread1.Size = New System.Drawing.Size(980, 548)
        Me.FpSpread1.TabIndex = 1
        '
        'FpSpread1_Sheet1
        '
        Me.FpSpread1_Sheet1.SheetName = "Setup"
        Me.FpSpread1_Sheet1.ColumnCount = 11
        Me.FpSpread1_Sheet1.RowCount = 38
        '
        'FpSpread1_Sheet2
        '
        Me.FpSpread1_Sheet2.SheetName = "Totals"
        Me.FpSpread1_Sheet2.ColumnCount = 15
        Me.FpSpread1_Sheet2.RowCount = 60
        '
        'FpSpread1_Sheet3
        '
        Me.FpSpread1_Sheet3.SheetName = "Events"
        Me.FpSpread1_Sheet3.ColumnCount = 12
        Me.FpSpread1_Sheet3.Cells(7, 0).Text = "Start Date"
        Me.FpSpread1_Sheet3.Cells(7, 1).Text = "Start Time"
        Me.FpSpread1_Sheet3.Cells(7, 2).Text = "End Date"
        Me.FpSpread1_Sheet3.Cells(7, 3).Text = "End Time"
        Me.FpSpread1_Sheet3.Cells(7, 4).Text = "Event"
        Me.FpSpread1_Sheet3.Cells(7, 5).Text = "Schedule"
        Me.FpSpread1_Sheet3.Cells(7, 6).Text = "Volume"
        Me.FpSpread1_Sheet3.Cells(7, 7).Text = "Source"
        Me.FpSpread1_Sheet3.Cells(7, 8).Text = "Sensor Min"
        Me.FpSpread1_Sheet3.Cells(7, 9).Text = "Sensor Max"
        Me.FpSpread1_Sheet3.Cells(7, 10).Text = "Temp Min"
        Me.FpSpread1_Sheet3.Cells(7, 11).Text = "Temp Max"
        '
        'Reports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.FpSpread1)
        Me.Controls.Add(Me.Button5)
        Me.Name = "Reports"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report"
        Me.ResumeLayout(False)

    End Sub
End Class
