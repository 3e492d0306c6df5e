''' <summary>
''' Wraps one Types value, the element an attack carries into battle.
''' </summary>
Public Class Element

    Public Enum Types
        Bug
        Dark
        Dragon
        Electric
        Fighting
    End Enum

    Public Type As Types

    Public Sub New(ByVal Type As Types)
        Me.Type = Type
    End Sub

End Class
