Imports System.Threading

''' <summary>The screen saver (/s), as Launcher shows it.</summary>
Public Class ScreenSaverTests

    Private Shared Sub ParkPointer()
        ' Mono raises MouseMove when the form appears under the pointer, which would close it.
        Xdo("mousemove 0 0")
    End Sub

    <Fact>
    Sub WithoutSettingsFloraAloneMoves()
        ' An empty working folder has no settings file, so the saver falls back to one picture (N
        ' is 0, the last index) with reflection 0.95.
        NewFolder()
        ParkPointer()
        RunMain({"/s"},
            Sub(f)
                Assert.Equal(0, Field(f, "N"))
                Assert.Equal(0.95F, Field(f, "re")(0))
                Assert.Equal(ResourcePixel("meiro.flora_ite_s.jpg"), Field(f, "S_pic")(0, 0).GetPixel(75, 75))
                Assert.Equal(ResourcePixel("meiro.flora3.jpg"), Field(f, "S_pic")(0, 1).GetPixel(75, 75))
                ' The pictures that do not move keep their starting speeds from the date.
                Assert.Equal(-Date.Now.Day, Field(f, "vx")(1))
                Assert.Equal(Date.Now.Month, Field(f, "vx")(2))
                Dim flora As Control = Ctl(f, "PictureBox1")
                Dim start As Point = flora.Location
                ' Polls up to 20 times at 100 ms, pumping messages with DoEvents so the form's
                ' timer can fire on this UI thread, and stops as soon as the picture box leaves
                ' its starting point.
                For wait As Integer = 1 To 20
                    If flora.Location <> start Then Exit For
                    Thread.Sleep(100)
                    Application.DoEvents()
                Next
                Assert.NotEqual(start, flora.Location)
                ' The picture box's location is taken straight from the first picture's dx and dy,
                ' with no offset.
                Assert.Equal(New Point(Field(f, "dx")(0), Field(f, "dy")(0)), flora.Location)
            End Sub)
    End Sub

    <Fact>
    Sub SettingsChooseCharactersAndGravity()
        NewFolder()
        ' Characters two and three are chosen under "moon", so SaveSettings stores member_counter
        ' 2 and N becomes 1, the last of two indices.
        SaveSettings("moon", {0, 1, 1, 0}, {0.1, 0.2, 0.3, 0})
        ParkPointer()
        RunMain({"/s"},
            Sub(f)
                Assert.Equal(1, Field(f, "N"))
                ' With "moon", g is 2 and is copied into ay(0), in place of the gravity of 10 that
                ' TickRuleTests sees on a form built without settings.
                Assert.Equal(2, Field(f, "g"))
                Assert.Equal(2, Field(f, "ay")(0))
                ' Reflection values follow the chosen characters: 0.2 and 0.3 fill slots 0 and 1,
                ' and the unchosen first character's 0.1 is dropped.
                Assert.Equal(0.2F, Field(f, "re")(0))
                Assert.Equal(0.3F, Field(f, "re")(1))
                ' Slot 0 holds the second character's pictures and slot 1 the third's, so chosen
                ' characters are packed from index 0.
                Assert.Equal(ResourcePixel("meiro.reisia_ite.jpg"), Field(f, "S_pic")(0, 0).GetPixel(75, 75))
                Assert.Equal(ResourcePixel("meiro.diena3.jpg"), Field(f, "S_pic")(1, 1).GetPixel(75, 75))
            End Sub)
    End Sub

    ''' <summary>Starts the built meiro.exe /s and finds its window.</summary>
    Private Shared Function StartSaver(ByRef window As String) As Process
        Dim dir As String = NewFolder()
        ParkPointer()
        ' A separate Mono process, so xdotool can send real input to it; the caller disposes the
        ' returned process.
        Dim p As Process = StartMeiro(dir, "/s")
        window = MazeWindow()
        Return p
    End Function

    <Fact>
    Sub KeyPressEnds()
        Dim w As String = Nothing
        Using p As Process = StartSaver(w)
            ' Focus comes first so the key reaches the saver's window.
            Xdo("windowfocus " & w)
            Xdo("key a")
            Assert.True(p.WaitForExit(10000), "a key did not end the screen saver")
        End Using
    End Sub

    <Fact>
    Sub OnlyMouseMoveOverThreePixelsAfterFirstEnds()
        Dim w As String = Nothing
        Using p As Process = StartSaver(w)
            ' Left of x 90 no picture passes under the pointer.
            Xdo("mousemove --window " & w & " 20 200")
            Xdo("mousemove --window " & w & " 23 197")
            ' From 20,200 to 23,197 is 3 px on each axis, so neither this move nor the first may
            ' end it; one second shows it stays up.
            Assert.False(p.WaitForExit(1000), "the first move or one of 3 px ended the screen saver")
            ' 27 is 4 px from 23, past the threshold.
            Xdo("mousemove --window " & w & " 27 197")
            Assert.True(p.WaitForExit(10000), "a move of 4 px did not end the screen saver")
        End Using
    End Sub

    <Fact>
    Sub ShowsNothingWhileAnotherCopyRuns()
        Dim dir As String = NewFolder()
        ' Under Mono another mono program is listed as mono, so the other copy is a process named meiro.
        File.Copy("/bin/sleep", Path.Combine(dir, "meiro"))
        Using other As Process = Process.Start(Path.Combine(dir, "meiro"), "60")
            ParkPointer()
            ' With a process named meiro already running, this /s run must end by itself within
            ' ten seconds and report exit code 0.
            Using p As Process = StartMeiro(dir, "/s")
                Assert.True(p.WaitForExit(10000), "a second copy showed the screen saver")
                Assert.Equal(0, p.ExitCode)
            End Using
            ' Otherwise sleep keeps running for its 60 seconds after the test.
            other.Kill()
            other.WaitForExit()
        End Using
    End Sub
End Class

''' <summary>The rules of MazeForm.Timer1_Tick, on a form that is not shown.</summary>
Public Class TickRuleTests

    ''' <summary>
    ''' N is the last picture index, so NewMaze(0) has one picture and NewMaze(1) two; the form is
    ''' never shown, so every step comes from Tick.
    ''' </summary>
    Private Shared Function NewMaze(n As Integer) As meiro.MazeForm
        Dim f As New meiro.MazeForm()
        SetField(f, "N", n)
        Return f
    End Function

    Private Shared Sub Place(f As meiro.MazeForm, i As Integer, dx As Integer, dy As Integer, vx As Integer, vy As Integer)
        Field(f, "dx")(i) = dx
        Field(f, "dy")(i) = dy
        Field(f, "vx")(i) = vx
        Field(f, "vy")(i) = vy
    End Sub

    Private Shared Sub Tick(f As meiro.MazeForm)
        ' Calls the private Timer1_Tick handler through reflection with no sender, one step per
        ' call.
        f.GetType().GetMethod("Timer1_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function State(f As meiro.MazeForm, i As Integer) As String
        ' Formats picture i as "dx,dy,vx,vy" so one assertion checks position and speed together.
        Return String.Join(",", {"dx", "dy", "vx", "vy"}.Select(Function(name) Field(f, name)(i)))
    End Function

    <Fact>
    Sub FloorAndWallsTurnOnlyOutwardSpeeds()
        Using f As meiro.MazeForm = NewMaze(0)
            Field(f, "re")(0) = 0.9F
            ' Below 500 and going down: vy becomes -vy times the reflection value.
            Place(f, 0, 400, 495, 0, 60)
            ' dy 495+60 = 555 is below 500 with vy going down, so vy becomes -(60 × 0.9) = -54 and
            ' no gravity is added this tick.
            Tick(f)
            Assert.Equal("400,555,0,-54", State(f, 0))
            ' Still below 500 but going up: gravity only.
            Tick(f)
            ' dy 555-54 = 501 and vy -54+10 = -44.
            Assert.Equal("400,501,0,-44", State(f, 0))
            ' Past the side walls, only a speed that points outward turns.
            Place(f, 0, 695, 100, 10, 0)
            Tick(f)
            ' dx 695+10 = 705 is past the right wall, so vx flips to -10 with no reflection
            ' factor, while vy gains gravity 10.
            Assert.Equal("705,100,-10,10", State(f, 0))
            Place(f, 0, 705, 100, -3, 0)
            Tick(f)
            ' At 705 but already moving left, vx -3 is kept.
            Assert.Equal("702,100,-3,10", State(f, 0))
            Place(f, 0, 103, 100, -6, 0)
            Tick(f)
            ' On the left, 103-6 = 97 and vx -6 flips to 6.
            Assert.Equal("97,100,6,10", State(f, 0))
        End Using
    End Sub

    <Fact>
    Sub LiftStartsLowAndSlowRisesAndGivesSpeedBack()
        Using f As meiro.MazeForm = NewMaze(0)
            Dim lift() As Integer = Field(f, "Elevator_Switch")
            ' Too fast down, too fast sideways, or not low enough: no lift.
            For Each start As Integer() In {New Integer() {460, 4, 50}, New Integer() {460, 20, 10}, New Integer() {450, 4, 10}}
                Place(f, 0, 400, start(0), start(1), start(2))
                Tick(f)
                Assert.Equal(0, lift(0))
            Next
            ' Slow enough (vx 4, vy 10) and low enough (dy 460): the lift turns on, yet this tick
            ' still moves the picture and adds gravity, giving 404,470,4,20.
            Place(f, 0, 400, 460, 4, 10)
            Tick(f)
            Assert.Equal(1, lift(0))
            Assert.Equal("404,470,4,20", State(f, 0))
            ' While lifted, dy drops 10 per tick from 470 to -10, 48 ticks, and the lift stays on
            ' until -10 is reached.
            For expected As Integer = 460 To -10 Step -10
                Assert.Equal(1, lift(0))
                Tick(f)
                Assert.Equal(expected, Field(f, "dy")(0))
            Next
            Assert.Equal(0, lift(0))
            ' The lift ends with vy 0 and dx moved only once more, 404 to 408, across the lifted
            ' ticks; ay is back at 10.
            Assert.Equal("408,-10,4,0", State(f, 0))
            Assert.Equal(10, Field(f, "ay")(0))
        End Using
    End Sub

    <Fact>
    Sub RisingShowsFirstPictureFallingOrLiftedTheSecond()
        Using f As meiro.MazeForm = NewMaze(0)
            Dim rising As New Bitmap(1, 1), falling As New Bitmap(1, 1)
            Field(f, "S_pic")(0, 0) = rising
            Field(f, "S_pic")(0, 1) = falling
            Dim box As PictureBox = Ctl(f, "PictureBox1")
            ' vy -30 is rising, so the first picture shows and the box moves to dy+vy = 270.
            Place(f, 0, 300, 300, 0, -30)
            Tick(f)
            Assert.Same(rising, box.Image)
            Assert.Equal(New Point(300, 270), box.Location)
            Place(f, 0, 300, 300, 0, 5)
            Tick(f)
            Assert.Same(falling, box.Image)
            ' A lifted picture shows the second picture even while it goes up.
            Field(f, "Elevator_Switch")(0) = 1
            Place(f, 0, 300, 300, 0, -30)
            Tick(f)
            Assert.Same(falling, box.Image)
        End Using
    End Sub

    <Fact>
    Sub OverlappingPicturesCancelLiftAndExchangeSpeeds()
        ' Side by side within 50 px: pushed 20 px apart, and vx swapped.
        Using f As meiro.MazeForm = NewMaze(1)
            Field(f, "Elevator_Switch")(0) = 1
            Place(f, 0, 300, 210, 3, 0)
            Place(f, 1, 322, 210, -2, 0)
            ' The two pictures are 22 px apart at the same height; the tick also ends picture 0's
            ' lift and resets its ay to 10.
            Tick(f)
            Assert.Equal("280,200,-2,-10", State(f, 0))
            Assert.Equal("340,210,0,10", State(f, 1))
            Assert.Equal(0, Field(f, "Elevator_Switch")(0))
            Assert.Equal(10, Field(f, "ay")(0))
        End Using
        ' The second one 100 to 150 px to the right: the rotated exchange swaps vx, -1 and +1.
        Using f As meiro.MazeForm = NewMaze(1)
            Place(f, 0, 297, 200, 3, 0)
            Place(f, 1, 422, 220, -2, 0)
            ' dx differ by 125: picture 0 gets -2-1 = -3 and picture 1 gets 3+1 = 4.
            Tick(f)
            Assert.Equal("300,200,-3,10", State(f, 0))
            Assert.Equal("420,220,4,10", State(f, 1))
        End Using
        ' The second one 100 to 150 px lower and 50 to 100 px to the right: vy swapped, -1 and +1.
        Using f As meiro.MazeForm = NewMaze(1)
            Place(f, 0, 300, 200, 2, 4)
            Place(f, 1, 370, 320, -1, -6)
            ' 70 px right and 120 px lower: vx becomes 2-1 = 1 and -1+1 = 0, besides the vy
            ' changes asserted.
            Tick(f)
            Assert.Equal("302,204,1,4", State(f, 0))
            Assert.Equal("369,314,0,14", State(f, 1))
        End Using
    End Sub
End Class
