Namespace Attacks.Electric

    ''' <summary>
    ''' Thunder Shock reacts to a hit by rolling for paralysis and, when the roll passes, queuing a
    ''' "SpecialStatus" step through Battle.AddBattleStep.
    ''' </summary>
    Public Class ThunderShockAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(84, "Thunder Shock", 0, 30, 40, 255, 10, Categories.Special, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Electric), 0, "An electric shock attack that may also leave the foe paralyzed.", "abef")
        End Sub

        ''' <summary>
        ''' Paralysis is queued only when the 0-99 roll is below EffectChance, here 10 of 100
        ''' values.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            If Random.Next(0, 100) < EffectChance Then
                ' The step argument joins the target and the status with a pipe, so a target "x"
                ' yields "x|paralyzed".
                Battle.AddBattleStep("SpecialStatus", target & "|paralyzed")
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Thunderbolt keeps the same paralysis logic as Thunder Shock and differs only in the values
    ''' passed to the base constructor.
    ''' </summary>
    Public Class ThunderboltAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(85, "Thunderbolt", 0, 15, 95, 255, 10, Categories.Special, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Electric), 0, "An attack that may cause paralysis.", "abef")
        End Sub

        ''' <summary>
        ''' Same roll as Thunder Shock: 10 of 100 values queue paralysis.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            If Random.Next(0, 100) < EffectChance Then
                Battle.AddBattleStep("SpecialStatus", target & "|paralyzed")
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Thunder Punch reuses the same paralysis roll, but it passes Categories.Physical and a
    ''' non-zero third argument where the other electric moves here pass Special and 0.
    ''' </summary>
    Public Class ThunderPunchAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(9, "Thunder Punch", 7, 15, 75, 255, 10, Categories.Physical, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Electric), 0, "An electrified punch that may paralyze the foe.", "abef")
        End Sub

        ''' <summary>
        ''' Same roll as Thunder Shock: 10 of 100 values queue paralysis.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            If Random.Next(0, 100) < EffectChance Then
                Battle.AddBattleStep("SpecialStatus", target & "|paralyzed")
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Thunder keeps the same paralysis roll; of the values shown, its sixth constructor argument
    ''' is 178 where the others in this namespace pass 255.
    ''' </summary>
    Public Class ThunderAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(87, "Thunder", 0, 10, 120, 178, 10, Categories.Special, ContestCategories.Cool, AttackCategories.SpecialDamage, New Element(Element.Types.Electric), 0, "A brutal lightning attack that may also leave the foe paralyzed.", "abef")
        End Sub

        ''' <summary>
        ''' Same roll as Thunder Shock: 10 of 100 values queue paralysis.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            If Random.Next(0, 100) < EffectChance Then
                Battle.AddBattleStep("SpecialStatus", target & "|paralyzed")
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Thunder Wave passes AttackCategories.Special and a fifth argument of 0, where the damaging
    ''' moves here pass SpecialDamage and a non-zero value.
    ''' </summary>
    Public Class ThunderWaveAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(86, "Thunder Wave", 0, 20, 0, 255, 100, Categories.Special, ContestCategories.Cool, AttackCategories.Special, New Element(Element.Types.Electric), 0, "A move that may cause paralysis.", "abef")
        End Sub

        ''' <summary>
        ''' There is no roll here: paralysis is queued on every call, whatever EffectChance holds.
        ''' </summary>
        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            Battle.AddBattleStep("SpecialStatus", target & "|paralyzed")
        End Sub

    End Class

    Public Class FlashAttack
        Inherits Attack

        Public Sub New()
            MyBase.New(148, "Flash", 0, 20, 35, 255, 15, Categories.Special, ContestCategories.Beauty, AttackCategories.SpecialDamage, New Element(Element.Types.Electric), 0, "Blinds the foe to reduce accuracy.", "abef")
            ' These flags are set after MyBase.New returns, so they replace whatever the base
            ' constructor left in them.
            Me.IsHMMove = True
            Me.HasAttackEffect = False
        End Sub

        Public Overrides Sub UseSpecialAttack(Battle As Battle, target As String)
            ' Unlike String Shot, the Accuracy drop is chance-based and happens only when the roll
            ' passes, on 15 of 100 values.
            If Random.Next(0, 100) < EffectChance Then
                ' The argument packs four pipe-separated fields: target, stat name, stage change
                ' and this move's ID, for example "x|Accuracy|-1|148".
                Dim action As String = target & "|Accuracy|-1|" & Me.ID.ToString
                ' Unlike the other moves here, Flash skips AddBattleStep and appends straight to
                ' the shared BattleSteps and BattleArguments lists, adding the step name and its
                ' argument one after the other.
                _2._5DHero.Battle.BattleSteps.Add("ChangeStat")
                _2._5DHero.Battle.BattleArguments.Add(action)
            End If
        End Sub

        ''' <summary>
        ''' The hit animation is the one-stage stat-drop animation, matching the -1 Accuracy change.
        ''' It is returned whether or not the roll in UseSpecialAttack passed.
        ''' </summary>
        Public Overrides Function GetAnimationsHit(Defender As PokeBill, Flipped As Boolean) As System.Collections.Generic.List(Of BattleAnimation)
            Return GetStatChangeAnimation(Defender, -1)
        End Function

    End Class

End Namespace
