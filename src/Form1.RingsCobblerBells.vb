' Runs three step-by-step animated activities (Rings, Cobbler, Bells) and loads or saves one
' student's activity checklist. Each activity follows the same pattern: clear the picture boxes,
' load its images and sounds, optionally start the next background song, then loop over steps that
' each wait for an enter press before animating. A press of escape or a set pressed_a flag jumps
' to the Exit_Sub label, which stops music and timers, calls Toy_Over and releases graphics.
' Background music is paused while a step's effects play and resumed afterwards.
' Populate_Toy_Choices reads the file that Save_Toy_Choices writes: 26 lines of "1" or "0",
' followed by the last selected activity's text.
Imports System.IO
Imports System.Threading

Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Imports Microsoft.DirectX.AudioVideoPlayback
Imports System.Drawing.Text


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Activities"


    ''' <summary>
    ''' Lifts three rings in turn with a chain and drops each onto a base, so they stack from the
    ''' bottom up. Each ring takes two enter presses: one starts the chain and the lift, the other
    ''' starts the flip and the drop. One final press ends the activity.
    ''' </summary>
    Sub Rings()

        ' Elements 1 to 3 are used: ring(1) goes with pb5 (purple), ring(2) with pb4 (red) and
        ' ring(3) with pb3 (green).
        Dim ring(3) As JLSsprite
        Dim blocks_chain As JLSgraphic
        Dim DX_BackgroundMusic As Microsoft.DirectX.AudioVideoPlayback.Audio

        clearPicBoxes()

        ' Resetting pressed_esc here stops an escape left over from an earlier activity from
        ' ending the wait loops at once.
        up_pressed = True
        pressed_esc = False

        Sound.Stop()

        ' Anything drawn through this Graphics goes straight onto the form. It is cleared and
        ' disposed in Exit_Sub.
        Dim g As Graphics = Me.CreateGraphics()

        g.Clear(Color.Black)



        ' All five players are loaded before any animation starts, and each is disposed in
        ' Exit_Sub. PlayLooping is used for the chain movements, and each loop is stopped as soon
        ' as its movement call returns.
        Dim blocks_chain_up_down As New System.Media.SoundPlayer
        blocks_chain_up_down.SoundLocation = appPath + "blocks_chain_up_down.wav"
        blocks_chain_up_down.Load()

        Dim rings_chain_across As New System.Media.SoundPlayer
        rings_chain_across.SoundLocation = appPath + "rings_chain_across.wav"
        rings_chain_across.Load()

        Dim blocks_chain_left_right As New System.Media.SoundPlayer
        blocks_chain_left_right.SoundLocation = appPath + "blocks_chain_left_right.wav"
        blocks_chain_left_right.Load()

        Dim rings_flipping As New System.Media.SoundPlayer
        rings_flipping.SoundLocation = appPath + "rings_flipping.wav"
        rings_flipping.Load()

        Dim rings_falling As New System.Media.SoundPlayer
        rings_falling.SoundLocation = appPath + "rings_falling.wav"
        rings_falling.Load()


        ' The base sits 50 pixels in from the form's right and bottom edges.
        pb2.Image = System.Drawing.Image.FromFile(appPath + "rings_base.jpg")
        pb2.Left = Me.Width - pb2.Width - 50
        pb2.Top = Me.Height - pb2.Height - 50
        pb2.BringToFront()

        ' The green ring sits 304 pixels left of the base and the red one another 304 pixels left,
        ' both bottom-aligned with the base. The purple ring sits above them. With pb2.Left = 800,
        ' green's Left is 496, red's is 192 and purple's is 800 - 456 = 344.
        init_PBsprite(pb3, ring(3), appPath + "rings_ring_green", 1, pb2.Left - 254 - 50, pb2.Top + pb2.Height - 254, 9, "jpg")
        init_PBsprite(pb4, ring(2), appPath + "rings_ring_red", 1, pb3.Left - 254 - 50, pb2.Top + pb2.Height - 254, 9, "jpg")
        init_PBsprite(pb5, ring(1), appPath + "rings_ring_purple", 1, pb2.Left - 254 - 127 - 75, pb4.Top - pb3.Height - 1, 9, "jpg")

        ' The chain starts at Y = -1000, far above the form, centred over a 30-pixel span of pb5.
        ' It returns to -1000 between rings.
        init_JLSgraphic(blocks_chain, appPath + "blocks_chain.png", pb5.Left + (pb5.Width - 30) / 2, -1000, "", "")


        'Make 'em visible
        pb2.Visible = True
        pb3.Visible = True
        pb4.Visible = True
        pb5.Visible = True


        ' musicNum moves to the next song and wraps to 1 once it passes NumBackgroundSongs.
        ' songArray then gives the file number, and Str's leading space is trimmed. For example,
        ' musicNum 3 with 3 songs becomes 1, and if songArray(1) is 7 the file is
        ' background_music_7.mp3.
        If setBackgroundMusic = 1 Then

            'GlobalVariable
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            DX_BackgroundMusic = New Microsoft.DirectX.AudioVideoPlayback.Audio(appPath + "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")

            AddHandler DX_BackgroundMusic.Ending, AddressOf DXBackgroundMusicEnds
            DX_BackgroundMusic.Play()

        End If

        Dim landing_y As Integer
        ' landing_y is the Top that the next falling ring stops at. If pb2.Top is 600 and pb2.Height
        ' is 300, the first ring falls to 765.
        landing_y = pb2.Top + pb2.Height - 135

        ' Seven is the number of enter presses this activity waits for: one on each of the four
        ' passes, plus one more inside each of the three ring steps.
        initSwitchPrompt(1, 30, False)
        initPressesInfo(7)

        Dim ring_num As Integer

        ' Passes 1 to 3 each handle one ring. Pass 4 only waits for a closing press and then falls
        ' through to Exit_Sub.
        For ring_num = 1 To 4

            ActivateSwitchPrompt()
            ' DoEvents runs before and after wait_for_step so key handlers can set the pressed
            ' flags. Escape is checked first, then pressed_a, then enter. Both escape and
            ' pressed_a abandon the activity through Exit_Sub.
            Do

                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If pressed_esc = True Then
                    GoTo Exit_Sub
                End If
                If pressed_a = True Then
                    GoTo Exit_Sub
                End If
                If pressed_enter = True Then
                    Exit Do
                End If


            Loop

            DeactivateSwitchPrompt()


            ' Leaving here skips RefreshPressesInfo and the music pause, so the closing press
            ' triggers no animation.
            If ring_num = 4 Then
                Exit For
            End If
            RefreshPressesInfo()


            ' The music is paused only while this step's sounds play. It is resumed near the end
            ' of the pass.
            If setBackgroundMusic = 1 Then
                DX_BackgroundMusic.Pause()
            End If

            blocks_chain_up_down.PlayLooping()
            ' The chain lowers until its bottom edge overlaps the ring's top by 3 pixels: target Y
            ' = ring Y - chain height + 3.
            move_JLSgraphic_Until(blocks_chain, "DOWN", ring(ring_num).Y - blocks_chain.Height + 3, setKillCycles / 2)
            blocks_chain_up_down.Stop()
            playSyncSoundDX(appPath + "blocks_grasp.wav")

            If ring_num = 1 Then

                ' Bringing the ring to the front keeps it drawn over the base while it moves.
                pb5.BringToFront()


                blocks_chain_up_down.PlayLooping()
                ' Chain and ring rise together until the ring's bottom is 1 pixel above the base's
                ' top. They then slide right until the ring is centred horizontally on the base.
                move_together_JLSgraphic_PB_Until(blocks_chain, pb5, "UP", pb2.Top - pb5.Height - 1, setKillCycles / 8)
                blocks_chain_up_down.Stop()
                rings_chain_across.PlayLooping()
                move_together_JLSgraphic_PB_Until(blocks_chain, pb5, "RIGHT", pb2.Left + (pb2.Width - pb5.Width) / 2, setKillCycles / 8)
                rings_chain_across.Stop()

                ' The second press of this step starts the flip and the drop.
                ActivateSwitchPrompt()
                Do

                    Application.DoEvents()
                    wait_for_step()
                    Application.DoEvents()
                    If pressed_esc = True Then
                        GoTo Exit_Sub
                    End If
                    If pressed_a = True Then
                        GoTo Exit_Sub
                    End If
                    If pressed_enter = True Then
                        Exit Do
                    End If


                Loop

                DeactivateSwitchPrompt()

                RefreshPressesInfo()

                rings_flipping.Play()
                ' The ring plays its 8 sprite frames forward while rings_flipping sounds.
                animate_PBsprite(pb5, ring(ring_num), "FORWARD", 8, setKillCycles, True, 20)
                rings_flipping.Stop()
                rings_falling.Play()
                ' Moves one pixel per tick until the ring reaches landing_y, so the speed depends on
                ' setKillCycles, not on the distance.
                Do While pb5.Top < landing_y
                    pb5.Top = pb5.Top + 1
                    kill_time(setKillCycles, 1)
                    Application.DoEvents()
                Loop

                rings_falling.Stop()
                playSyncSoundDX(appPath + "rings_crash.wav")

                blocks_chain_up_down.PlayLooping()
                ' The chain goes back up off-form and then left until it is centred over pb4,
                ' ready for the next pass.
                move_JLSgraphic_Until(blocks_chain, "UP", -1000, setKillCycles / 2)
                blocks_chain_up_down.Stop()
                blocks_chain_left_right.PlayLooping()
                move_JLSgraphic_Until(blocks_chain, "LEFT", pb4.Left + (pb4.Width - 30) / 2, setKillCycles / 2)
                blocks_chain_left_right.Stop()

                ' Raises the landing height so the next ring stacks on this one. Each ring uses
                ' its own gap: +10 here, -2 for the second ring and 0 for the third. A 100-pixel
                ' ring moves landing_y from 765 to 655.
                landing_y = landing_y - pb5.Height - 10
            End If


            ' Same sequence as the first ring, using pb4 and ring(2).
            If ring_num = 2 Then

                pb4.BringToFront()


                blocks_chain_up_down.PlayLooping()
                move_together_JLSgraphic_PB_Until(blocks_chain, pb4, "UP", pb2.Top - pb4.Height - 1, setKillCycles / 8)
                blocks_chain_up_down.Stop()
                rings_chain_across.PlayLooping()
                move_together_JLSgraphic_PB_Until(blocks_chain, pb4, "RIGHT", pb2.Left + (pb2.Width - pb4.Width) / 2, setKillCycles / 8)
                rings_chain_across.Stop()

                ActivateSwitchPrompt()
                Do

                    Application.DoEvents()
                    wait_for_step()
                    Application.DoEvents()
                    If pressed_esc = True Then
                        GoTo Exit_Sub
                    End If
                    If pressed_a = True Then
                        GoTo Exit_Sub
                    End If
                    If pressed_enter = True Then
                        Exit Do
                    End If


                Loop

                DeactivateSwitchPrompt()

                RefreshPressesInfo()

                rings_flipping.Play()
                animate_PBsprite(pb4, ring(ring_num), "FORWARD", 8, setKillCycles, True, 20)
                rings_flipping.Stop()
                rings_falling.Play()
                Do While pb4.Top < landing_y
                    pb4.Top = pb4.Top + 1
                    kill_time(setKillCycles, 1)
                    Application.DoEvents()
                Loop

                rings_falling.Stop()
                playSyncSoundDX(appPath + "rings_crash.wav")

                ' With pb4.Height 100, landing_y goes from 655 to 655 - 100 + 2 = 557.
                landing_y = landing_y - pb4.Height + 2


                blocks_chain_up_down.PlayLooping()
                move_JLSgraphic_Until(blocks_chain, "UP", -1000, setKillCycles / 2)
                blocks_chain_up_down.Stop()
                blocks_chain_left_right.PlayLooping()
                ' The chain ends up centred over pb3 for the third ring.
                move_JLSgraphic_Until(blocks_chain, "LEFT", pb3.Left + (pb3.Width - 30) / 2, setKillCycles / 2)
                blocks_chain_left_right.Stop()

            End If

            ' For the last ring the chain stays down and is not moved on. Sound.Stop follows the
            ' crash sound.
            If ring_num = 3 Then

                pb3.BringToFront()

                blocks_chain_up_down.PlayLooping()
                move_together_JLSgraphic_PB_Until(blocks_chain, pb3, "UP", pb2.Top - pb3.Height - 1, setKillCycles / 8)
                blocks_chain_up_down.Stop()
                rings_chain_across.PlayLooping()
                move_together_JLSgraphic_PB_Until(blocks_chain, pb3, "RIGHT", pb2.Left + (pb2.Width - pb3.Width) / 2, setKillCycles / 8)
                rings_chain_across.Stop()

                ActivateSwitchPrompt()
                Do

                    Application.DoEvents()
                    wait_for_step()
                    Application.DoEvents()
                    If pressed_esc = True Then
                        GoTo Exit_Sub
                    End If
                    If pressed_a = True Then
                        GoTo Exit_Sub
                    End If
                    If pressed_enter = True Then
                        Exit Do
                    End If


                Loop

                DeactivateSwitchPrompt()

                RefreshPressesInfo()

                rings_flipping.Play()
                animate_PBsprite(pb3, ring(ring_num), "FORWARD", 8, setKillCycles, True, 20)
                rings_flipping.Stop()
                rings_falling.Play()
                Do While pb3.Top < landing_y
                    pb3.Top = pb3.Top + 1
                    kill_time(setKillCycles, 1)
                    Application.DoEvents()
                Loop

                rings_falling.Stop()
                playSyncSoundDX(appPath + "rings_crash.wav")
                Sound.Stop()

                landing_y = landing_y - pb3.Height

            End If


            ' Resumes the paused song. If Background_is_playing is False, the song is instead
            ' restarted from position 0 and the flag is set to True.
            If setBackgroundMusic = 1 Then
                DX_BackgroundMusic.Play()
            End If

            If Background_is_playing = False And setBackgroundMusic = 1 Then
                Background_is_playing = True
                DX_BackgroundMusic.CurrentPosition = 0
                DX_BackgroundMusic.Play()
            End If

        Next

' Reached by escape, by pressed_a, or after the fourth pass. Cleanup repeats the
' setBackgroundMusic test so that Stop and Dispose run only when the Audio object was created
' above.
Exit_Sub:

        Sound.Stop()

        If setBackgroundMusic = 1 Then
            DX_BackgroundMusic.Stop()
            DX_BackgroundMusic.Dispose()
            DX_BackgroundMusic = Nothing
        End If

        ' Turning off both switch timers stops any further switch prompt activity once the
        ' activity is over.
        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g.Clear(Color.Black)
        g.Dispose()


        ' The five players and the four picture-box images are released so their files are not
        ' held while another activity runs.
        blocks_chain_up_down.Dispose()
        rings_chain_across.Dispose()
        blocks_chain_left_right.Dispose()
        rings_flipping.Dispose()
        rings_falling.Dispose()

        blocks_chain_up_down = Nothing
        rings_chain_across = Nothing
        blocks_chain_left_right = Nothing
        rings_flipping = Nothing
        rings_falling = Nothing


        pb2.Image = Nothing
        pb3.Image = Nothing
        pb4.Image = Nothing
        pb5.Image = Nothing
        activityStatus = "Finished the activity"
        Exit Sub

    End Sub

    ''' <summary>
    ''' Hammers five pegs into a bench, one peg per enter press, with two strikes each, then waits
    ''' for a sixth press to finish.
    ''' </summary>
    Sub Cobbler()


        ' The pegs start 125 pixels apart from pb3.Left + 15, so their X values are +15, +140,
        ' +265, +390 and +515.
        Dim bench_compartment_spacing As Integer = 125

        Dim DX_BackgroundMusic As Microsoft.DirectX.AudioVideoPlayback.Audio
        Dim cobbler_hammer As JLSgraphic

        ' Elements 1 to 5 hold the pegs, from left to right.
        Dim peg(5) As JLSgraphic


        Dim peg_x As Integer
        Dim peg_old_Y As Integer
        Dim strike As Integer

        clearPicBoxes()

        ' Six is the number of passes below, and each pass waits for one enter press.
        initPressesInfo(6)

        up_pressed = True
        pressed_esc = False

        ' Its SoundLocation is set and loaded before each strike.
        Dim hammer_sound As New System.Media.SoundPlayer

        If setBackgroundMusic = 1 Then

            'GlobalVariable
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            DX_BackgroundMusic = New Microsoft.DirectX.AudioVideoPlayback.Audio(appPath + "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")

            AddHandler DX_BackgroundMusic.Ending, AddressOf DXBackgroundMusicEnds

            DX_BackgroundMusic.Play()

        End If
        hammer_sound.Stop()

        Dim g As Graphics = Me.CreateGraphics()

        g.Clear(Color.Black)

        ' The middle bench piece is centred horizontally, then shifted 60 pixels right and raised
        ' 200 pixels from the bottom. The left and right pieces sit against its sides, 23 pixels
        ' higher.
        pb3.Image = System.Drawing.Image.FromFile(appPath + "cobbler_bench_middle.jpg")
        pb3.Left = (Me.Width - pb3.Width) / 2 + 60
        pb3.Top = Me.Height - pb3.Height - 200
        pb3.BringToFront()


        pb2.Image = System.Drawing.Image.FromFile(appPath + "cobbler_bench_left.jpg")
        pb2.Left = pb3.Left - pb2.Width
        pb2.Top = pb3.Top - 23
        pb2.BringToFront()


        pb4.Image = System.Drawing.Image.FromFile(appPath + "cobbler_bench_right.jpg")
        pb4.Left = pb3.Left + pb3.Width
        pb4.Top = pb3.Top - 23
        pb4.BringToFront()


        peg_x = pb3.Left + 15
        ' Every peg starts 200 pixels above the middle bench's top.
        init_JLSgraphic(peg(1), appPath + "cobbler_peg_yellow.jpg", peg_x, pb3.Top - 200, "", "")

        peg_x = peg_x + bench_compartment_spacing
        init_JLSgraphic(peg(2), appPath + "cobbler_peg_blue.jpg", peg_x, pb3.Top - 200, "", "")

        peg_x = peg_x + bench_compartment_spacing
        init_JLSgraphic(peg(3), appPath + "cobbler_peg_green.jpg", peg_x, pb3.Top - 200, "", "")

        peg_x = peg_x + bench_compartment_spacing
        init_JLSgraphic(peg(4), appPath + "cobbler_peg_red.jpg", peg_x, pb3.Top - 200, "", "")

        peg_x = peg_x + bench_compartment_spacing
        init_JLSgraphic(peg(5), appPath + "cobbler_peg_purple.jpg", peg_x, pb3.Top - 200, "", "")


        ' The hammer starts 267 pixels left of and 225 pixels above peg 1.
        init_JLSgraphic(cobbler_hammer, appPath + "cobbler_hammer.jpg", peg(1).X - 267, peg(1).Y - 225, "", "")


        'Make 'em visible
        pb2.Visible = True
        pb3.Visible = True
        pb4.Visible = True

        ' The prompt starts near the right edge, offset by PicSwitch.Width plus 71 pixels.
        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, False)

        Dim peg_num As Integer
        For peg_num = 1 To 6

            ' From the fourth pass on, the prompt image sits at the form's left edge instead.
            If peg_num > 3 Then
                PicSwitch.Left = 0
            End If

            ActivateSwitchPrompt()

            Do

                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If pressed_esc = True Then
                    GoTo Exit_Sub
                End If
                If pressed_a = True Then
                    GoTo Exit_Sub
                End If
                If pressed_enter = True Then
                    Exit Do
                End If

            Loop

            DeactivateSwitchPrompt()

            ' The sixth press only ends the activity. Because this exit happens first, peg(peg_num
            ' + 1) below never goes past index 5.
            If peg_num = 6 Then
                Exit For
            End If

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then
                DX_BackgroundMusic.Pause()
            End If

            ' The hammer's height before the strikes is saved so each strike can lift it back to
            ' the same place.
            peg_old_Y = cobbler_hammer.Y

            ' Each strike lowers the hammer until its bottom meets the peg's current top, then
            ' drives the peg 70 pixels down. The target is recomputed from the peg's new Y each
            ' time, so the second strike follows the peg down and the peg sinks 140 pixels in all.
            For strike = 1 To 2

                move_JLSgraphic_Until(cobbler_hammer, "DOWN", peg(peg_num).Y - cobbler_hammer.Height, setKillCycles / 2)
                Sound.Stop()

                If strike < 2 Then
                    hammer_sound.SoundLocation = appPath + "cobbler_hammer_in_wood.wav"
                Else
                    hammer_sound.SoundLocation = appPath + "cobbler_hammer_in_wood.wav"
                End If
                ' Play returns at once, so the peg moves while the sound is still playing.
                hammer_sound.Load()
                hammer_sound.Play()
                move_JLSgraphic_Until(peg(peg_num), "DOWN", peg(peg_num).Y + 70, setKillCycles / 2)

                move_JLSgraphic_Until(cobbler_hammer, "UP", peg_old_Y, setKillCycles)

            Next
            ' After pegs 1 to 4, the hammer moves right until its right edge is 15 pixels past the
            ' next peg's right edge. For a next peg at X 265 with width 40 and a hammer 300 wide,
            ' the target is 265 + 40 - 300 + 15 = 20. After peg 5 it goes back left to pb3.Left.
            If peg_num <> 5 Then
                move_JLSgraphic_Until(cobbler_hammer, "RIGHT", peg(peg_num + 1).X + peg(peg_num + 1).Width - cobbler_hammer.Width + 15, setKillCycles)
            Else
                move_JLSgraphic_Until(cobbler_hammer, "LEFT", pb3.Left, setKillCycles)
            End If

            ' Same resume-or-restart handling of the song as in Rings.
            If setBackgroundMusic = 1 Then
                DX_BackgroundMusic.Play()
            End If

            If Background_is_playing = False And setBackgroundMusic = 1 Then
                Background_is_playing = True
                DX_BackgroundMusic.CurrentPosition = 0
                DX_BackgroundMusic.Play()
            End If


        Next

' The cleanup here matches Rings, but it does not dispose sound players or clear picture-box
' images.
Exit_Sub:

        Sound.Stop()

        If setBackgroundMusic = 1 Then
            DX_BackgroundMusic.Stop()
            DX_BackgroundMusic.Dispose()
            DX_BackgroundMusic = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g.Clear(Color.Black)
        g.Dispose()

        activityStatus = "Finished the activity"

        Exit Sub

    End Sub

    ''' <summary>
    ''' Restores the 26 checklist items and the start activity for one student from appPath. Str
    ''' leaves a leading space on non-negative numbers, which is trimmed, so id 12 gives
    ''' student_12_toys_checked.txt.
    ''' </summary>
    Sub Populate_Toy_Choices(ByVal parm_setstudentid As Integer)

        Dim checked As Integer
        Dim i As Integer
        Dim strSaveFileName As String = appPath + "student_" & LTrim(RTrim(Str(parm_setstudentid))) & "_toys_checked.txt"

        ' If the student has no file, the start activity falls back to Activity(0) and the
        ' checklist is left as it is.
        If Not System.IO.File.Exists(strSaveFileName) Then
            startActivity.Text = Activity(0)
            Exit Sub
        End If

        Dim reader As System.IO.StreamReader

        reader = New StreamReader(strSaveFileName)
        Dim inputstring As String

        For i = 0 To 25
            inputstring = reader.ReadLine
            checked = Val(inputstring)
            If checked = 1 Then
                CheckActivity.SetItemChecked(i, True)
            Else
                CheckActivity.SetItemChecked(i, False)
            End If

        Next i
        ' The 27th line holds the text shown in startActivity.
        inputstring = reader.ReadLine
        startActivity.Text = inputstring


        reader.Close()


    End Sub

    ''' <summary>
    ''' Writes the format Populate_Toy_Choices reads: 26 lines of "1" or "0", then
    ''' startActivity.Text.
    ''' </summary>
    Sub Save_Toy_Choices(ByVal parm_setstudentid As Integer)

        Dim value As System.Windows.Forms.CheckState
        Dim i As Integer
        Dim strSaveFileName As String = appPath + "student_" & LTrim(RTrim(Str(parm_setstudentid))) & "_toys_checked.txt"

        ' The old file is deleted first because FileMode.CreateNew throws if the file already
        ' exists.
        If System.IO.File.Exists(strSaveFileName) = True Then
            System.IO.File.Delete(strSaveFileName)
        End If

        Dim savefile As System.IO.FileStream = New System.IO.FileStream(strSaveFileName, System.IO.FileMode.CreateNew, IO.FileAccess.Write, IO.FileShare.Write)
        Dim savestream As System.IO.StreamWriter = New System.IO.StreamWriter(savefile)

        For i = 0 To 25
            value = CheckActivity.GetItemCheckState(i)

            ' Only CheckState.Checked writes "1", so an Indeterminate item is saved as "0".
            If value = CheckState.Checked Then
                savestream.WriteLine("1")
            Else
                savestream.WriteLine("0")
            End If

        Next i
        'Save the last selected activity
        savestream.WriteLine(startActivity.Text)
        ' The writer is flushed and closed before the FileStream is closed.
        savestream.Flush()
        savestream.Close()
        savefile.Close()

    End Sub

    ''' <summary>
    ''' Rings four bells around a central base, one per enter press. For each bell a banger slides
    ''' out from one edge of the base, the bell shakes while its sound plays, and the banger slides
    ''' back. A fifth press ends the activity.
    ''' </summary>
    Sub Bells()

        Dim DX_BackgroundMusic As Microsoft.DirectX.AudioVideoPlayback.Audio

        ' Bells and bangers use elements 1 to 4: right, down, left and up.
        Dim bell(4) As JLSgraphic
        Dim banger(4) As JLSgraphic


        Dim bell_num As Integer

        clearPicBoxes()

        ' restartMP1 is set to False before this activity starts.
        restartMP1 = False

        up_pressed = True
        pressed_esc = False

        Sound.Stop()

        Dim g As Graphics = Me.CreateGraphics()

        g.Clear(Color.Black)

        ' Five is the number of passes, and each pass waits for one enter press.
        initPressesInfo(5)

        Dim skycolor As New Pen(Color.FromArgb(255, 0, 51, 153), 10)
        Dim center_x As Integer
        Dim center_y As Integer

        pb3.Image = System.Drawing.Image.FromFile(appPath + "bells_base.jpg")
        pb3.Left = (Me.Width - pb3.Width) / 2
        pb3.Top = (Me.Height - pb3.Height) / 2
        pb3.BringToFront()

        pb3.Visible = True

        ' Each banger is created hidden at (0, 0), because its size must be known before it can be
        ' placed. Once placed, it is centred on the base's right, bottom, left or top edge, and
        ' then shown.
        init_JLSgraphic(banger(1), appPath + "bells_banger_right.jpg", 0, 0, "", "HIDE")
        init_JLSgraphic(banger(2), appPath + "bells_banger_down.jpg", 0, 0, "", "HIDE")
        init_JLSgraphic(banger(3), appPath + "bells_banger_left.jpg", 0, 0, "", "HIDE")
        init_JLSgraphic(banger(4), appPath + "bells_banger_up.jpg", 0, 0, "", "HIDE")

        banger(1).X = pb3.Left + pb3.Width - banger(1).Width
        banger(1).Y = pb3.Top + (pb3.Height - banger(1).Height) / 2
        banger(2).X = pb3.Left + (pb3.Width - banger(2).Width) / 2
        banger(2).Y = pb3.Top + pb3.Height - banger(2).Height
        banger(3).X = pb3.Left
        banger(3).Y = pb3.Top + (pb3.Height - banger(3).Height) / 2
        banger(4).X = pb3.Left + (pb3.Width - banger(4).Width) / 2
        banger(4).Y = pb3.Top

        ' Each bell is placed relative to its banger, so moving the base moves the bells with it.
        init_JLSgraphic(bell(1), appPath + "bells_bell_1.jpg", banger(1).X + 270, banger(1).Y - 150, "", "")
        init_JLSgraphic(bell(2), appPath + "bells_bell_2.jpg", banger(2).X - 63, banger(2).Y + 280, "", "")
        init_JLSgraphic(bell(3), appPath + "bells_bell_3.jpg", banger(3).X - 200, banger(3).Y - 160, "", "")
        init_JLSgraphic(bell(4), appPath + "bells_bell_4.jpg", banger(4).X - 50, banger(4).Y - 250, "", "")

        For bell_num = 1 To 4
            show_JLSgraphic(banger(bell_num))
        Next

        ' center_x and center_y hold the centre of pb3.
        center_x = pb3.Left + pb3.Width / 2
        center_y = pb3.Top + pb3.Height / 2

        ' Draws ten 10-pixel-wide rings around the base's centre for r = 1, 11, ..., 91. Each
        ' ring's radius grows by 10, and its alpha drops from 254 to 164. For r = 1 the bounding
        ' box starts at centre - 391 and is 782 wide; for r = 91 it starts at centre - 481 and is
        ' 962 wide.
        For r As Integer = 1 To 100 Step 10
            ' The previous pen is disposed before a new one replaces it, so only one pen is alive
            ' at a time.
            skycolor.Dispose()
            skycolor = New Pen(Color.FromArgb(255 - r, 0, 51, 153), 10)

            g.DrawEllipse(skycolor, center_x - 390 - r, center_y - 390 - r, 780 + r * 2, 780 + r * 2)

        Next
        skycolor.Dispose()

        'intialize switch
        initSwitchPrompt(0, 0, False)

        If setBackgroundMusic = 1 Then

            'GlobalVariable
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            DX_BackgroundMusic = New Microsoft.DirectX.AudioVideoPlayback.Audio(appPath + "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")

            AddHandler DX_BackgroundMusic.Ending, AddressOf DXBackgroundMusicEnds

            DX_BackgroundMusic.Play()

        End If


        ' Passes 1 to 4 each ring one bell. Pass 5 only waits for the closing press.
        For bell_num = 1 To 5

            ActivateSwitchPrompt()
            Do

                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If pressed_esc = True Then
                    GoTo Exit_Sub
                End If
                If pressed_a = True Then
                    GoTo Exit_Sub
                End If
                If pressed_enter = True Then
                    Exit Do
                End If


            Loop

            DeactivateSwitchPrompt()

            If bell_num = 5 Then
                Exit For
            End If

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then
                DX_BackgroundMusic.Pause()
            End If

            If bell_num = 1 Then

                ' The right banger slides right until its right edge meets the bell's left edge.
                move_JLSgraphic_Until(banger(bell_num), "RIGHT", bell(bell_num).X - banger(bell_num).Width, setKillCycles)

                ' The flag is set True before Play. The loop below keeps shaking the bell until
                ' the flag is False, checking it both before and after each shake so the shaking
                ' stops promptly.
                DXLocalSound_is_playing = True

                Dim soundeffect As Microsoft.DirectX.AudioVideoPlayback.Audio = Microsoft.DirectX.AudioVideoPlayback.Audio.FromFile(appPath + "bells_bell_sound_" & LTrim(RTrim(Str(bell_num))) & ".wav")

                AddHandler soundeffect.Ending, AddressOf DXLocalSoundEnds

                soundeffect.Play()

                Do While DXLocalSound_is_playing = True

                    Application.DoEvents()
                    If DXLocalSound_is_playing = False Then
                        Exit Do
                    End If

                    ' Passing setKillCycles * 0 gives the shake a delay of 0.
                    shake_JLSgraphic(bell(bell_num), "RIGHT", 1, 3, setKillCycles * 0)
                    If DXLocalSound_is_playing = False Then
                        Exit Do
                    End If

                Loop

                ' The per-bell Audio object is stopped, disposed and dropped before the banger
                ' returns to the position it started from.
                soundeffect.Stop()
                soundeffect.Dispose()
                soundeffect = Nothing

                move_JLSgraphic_Until(banger(bell_num), "LEFT", pb3.Left + pb3.Width - banger(bell_num).Width, setKillCycles)

            End If

            If bell_num = 2 Then

                ' The lower banger moves down until its bottom meets the bell's top, then returns
                ' to the base's bottom edge.
                move_JLSgraphic_Until(banger(bell_num), "DOWN", bell(bell_num).Y - banger(bell_num).Height, setKillCycles)

                DXLocalSound_is_playing = True

                Dim soundeffect As Microsoft.DirectX.AudioVideoPlayback.Audio = Microsoft.DirectX.AudioVideoPlayback.Audio.FromFile(appPath + "bells_bell_sound_" & LTrim(RTrim(Str(bell_num))) & ".wav")

                AddHandler soundeffect.Ending, AddressOf DXLocalSoundEnds

                soundeffect.Play()

                Do While DXLocalSound_is_playing = True

                    Application.DoEvents()
                    If DXLocalSound_is_playing = False Then
                        Exit Do
                    End If

                    shake_JLSgraphic(bell(bell_num), "DOWN", 1, 3, setKillCycles * 0)
                    If DXLocalSound_is_playing = False Then
                        Exit Do
                    End If

                Loop
                soundeffect.Stop()
                soundeffect.Dispose()
                soundeffect = Nothing

                move_JLSgraphic_Until(banger(bell_num), "UP", pb3.Top + pb3.Height - banger(bell_num).Height, setKillCycles)

            End If

            If bell_num = 3 Then

                ' The left banger moves left until its left edge meets the bell's right edge, then
                ' returns to pb3.Left.
                move_JLSgraphic_Until(banger(bell_num), "LEFT", bell(bell_num).X + bell(bell_num).Width, setKillCycles)

                DXLocalSound_is_playing = True

                Dim soundeffect As Microsoft.DirectX.AudioVideoPlayback.Audio = Microsoft.DirectX.AudioVideoPlayback.Audio.FromFile(appPath + "bells_bell_sound_" & LTrim(RTrim(Str(bell_num))) & ".wav")

                AddHandler soundeffect.Ending, AddressOf DXLocalSoundEnds

                soundeffect.Play()

                Do While DXLocalSound_is_playing = True
                    Application.DoEvents()
                    If DXLocalSound_is_playing = False Then
                        Exit Do
                    End If

                    shake_JLSgraphic(bell(bell_num), "LEFT", 1, 3, setKillCycles * 0)
                    If DXLocalSound_is_playing = False Then
                        Exit Do
                    End If

                Loop
                soundeffect.Stop()
                soundeffect.Dispose()
                soundeffect = Nothing

                move_JLSgraphic_Until(banger(bell_num), "RIGHT", pb3.Left, setKillCycles)

            End If

            If bell_num = 4 Then

                ' The upper banger moves up until its top meets the bell's bottom, then returns to
                ' pb3.Top.
                move_JLSgraphic_Until(banger(bell_num), "UP", bell(bell_num).Y + bell(bell_num).Height, setKillCycles)

                DXLocalSound_is_playing = True

                Dim soundeffect As Microsoft.DirectX.AudioVideoPlayback.Audio = Microsoft.DirectX.AudioVideoPlayback.Audio.FromFile(appPath + "bells_bell_sound_" & LTrim(RTrim(Str(bell_num))) & ".wav")

                AddHandler soundeffect.Ending, AddressOf DXLocalSoundEnds

                soundeffect.Play()

                Do While DXLocalSound_is_playing = True

                    Application.DoEvents()
                    If DXLocalSound_is_playing = False Then
                        Exit Do
                    End If

                    shake_JLSgraphic(bell(bell_num), "UP", 1, 3, setKillCycles * 0)
                    If DXLocalSound_is_playing = False Then
                        Exit Do
                    End If

                Loop
                soundeffect.Stop()
                soundeffect.Dispose()
                soundeffect = Nothing

                move_JLSgraphic_Until(banger(bell_num), "DOWN", pb3.Top, setKillCycles)

            End If

            ' Same resume-or-restart handling of the song as in the other activities.
            If setBackgroundMusic = 1 Then
                DX_BackgroundMusic.Play()
            End If

            If Background_is_playing = False And setBackgroundMusic = 1 Then
                Background_is_playing = True
                DX_BackgroundMusic.CurrentPosition = 0
                DX_BackgroundMusic.Play()
            End If
        Next

' The cleanup here matches the other activities: sounds, song and timers are stopped, Toy_Over
' runs, and the form is cleared before the Graphics is disposed.
Exit_Sub:

        Sound.Stop()

        If setBackgroundMusic = 1 Then
            DX_BackgroundMusic.Stop()
            DX_BackgroundMusic.Dispose()
            DX_BackgroundMusic = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g.Clear(Color.Black)

        g.Dispose()

        activityStatus = "Finished the activity"

        Exit Sub

    End Sub
#End Region

End Class
