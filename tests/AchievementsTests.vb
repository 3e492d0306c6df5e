Public Class AchievementsTests

    Private Shared Function NewSaveFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    <Fact>
    Public Sub SaveFileIsReadAndWrittenBackInTheSameForm()
        Dim Folder As String = NewSaveFolder()
        Dim Saved As String = "{0|1|inventory}" & vbCrLf & "{1|0|}" & vbCrLf & "{2|1|}" & vbCrLf & "{3|0|}" & vbCrLf & "{4|1|}"
        File.WriteAllText(Folder & "\achievements.dat", Saved)
        OnGameThread(Sub()
                         Achievements.Initialize()
                         Achievements.LoadAchievements(Folder)
                     End Sub)
        Assert.Equal(Saved, Achievements.SaveAchievements())
    End Sub

    <Fact>
    Public Sub MissingSaveFileIsCreatedAndReadAsAllLocked()
        Dim Folder As String = NewSaveFolder()
        OnGameThread(Sub()
                         Achievements.Initialize()
                         Achievements.LoadAchievements(Folder)
                     End Sub)
        Assert.True(File.Exists(Folder & "\achievements.dat"))
        Assert.Equal("{0|0|}" & vbCrLf & "{1|0|}" & vbCrLf & "{2|0|}" & vbCrLf & "{3|0|}" & vbCrLf & "{4|0|}", Achievements.SaveAchievements())
    End Sub

End Class
