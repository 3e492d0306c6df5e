''' <summary>
''' The start: Sub Main runs the game, and this module holds what every part of it draws with.
''' </summary>
Public Module Core

    ''' <summary>
    ''' Created in LoadContent; everything drawn in a frame goes through this one batch between
    ''' Begin and End in Draw, and the tests render with it too.
    ''' </summary>
    Public SpriteBatch As SpriteBatch
    Public windowSize As Rectangle
    Public mainFont As SpriteFont
    Public miniFont As SpriteFont
    Public MouseState As MouseState
    ''' <summary>
    ''' Battle picks the foe's move from this, and the tests replace it with a seeded Random so
    ''' chance outcomes repeat from run to run.
    ''' </summary>
    Public Random As New System.Random()
    ''' <summary>
    ''' The game's content, which Textures and SoundManager load from.
    ''' </summary>
    Public Content As ContentManager

    ''' <summary>
    ''' The Using block disposes the game and its graphics resources once Run returns at exit.
    ''' </summary>
    Public Sub Main()
        Using Game As New GameController()
            Game.Run()
        End Using
    End Sub

End Module

Public Class GameController
    Inherits Game

    ''' <summary>
    ''' A folder beside the program, holding the achievements.dat that LoadAchievements reads and
    ''' OnExiting writes.
    ''' </summary>
    Private SavePath As String = Path.Combine(AppContext.BaseDirectory, "Save")
    Private Battle As Battle
    Private Selected As Integer = 0
    Private LastKeys As KeyboardState

    Public Sub New()
        ' The graphics device manager is created in the constructor so the device exists by the
        ' time LoadContent runs; the back buffer is 1024 by 600.
        Dim Graphics As New GraphicsDeviceManager(Me)
        Graphics.PreferredBackBufferWidth = 1024
        Graphics.PreferredBackBufferHeight = 600
        Content.RootDirectory = "Content"
        IsMouseVisible = True
    End Sub

    Protected Overrides Sub LoadContent()
        SpriteBatch = New SpriteBatch(GraphicsDevice)
        ' Textures and SoundManager load through Core.Content, so it has to be set before anything
        ' draws or plays.
        Core.Content = Content
        mainFont = Content.Load(Of SpriteFont)("Fonts\mainFont")
        miniFont = Content.Load(Of SpriteFont)("Fonts\miniFont")
        ' windowSize is taken from the viewport once the device exists; the achievement tests size
        ' their render target from it.
        windowSize = GraphicsDevice.Viewport.Bounds
        Achievements.Initialize()
        ' The folder has to exist before LoadAchievements, which creates a save file there when
        ' none is found.
        Directory.CreateDirectory(SavePath)
        Achievements.LoadAchievements(SavePath)
        ' The player has been given a first Pokémon.
        Achievements.Input({2}, "")
        ' The battle is built after the achievements are loaded, so the input above is recorded
        ' against the loaded save.
        Battle = NewBattle()
    End Sub

    ''' <summary>
    ''' The player's first Pokémon against a trainer's. Each knows one instance of every Attack
    ''' class the game holds.
    ''' </summary>
    Public Shared Function NewBattle() As Battle
        ' Each side gets its own NewMoves call, so its Attack instances are its own and an
        ' attack's StoreValue counts that side's uses only; the weights are what Low Kick reads.
        Dim Own As New Pokemon With {.Name = "Pikachu", .Level = 25, .MaxHP = 70, .HP = 70, .Attack = 40, .Defense = 35, .SpAttack = 40, .SpDefense = 38,
                                     .PokedexEntry = New PokedexEntry With {.Weight = 6}, .Moves = NewMoves()}
        Dim Opp As New Pokemon With {.Name = "Heracross", .Level = 25, .MaxHP = 80, .HP = 80, .Attack = 45, .Defense = 38, .SpAttack = 25, .SpDefense = 40,
                                     .PokedexEntry = New PokedexEntry With {.Weight = 54}, .Moves = NewMoves()}
        Dim Trainer As New TrainerNPC(0, 0, 0, {}, "", 0, 0, "", Vector3.One, "Bug Catcher Ben", 1, "", New List(Of Rectangle), Vector3.One)
        Return New Battle(Own, Opp, Trainer)
    End Function

    ''' <summary>
    ''' Reflection makes one instance of each subclass of Attack through its parameterless
    ''' constructor; the menu order is whatever order GetTypes returns.
    ''' </summary>
    Private Shared Function NewMoves() As List(Of Attack)
        Return GetType(Attack).Assembly.GetTypes().Where(Function(t) t.IsSubclassOf(GetType(Attack))) _
            .Select(Function(t) CType(Activator.CreateInstance(t), Attack)).ToList()
    End Function

    Protected Overrides Sub Update(ByVal gameTime As GameTime)
        MouseState = Mouse.GetState()
        Dim KeyState As KeyboardState = Keyboard.GetState()
        ' True only on the frame a key goes down, since LastKeys holds the previous frame's state;
        ' holding a key does not repeat.
        Dim Pressed = Function(Key As Keys) KeyState.IsKeyDown(Key) And LastKeys.IsKeyUp(Key)
        Dim Moves As List(Of Attack) = Battle.GetOwnPokemon().Moves
        If KeyState.IsKeyDown(Keys.Escape) Then Me.Exit()
        If Pressed(Keys.Up) Then Selected = Math.Max(0, Selected - 1)
        ' Selected stays between 0 and the last move's index.
        If Pressed(Keys.Down) Then Selected = Math.Min(Moves.Count - 1, Selected + 1)
        If Pressed(Keys.Enter) Then Battle.DoTurn(Moves(Selected))
        ' Saved after handling so the next frame's Pressed compares against this one.
        LastKeys = KeyState
        MyBase.Update(gameTime)
    End Sub

    Protected Overrides Sub Draw(ByVal gameTime As GameTime)
        GraphicsDevice.Clear(Color.CornflowerBlue)
        SpriteBatch.Begin()
        DrawPokemon(Battle.OwnBill, Battle.GetOwnPokemon())
        DrawPokemon(Battle.OppBill, Battle.GetOppPokemon())
        Dim Moves As List(Of Attack) = Battle.GetOwnPokemon().Moves
        For i = 0 To Moves.Count - 1
            SpriteBatch.DrawString(miniFont, If(i = Selected, "> ", "   ") & Moves(i).Name, New Vector2(20, 20 + i * 20), If(i = Selected, Color.Yellow, Color.White))
        Next
        ' Only the newest six messages are shown: with 10 messages, the first 4 are skipped; each
        ' "~" then becomes a line break.
        Dim LastMessages = Battle.Messages.Skip(Math.Max(0, Battle.Messages.Count - 6))
        SpriteBatch.DrawString(mainFont, String.Join(vbLf, LastMessages).Replace("~", vbLf), New Vector2(240, 330), Color.White)
        For Each Animation As BattleAnimation In Battle.Animations
            Animation.Draw()
        Next
        ' Each Draw counts its animation down by one frame, so removing those at 0 after drawing
        ' shows each one for 60 frames.
        Battle.Animations.RemoveAll(Function(a) a.Frames <= 0)
        Achievements.Draw()
        SpriteBatch.End()
        MyBase.Draw(gameTime)
    End Sub

    Private Sub DrawPokemon(ByVal Bill As PokeBill, ByVal Poke As Pokemon)
        Bill.Draw()
        ' Stat stages print with a sign through "+0;-0", for example "Speed -1" or "Speed +2".
        SpriteBatch.DrawString(miniFont, Poke.GetDisplayName() & "  Lv. " & Poke.Level & vbLf &
                                         "HP " & Poke.HP & "/" & Poke.MaxHP & vbLf &
                                         "Status: " & Poke.Status & vbLf &
                                         "Volatiles: " & String.Join(", ", Poke.Volatiles) & vbLf &
                                         "Stats: " & String.Join(", ", Poke.StatChanges.Select(Function(s) s.Key & " " & s.Value.ToString("+0;-0"))),
                               Bill.Position + New Vector2(0, 140), Color.White)
    End Sub

    Protected Overrides Sub OnExiting(ByVal sender As Object, ByVal args As ExitingEventArgs)
        ' Writes to the same achievements.dat name that LoadAchievements reads at start.
        File.WriteAllText(SavePath & "\achievements.dat", Achievements.SaveAchievements())
        MyBase.OnExiting(sender, args)
    End Sub

End Class
