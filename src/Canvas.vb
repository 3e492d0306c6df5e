Public Class Canvas

    ''' <summary>
    ''' The texture is 3x3 cells: the corners are drawn at cell size times SizeMultiplier, the
    ''' edges are stretched between them and the centre fills the rest.
    ''' </summary>
    Public Shared Sub DrawImageBorder(ByVal Texture As Texture2D, ByVal SizeMultiplier As Integer, ByVal Rectangle As Rectangle)
        Dim Cell As Integer = Texture.Width \ 3
        Dim Size As Integer = Cell * SizeMultiplier
        Dim Xs() As Integer = {Rectangle.X, Rectangle.X + Size, Rectangle.Right - Size, Rectangle.Right}
        Dim Ys() As Integer = {Rectangle.Y, Rectangle.Y + Size, Rectangle.Bottom - Size, Rectangle.Bottom}
        For Row = 0 To 2
            For Column = 0 To 2
                SpriteBatch.Draw(Texture, New Rectangle(Xs(Column), Ys(Row), Xs(Column + 1) - Xs(Column), Ys(Row + 1) - Ys(Row)),
                                 New Rectangle(Column * Cell, Row * Cell, Cell, Cell), Color.White)
            Next
        Next
    End Sub

End Class
