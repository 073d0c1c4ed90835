''' <summary>The settings dialog (/c), as Launcher opens it.</summary>
Public Class SettingsDialogTests

    ''' <summary>The characters' boxes ticked, the reflection boxes' texts, and which of those are enabled.</summary>
    Private Shared Sub AssertBoxes(f As Form, checked As String, texts As String, enabled As String)
        ' Each argument is a comma-joined list of one property over the three checkboxes or the
        ' three reflection text boxes, in that order.
        Assert.Equal(checked, Values(f, "Checked", "C1", "C2", "C3"))
        Assert.Equal(texts, Values(f, "Text", "re1", "re2", "re3"))
        Assert.Equal(enabled, Values(f, "Enabled", "re1", "re2", "re3"))
    End Sub

    <Fact>
    Sub NoArgumentShowsNothing()
        NewFolder()
        Dim shown As Boolean = False
        ' With no argument Main opens no form, so RunMain's timer never calls inspect.
        RunMain(New String() {}, Sub(f) shown = True)
        Assert.False(shown)
    End Sub

    <Theory>
    <InlineData("/c:1234")>
    <InlineData("   ")>
    Sub OpensWithSavedSettings(argument As String)
        NewFolder()
        SaveSettings("moon", {2, 1, 1, 0}, {0.5, 0.25, 0.75, 0})
        ' Both "/c:1234" and a blank argument open the settings dialog, and each reflection box is
        ' enabled exactly when its character is ticked.
        RunMain({argument},
            Sub(f)
                Assert.Equal("frmcnfg", f.Name)
                Assert.True(Ctl(f, "g2").Checked)
                Assert.False(Ctl(f, "g1").Checked)
                ' Only a stored 1 ticks a box.
                AssertBoxes(f, "False,True,True", "0.5,0.25,0.75", "False,True,True")
            End Sub)
    End Sub

    <Fact>
    Sub WithoutSettingsFileKeepsDefaults()
        NewFolder()
        RunMain({"/c"},
            Sub(f)
                Assert.True(Ctl(f, "g1").Checked)
                ' The defaults show as "0.90" here, while Reset writes "0.9", so the two tests
                ' expect different texts for the same value.
                AssertBoxes(f, "True,False,False", "0.95,0.90,0.93", "True,False,False")
            End Sub)
    End Sub

    <Fact>
    Sub ResetPutsDefaultsBack()
        NewFolder()
        SaveSettings("moon", {0, 1, 1, 0}, {0.5, 0.25, 0.75, 0})
        RunMain({"/c"},
            Sub(f)
                ' Button2 undoes both the stored moon gravity and the stored ticks.
                Ctl(f, "Button2").PerformClick()
                Assert.True(Ctl(f, "g1").Checked)
                Assert.False(Ctl(f, "g2").Checked)
                AssertBoxes(f, "True,False,False", "0.95,0.9,0.93", "True,False,False")
            End Sub)
    End Sub

    ' Client positions of the dialog's controls as Mono scales it, taken from a screenshot.
    Private Sub Click(window As String, x As Integer, y As Integer)
        Xdo("mousemove --window " & window & " " & x & " " & y & " click 1")
    End Sub

    Private Sub Retype(window As String, y As Integer, text As String)
        Click(window, 500, y)
        ' End and six BackSpaces clear the box, enough for the four-character defaults.
        Xdo("key End BackSpace BackSpace BackSpace BackSpace BackSpace BackSpace")
        Xdo("type " & text)
    End Sub

    <Fact>
    Sub OkSavesSettingsAndEnds()
        Dim dir As String = NewFolder()
        Using p As Process = StartMeiro(dir, "/c")
            Dim w As String = Xdo("search --sync --onlyvisible --name frmcnfg")
            Click(w, 57, 115)      ' 月 (moon)
            Click(w, 343, 143)     ' レイシア
            Click(w, 343, 190)     ' ディーナ
            Retype(w, 95, "abc")   ' not a number
            Retype(w, 140, "1.5")  ' above 1
            Retype(w, 187, "0.5")
            Click(w, 343, 96)      ' フローラ off
            Click(w, 450, 381)     ' OK
            Assert.True(p.WaitForExit(10000), "OK did not end the program")
        End Using
        Dim s As meiro.Setting = LoadSettings(dir)
        Assert.Equal("moon", s.G_Type)
        Assert.Equal({0, 1, 1, 0}, s.Charas_OK)
        ' member_counter counts the two ticked characters.
        Assert.Equal(2, s.member_counter)
        ' Both "abc" and "1.5" are saved as 0.9; only the valid 0.5 is kept as typed.
        Assert.Equal({0.9F, 0.9F, 0.5F}, s.reflect.Take(3))
    End Sub

    <Fact>
    Sub CancelEndsWithoutWriting()
        Dim dir As String = NewFolder()
        Using p As Process = StartMeiro(dir, "/c")
            Dim w As String = Xdo("search --sync --onlyvisible --name frmcnfg")
            Click(w, 57, 115)      ' 月 (moon)
            Click(w, 573, 381)     ' キャンセル
            Assert.True(p.WaitForExit(10000), "Cancel did not end the program")
        End Using
        ' Cancel leaves the working folder empty, so no settings file was written there.
        Assert.Empty(Directory.GetFileSystemEntries(dir))
    End Sub
End Class
