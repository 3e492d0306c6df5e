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

End Class
