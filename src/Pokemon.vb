Public Class Pokemon

    Public Enum VolatileStatus
        Flinch
        Trapped
    End Enum

    Public Name As String = ""
    Public Level As Integer = 1
    Public HP As Integer
    Public MaxHP As Integer
    Public Attack As Integer
    Public Defense As Integer
    Public SpAttack As Integer
    Public SpDefense As Integer
    ''' <summary>
    ''' A lasting status such as "paralyzed"; empty while there is none.
    ''' </summary>
    Public Status As String = ""
    Public Volatiles As New List(Of VolatileStatus)
    ''' <summary>
    ''' Stat name to stages, as ChangeStat records them.
    ''' </summary>
    Public StatChanges As New Dictionary(Of String, Integer)
    Public PokedexEntry As New PokedexEntry
    Public Moves As New List(Of Attack)

    Public Function GetDisplayName() As String
        Return Name
    End Function

End Class

Public Class PokedexEntry

    Public Weight As Single

End Class
