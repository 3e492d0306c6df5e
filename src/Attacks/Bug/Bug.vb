' Bug-type moves, each an Attack subclass that passes fixed values to the base constructor and
' overrides only the hooks it needs. Power and hit-count hooks return numbers. The effect hooks
' queue work on Battle's shared step list as a step name plus a pipe-separated argument. They
' queue it either directly through the parallel BattleSteps and BattleArguments lists or through
' AddBattleStep. A target of "0" or "1" picks the own or opposing Pokémon.
Namespace Attacks.Bug

    Public Class FuryCutterAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(210, "Fury Cutter", 0, 20, 20, 242, 0, Categories.Physical, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Bug), 0, "The target is slashed with scythes or claws. Its power increases if it hits in succession.", "abef")
            Me.HasAttackEffect = False
        End Sub

        ''' <summary>
        ''' Each call moves StoreValue one step through "", "1", "2", "3". No case handles "3", so
        ''' it stays there.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            Select Case StoreValue
                Case "0", ""
                    StoreValue = "1"
                Case "1"
                    StoreValue = "2"
                Case "2"
                    StoreValue = "3"
            End Select
        End Sub

        ''' <summary>
        ''' The power doubles with each step of StoreValue: 20, 40, 80, then 160. Any unexpected
        ''' value falls back to 20.
        ''' </summary>
        Public Overrides Function GetPower(user As Pokemon, foe As Pokemon) As Integer
            Select Case StoreValue
                Case "0", ""
                    Return 20
                Case "1"
                    Return 40
                Case "2"
                    Return 80
                Case "3"
                    Return 160
                Case Else
                    Return 20
            End Select
        End Function

    End Class

    Public Class LeechLifeAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(141, "Leech Life", 0, 15, 20, 255, 0, Categories.Physical, ContestCategories.Smart, AttackCategories.Damage, New Element(Element.Types.Bug), 0, "The user drains the target's blood. The user's HP is restored by half the damage taken by the target.", "abef")
            Me.HasAttackEffect = False
        End Sub


        ''' <summary>
        ''' Heals the user by half the damage, rounded down, with a minimum of 1. Damage 7 gives 3,
        ''' and damage 1 gives 0, which is raised to 1.
        ''' </summary>
        Public Overrides Sub DidDamage(Battle As Battle, userSide As String, damage As Integer)
            Dim RestoreQuantity As Integer = CInt(Math.Floor(damage / 2))
            If RestoreQuantity <= 0 Then RestoreQuantity = 1
            Dim pokeToTarget As Pokemon
            ' The drained Pokémon named in the message is the other side's: for a userSide of "0"
            ' it is the opponent.
            If userSide = "0" Then
                pokeToTarget = Battle.GetOppPokemon()
            Else
                pokeToTarget = Battle.GetOwnPokemon()
            End If

            ' GainHP and its argument are added as a pair so the two lists stay in step.
            _2._5DHero.Battle.BattleSteps.Add("GainHP")
            _2._5DHero.Battle.BattleArguments.Add(userSide & "|" & RestoreQuantity.ToString)

            _2._5DHero.Battle.BattleSteps.Add("Message")
            _2._5DHero.Battle.BattleArguments.Add(pokeToTarget.GetDisplayName & " had its~energy drained!")
        End Sub

    End Class

    Public Class PinMissleAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(42, "Pin Missle", 0, 20, 14, 216, 0, Categories.Physical, ContestCategories.Cool, AttackCategories.Damage, New Element(Element.Types.Bug), 0, "Sharp spikes are shot at the target in rapid succession. They hit two to five times in a row.", "abef")
            Me.HasAttackEffect = False
        End Sub

        Public Overrides Function GetTimesUse() As Integer
            Dim times As Integer = 2
            ' Random.Next excludes 1000, so the roll runs from 0.0 to 99.9 in steps of 0.1.
            Dim randomRoll As Single = CSng(Random.Next(0, 1000) / 10) ' Between 0 and 100

            ' Of the 1000 possible rolls, 376 give 2 hits, 375 give 3, 125 give 4 and 124 give 5.
            ' For example, a roll of 80.0 gives 4.
            If randomRoll <= 37.5 Then
                times = 2
            ElseIf randomRoll > 37.5 And randomRoll <= 75 Then
                times = 3
            ElseIf randomRoll > 75 And randomRoll <= 87.5 Then
                times = 4
            ElseIf randomRoll > 87.5 Then
                times = 5
            End If

            Return times
        End Function

    End Class

    Public Class TwineedleAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(41, "Twineedle", 0, 20, 25, 255, 20, Categories.Physical, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Bug), 0, "The user damages the target twice in succession by jabbing it with two spikes. It may also poison the target.", "abef")
            Me.HasAttackEffect = False
        End Sub

        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            ' The roll passes on EffectChance of the 100 values 0 to 99, so the poison chance is
            ' EffectChance percent.
            If Random.Next(0, 100) < EffectChance Then
                Battle.AddBattleStep("SpecialStatus", target & "|poisoned")
            End If
        End Sub

        ''' <summary>
        ''' Two hits per use.
        ''' </summary>
        Public Overrides Function GetTimesUse() As Integer
            Return 2
        End Function

    End Class

    Public Class UTurnAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(369, "U-Turn", 0, 20, 70, 255, 0, Categories.Physical, ContestCategories.Cute, AttackCategories.Damage, New Element(Element.Types.Bug), 0, "A powerful bug move.", "abef")
            Me.HasAttackEffect = False
        End Sub

    End Class


    Public Class SpiderWebAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(169, "Spider Web", 0, 10, 0, -1, 100, Categories.Status, ContestCategories.Smart, AttackCategories.Special, New Element(Element.Types.Bug), 0, "The user ensnares the target with thin, gooey silk so it can't flee from battle.", "abef")
            Me.HasAttackEffect = False
        End Sub

        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            ' The opponent is the default, and only a target of "0" selects the user's own
            ' Pokémon.
            Dim PokeBeingTrapped As Pokemon = _2._5DHero.Battle.GetOppPokemon()
            If target = "0" Then
                PokeBeingTrapped = _2._5DHero.Battle.GetOwnPokemon()
            End If
            ' Checking first keeps Trapped from being added twice and gives a different message.
            If PokeBeingTrapped.Volatiles.Contains(Pokemon.VolatileStatus.Trapped) Then
                _2._5DHero.Battle.BattleSteps.Add("Message")
                _2._5DHero.Battle.BattleArguments.Add(PokeBeingTrapped.GetDisplayName & " is~already trapped!")
            Else
                PokeBeingTrapped.Volatiles.Add(Pokemon.VolatileStatus.Trapped)
                _2._5DHero.Battle.BattleSteps.Add("Message")
                _2._5DHero.Battle.BattleArguments.Add(PokeBeingTrapped.GetDisplayName & " can no~longer escape!")
            End If
        End Sub

    End Class


    Public Class StringShotAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(81, "String Shot", 0, 40, 0, 242, 0, Categories.Status, ContestCategories.Smart, AttackCategories.Special, New Element(Element.Types.Bug), 0, "A move that lowers the foe's Speed.", "abef")
            Me.HasAttackEffect = False
        End Sub

        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            ' The argument is target, stat name, stage change and this move's ID, joined by pipes.
            Dim action As String = target & "|Speed|-1|" & Me.ID.ToString
            _2._5DHero.Battle.BattleSteps.Add("ChangeStat")
            _2._5DHero.Battle.BattleArguments.Add(action)
        End Sub

        Public Overrides Function GetAnimationsHit(Defender As PokeBill, Flipped As Boolean) As System.Collections.Generic.List(Of BattleAnimation)
            ' The hit animation is only the stat-drop effect.
            Return GetStatChangeAnimation(Defender, -1)
        End Function

    End Class

End Namespace
