''' <summary>
''' A person in the world, keeping what it is created with. The 3D world that would draw and move
''' NPCs is not part of this game.
''' </summary>
Public Class NPC

    Public X As Single
    Public Y As Single
    Public Z As Single
    Public Textures() As Texture2D
    Public TextureID As String
    Public Rotation As Integer
    Public ActionValue As Integer
    Public AdditionalValue As String
    Public Scale As Vector3
    Public Name As String
    Public ID As Integer
    Public Movement As String
    Public MoveRectangles As List(Of Rectangle)
    Public Shader As Vector3
    Public IsTrainer As Boolean = False

    Public Sub New(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Textures() As Texture2D, ByVal TextureID As String, ByVal Rotation As Integer, _
                   ByVal ActionValue As Integer, ByVal AdditionalValue As String, ByVal Scale As Vector3, ByVal Name As String, ByVal ID As Integer, ByVal Movement As String, ByVal MoveRectangles As List(Of Rectangle), ByVal Shader As Vector3)
        Me.X = X
        Me.Y = Y
        Me.Z = Z
        Me.Textures = Textures
        Me.TextureID = TextureID
        Me.Rotation = Rotation
        Me.ActionValue = ActionValue
        Me.AdditionalValue = AdditionalValue
        Me.Scale = Scale
        Me.Name = Name
        Me.ID = ID
        Me.Movement = Movement
        Me.MoveRectangles = MoveRectangles
        Me.Shader = Shader
    End Sub

End Class
