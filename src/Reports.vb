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
End Class
