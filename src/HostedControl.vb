' Keeps a child control (a claim's line grid) over a row of its parent grid, from the given
' column to the right edge, following scrolling and row changes.
Imports C1.Win.C1FlexGrid

Public Class HostedControl
    Public _grid As C1FlexGrid
    Public _row As Row
    Public _col As Column
    Public _ctl As Control

    Public Sub New(ByVal grid As C1FlexGrid, ByVal ctl As Control, ByVal row As Integer, ByVal col As Integer)
        _grid = grid
        _ctl = ctl
        _row = grid.Rows(row)
        _col = grid.Cols(col)
        _grid.Controls.Add(_ctl)
        UpdatePosition()
    End Sub

    Public Sub UpdatePosition()
        Dim r As Rectangle = _grid.GetCellRect(_row.Index, _col.Index, False)
        If r.Width <= 0 OrElse r.Height <= 0 OrElse Not _row.Visible Then
            _ctl.Visible = False
        Else
            r.Width = _grid.ClientSize.Width - r.Left
            _ctl.Bounds = r
            _ctl.Visible = True
        End If
    End Sub
End Class
