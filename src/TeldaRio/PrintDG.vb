Public Class PrintDG

    Private Sub PrintDG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Called once per page. VariabiliComuni.i carries the next row to print from one page to the
    ''' next, so it must be reset before each print run.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        On Error Resume Next

        'first number of row to print
        Dim rowNumber As Integer = 0

        Dim result As Boolean = True
        ' result is local, so every page starts with the title and the column headers, and it
        ' turns False after the page's first row.
        If result Then
            e.Graphics.DrawString(Titolo.Text, Me.DGridPrint.Font, Brushes.Black, 20, 20)
        End If

        With Me.DGridPrint
            ' LineLimit shows only whole lines inside each box, and EllipsisCharacter trims text
            ' that does not fit.
            Dim sf As New StringFormat(StringFormatFlags.LineLimit)
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter

            Dim y As Single = e.MarginBounds.Top '1st row y co-ordinate

            On Error Resume Next
            While VariabiliComuni.i < .RowCount
                Dim row As DataGridViewRow = .Rows(VariabiliComuni.i)
                ' Columns start 20 units from the page edge, not at the left margin.
                Dim x As Single = 20.0F 'start of the 1st column
                Dim cell As DataGridViewCell
                Dim height As Single = 0

                'column headers
                If result Then
                    For Each cell In row.Cells
                        Dim box As New RectangleF(x, y, cell.Size.Width, cell.Size.Height)
                        e.Graphics.DrawRectangle(Pens.Black, box.Left, box.Top, box.Width, box.Height)

                        e.Graphics.DrawString(Me.DGridPrint.Columns(cell.ColumnIndex).HeaderText, .Font, Brushes.Black, box, sf)
                        x += box.Width
                        height = Math.Max(height, box.Height)
                    Next
                End If
                y += height

                x = 20.0F
                'actual values
                For Each cell In row.Cells
                    Dim box As New RectangleF(x, y, cell.Size.Width, cell.Size.Height)
                    e.Graphics.DrawRectangle(Pens.Black, box.Left, box.Top, box.Width, box.Height)
                    e.Graphics.DrawString(Me.DGridPrint.Rows(cell.RowIndex).Cells(cell.ColumnIndex).FormattedValue.ToString, .Font, Brushes.Black, box, sf)
                    x += box.Width
                    height = Math.Max(height, box.Height)
                Next
                y += height

                result = False 'mark headers printed

                rowNumber = rowNumber + 1
                ' The height of the row just drawn stands in for the next row's height. i is
                ' advanced before returning, so the next page starts from the following row.
                If (y + height) > e.MarginBounds.Bottom Then 'check if can out of bounds
                    e.HasMorePages = True
                    rowNumber = rowNumber - 1         'the current row did not print
                    result = True                   'reprint headers
                    VariabiliComuni.i = VariabiliComuni.i + 1
                    sf.Dispose()
                    Return
                End If
                VariabiliComuni.i = VariabiliComuni.i + 1
            End While
            rowNumber = 0
            sf.Dispose()
        End With
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Restart from the first row for each print run.
        VariabiliComuni.i = 0
    End Sub

    Private Sub PrintDG_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Restart from the first row each time the preview opens.
        VariabiliComuni.i = 0
        Me.PrintDocument1.DefaultPageSettings.Landscape = True
        Me.PrintPreviewDialog1.PerformAutoScale()
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.ShowDialog()
        Me.Close()
    End Sub

End Class
