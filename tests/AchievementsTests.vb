''' <summary>
''' Checks the achievement save format and the drawing of unlock notices, running the Achievements
''' calls through OnGameThread. Each test calls Achievements.Initialize first, as the achievement
''' list and its notices live on the type and carry over between tests. The save tests load from a
''' fresh temporary folder and compare what SaveAchievements returns. The drawing tests render
''' Achievements.Draw into an off-screen target and read single pixels to tell whether a notice slot
''' or its text was drawn.
''' </summary>
Public Class AchievementsTests

    Private Shared Function NewSaveFolder() As String
        ' A random folder name keeps each test's save file apart from any other's.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    <Fact>
    Public Sub SaveFileIsReadAndWrittenBackInTheSameForm()
        Dim Folder As String = NewSaveFolder()
        ' Five entries, indexes 0 to 4, each with a 1 or 0 flag and a third field that may be
        ' empty or hold text; the test expects the exact text back, CRLF separators included.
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
        ' With no save file, all five entries come back with flag 0 and an empty third field.
        Assert.Equal("{0|0|}" & vbCrLf & "{1|0|}" & vbCrLf & "{2|0|}" & vbCrLf & "{3|0|}" & vbCrLf & "{4|0|}", Achievements.SaveAchievements())
    End Sub

    ''' <summary>
    ''' Runs Achievements.Draw Calls times onto a render target and returns the last picture.
    ''' </summary>
    Private Shared Function Render(Optional ByVal Calls As Integer = 1) As Color()
        ' The device is the one LoadContent built the shared SpriteBatch on.
        Dim Device As GraphicsDevice = SpriteBatch.GraphicsDevice
        Dim Data(windowSize.Width * windowSize.Height - 1) As Color
        Using Target As New RenderTarget2D(Device, windowSize.Width, windowSize.Height)
            Device.SetRenderTarget(Target)
            For i = 1 To Calls
                ' Clearing to transparent on each call leaves only the last call's drawing, so any
                ' pixel with alpha above 0 was drawn by that call.
                Device.Clear(Color.Transparent)
                SpriteBatch.Begin()
                Achievements.Draw()
                SpriteBatch.End()
            Next
            Device.SetRenderTarget(Nothing)
            ' The target is unset before its pixels are read back.
            Target.GetData(Data)
        End Using
        Return Data
    End Function

    ''' <summary>
    ''' Whether a pixel of the notice box in Slot, above its text, was drawn.
    ''' </summary>
    Private Shared Function SlotDrawn(ByVal Data() As Color, ByVal Slot As Integer) As Boolean
        ' Samples row 55 plus 100 per slot at 200 pixels from the right edge; for a 1024-wide
        ' window, slot 1 is pixel (824, 155).
        Return Data((55 + Slot * 100) * windowSize.Width + windowSize.Width - 200).A > 0
    End Function

    <Fact>
    Public Sub InputUnlocksOnlyTheListedIndexesOnce()
        OnGameThread(Sub()
                         ' Nothing gives the default mouse state, with the pointer at (0, 0), away
                         ' from the notices.
                         MouseState = Nothing
                         Achievements.Initialize()
                         Achievements.Input({1, 3}, "")
                         ' Unlocking index 1 a second time changes nothing and queues no third
                         ' notice, so slots 0 and 1 are drawn and slot 2 is not.
                         Achievements.Input({1}, "")
                         Assert.Equal({False, True, False, True, False}, Achievements.AchievementList.Select(Function(a) a.Unlocked))
                         Dim Data() As Color = Render()
                         Assert.True(SlotDrawn(Data, 0) And SlotDrawn(Data, 1))
                         Assert.False(SlotDrawn(Data, 2))
                     End Sub)
    End Sub

    <Fact>
    Public Sub NoticeCountsDownOnlyWhileTheMouseIsAway()
        OnGameThread(Sub()
                         Achievements.Initialize()
                         Achievements.Input({2}, "")
                         ' The pointer sits over slot 0's notice; 400 draws with it there do not
                         ' make the notice expire.
                         MouseState = New MouseState(windowSize.Width - 200, 80, 0, ButtonState.Released, ButtonState.Released, ButtonState.Released, ButtonState.Released, ButtonState.Released)
                         Assert.True(SlotDrawn(Render(400), 0))
                         MouseState = Nothing
                         ' Once the pointer is away, the notice is still drawn on the 350th call
                         ' and gone on the 351st.
                         Assert.True(SlotDrawn(Render(350), 0))
                         Assert.False(SlotDrawn(Render(), 0))
                     End Sub)
    End Sub

    <Fact>
    Public Sub SecondNoticeIsDrawnInTheCallInWhichTheFirstExpires()
        OnGameThread(Sub()
                         MouseState = Nothing
                         Achievements.Initialize()
                         Achievements.Input({0}, "")
                         Render()
                         Achievements.Input({2}, "")
                         Render(348)
                         ' The first notice ("Start up.") expires in this call, and the second
                         ' ("Hardest decision.") moves up into its slot: its longer name shows
                         ' past the end of the first one's.
                         Dim Data() As Color = Render()
                         ' The range runs from 2 pixels past the end of the first name to 2 pixels
                         ' before the end of the second, both drawn from 259 pixels inside the
                         ' right edge, so only the second name can reach it.
                         Dim Left As Integer = windowSize.Width - 259 + CInt(mainFont.MeasureString("Start up.").X) + 2
                         Dim Right As Integer = windowSize.Width - 259 + CInt(mainFont.MeasureString("Hardest decision.").X) - 2
                         Dim NameShown As Boolean = False
                         For y = 67 To 67 + mainFont.LineSpacing
                             For x = Left To Right
                                 ' A pixel counts as name text when its blue exceeds its red by
                                 ' more than 50.
                                 If Data(y * windowSize.Width + x).B > Data(y * windowSize.Width + x).R + 50 Then NameShown = True
                             Next
                         Next
                         Assert.True(NameShown)
                         ' It was counted down in that call too, so it is gone after one more.
                         Render()
                         Assert.False(SlotDrawn(Render(), 0))
                     End Sub)
    End Sub

End Class
