Public Class ToyTests

    ' A student at a low speed (1000 kill cycles, or the given number) with background music, a
    ' prompt every second, presses taken at any time, all seven audio prompts and one switch, or two.
    Public Shared Sub AddPlayer(Optional ByVal switches As String = "1", Optional ByVal speed As String = "1000")
        File.WriteAllLines(Harness.Folder & "student_1112_options.lgn",
            {"Player", "1112", speed, "1", "1", "", "1", switches, "1", "1", "1", "1", "1", "1", "1", "2"})
    End Sub

    ' Logs the player on, checks the given toys, starts with the first of them and plays one pass.
    ' Every 30 ms the student presses Enter, or the key that press() gives for that moment.
    Public Shared Sub Play(ByVal h As Harness, ByVal ParamArray toys As Integer())
        Play(h, Function() Keys.Enter, False, toys)
    End Sub

    Public Shared Sub Play(ByVal h As Harness, ByVal press As Func(Of Keys), ByVal looping As Boolean, ByVal ParamArray toys As Integer())
        h.Click(h.Form.PicStart)
        h.Form.ListLogon.SelectedItem = "Player"
        h.Click(h.Form.ButtonUncheckAll)
        For Each t In toys
            h.Form.CheckActivity.SetItemChecked(t, True)
        Next
        h.Form.startActivity.SelectedIndex = toys(0)
        h.Form.RadioMenuLoop.Checked = looping
        h.Form.RadioMenuNoLoop.Checked = Not looping
        Dim presser As New System.Windows.Forms.Timer With {.Interval = 30}
        AddHandler presser.Tick, Sub() h.Key(press())
        presser.Start()
        h.Click(h.Form.ButtonStartActivities)
        presser.Stop()
    End Sub

    <Theory>
    <InlineData(0, 5)>
    <InlineData(1, 6)>
    <InlineData(2, 7)>
    <InlineData(3, 6)>
    <InlineData(4, 5)>
    <InlineData(5, 8)>
    <InlineData(6, 6)>
    <InlineData(7, 6)>
    <InlineData(8, 4)>
    <InlineData(9, 3)>
    <InlineData(10, 7)>
    <InlineData(11, 5)>
    <InlineData(12, 5)>
    <InlineData(13, 6)>
    <InlineData(14, 5)>
    <InlineData(15, 5)>
    <InlineData(16, 17)>
    <InlineData(17, 6)>
    <InlineData(18, 4)>
    <InlineData(19, 3)>
    <InlineData(20, 8)>
    <InlineData(21, 4)>
    <InlineData(22, 3)>
    <InlineData(23, 4)>
    <InlineData(24, 5)>
    <InlineData(25, 5)>
    Public Sub ToyPlaysToItsEnd(ByVal toy As Integer, ByVal presses As Integer)
        Harness.Run(Sub(h)
                        AddPlayer()
                        Dim started = DateTime.Now
                        Play(h, toy)
                        Console.WriteLine("toy " & toy & " took " & (DateTime.Now - started).TotalSeconds)
                        Assert.Equal("Finished the activity", Settings.activityStatus)
                        Dim stats = Harness.Lines("stats_1112_student.txt")
                        Assert.Contains("Number of Toys Played With =   1", stats)
                        Assert.Contains("Total Number of Appropriate Presses  =   " & presses, stats)
                        Assert.True(h.Form.FrameLogon.Visible)
                        Assert.Equal("1", Harness.Lines("student_1112_toys_checked.txt")(toy))
                    End Sub)
    End Sub

    ' Each of the five presses of the marbles swings a mallet: the fifth too plays its step
    ' before the toy is over. At 100000 kill cycles a pixel, the fifth step's 1800 or so waits are
    ' some 180 million empty loop steps: longer than three ticks of the key timer on any machine,
    ' however fast it draws.
    <Fact>
    Public Sub MarblesPlayAStepOnEachOfTheirFivePresses()
        Harness.Run(Sub(h)
                        AddPlayer(speed:="100000")
                        Dim ticksAfterTheFifthPress = 0
                        Play(h, Function()
                                    If globvars.statsNumGoodPresses = 5 AndAlso globvars.statsNumToys = 0 Then ticksAfterTheFifthPress += 1
                                    Return Keys.Enter
                                End Function, False, 15)
                        Assert.True(ticksAfterTheFifthPress >= 3, "The fifth press played no step")
                    End Sub)
    End Sub

    <Fact>
    Public Sub StartingWithoutACheckedToyIsRefused()
        Harness.Run(Sub(h)
                        h.Click(h.Form.PicStart)
                        h.Click(h.Form.ButtonCheckAll)
                        Assert.Equal(26, h.Form.CheckActivity.CheckedItems.Count)
                        h.Click(h.Form.ButtonUncheckAll)
                        h.Click(h.Form.ButtonStartActivities)
                        Assert.Equal({"Please check off at least one toy"}, h.Messages)
                        Assert.True(h.Form.FrameLogon.Visible)
                    End Sub)
    End Sub

    ' After its first press the cars toy is left with Esc, or with a double-click on the exit link.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub EscOrTheExitLinkLeavesTheToy(ByVal exitLink As Boolean)
        Harness.Run(Sub(h)
                        AddPlayer()
                        Play(h, Function()
                                    If h.Form.currentActivity = "" OrElse globvars.statsNumGoodPresses = 0 Then Return Keys.Enter
                                    If Not exitLink Then Return Keys.Escape
                                    If h.Form.LabelExitLink.Visible Then Harness.Raise(h.Form.LabelExitLink, "OnDoubleClick", EventArgs.Empty)
                                    Return Keys.None
                                End Function, False, 4, 9)
                        Assert.Contains("Total Number of Appropriate Presses  =   1", Harness.Lines("stats_1112_student.txt"))
                        Assert.False(h.Form.LabelExitLink.Visible)
                        Assert.True(h.Form.FrameLogon.Visible)
                    End Sub)
    End Sub

    ' Two presses on the cars, Space, the three presses of the trains, and Space again: with two
    ' switches the trains play again once they end, until Space.
    <Theory>
    <InlineData("1")>
    <InlineData("2")>
    Public Sub SpaceMovesOnToTheNextToy(ByVal switches As String)
        Harness.Run(Sub(h)
                        AddPlayer(switches)
                        Play(h, Function()
                                    Dim presses = globvars.statsNumGoodPresses
                                    Return If((h.Form.currentActivity = "Toy Cars" AndAlso presses >= 2) OrElse presses >= 5, Keys.Space, Keys.Enter)
                                End Function, False, 4, 9)
                        Assert.Equal("Toy Trains", h.Form.currentActivity)
                        Dim stats = Harness.Lines("stats_1112_student.txt")
                        Assert.Contains("Number of Toys Played With =   2", stats)
                        Assert.Contains("Total Number of Appropriate Presses  =   5", stats)
                    End Sub)
    End Sub

    <Fact>
    Public Sub LoopingPlaysTheToysAgainUntilEsc()
        Harness.Run(Sub(h)
                        AddPlayer()
                        Play(h, Function() If(h.Form.currentActivity = "" OrElse globvars.statsNumToys < 2, Keys.Enter, Keys.Escape), True, 9)
                        Assert.Contains("Number of Toys Played With =   2", Harness.Lines("stats_1112_student.txt"))
                    End Sub)
    End Sub

End Class
