' Animates up to three sprites that bounce around the form, and closes the form on any key press
' or noticeable mouse movement. On load, the current date sets two starting horizontal speeds. An
' optional XML settings file chooses gravity, sprite count, images and bounce factors. Each timer
' tick moves every sprite and handles floor and wall bounces and a lift that carries slow, low
' sprites back to the top. It then places the picture boxes and resolves overlaps between pairs by
' exchanging velocity components. All per-sprite state lives in parallel arrays indexed 0 to N.
Imports System.IO
Imports System.Xml.Serialization

Public Class MazeForm

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します
    End Sub

    ''' <summary>
    ''' Bounding box of one sprite, plus inner lines inset 50 pixels from each edge; the collision
    ''' code compares one sprite's outer edges with the other's inner lines to decide where the hit
    ''' came from.
    ''' </summary>
    Structure Obj
        Dim Left As Integer
        Dim Right As Integer
        Dim Top As Integer
        Dim Bottom As Integer
        'Left point
        Dim LeftPad As Integer
        'Right point
        Dim RightPad As Integer
        'Top point
        Dim TopPad As Integer
        'Bottom point
        Dim BottomPad As Integer
    End Structure

    ''' <summary>
    ''' Highest sprite index in use; the loops run 0 to N, so 0 means one sprite.
    ''' </summary>
    Dim N As Integer
    ''' <summary>
    ''' 1 while a sprite is being lifted: it then rises 10 pixels per tick with no gravity and no
    ''' horizontal motion.
    ''' </summary>
    Dim Elevator_Switch(2) As Integer

    Dim g As Integer = 10
    Dim ax() As Integer = {0, 0, 0}
    Dim ay() As Integer = {g, g, g}
    Dim vx() As Integer = {6, -13, 5}
    ''' <summary>
    ''' Horizontal speed saved when the lift starts and restored when it ends.
    ''' </summary>
    Dim vxx() As Integer = {6, -13, 5}
    Dim vy() As Integer = {0, 0, 0}
    ''' <summary>
    ''' Top-left pixel positions of the sprites, used directly as picture box locations.
    ''' </summary>
    Dim dx() As Integer = {400, 200, 600}
    Dim dy() As Integer = {0, 0, 100}

    Dim pics(2) As Image
    Dim pic_loc(2) As Integer
    ''' <summary>
    ''' Two images per slot: column 0 is shown while rising freely, column 1 otherwise.
    ''' </summary>
    Dim S_pic(4, 1) As Image
    ''' <summary>
    ''' Fraction of vertical speed each sprite keeps at a floor bounce.
    ''' </summary>
    Dim re() As Single = {0.95, 0.9, 0.93}
    Dim sideimpact(1) As Integer
    Dim floorimpact(1) As Integer

    ''' <summary>
    ''' Scratch values for the rotated-frame velocity exchange in the tick handler.
    ''' </summary>
    Dim tvx(2) As Single
    Dim tvy(2) As Single
    Dim tNvx(2) As Single
    Dim tNvy(2) As Single

    Dim O(3) As Obj

    ''' <summary>
    ''' Last mouse position; it is 0 until the first move, so the first event only records it.
    ''' </summary>
    Dim Form_X, Form_Y As Integer

    Private Sub frmscr_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If Form_X > 0 And Form_Y > 0 Then
            ' Closes only when the pointer moves more than 3 pixels on either axis between events,
            ' so small jitter is ignored.
            If Math.Abs(e.X - Form_X) > 3 Or Math.Abs(e.Y - Form_Y) > 3 Then
                Me.Close()
            End If
        End If
        Form_X = e.X
        Form_Y = e.Y
    End Sub

    Private Sub frmscr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim i, j, k, tstate As Integer
        For i = 0 To N
            If Elevator_Switch(i) = 1 Then
                vx(i) = 0
                vy(i) = -10
                ay(i) = 0
                ' The lift ends near the top edge, where the saved speed and gravity come back.
                If dy(i) < 10 Then
                    Elevator_Switch(i) = 0
                    vx(i) = vxx(i)
                    ay(i) = g
                End If
            Else
                ' The lift starts when a sprite is low, falling slowly and not moving fast to the
                ' right. With g = 10, a sprite at y 460 falling at 30 qualifies; one falling at 60
                ' does not.
                If dy(i) > 450 And vy(i) > 0 And vy(i) < 5 * g And vx(i) < 2 * g Then
                    Elevator_Switch(i) = 1
                    vxx(i) = vx(i)
                End If
            End If
            dx(i) = dx(i) + vx(i)
            dy(i) = dy(i) + vy(i)

            ' At the floor, the reversed speed is scaled by re and stored as an Integer, so 20
            ' with re 0.95 becomes -19. Gravity is skipped on that tick.
            If dy(i) > 500 And vy(i) > 0 Then
                vy(i) = -vy(i) * re(i)
            Else
                vy(i) = vy(i) + ay(i)
            End If
            ' Speeds are reversed only when moving outward, so a sprite past a wall is not flipped
            ' again on the next tick.
            If (dx(i) > 700 And vx(i) > 0) Or (dx(i) < 100 And vx(i) < 0) Then
                vx(i) = -vx(i)
            Else
                vx(i) = vx(i) + ax(i)
            End If
            ' The first image is shown only while moving up under gravity, not while riding the
            ' lift.
            If vy(i) < 0 And Elevator_Switch(i) = 0 Then
                pics(i) = S_pic(i, 0)
            Else
                pics(i) = S_pic(i, 1)
            End If
        Next

        ' All three boxes are set even when N is smaller; boxes beyond N get no image and keep
        ' their starting positions.
        PictureBox1.Image = pics(0)
        PictureBox2.Image = pics(1)
        PictureBox3.Image = pics(2)

        PictureBox3.Location = New Point(dx(2), dy(2))
        PictureBox2.Location = New Point(dx(1), dy(1))
        PictureBox1.Location = New Point(dx(0), dy(0))

        For i = 0 To N
            O(i).Top = dy(i)
            O(i).Bottom = O(i).Top + 150
            O(i).Left = dx(i)
            O(i).Right = O(i).Left + 150
            O(i).LeftPad = O(i).Left + 50
            O(i).RightPad = O(i).Right - 50
            O(i).TopPad = O(i).Top + 50
            O(i).BottomPad = O(i).Bottom - 50
        Next
        For i = 0 To N
            For j = 0 To N
                k = 0
                tstate = 0
                ' Overlap test: j's left edge lies within i's width, and one of i's top or bottom
                ' edges lies strictly inside j's vertical span. For i = j both strict tests fail,
                ' so a sprite never hits itself. And binds tighter than Or here.
                If O(i).Left <= O(j).Left And O(j).Left <= O(i).Right Then
                    If O(i).Bottom > O(j).Top And O(i).Bottom < O(j).Bottom Or O(i).Top < O(j).Bottom And O(i).Top > O(j).Top Then
                        k = 1
                        ' Any contact cancels the lift for both sprites and restores gravity.
                        Elevator_Switch(i) = 0
                        Elevator_Switch(j) = 0
                        ay(i) = g
                        ay(j) = g
                    End If
                End If
                ' Each ordered pair is visited twice, once as (i, j) and once as (j, i). Cases 1
                ' to 6 choose a rotation angle below; the last two branches handle the contact
                ' directly.
                If i <> j And k = 1 Then
                    'i=始点ボールj＝終点ボール
                    '始点ボールから見て終点ボールが右上方にあるかどうか
                    If O(i).Right < O(j).LeftPad Then
                        If O(i).Top > O(j).BottomPad Then
                            '右上にある→tstate=1
                            tstate = 1
                        ElseIf O(i).Bottom < O(j).TopPad Then
                            '左下にある
                            tstate = 2

                        Else
                            '普通（tstate=3）
                            tstate = 3

                        End If
                    ElseIf O(i).Top > O(j).BottomPad Then
                        '始点ボールから見て終点ボールが右下方にあるかどうか
                        If O(i).Right > O(j).RightPad Then
                            '右下にある→tstate=4
                            tstate = 4
                        Else
                            '左下にある→tstate=5
                            tstate = 5
                        End If

                    ElseIf O(i).Bottom < O(j).TopPad And O(i).Right > O(j).RightPad Then
                        tstate = 6
                    ElseIf O(i).Bottom < O(j).TopPad Or O(j).BottomPad < O(i).Top Then
                        ' Vertical contact that is not diagonal: swap vertical speeds and nudge
                        ' the sprites apart sideways by 1.
                        Dim tv As Integer = vy(i)
                        vy(i) = vy(j)
                        vy(j) = tv
                        vx(i) += -1
                        vx(j) += 1
                    Else
                        ' Side contact: push the boxes 20 pixels apart and swap horizontal speeds.
                        dx(i) = dx(i) - 20
                        dx(j) = dx(j) + 20
                        Dim tv As Integer = vx(i)
                        vx(i) = vx(j)
                        vx(j) = tv
                    End If

                End If

                If tstate > 0 Then
                    Dim asita As Single
                    ' The angle is counted in steps of 45 degrees.
                    Select Case tstate
                        Case 1
                            asita = 3
                        Case 2
                            asita = 1
                        Case 3
                            asita = 2
                        Case 4
                            asita = 0
                        Case 5
                            asita = 4
                        Case 6
                            asita = 0
                    End Select

                    Dim cos_t, sin_t As Single
                    sin_t = Math.Sin(asita * Math.PI / 4)
                    cos_t = Math.Cos(asita * Math.PI / 4)

                    ' Both velocities are rotated by the angle, their rotated y parts swapped,
                    ' then rotated back, which exchanges the velocity parts along one direction.
                    ' With asita 0 this swaps vy; with asita 2 (90 degrees) it swaps vx. The -1
                    ' and +1 nudge i left and j right, and the Integer stores round the result.
                    tvx(i) = cos_t * vx(i) - sin_t * vy(i)
                    tvy(i) = sin_t * vx(i) + cos_t * vy(i)

                    tvx(j) = cos_t * vx(j) - sin_t * vy(j)
                    tvy(j) = sin_t * vx(j) + cos_t * vy(j)

                    tNvx(i) = tvx(i)
                    tNvx(j) = tvx(j)

                    tNvy(i) = tvy(j)
                    tNvy(j) = tvy(i)


                    vx(i) = (cos_t * tNvx(i) + sin_t * tNvy(i) - 1)
                    vy(i) = (-sin_t * tNvx(i) + cos_t * tNvy(i))
                    vx(j) = (cos_t * tNvx(j) + sin_t * tNvy(j) + 1)
                    vy(j) = (-sin_t * tNvx(j) + cos_t * tNvy(j))
                End If
            Next j
        Next i

    End Sub

    Private Sub frmscr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The day of the month sets sprite 1's leftward speed and the month sets sprite 2's
        ' rightward speed.
        Dim tdate As DateTime = DateTime.Now
        Dim i As Integer
        Dim month, day As Integer

        day = tdate.Day
        month = tdate.Month

        vx(1) = -day
        vx(2) = month

        Dim tFile As String
        tFile = "c:\DSLoH_heroines\test.xml"

        Dim tAssembly As System.Reflection.Assembly
        tAssembly = System.Reflection.Assembly.GetExecutingAssembly

        If File.Exists(tFile) Then
            Dim mySetting As Setting
            Dim serializer As XmlSerializer = New XmlSerializer(GetType(Setting))
            Using fs As FileStream = New FileStream(tFile, FileMode.Open)
                mySetting = CType(serializer.Deserialize(fs), Setting)
            End Using

            ' Gravity is chosen from the G_Type text read from the settings file.
            If mySetting.G_Type = "earth" Then
                ' ay was filled with 10 at construction, so it is filled again once g is read;
                ' any other G_Type keeps 10.
                g = 10
            ElseIf mySetting.G_Type = "moon" Then
                g = 2
            End If
            ay = New Integer() {g, g, g}

            ' member_counter counts sprites, so 3 gives N = 2.
            N = mySetting.member_counter - 1

            ' Enabled slots are packed in order, so if only the second flag is 1, its images and
            ' bounce factor go into slot 0.
            Dim tcnt As Integer = 0
            For i = 0 To 2
                If mySetting.Charas_OK(i) = 1 Then
                    If i = 0 Then
                        S_pic(tcnt, 0) = New Bitmap(tAssembly.GetManifestResourceStream("meiro.flora_ite_s.jpg"))
                        S_pic(tcnt, 1) = New Bitmap(tAssembly.GetManifestResourceStream("meiro.flora3.jpg"))
                        re(tcnt) = mySetting.reflect(0)
                    ElseIf i = 1 Then
                        S_pic(tcnt, 0) = New Bitmap(tAssembly.GetManifestResourceStream("meiro.reisia_ite.jpg"))
                        S_pic(tcnt, 1) = New Bitmap(tAssembly.GetManifestResourceStream("meiro.reisia4.jpg"))
                        re(tcnt) = mySetting.reflect(1)
                    ElseIf i = 2 Then
                        S_pic(tcnt, 0) = New Bitmap(tAssembly.GetManifestResourceStream("meiro.diena_ite.jpg"))
                        S_pic(tcnt, 1) = New Bitmap(tAssembly.GetManifestResourceStream("meiro.diena3.jpg"))
                        re(tcnt) = mySetting.reflect(2)
                    End If
                    tcnt += 1
                End If
            Next

        Else
            ' Without a settings file, only slot 0 is filled and animated.
            S_pic(0, 0) = New Bitmap(tAssembly.GetManifestResourceStream("meiro.flora_ite_s.jpg"))
            S_pic(0, 1) = New Bitmap(tAssembly.GetManifestResourceStream("meiro.flora3.jpg"))
            re(0) = 0.95   'flora
            N = 0
        End If

    End Sub
End Class
