''' <summary>
''' Cuts cells out of the content's textures. Each cell is made once and kept, since Draw asks for
''' the same ones every frame.
''' </summary>
Public Class Textures

    Private Shared Cells As New Dictionary(Of String, Texture2D)

    Public Shared Function GetTexture(ByVal Name As String, ByVal Rectangle As Rectangle, ByVal Path As String) As Texture2D
        Dim Key As String = Path & Name & Rectangle.ToString()
        If Not Cells.ContainsKey(Key) Then
            Dim Sheet As Texture2D = Content.Load(Of Texture2D)(Path & Name)
            Dim Data(Rectangle.Width * Rectangle.Height - 1) As Color
            Sheet.GetData(0, Rectangle, Data, 0, Data.Length)
            Dim Cell As New Texture2D(Sheet.GraphicsDevice, Rectangle.Width, Rectangle.Height)
            Cell.SetData(Data)
            Cells.Add(Key, Cell)
        End If
        Return Cells(Key)
    End Function

End Class
