' Settings dialog that keeps its state in a Setting object stored as XML at a fixed path. On load
' the saved file, if present, fills the radio buttons, check boxes and reflect text boxes. Saving
' validates the text boxes, serializes a fresh Setting over the file and ends the program. Each
' check box enables or disables its paired text box. The defaults button only changes the
' controls; nothing is written until save.
Imports System.Xml.Serialization '追加
Imports System.IO
Public Class frmcnfg
    Dim SaveFileName As String = "c:\DSLoH_heroines\test.xml"

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化後に InitializeComponent() 呼び出しの後で 
        '追加を行ってください。
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Makes sure the folder exists so the FileStream below can create the file.
        System.IO.Directory.CreateDirectory("c:\DSLoH_heroines\")


        Dim S As Setting
        S = New Setting()
        S.member_counter = 0
        Dim fs As FileStream

        Dim i As Integer
        ' Clears all four flags, while only indexes 0 to 2 are set from check boxes below.
        For i = 0 To 3
            S.Charas_OK(i) = 0
        Next
        ' If neither radio button is checked, G_Type keeps whatever Setting starts with.
        If g1.Checked = True Then
            S.G_Type = "earth"
        ElseIf g2.Checked = True Then
            S.G_Type = "moon"
        End If
        ' member_counter ends up as the number of checked boxes, from 0 to 3.
        If C1.Checked = True Then
            S.Charas_OK(0) = 1
            S.member_counter += 1
        End If

        If C2.Checked = True Then
            S.Charas_OK(1) = 1
            S.member_counter += 1
        End If

        If C3.Checked = True Then
            S.Charas_OK(2) = 1
            S.member_counter += 1
        End If

        ' Falls back to 0.9 for text that is not numeric or lies outside 0 to 1, so "1.5" stores
        ' 0.9 and "0.8" stores 0.8.
        If IsNumeric(re1.Text) And Val(re1.Text) >= 0 And Val(re1.Text) <= 1 Then
            S.reflect(0) = Val(re1.Text)
        Else
            S.reflect(0) = 0.9
        End If

        If IsNumeric(re2.Text) And Val(re2.Text) >= 0 And Val(re2.Text) <= 1 Then
            S.reflect(1) = Val(re2.Text)
        Else
            S.reflect(1) = 0.9
        End If

        If IsNumeric(re3.Text) And Val(re3.Text) >= 0 And Val(re3.Text) <= 1 Then
            S.reflect(2) = Val(re3.Text)
        Else
            S.reflect(2) = 0.9
        End If

        'XMLの書き込み処理
        'シリアライズ対象オブジェクトとField名を指定してインスタンス作成
        Dim serializer As New XmlSerializer(GetType(Setting))

        ' FileMode.Create overwrites any earlier file completely.
        fs = New FileStream(SaveFileName, FileMode.Create)

        'シリアライズしてファイルに保存
        serializer.Serialize(fs, S)

        ' The End statement that follows terminates the whole process, so the dialog never returns
        ' normally to Main.
        fs.Close()
        End

    End Sub


    Private Sub g1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g1.CheckedChanged
    End Sub

    Private Sub g2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g2.CheckedChanged

    End Sub

    Private Sub frmcnfg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If File.Exists(SaveFileName) Then

            'XMLの読み込み処理
            Dim mySetting As Setting
            'シリアライズ対象オブジェクトとField名を指定してインスタンス作成
            Dim deserializer As New XmlSerializer(GetType(Setting))
            Using fs As New FileStream(SaveFileName, FileMode.Open)

                'シリアライズ
                mySetting = CType(deserializer.Deserialize(fs), Setting)
            End Using
            '各プロパティに格納。
            If mySetting.G_Type = "moon" Then
                g2.Checked = True
                g1.Checked = False
            Else
                g1.Checked = True
                g2.Checked = False
            End If
            ' A flag counts as on only when it is exactly 1.
            If mySetting.Charas_OK(0) = 1 Then
                C1.Checked = True
            Else
                C1.Checked = False
            End If
            If mySetting.Charas_OK(1) = 1 Then
                C2.Checked = True
            Else
                C2.Checked = False
            End If
            If mySetting.Charas_OK(2) = 1 Then
                C3.Checked = True
            Else
                C3.Checked = False
            End If
            ' Double values are implicitly converted to text here.
            re1.Text = mySetting.reflect(0)
            re2.Text = mySetting.reflect(1)
            re3.Text = mySetting.reflect(2)

        End If
    End Sub

    Private Sub C1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1.CheckedChanged
        ' Setting Checked from code, as in Load or Button2, also raises this handler, which keeps
        ' re1 in step.
        If C1.Checked = True Then
            re1.Enabled = True
        Else
            re1.Enabled = False
        End If
    End Sub

    Private Sub C2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C2.CheckedChanged
        If C2.Checked = True Then
            re2.Enabled = True
        Else
            re2.Enabled = False
        End If
    End Sub

    Private Sub C3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C3.CheckedChanged
        If C3.Checked = True Then
            re3.Enabled = True
        Else
            re3.Enabled = False
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' These defaults appear only in the controls; Button1 must still be pressed to save them.
        re1.Text = "0.95"
        re2.Text = "0.9"
        re3.Text = "0.93"
        C1.Checked = True
        C2.Checked = False
        C3.Checked = False
        g1.Checked = True
        g2.Checked = False
    End Sub

    ''' <summary>
    ''' Ends the program without writing anything.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        End

    End Sub
End Class
