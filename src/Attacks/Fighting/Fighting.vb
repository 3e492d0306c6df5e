' Fighting-type moves that vary in how damage is settled. Double Kick hits twice. Low Kick and
' Reversal choose power from bands, one by the foe's weight and one by the user's remaining HP.
' Rolling Kick rolls a flinch, and Seismic Toss replaces damage with the user's level. The other
' moves use only their constructor values.
Namespace Attacks.Fighting

    Public Class DoubleKick
        Inherits Attack

        Public Sub New()
            MyBase.New(24, "Double Kick", 0, 30, 30, 255, 20, Categories.Physical, ContestCategories.Cool, AttackCategories.Damage, New Element(Element.Types.Fighting), 0, "The target is quickly kicked twice in succession using both feet.", "abef")
            Me.HasAttackEffect = False
        End Sub

        ''' <summary>
        ''' Two hits per use.
        ''' </summary>
        Public Overrides Function GetTimesUse() As Integer
            Return 2
        End Function

    End Class

    Public Class KarateChopAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(2, "Karate Chop", 0, 25, 50, 255, 0, Categories.Physical, ContestCategories.Tough, AttackCategories.Damage, New Element(Element.Types.Fighting), 0, "Has a high critical hit ratio.", "abefhj")
        End Sub

    End Class

    Public Class LowKickAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(67, "Low Kick", 0, 20, 0, 255, 0, Categories.Physical, ContestCategories.Tough, AttackCategories.Damage, New Element(Element.Types.Fighting), 0, "A kick that inflicts more damage on heavier foes.", "abefhj")
        End Sub

        ''' <summary>
        ''' Each band starts at its lower bound, inclusive. A weight of 60 falls in 50 to under 100
        ''' and gives 80. A weight of exactly 200 reaches the Else and gives 120.
        ''' </summary>
        Public Overrides Function GetPower(user As Pokemon, foe As Pokemon) As Integer
            Dim Power As Integer
            Dim weight As Single = foe.PokedexEntry.Weight
            Power = 20

            If weight < 10 Then
                Power = 20
            ElseIf weight >= 10 And weight < 25 Then
                Power = 40
            ElseIf weight >= 25 And weight < 50 Then
                Power = 60
            ElseIf weight >= 50 And weight < 100 Then
                Power = 80
            ElseIf weight >= 100 And weight < 200 Then
                Power = 100
            Else
                Power = 120
            End If

            Return Power
        End Function

    End Class

    Public Class MachPunchAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(183, "Mach Punch", 0, 30, 40, 255, 0, Categories.Physical, ContestCategories.Cool, AttackCategories.Damage, New Element(Element.Types.Fighting), 1, "The user throws a punch at blinding speed. It is certain to strike first.", "abef")
        End Sub

    End Class

    Public Class ReversalAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(179, "Reversal", 0, 15, 0, 255, 0, Categories.Physical, ContestCategories.Cool, AttackCategories.Damage, New Element(Element.Types.Fighting), 0, "An all-out attack that becomes more powerful the less HP the user has.", "abefhj")
        End Sub

        ''' <summary>
        ''' A user at 30 of 100 HP gives 30, which is in the 21 to 35 band and gives power 80. At
        ''' full HP the value is 100, which gives 20.
        ''' </summary>
        Public Overrides Function GetPower(user As Pokemon, foe As Pokemon) As Integer
            ' The percentage is truncated, so 4.6% stays in the 200 band below 5%.
            Dim amount As Integer = user.HP * 100 \ user.MaxHP
            If amount < 5 Then
                Return 200
            ElseIf amount >= 5 And amount < 11 Then
                Return 150
            ElseIf amount >= 11 And amount < 21 Then
                Return 100
            ElseIf amount >= 21 And amount < 36 Then
                Return 80
            ElseIf amount >= 36 And amount < 71 Then
                Return 40
            ElseIf amount >= 71 Then
                Return 20
            End If
            Return 20
        End Function

    End Class

    Public Class RollingKickAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(27, "Rolling Kick", 0, 15, 60, 216, 30, Categories.Physical, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Fighting), 0, "A fast, spinning kick.", "abefhj")
        End Sub

        ''' <summary>
        ''' Passes on EffectChance of 100 values. A target of "1" flinches the opponent, and
        ''' anything else flinches the user's own Pokémon, with no duplicate added.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            If Random.Next(0, 100) < EffectChance Then
                Dim Pkmn As Pokemon = _2._5DHero.Battle.GetOwnPokemon()
                If target = "1" Then Pkmn = _2._5DHero.Battle.GetOppPokemon()

                If Not Pkmn.Volatiles.Contains(Pokemon.VolatileStatus.Flinch) Then Pkmn.Volatiles.Add(Pokemon.VolatileStatus.Flinch)
            End If
        End Sub

    End Class

    Public Class SeismicTossAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(69, "Seismic Toss", 0, 20, 0, 255, 0, Categories.Physical, ContestCategories.Tough, AttackCategories.Damage, New Element(Element.Types.Fighting), 0, "The user's level equals damage HP.", "abefhj")
        End Sub

        ''' <summary>
        ''' The damage equals the user's level, so a level 35 user deals 35 whatever the foe's
        ''' stats.
        ''' </summary>
        Public Overrides Function SpecialDamage(user As Pokemon, foe As Pokemon) As Integer
            Return user.Level
        End Function

    End Class

End Namespace
