' An NPC that takes exactly the NPC constructor arguments and passes them through unchanged. The
' only addition is marking itself as a trainer after the base class is built.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Public Class TrainerNPC
    Inherits NPC

    Public Sub New(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Textures() As Texture2D, ByVal TextureID As String, ByVal Rotation As Integer, _
                   ByVal ActionValue As Integer, ByVal AdditionalValue As String, ByVal Scale As Vector3, ByVal Name As String, ByVal ID As Integer, ByVal Movement As String, ByVal MoveRectangles As List(Of Rectangle), ByVal Shader As Vector3)
        MyBase.New(X, Y, Z, Textures, TextureID, Rotation, ActionValue, AdditionalValue, Scale, Name, ID, Movement, MoveRectangles, Shader)
        ' This runs after MyBase.New, so anything in the base constructor sees IsTrainer as it
        ' stood before this line.
        Me.IsTrainer = True
    End Sub

End Class
