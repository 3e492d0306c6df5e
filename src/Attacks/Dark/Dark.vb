' Dark-type moves. Bite rolls a flinch on its target, and Crunch rolls a Defense drop through a
' ChangeStat step. Faint Attack takes all its behaviour from the base class and its constructor
' values.
Namespace Attacks.Dark

    Public Class BiteAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(44, "Bite", 0, 25, 60, 255, 30, Categories.Physical, ContestCategories.Tough, AttackCategories.SpecialDamage, New Element(Element.Types.Dark), 0, "A bite made using sharp fangs.", "abef")
        End Sub

        ''' <summary>
        ''' The roll passes on EffectChance of 100 values. A target of "1" selects the opponent, and
        ''' any other value selects the user's own Pokémon.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            If Random.Next(0, 100) < EffectChance Then
                Dim Pkmn As Pokemon = _2._5DHero.Battle.GetOwnPokemon()
                If target = "1" Then Pkmn = _2._5DHero.Battle.GetOppPokemon()

                ' Flinch is added only if it is absent, so Volatiles never holds it twice from
                ' this move.
                If Not Pkmn.Volatiles.Contains(Pokemon.VolatileStatus.Flinch) Then Pkmn.Volatiles.Add(Pokemon.VolatileStatus.Flinch)
            End If
        End Sub

    End Class

    Public Class CrunchAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(242, "Crunch", 0, 15, 80, 255, 20, Categories.Physical, ContestCategories.Tough, AttackCategories.Damage, New Element(Element.Types.Dark), 0, "The user crunches up the foe with sharp fangs. It may also lower the target’s Defense stat.", "abef")
        End Sub

        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            ' Uses the same target|stat|change|move ID argument format as String Shot and Flash.
            ' Like Flash, the Defense drop happens only when the roll passes, on 20 of 100 values.
            If Random.Next(0, 100) < EffectChance Then
                Dim action As String = target & "|Defense|-1|" & Me.ID.ToString
                _2._5DHero.Battle.BattleSteps.Add("ChangeStat")
                _2._5DHero.Battle.BattleArguments.Add(action)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Nothing is overridden, so the base Attack handles the whole move using these constructor
    ''' values.
    ''' </summary>
    Public Class FaintAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(185, "Faint Attack", 0, 20, 60, -1, 0, Categories.Physical, ContestCategories.Smart, AttackCategories.Damage, New Element(Element.Types.Dark), 0, "Draws the foe close, then strikes without fail.", "abef")
        End Sub

    End Class

End Namespace
