' Keeps a shared catalogue of achievements, restores and writes their progress, and shows a popup
' when one unlocks. Initialize rebuilds the catalogue, and it must run before LoadAchievements,
' because loading only updates entries already in the list. Input passes a value to the
' achievements whose Index is in the given array. HandleInput unlocks the entry and queues it for
' display. Draw shows queued popups and removes each one once its countdown runs out.
Imports System.IO
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Public Class Achievements

    ''' <summary>
    ''' Initialize fills this list, and load, save and input all go through it.
    ''' </summary>
    Public Shared AchievementList As New List(Of Achievement)
    ''' <summary>
    ''' Popups waiting to be shown, kept in step with TimeAchievements: slot x of one list belongs
    ''' to slot x of the other.
    ''' </summary>
    Private Shared DrawAchievements As New List(Of Achievement)
    ''' <summary>
    ''' Remaining Draw calls for each popup, starting at 350.
    ''' </summary>
    Private Shared TimeAchievements As New List(Of Integer)

    ''' <summary>
    ''' Clearing all three lists first means calling this again drops any loaded progress and any
    ''' pending popups.
    ''' </summary>
    Public Shared Sub Initialize()
        DrawAchievements.Clear()
        TimeAchievements.Clear()
        AchievementList.Clear()
        AchievementList.Add(New Achievement(
            "Start up.",
            Textures.GetTexture("GUI\achievements", New Rectangle(0, 0, 16, 16), ""),
            0,
            "Open the inventory."))
        AchievementList.Add(New Achievement(
            "To the Kurt!",
            Textures.GetTexture("GUI\achievements", New Rectangle(32, 0, 16, 16), ""),
            1,
            "Pick an Apricorn from" & vbCrLf & "a tree."))
        AchievementList.Add(New Achievement(
            "Hardest decision.",
            Textures.GetTexture("GUI\achievements", New Rectangle(16, 0, 16, 16), ""),
            2,
            "Get your first" & vbCrLf & "Pokémon."))
        AchievementList.Add(New Achievement(
            "Green Thump.",
            Textures.GetTexture("GUI\achievements", New Rectangle(48, 0, 16, 16), ""),
            3,
            "Plant a berry into" & vbCrLf & "loamy soil."))
        AchievementList.Add(New Achievement(
            "Next level!",
            Textures.GetTexture("GUI\achievements", New Rectangle(64, 0, 16, 16), ""),
            4,
            "Evolve a Pokémon."))
    End Sub

    ''' <summary>
    ''' Reads the format SaveAchievements writes, one brace-wrapped line per achievement. If the
    ''' file is missing, an empty one is created, so nothing changes.
    ''' </summary>
    Public Shared Sub LoadAchievements(ByVal savePath As String)
        If Not File.Exists(savePath & "\achievements.dat") Then File.WriteAllText(savePath & "\achievements.dat", "")
        Dim Lines() As String = File.ReadAllLines(savePath & "\achievements.dat")
        For Each Line As String In Lines
            ' These two removals strip the leading and trailing brace written by SaveAchievements.
            Line = Line.Remove(0, 1)
            Line = Line.Remove(Line.Length - 1, 1)
            Dim AchievementIndex As Integer = Line.GetSplit(0, "|")
            ' The field is turned into a Boolean by implicit string conversion.
            Dim IsUnlocked As Boolean = Line.GetSplit(1, "|")
            Dim Data As String = Line.GetSplit(2, "|")
            ' Lines whose index matches no catalogue entry are ignored. If two lines share an
            ' index, the later line wins.
            For Each Achievement As Achievement In AchievementList
                If Achievement.Index = AchievementIndex Then
                    Achievement.Data = Data
                    Achievement.Unlocked = IsUnlocked
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the text but does not write it. Two entries give "{0|u|d}" CRLF "{1|u|d}", where u is
    ''' the flag from ToNumberString, with no trailing newline.
    ''' </summary>
    Public Shared Function SaveAchievements() As String
        Dim Data As String = ""
        For Each Achievement As Achievement In AchievementList
            ' Only the entry at position 0 gets no CRLF before it, so entries are separated by
            ' line breaks.
            If AchievementList.IndexOf(Achievement) <> 0 Then Data += vbCrLf
            Data += "{" & Achievement.Index.ToString & "|" & Achievement.Unlocked.ToNumberString & "|" & Achievement.Data & "}"
        Next

        Return Data
    End Function

    Public Shared Sub Input(ByVal AchievementIndex() As Integer, ByVal value As String)
        For Each Achievement As Achievement In Achievements.AchievementList
            If AchievementIndex.Contains(Achievement.Index) Then
                Achievement.HandleInput(value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Popups stack down the right edge, 100 pixels apart, starting 50 pixels from the top.
    ''' </summary>
    Public Shared Sub Draw()
        If DrawAchievements.Count > 0 Then
            ' The upper bound is read once, so removals during the loop leave it stale. The check
            ' on the next line stops the loop when x passes the shrunken list.
            For x = 0 To DrawAchievements.Count - 1
                If x > DrawAchievements.Count - 1 Then Exit For
                Dim Achievement As Achievement = DrawAchievements(x)
                Canvas.DrawImageBorder(Textures.GetTexture("GUI\Menus\Menu", New Rectangle(0, 0, 48, 48), ""), 2, _
                                    New Rectangle(windowSize.Width - 350, 50 + x * 100, 320, 64))
                SpriteBatch.Draw(Achievement.Image, New Rectangle(windowSize.Width - 333, 67 + x * 100, 64, 64), New Color(255, 255, 255, 200))
                SpriteBatch.DrawString(mainFont, Achievement.Name, New Vector2(windowSize.Width - 259, 67 + x * 100), New Color(26, 68, 183))
                SpriteBatch.DrawString(miniFont, Achievement.Description, New Vector2(windowSize.Width - 259, 92 + x * 100), Color.Black)
                ' The countdown pauses while the mouse is over the popup's 350 by 100 area.
                ' Otherwise 350 calls use it up.
                If Not New Rectangle(windowSize.Width - 350, 50 + x * 100, 350, 100).Contains(New Point(MouseState.X, MouseState.Y)) Then TimeAchievements(x) -= 1
                If TimeAchievements(x) <= 0 Then
                    TimeAchievements.RemoveAt(x)
                    DrawAchievements.RemoveAt(x)
                    ' Stepping back lets the next pass read the entry that slid into slot x.
                    x -= 1
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' One achievement. Index links it to the save file and to the index arrays given to Input.
    ''' </summary>
    Public Class Achievement

        Public Name As String = ""
        Public Image As Texture2D
        Public Unlocked As Boolean = False
        Public Index As Integer = 0
        Public Description As String = ""
        ''' <summary>
        ''' Saved and restored as an opaque string. Nothing in this class reads it.
        ''' </summary>
        Public Data As String = ""

        Public Sub New(ByVal Name As String, Image As Texture2D, ByVal Index As Integer, Description As String)
            Me.Name = Name
            Me.Image = Image
            Me.Index = Index
            Me.Description = Description
        End Sub

        ''' <summary>
        ''' Indices 0 to 4 unlock on any input value. Any other index stays locked. An entry that is
        ''' already unlocked is skipped, so the sound and popup happen only once.
        ''' </summary>
        Public Sub HandleInput(ByVal input As String)
            If Not Unlocked Then
                Select Case Index
                    Case 0
                        Unlocked = True
                    Case 1
                        Unlocked = True
                    Case 2
                        Unlocked = True
                    Case 3
                        Unlocked = True
                    Case 4
                        Unlocked = True
                End Select

                If Unlocked Then
                    SoundManager.PlaySound("item_found")
                    Debug.Print("Unlocked Achievement [" & Index & "]")
                    DrawAchievements.Add(Me)
                    TimeAchievements.Add(350)
                End If
            End If
        End Sub

    End Class

End Class
