' Dragon-type moves. Dragon Breath queues paralysis on a roll, Dragon Rage replaces damage with a
' constant, and Twister rolls a flinch. Dragon Claw uses only its constructor values.
Namespace Attacks.Dragon

    Public Class DragonBreathAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(225, "Dragon Breath", 0, 20, 60, 255, 30, Categories.Special, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Dragon), 0, "The user exhales a mighty gust that inflicts damage. It may also leave the target with paralysis.", "abef")
        End Sub

        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            ' Passes on EffectChance of the 100 values 0 to 99. The status is queued as a
            ' SpecialStatus step with a target|paralyzed argument.
            If Random.Next(0, 100) < EffectChance Then
                Battle.AddBattleStep("SpecialStatus", target & "|paralyzed")
            End If
        End Sub

    End Class


    Public Class DragonRageAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(82, "Dragon Rage", 0, 10, 0, 255, 0, Categories.Special, ContestCategories.Cool, AttackCategories.Damage, New Element(Element.Types.Dragon), 0, "Always inflicts 40HP damage.", "abef")
        End Sub

        ''' <summary>
        ''' The damage is a flat 40 whatever the stats of the user or foe.
        ''' </summary>
        Public Overrides Function SpecialDamage(user As Pokemon, foe As Pokemon) As Integer
            Return 40
        End Function

    End Class

    Public Class DragonClawAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(337, "Dragon Claw", 0, 15, 80, 255, 0, Categories.Physical, ContestCategories.Cool, AttackCategories.Damage, New Element(Element.Types.Dragon), 0, "The user slashes the target with huge, sharp claws.", "abef")
        End Sub

    End Class


    Public Class TwisterAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(239, "Twister", 0, 20, 40, 255, 20, Categories.Special, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Dragon), 0, "A vicious twister attacks the foe. It may make the foe flinch.", "abef")
        End Sub

        ''' <summary>
        ''' Same flinch pattern as Bite: "1" means the opponent, anything else means the user's own
        ''' side, and Flinch is never added twice.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            If Random.Next(0, 100) < EffectChance Then
                Dim Pkmn As Pokemon = _2._5DHero.Battle.GetOwnPokemon()
                If target = "1" Then Pkmn = _2._5DHero.Battle.GetOppPokemon()

                If Not Pkmn.Volatiles.Contains(Pokemon.VolatileStatus.Flinch) Then Pkmn.Volatiles.Add(Pokemon.VolatileStatus.Flinch)
            End If
        End Sub

    End Class

End Namespace
