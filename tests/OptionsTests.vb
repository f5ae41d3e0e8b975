Public Class OptionsTests

    ''' <summary>
    ''' Ann's options file, named after the id she receives; tests read it through Harness.Lines and
    ''' index its lines.
    ''' </summary>
    Private Const AnnFile As String = "student_1112_options.lgn"

    ' Opens the options and adds the student Ann, who gets id 1112 after the Teacher's 1111.
    Private Shared Sub AddAnn(ByVal h As Harness)
        h.Click(h.Form.PicOptions)
        h.Form.TextAddStudent.Text = " Ann "
        h.Click(h.Form.ButtonAddStudent)
    End Sub

    Private Shared Sub Pick(ByVal h As Harness, ByVal name As String, ByVal tab As Integer)
        ' Goes through tab 0 first, so the list selection is made there before the chosen tab
        ' opens. Tests that switch students rely on the target tab then showing the new student's
        ' options and labels.
        h.Form.TabControl1.SelectedIndex = 0
        h.Form.studentlist.SelectedItem = name
        h.Form.TabControl1.SelectedIndex = tab
    End Sub

    <Fact>
    Public Sub AddingAStudentWritesTheOptionsAndRefusesEmptyAndDuplicateNames()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Assert.Equal("Ann", Harness.Lines(AnnFile)(0))
                        Assert.Equal(" 1112", Harness.Lines(AnnFile)(1))
                        Assert.Contains("Ann", h.Form.studentlist.Items.Cast(Of String)())
                        h.Form.TextAddStudent.Text = "   "
                        h.Click(h.Form.ButtonAddStudent)
                        ' "ann" differs from "Ann" only by case and is still refused, so the
                        ' duplicate check ignores case. The blank name above is refused as empty.
                        h.Form.TextAddStudent.Text = "ann"
                        h.Click(h.Form.ButtonAddStudent)
                        Assert.Equal({"Please enter a student name", "Student already exists"}, h.Messages)
                        ' Neither refusal used up or wrote the next id.
                        Assert.False(File.Exists(Harness.Folder & "student_1113_options.lgn"))
                        ' The refused names leave Ann's own options as they were.
                        h.Click(h.Form.ButtonSaveScan)
                        ' Saving the scan tab rewrites Ann's file, and her first three lines come
                        ' back unchanged.
                        Assert.Equal({"Ann", " 1112", " 102400"}, Harness.Lines(AnnFile).Take(3))
                    End Sub)
    End Sub

    <Fact>
    Public Sub PickingAStudentShowsThatStudentsOptions()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 1)
                        h.Form.RadioBackgroundMusicOFF.Checked = True
                        h.Click(h.Form.ButtonSaveScan)
                        Pick(h, "Teacher", 1)
                        ' The Teacher still has music on, so Ann's change affected only her own
                        ' file.
                        Assert.True(h.Form.RadioBackgroundMusicON.Checked)
                        Assert.Equal("Student: Teacher", h.Form.LabelStudentMusic.Text)
                        Pick(h, "Ann", 1)
                        Assert.True(h.Form.RadioBackgroundMusicOFF.Checked)
                        Assert.Equal("Student: Ann", h.Form.LabelStudentMusic.Text)
                        Assert.Equal("Student: Ann", h.Form.LabelStudentSpeed.Text)
                        Assert.Equal("Student: Ann", h.Form.LabelStudentAudio.Text)
                        Assert.Equal("Student: Ann", h.Form.LabelStats.Text)
                        ' Label3 shows the picked student's speed, here Ann's default.
                        Assert.Equal(" 102400", h.Form.Label3.Text)
                    End Sub)
    End Sub

    <Fact>
    Public Sub DeletingRemovesTheStudentButKeepsTheTeacher()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 0)
                        h.Click(h.Form.DeleteStudent)
                        Assert.False(File.Exists(Harness.Folder & AnnFile))
                        Assert.DoesNotContain("Ann", h.Form.studentlist.Items.Cast(Of String)())
                        ' After the delete, the selection falls back to the Teacher.
                        Assert.Equal("Teacher", h.Form.studentlist.Text)
                        h.Click(h.Form.DeleteStudent)
                        ' Only one message appears, so deleting Ann raised none.
                        Assert.Equal({"The Teacher can't be deleted"}, h.Messages)
                        Assert.True(File.Exists(Harness.Folder & "student_1111_options.lgn"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub BackgroundMusicIsSaved()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 1)
                        h.Form.RadioBackgroundMusicOFF.Checked = True
                        h.Click(h.Form.ButtonSaveScan)
                        Assert.Equal(" 2", Harness.Lines(AnnFile)(3))
                        h.Form.RadioBackgroundMusicON.Checked = True
                        h.Click(h.Form.ButtonSaveScan)
                        Assert.Equal(" 1", Harness.Lines(AnnFile)(3))
                    End Sub)
    End Sub

    <Fact>
    Public Sub AnimationSpeedChangesAndIsSaved()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 2)
                        h.Click(h.Form.Button1)
                        h.Click(h.Form.Button2)
                        Assert.Equal(" 92160", h.Form.Label3.Text)
                        h.Click(h.Form.Button3)
                        Assert.Equal(" 101377", h.Form.Label3.Text)
                        h.Click(h.Form.ButtonSaveSpeed)
                        Assert.Equal(" 101377", Harness.Lines(AnnFile)(2))
                    End Sub)
    End Sub

    <Fact>
    Public Sub MainMenuButtonsReturnToTheMainMenu()
        Harness.Run(Sub(h)
                        ' Each of the three tabs' main-menu buttons is tried from a freshly opened
                        ' options panel.
                        For Each button In {h.Form.ButtonSelectMainMenu, h.Form.ButtonScanMainMenu, h.Form.ButtonSpeedMainMenu}
                            h.Click(h.Form.PicOptions)
                            h.Click(button)
                            Assert.True(h.Form.PanelLogo.Visible)
                            Assert.False(h.Form.PanelOptions.Visible)
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub PromptPictureAndIntervalAreSaved()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 3)
                        h.Form.RadioButton3.Checked = True
                        h.Click(h.Form.ButtonIntervalPlus)
                        h.Form.CheckWaitForPrompt.Checked = True
                        h.Click(h.Form.Button5)
                        Dim ann = Harness.Lines(AnnFile)
                        Assert.Equal({" 3", "", " 3"}, ann.Skip(4).Take(3))
                        Assert.Equal(" 1", ann(15))
                    End Sub)
    End Sub

    <Fact>
    Public Sub CustomPromptWithoutPictureAndNegativeIntervalAreRefused()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 3)
                        h.Form.RadioButton6.Checked = True
                        h.Click(h.Form.Button5)
                        h.Form.labelSwitchInterval.Text = "0"
                        h.Click(h.Form.ButtonIntervalMinus)
                        Assert.Equal(2, h.Messages.Count)
                        Assert.StartsWith("Error: You chose to display a custom graphic", h.Messages(0))
                        Assert.Equal("0", h.Form.labelSwitchInterval.Text)
                        Assert.Equal(" 1", Harness.Lines(AnnFile)(4))
                    End Sub)
    End Sub

    <Fact>
    Public Sub AudioPromptsAreSavedAndNoneCheckedIsRefused()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 4)
                        For Each box In {h.Form.Check_Audio_Prompt_1, h.Form.Check_Audio_Prompt_2, h.Form.Check_Audio_Prompt_3, h.Form.Check_Audio_Prompt_4, h.Form.Check_Audio_Prompt_5, h.Form.Check_Audio_Prompt_6, h.Form.Check_Audio_Prompt_7}
                            box.Checked = False
                        Next
                        h.Click(h.Form.Button9)
                        Assert.Equal({"At least one prompt has to be checked off"}, h.Messages)
                        h.Form.Check_Audio_Prompt_5.Checked = True
                        h.Click(h.Form.Button9)
                        Assert.Equal({" 0", " 0", " 0", " 0", " 1", " 0", " 0"}, Harness.Lines(AnnFile).Skip(8).Take(7))
                    End Sub)
    End Sub

    <Fact>
    Public Sub CustomAudioPromptPlaysAndClears()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 4)
                        ' The custom prompt is found by the student's id, so copying a bundled WAV
                        ' to that name gives Ann a prompt. The first reset deletes it, and the
                        ' second finds nothing to clear.
                        File.Copy(Harness.Folder & "aobj_audio_prompt_1.wav", Harness.Folder & "student_audioprompt_1112.wav")
                        h.Click(h.Form.ButtonPlayAudio)
                        h.Click(h.Form.ButtonAudioReset)
                        Assert.False(File.Exists(Harness.Folder & "student_audioprompt_1112.wav"))
                        h.Click(h.Form.ButtonAudioReset)
                        Assert.Equal({"The custom audio prompt has been cleared", "No custom audio prompt was set"}, h.Messages)
                    End Sub)
    End Sub

    <Fact>
    Public Sub SwitchCountIsSaved()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 5)
                        h.Form.RadioTwoSwitches.Checked = True
                        h.Click(h.Form.ButtonSaveSwitchFunc)
                        Assert.Equal(" 2", Harness.Lines(AnnFile)(7))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ViewDataReportsAStudentWithoutData()
        Harness.Run(Sub(h)
                        AddAnn(h)
                        Pick(h, "Ann", 6)
                        ' The Harness deleted every stats_ file, so both data buttons report that
                        ' Ann has no data.
                        h.Click(h.Form.Button10)
                        h.Click(h.Form.Button11)
                        Assert.Equal({"No data collected for student Ann", "No data collected for student Ann"}, h.Messages)
                    End Sub)
    End Sub

End Class
