' Widens the report grid to the first sheet's column widths plus the row header width plus 20,
' capped at the form width less 20.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class Reports
    Inherits System.Windows.Forms.Form

    Private Sub SetReportSpreadSize()
        Dim c, i As Integer

        c = 0
        For i = 0 To FpSpread1.Sheets(0).ColumnCount - 1
            c = c + FpSpread1.Sheets(0).Columns(i).Width
        Next
        c = c + FpSpread1.Sheets(0).RowHeader.Columns(0).Width
        c = c + 20
        If c > Me.Width - 20 Then
            c = Me.Width - 20
        End If
        FpSpread1.Width = c
    End Sub


End Class
