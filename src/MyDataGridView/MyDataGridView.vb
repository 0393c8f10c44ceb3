Namespace MyDataGridView
    Class MyDataGridView
        Inherits DataGridView

        Protected Overrides Sub OnRowPostPaint(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)

            'Copio numero di riga ed eseguo un padding con 0 in modo da farlo risultare lungo quanto il numero di righe
            Dim s As String

            s = (e.RowIndex + 1).ToString()
            ' Pads to the digit count of RowCount: with 120 rows, row 7 shows "007".
            While s.Length < Me.RowCount.ToString().Length
                s = "0" + s
            End While

            'Misuro stringa riga
            Dim size As SizeF = e.Graphics.MeasureString(s, Me.Font)

            ' Setting row header width
            If RowHeadersWidth < CInt(size.Width + 20) Then
                ' The header only ever widens; the extra 20 pixels cover the 15-pixel draw offset.
                RowHeadersWidth = CInt(size.Width + 20)
            End If


            'Preparo brush e disegno numero riga
            Dim brush As Brush = SystemBrushes.ControlText
            e.Graphics.DrawString(s, Me.Font, brush, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + (e.RowBounds.Height - size.Height) / 2)

            'Ridisegno intestazione
            MyBase.OnRowPostPaint(e)
        End Sub
    End Class
End Namespace
