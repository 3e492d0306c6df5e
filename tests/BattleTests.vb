''' <summary>
''' Plays battles built by GameController.NewBattle, with both sides' stats raised so a hit's damage
''' is easy to predict, then checks each attack's damage, hit count, healing, status, volatile, stat
''' change, turn order and fainting through HP, messages and animations. Use gives the foe full HP
''' and plays one turn, so its result is the damage the own move dealt that turn. The foe's move
''' list is replaced with a single move, so its answer is known. Tests that depend on chance seed
''' Core.Random first and accept a range of outcomes.
''' </summary>
Public Class BattleTests

    ''' <summary>
    ''' The start's battle, with stats that make a hit's damage its power plus 2 (level 120, equal
    ''' attack and defense) and HP to spare. The foe answers with FoeMove, String Shot by default.
    ''' </summary>
    Private Shared Function NewBattle(Optional ByVal FoeMove As Attack = Nothing) As Battle
        Dim Battle As Battle = GameController.NewBattle()
        For Each Poke As Pokemon In {Battle.GetOwnPokemon(), Battle.GetOppPokemon()}
            ' At level 120, Int(2 * 120 / 5 + 2) is 50, so with attack and defense equal the
            ' damage is Int(50 * Power / 50) + 2; power 40 gives 42.
            Poke.Level = 120
            Poke.Attack = 100
            Poke.Defense = 100
            Poke.SpAttack = 100
            Poke.SpDefense = 100
            Poke.MaxHP = 1000
            Poke.HP = 1000
        Next
        ' With one move, Random.Next(0, 1) always picks it.
        Battle.GetOppPokemon().Moves = New List(Of Attack) From {If(FoeMove, New StringShotAttack())}
        Return Battle
    End Function

    Private Shared Function OwnMove(Of T As Attack)(ByVal Battle As Battle) As T
        ' Single fails unless the own Pokémon has exactly one move of type T, which NewMoves gives
        ' for each Attack class.
        Return Battle.GetOwnPokemon().Moves.OfType(Of T)().Single()
    End Function

    ''' <summary>
    ''' Gives the foe full HP, uses the own Pokémon's move of type T for one turn and returns the
    ''' damage the foe took.
    ''' </summary>
    Private Shared Function Use(Of T As Attack)(ByVal Battle As Battle) As Integer
        Dim Foe As Pokemon = Battle.GetOppPokemon()
        Foe.HP = Foe.MaxHP
        Battle.DoTurn(OwnMove(Of T)(Battle))
        Return Foe.MaxHP - Foe.HP
    End Function

    <Fact>
    Public Sub BattleOpensWithTheTrainersChallenge()
        Assert.Equal("Bug Catcher Ben wants to battle!", GameController.NewBattle().Messages.First())
    End Sub

    <Fact>
    Public Sub FuryCutterDoublesItsPowerUpTo160()
        Dim Battle As Battle = NewBattle()
        ' The damages are powers 20, 40, 80, 160 and 160; the same instance is used on each turn,
        ' so its stored count carries over.
        Assert.Equal({22, 42, 82, 162, 162}, Enumerable.Range(1, 5).Select(Function(i) Use(Of FuryCutterAttack)(Battle)))
    End Sub

    <Fact>
    Public Sub PowerBandsAtTheirEdges()
        Dim Battle As Battle = NewBattle()
        Dim Foe As Pokemon = Battle.GetOppPokemon()
        Dim LowKick = Function(Weight As Single)
                          Foe.PokedexEntry.Weight = Weight
                          Return Use(Of LowKickAttack)(Battle)
                      End Function
        ' The weight bands start at 10, 25, 50, 100 and 200, with powers 20, 40, 60, 80, 100 and
        ' 120, each band edge tested from both sides.
        Assert.Equal({22, 42, 42, 62, 82, 102, 102, 122}, {9.9F, 10, 24.9F, 25, 50, 100, 199.9F, 200}.Select(LowKick))
        Dim Own As Pokemon = Battle.GetOwnPokemon()
        Dim Reversal = Function(HP As Integer)
                           Own.HP = HP
                           Return Use(Of ReversalAttack)(Battle)
                       End Function
        ' With 1000 max HP, powers are 200 below 50 HP, then 150, 100, 80 and 40 from 50, 110, 210
        ' and 360 HP, and 20 from 710 HP.
        Assert.Equal({202, 152, 152, 102, 102, 82, 82, 42, 42, 22}, {46, 50, 109, 110, 209, 210, 359, 360, 709, 710}.Select(Reversal))
    End Sub

    <Fact>
    Public Sub FixedDamage()
        Dim Battle As Battle = NewBattle()
        Assert.Equal(40, Use(Of DragonRageAttack)(Battle))
        ' 120 matches the level the helper sets.
        Assert.Equal(120, Use(Of SeismicTossAttack)(Battle))
    End Sub

    <Fact>
    Public Sub HitCounts()
        ' Seeded so the hit counts repeat; Double Kick hits twice at 32 damage and Twineedle twice
        ' at 27.
        Random = New System.Random(1)
        Dim Battle As Battle = NewBattle()
        Assert.Equal(2 * 32, Use(Of DoubleKick)(Battle))
        Assert.Equal(2 * 27, Use(Of TwineedleAttack)(Battle))
        Dim PinMissileHits As New HashSet(Of Integer)
        For i = 1 To 100
            ' Each Pin Missile hit deals 16, so damage \ 16 is the hit count; over 100 uses, every
            ' count from 2 to 5 appears.
            PinMissileHits.Add(Use(Of PinMissleAttack)(Battle) \ 16)
        Next
        Assert.Equal({2, 3, 4, 5}, PinMissileHits.Order())
    End Sub

    <Fact>
    Public Sub LeechLifeHealsItsUserByHalfTheDamage()
        Dim Battle As Battle = NewBattle()
        Battle.GetOwnPokemon().HP = 500
        Assert.Equal(22, Use(Of LeechLifeAttack)(Battle))
        ' 22 damage heals half of it, rounded down, so 500 HP becomes 511.
        Assert.Equal(511, Battle.GetOwnPokemon().HP)
        Assert.Contains("Heracross had its~energy drained!", Battle.Messages)
    End Sub

    <Fact>
    Public Sub StatusesFromThunderWaveAlwaysAndFromThunderShockByChance()
        Dim Battle As Battle = NewBattle()
        Dim Foe As Pokemon = Battle.GetOppPokemon()
        Use(Of ThunderWaveAttack)(Battle)
        Assert.Equal("paralyzed", Foe.Status)
        Assert.Contains("Heracross is paralyzed!", Battle.Messages)
        Random = New System.Random(1)
        Dim Paralyzed As Integer = 0
        For i = 1 To 1000
            ' The status is cleared before each try, so every Thunder Shock can paralyze; 1000
            ' tries landing between 70 and 130 means about a 10% chance.
            Foe.Status = ""
            Use(Of ThunderShockAttack)(Battle)
            If Foe.Status = "paralyzed" Then Paralyzed += 1
        Next
        Assert.InRange(Paralyzed, 70, 130)
    End Sub

    <Fact>
    Public Sub SpiderWebTrapsOnce()
        Dim Battle As Battle = NewBattle()
        Use(Of SpiderWebAttack)(Battle)
        Use(Of SpiderWebAttack)(Battle)
        ' The second Spider Web adds no second Trapped and reports that the foe is already trapped
        ' instead.
        Assert.Equal({Pokemon.VolatileStatus.Trapped}, Battle.GetOppPokemon().Volatiles)
        Assert.Equal({"Heracross can no~longer escape!", "Heracross is~already trapped!"}, Battle.Messages.Where(Function(m) m.Contains("~")))
    End Sub

    <Fact>
    Public Sub BiteAddsFlinchOnce()
        Random = New System.Random(1)
        Dim Battle As Battle = NewBattle()
        For i = 1 To 20
            Use(Of BiteAttack)(Battle)
        Next
        ' Twenty seeded Bites flinch at least once, yet Flinch is listed only once.
        Assert.Equal({Pokemon.VolatileStatus.Flinch}, Battle.GetOppPokemon().Volatiles)
    End Sub

    <Fact>
    Public Sub StatDropsFromStringShotAlwaysWithAFallingAnimationAndFromCrunchByChance()
        ' Dragon Claw replaces the default String Shot as the foe's answer, so the foe does not
        ' lower a stat this turn.
        Dim Battle As Battle = NewBattle(New DragonClawAttack())
        Use(Of StringShotAttack)(Battle)
        Assert.Equal(-1, Battle.GetOppPokemon().StatChanges("Speed"))
        Assert.Contains("Heracross's Speed fell!", Battle.Messages)
        Dim Animation As BattleAnimation = Assert.Single(Battle.Animations)
        Assert.Same(Battle.OppBill, Animation.PokeBill)
        Assert.Equal(-1, Animation.Direction)
        Random = New System.Random(1)
        Battle = NewBattle()
        For i = 1 To 1000
            Use(Of CrunchAttack)(Battle)
        Next
        ' 1000 Crunches lowering Defense by 140 to 260 stages in all means about a 20% chance of
        ' one stage each.
        Assert.InRange(Battle.GetOppPokemon().StatChanges("Defense"), -260, -140)
    End Sub

    <Fact>
    Public Sub MachPunchMovesBeforeTheFoesMove()
        Dim Battle As Battle = NewBattle(New MachPunchAttack())
        ' Mach Punch has the higher priority, so the foe moves first even though the player chose
        ' a move.
        Use(Of StringShotAttack)(Battle)
        Assert.Equal({"Heracross used Mach Punch!", "Pikachu used String Shot!"}, Battle.Messages.Where(Function(m) m.Contains(" used ")))
    End Sub

    <Fact>
    Public Sub AFaintedPokemonDoesNotMoveAndEndsTheBattle()
        Dim Battle As Battle = NewBattle(New DragonClawAttack())
        Battle.GetOppPokemon().HP = 1
        Battle.DoTurn(OwnMove(Of UTurnAttack)(Battle))
        ' The second turn does nothing, as DoTurn returns once IsOver is set, and the fainted
        ' foe's Dragon Claw is never used; Skip(1) passes over the challenge.
        Battle.DoTurn(OwnMove(Of UTurnAttack)(Battle))
        Assert.Equal({"Pikachu used U-Turn!", "Heracross fainted!"}, Battle.Messages.Skip(1))
        Assert.True(Battle.IsOver)
        Battle = NewBattle(New DragonClawAttack())
        Battle.GetOwnPokemon().HP = 0
        ' A user at 0 HP returns before its "used" message.
        Use(Of UTurnAttack)(Battle)
        Assert.DoesNotContain("Pikachu used U-Turn!", Battle.Messages)
    End Sub

End Class
