Namespace MyDataGridView
    Class MyDataGridView
        Inherits DataGridView

        ''' <summary>
        ''' Worked out from the first displayed row and column, since Mono's DataGridView only
        ''' keeps the cell last assigned here, Nothing until then.
        ''' </summary>
        Public Shadows Property FirstDisplayedCell() As DataGridViewCell
            Get
                If FirstDisplayedScrollingRowIndex < 0 OrElse FirstDisplayedScrollingColumnIndex < 0 Then Return Nothing
                Return Rows(FirstDisplayedScrollingRowIndex).Cells(FirstDisplayedScrollingColumnIndex)
            End Get
            Set(ByVal value As DataGridViewCell)
                FirstDisplayedScrollingRowIndex = value.RowIndex
                FirstDisplayedScrollingColumnIndex = value.ColumnIndex
            End Set
        End Property

        ''' <summary>
        ''' Mono's DataGridView picks the new cell before it ends the edit, whose CellEndEdit
        ''' handlers may refresh the bound rows; the edit is ended first, so the move reaches a
        ''' cell of the refreshed rows.
        ''' </summary>
        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            If IsCurrentCellInEditMode AndAlso Not EndEdit() Then Return False
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

        ''' <summary>
        ''' Mono's DataGridView keeps its horizontal scroll when the columns are cleared, and then
        ''' paints from that column on, past the end of fewer new ones; it is scrolled back to the
        ''' first column while the old ones are there.
        ''' </summary>
        Public Sub ClearColumns()
            HorizontalScrollBar.Value = 0
            OnResize(EventArgs.Empty)
            Columns.Clear()
        End Sub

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
