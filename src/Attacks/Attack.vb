''' <summary>
''' The base of every attack. The Overridable members are what Battle calls when a Pokémon uses
''' the attack; these bodies are what an attack without its own rule does.
''' </summary>
Public Class Attack

    Public Enum Categories
        Physical
        Special
        Status
    End Enum

    Public Enum ContestCategories
        Cool
        Smart
        Cute
        Tough
        Beauty
    End Enum

    Public Enum AttackCategories
        Damage
        SpecialDamage
        Special
    End Enum

    Public ID As Integer
    Public Name As String
    Public Number As Integer
    Public PP As Integer
    Public Power As Integer
    Public Accuracy As Integer
    Public EffectChance As Integer
    Public Category As Categories
    Public ContestCategory As ContestCategories
    Public AttackCategory As AttackCategories
    Public Type As Element
    Public Priority As Integer
    Public Description As String
    Public Flags As String
    ''' <summary>
    ''' Kept between uses of this instance, for attacks that count their uses.
    ''' </summary>
    Public StoreValue As String = ""
    Public HasAttackEffect As Boolean = True
    Public IsHMMove As Boolean = False

    Public Sub New(ByVal ID As Integer, ByVal Name As String, ByVal Number As Integer, ByVal PP As Integer, ByVal Power As Integer, ByVal Accuracy As Integer, ByVal EffectChance As Integer, _
                   ByVal Category As Categories, ByVal ContestCategory As ContestCategories, ByVal AttackCategory As AttackCategories, ByVal Type As Element, ByVal Priority As Integer, ByVal Description As String, ByVal Flags As String)
        Me.ID = ID
        Me.Name = Name
        Me.Number = Number
        Me.PP = PP
        Me.Power = Power
        Me.Accuracy = Accuracy
        Me.EffectChance = EffectChance
        Me.Category = Category
        Me.ContestCategory = ContestCategory
        Me.AttackCategory = AttackCategory
        Me.Type = Type
        Me.Priority = Priority
        Me.Description = Description
        Me.Flags = Flags
    End Sub

    Public Overridable Sub UseSpecialAttack(ByVal Battle As Battle, ByVal target As String)
    End Sub

    Public Overridable Function GetPower(ByVal user As Pokemon, ByVal foe As Pokemon) As Integer
        Return Power
    End Function

    Public Overridable Sub DidDamage(ByVal Battle As Battle, ByVal userSide As String, ByVal damage As Integer)
    End Sub

    Public Overridable Function GetTimesUse() As Integer
        Return 1
    End Function

    ''' <summary>
    ''' The damage of an attack whose GetPower is 0.
    ''' </summary>
    Public Overridable Function SpecialDamage(ByVal user As Pokemon, ByVal foe As Pokemon) As Integer
        Return 0
    End Function

    Public Overridable Function GetAnimationsHit(ByVal Defender As PokeBill, ByVal Flipped As Boolean) As List(Of BattleAnimation)
        Return New List(Of BattleAnimation)
    End Function

    ''' <summary>
    ''' One animation on Defender that rises for a positive change and falls for a negative one.
    ''' </summary>
    Public Function GetStatChangeAnimation(ByVal Defender As PokeBill, ByVal change As Integer) As List(Of BattleAnimation)
        Return New List(Of BattleAnimation) From {New BattleAnimation(Defender, Math.Sign(change))}
    End Function

End Class
