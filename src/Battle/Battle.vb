''' <summary>
''' The battle between the own Pokémon (side "0") and the opponent's (side "1"). The Pokémon and
''' the queued steps are Shared, as the attacks read them.
''' </summary>
Public Class Battle

    ''' <summary>
    ''' Parallel lists: entry x of each belongs to the same step.
    ''' </summary>
    Public Shared BattleSteps As New List(Of String)
    Public Shared BattleArguments As New List(Of String)
    Private Shared OwnPokemon As Pokemon
    Private Shared OppPokemon As Pokemon

    Public Shared Function GetOwnPokemon() As Pokemon
        Return OwnPokemon
    End Function

    Public Shared Function GetOppPokemon() As Pokemon
        Return OppPokemon
    End Function

    Public Shared Sub AddBattleStep(ByVal BattleStep As String, ByVal Argument As String)
        BattleSteps.Add(BattleStep)
        BattleArguments.Add(Argument)
    End Sub

    Public OwnBill As New PokeBill(New Vector2(240, 60))
    Public OppBill As New PokeBill(New Vector2(520, 60))
    ''' <summary>
    ''' Every message of the battle, oldest first; "~" breaks a line.
    ''' </summary>
    Public Messages As New List(Of String)
    Public Animations As New List(Of BattleAnimation)
    Public IsOver As Boolean = False

    ''' <summary>
    ''' Opp belongs to Owner; a trainer opens the battle with its challenge.
    ''' </summary>
    Public Sub New(ByVal Own As Pokemon, ByVal Opp As Pokemon, ByVal Owner As NPC)
        OwnPokemon = Own
        OppPokemon = Opp
        BattleSteps.Clear()
        BattleArguments.Clear()
        If Owner.IsTrainer Then Messages.Add(Owner.Name & " wants to battle!")
    End Sub

    ''' <summary>
    ''' The foe answers OwnMove with a random move of its own. The move with the higher Priority
    ''' goes first, the player's on a tie.
    ''' </summary>
    Public Sub DoTurn(ByVal OwnMove As Attack)
        If IsOver Then Return
        Dim OppMove As Attack = OppPokemon.Moves(Random.Next(0, OppPokemon.Moves.Count))
        If OppMove.Priority > OwnMove.Priority Then
            UseAttack(OppPokemon, OppMove)
            UseAttack(OwnPokemon, OwnMove)
        Else
            UseAttack(OwnPokemon, OwnMove)
            UseAttack(OppPokemon, OppMove)
        End If
    End Sub

    Private Sub UseAttack(ByVal User As Pokemon, ByVal Move As Attack)
        If User.HP = 0 Then Return
        Dim Foe As Pokemon = If(User Is OwnPokemon, OppPokemon, OwnPokemon)
        Messages.Add(User.GetDisplayName() & " used " & Move.Name & "!")
        For Hit = 1 To Move.GetTimesUse()
            If Move.AttackCategory <> Attack.AttackCategories.Special Then
                Dim Power As Integer = Move.GetPower(User, Foe)
                Dim A As Integer = User.SpAttack
                Dim D As Integer = Foe.SpDefense
                If Move.Category = Attack.Categories.Physical Then
                    A = User.Attack
                    D = Foe.Defense
                End If
                Dim Damage As Integer = Int(Int(Int(2 * User.Level / 5 + 2) * Power * A / D) / 50) + 2
                If Power = 0 Then Damage = Move.SpecialDamage(User, Foe)
                Foe.HP = Math.Max(0, Foe.HP - Damage)
                ' DidDamage is given the user's side.
                Move.DidDamage(Me, If(User Is OwnPokemon, "0", "1"), Damage)
            End If
        Next
        Move.UseSpecialAttack(Me, If(Foe Is OwnPokemon, "0", "1"))
        Animations.AddRange(Move.GetAnimationsHit(If(Foe Is OwnPokemon, OwnBill, OppBill), Foe Is OwnPokemon))
        RunSteps()
        If Foe.HP = 0 Then
            Messages.Add(Foe.GetDisplayName() & " fainted!")
            IsOver = True
        End If
    End Sub

    ''' <summary>
    ''' Carries out the queued steps in order, then empties both lists. Every argument starts with
    ''' the side it is about.
    ''' </summary>
    Private Sub RunSteps()
        For i = 0 To BattleSteps.Count - 1
            Dim Argument As String = BattleArguments(i)
            Dim Target As Pokemon = If(Argument.GetSplit(0, "|") = "0", OwnPokemon, OppPokemon)
            Select Case BattleSteps(i)
                Case "GainHP"
                    Target.HP = Math.Min(Target.MaxHP, Target.HP + CInt(Argument.GetSplit(1, "|")))
                Case "Message"
                    Messages.Add(Argument)
                Case "ChangeStat"
                    Dim Stat As String = Argument.GetSplit(1, "|")
                    Dim Change As Integer = CInt(Argument.GetSplit(2, "|"))
                    Target.StatChanges(Stat) = Target.StatChanges.GetValueOrDefault(Stat) + Change
                    Messages.Add(Target.GetDisplayName() & "'s " & Stat & If(Change < 0, " fell!", " rose!"))
                Case "SpecialStatus"
                    Target.Status = Argument.GetSplit(1, "|")
                    Messages.Add(Target.GetDisplayName() & " is " & Target.Status & "!")
            End Select
        Next
        BattleSteps.Clear()
        BattleArguments.Clear()
    End Sub

End Class
