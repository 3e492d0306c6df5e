''' <summary>
''' The start: Sub Main runs the game, and this module holds what every part of it draws with.
''' </summary>
Public Module Core

    Public SpriteBatch As SpriteBatch
    Public windowSize As Rectangle
    Public mainFont As SpriteFont
    Public miniFont As SpriteFont
    Public MouseState As MouseState
    Public Random As New System.Random()
    ''' <summary>
    ''' The game's content, which Textures and SoundManager load from.
    ''' </summary>
    Public Content As ContentManager

    Public Sub Main()
        Using Game As New GameController()
            Game.Run()
        End Using
    End Sub

End Module

Public Class GameController
    Inherits Game

    Private Graphics As GraphicsDeviceManager
    Private SavePath As String = Path.Combine(AppContext.BaseDirectory, "Save")

    Public Sub New()
        Graphics = New GraphicsDeviceManager(Me)
        Graphics.PreferredBackBufferWidth = 1024
        Graphics.PreferredBackBufferHeight = 600
        Content.RootDirectory = "Content"
        IsMouseVisible = True
    End Sub

    Protected Overrides Sub LoadContent()
        SpriteBatch = New SpriteBatch(GraphicsDevice)
        Core.Content = Content
        mainFont = Content.Load(Of SpriteFont)("Fonts\mainFont")
        miniFont = Content.Load(Of SpriteFont)("Fonts\miniFont")
        windowSize = GraphicsDevice.Viewport.Bounds
        Achievements.Initialize()
        Directory.CreateDirectory(SavePath)
        Achievements.LoadAchievements(SavePath)
        ' The player has been given a first Pokémon.
        Achievements.Input({2}, "")
    End Sub

    Protected Overrides Sub Update(ByVal gameTime As GameTime)
        MouseState = Mouse.GetState()
        If Keyboard.GetState().IsKeyDown(Keys.Escape) Then Me.Exit()
        MyBase.Update(gameTime)
    End Sub

    Protected Overrides Sub Draw(ByVal gameTime As GameTime)
        GraphicsDevice.Clear(Color.CornflowerBlue)
        SpriteBatch.Begin()
        SpriteBatch.DrawString(mainFont, "Pokémon battle", New Vector2(20, 20), Color.White)
        Achievements.Draw()
        SpriteBatch.End()
        MyBase.Draw(gameTime)
    End Sub

    Protected Overrides Sub OnExiting(ByVal sender As Object, ByVal args As ExitingEventArgs)
        File.WriteAllText(SavePath & "\achievements.dat", Achievements.SaveAchievements())
        MyBase.OnExiting(sender, args)
    End Sub

End Class
