' Runs two switch-driven toy activities on the main form, Dominoes and Bulldozer, along with
' helpers that reset the panel and keep a presses-remaining label along the bottom of the screen.
' Each activity first calls clearPicBoxes, draws on a Graphics from CreateGraphics and, if music
' is on, starts the next background song. It then loops: show the switch prompt, block in a
' DoEvents loop until Enter, Esc or A, pause the music while an animation plays with its sound
' effects, and count down the label with RefreshPressesInfo. Both activities end the same way:
' stop sounds and music, disable the switch timers, call Toy_Over, clear and dispose the drawing
' surface and the players, and set activityStatus. State is shared through globals such as the
' pressed_* flags, setBackgroundMusic, musicNum and appPath.
Option Explicit On
Imports toys.globvars
Imports toys.genlib
Imports toys.TORBEROLib
Imports System.IO
Imports System.Media
Imports Microsoft.DirectX.AudioVideoPlayback


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " TORBERO Subroutines "

    ''' <summary>
    ''' Resets the form between activities. It hides the four picture boxes and the switch image,
    ''' and disposes each loaded image before dropping the reference, so the bitmap and the file
    ''' opened by Image.FromFile are released. It also zeroes the activity counters, stops both
    ''' switch timers and clears the key flags, so a key pressed in an earlier activity cannot end
    ''' the next one at once.
    ''' </summary>
    Public Sub clearPicBoxes()
        'clear out pic boxes on panel for next toy activity
        pb2.Visible = False
        pb3.Visible = False
        pb4.Visible = False
        pb5.Visible = False
        If pb2.Image IsNot Nothing Then pb2.Image.Dispose()
        pb2.Image = Nothing
        If pb3.Image IsNot Nothing Then pb3.Image.Dispose()
        pb3.Image = Nothing
        If pb4.Image IsNot Nothing Then pb4.Image.Dispose()
        pb4.Image = Nothing
        If pb5.Image IsNot Nothing Then pb5.Image.Dispose()
        pb5.Image = Nothing
        'clear out the global pressed variable
        PicSwitch.Visible = False
        up_clicked = True
        activityNumPresses = 0
        activityNumWrong = 0
        'clear out the switch timers
        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False
        'clear out count boxes at bottom of screen
        LabelPressesInfo.Visible = False
        pressed_esc = False
        pressed_a = False
        restartMP1 = True
        pressedOnce = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Sets the countdown to parm_tot_presses and shows it in a label stretched across the whole
    ''' form width at the bottom edge. Str puts a leading space before a non-negative number, which
    ''' LTrim/RTrim strip, so 5 shows as "5" after PressesString.
    ''' </summary>
    Public Sub initPressesInfo(ByVal parm_tot_presses As Integer)
        pressesRemaining = parm_tot_presses
        LabelPressesInfo.Text = PressesString & LTrim(RTrim(Str(pressesRemaining)))
        LabelPressesInfo.Left = 0
        ' AutoSize is switched off before Width is set, otherwise the label would size itself to
        ' its text and ignore the full-width setting.
        LabelPressesInfo.AutoSize = False
        LabelPressesInfo.Width = Me.Width
        ' Top comes from the label's current Height, so the label sits flush with the form's
        ' bottom edge; for example, form Height 768 and label Height 24 give Top 744.
        LabelPressesInfo.Top = Me.Height - LabelPressesInfo.Height
        LabelPressesInfo.Visible = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Called once per accepted press, after the prompt is hidden and before the animation. It
    ''' decrements with no lower bound and recentres the label. With the full-form width set by
    ''' initPressesInfo, the new Left works out to 0 while the form keeps its size.
    ''' </summary>
    Public Sub RefreshPressesInfo()
        pressesRemaining = pressesRemaining - 1
        LabelPressesInfo.Text = PressesString & LTrim(RTrim(Str(pressesRemaining)))
        LabelPressesInfo.Left = (Me.Width - LabelPressesInfo.Width) / 2
        LabelPressesInfo.Visible = True
        Application.DoEvents()
    End Sub

#End Region

#Region " Dominoes and Bulldozer "

    ''' <summary>
    ''' Two rows of dominoes; presses alternate between knocking the rows down (step 1) and standing
    ''' them back up (step 2). Five prompts are shown: the step loop runs twice for press_ctr 1 and
    ''' 2, and on press_ctr 3 the first prompt ends the activity through Exit For, after which the
    ''' outer loop also ends.
    ''' </summary>
    Sub Dominoes()
        Dim background As Audio
        Dim domino_pusher As JLSgraphic
        Dim loop_cntr As Integer
        Dim domino_spacing As Integer = 100
        Dim domino_top As JLSsprite()
        Dim domino_reverse_top As JLSsprite()
        Dim drawing As System.Drawing.Graphics
        Dim last_domino_left As Integer
        Dim row_right As Integer
        Dim press_ctr As Integer
        Dim press_step As Integer
        Dim domino_mallet As JLSsprite
        Dim domino_count As Integer
        Dim DominoPusherSound As SoundPlayer
        Dim ToySound As SoundPlayer
        Dim MalletSound As SoundPlayer
        Dim NewDomino_left_to_right As SoundPlayer
        Dim MalletHitSound_TL_BR As SoundPlayer
        Dim ClackSound_TL_BR As SoundPlayer
        Dim PusherDownSound As SoundPlayer
        Dim NewDomino_right_to_left As SoundPlayer
        Dim MalletHitSound_BR_TL As SoundPlayer
        Dim ClackSound_BR_TL As SoundPlayer
        Dim PusherUpSound As SoundPlayer
        Dim DominoPusherSound_right_to_left As SoundPlayer
        Dim ToySound_right_to_left As SoundPlayer
        Dim MalletSound_TL_BR As SoundPlayer
        Dim ToySound_BR_TL As SoundPlayer
        Dim floor_tile As Bitmap
        Dim row_left As Integer
        Dim row_top As Integer
        Dim floor_offset As Integer = 150

        ' Sizes come from the form at the moment the activity starts. "/" divides as Double and
        ' the assignment to Integer rounds half to even. Example: Width 1024 gives (1024 - 360) /
        ' 100 = 6.64, so 7 dominoes, and row_left = (1024 - 700) / 2 = 162. Height 768 gives
        ' row_top = (768 - 30 - 150) / 3 = 196.
        domino_count = (Me.Width - 360) / domino_spacing
        row_top = (Me.Height - 30 - floor_offset) / 3
        row_left = (Me.Width - (domino_spacing * domino_count)) / 2
        ' ReDim gives indices 0 to domino_count; only 1 to domino_count are initialised and
        ' animated, and index 0 is never used.
        ReDim domino_top(domino_count)
        ReDim domino_reverse_top(domino_count)

        'clear out pic boxes on panel for next toy activity
        clearPicBoxes()

        initSwitchPrompt(1, 1, True)

        ' Five matches the number of prompts the nested loops show.
        initPressesInfo(5)
        'set the global pressed variable
        up_pressed = True
        pressed_esc = False
        pressed_a = False

        'initialize local background version of soundplayer, bcs sharing
        'multiple sounds cause issues with DX
        DominoPusherSound = New System.Media.SoundPlayer
        PusherDownSound = New System.Media.SoundPlayer
        NewDomino_left_to_right = New System.Media.SoundPlayer
        MalletHitSound_TL_BR = New System.Media.SoundPlayer
        ClackSound_TL_BR = New System.Media.SoundPlayer
        PusherUpSound = New System.Media.SoundPlayer
        NewDomino_right_to_left = New System.Media.SoundPlayer
        MalletHitSound_BR_TL = New System.Media.SoundPlayer
        ClackSound_BR_TL = New System.Media.SoundPlayer
        DominoPusherSound_right_to_left = New System.Media.SoundPlayer
        ToySound_right_to_left = New System.Media.SoundPlayer
        ToySound = New System.Media.SoundPlayer
        MalletSound = New System.Media.SoundPlayer
        MalletSound_TL_BR = New System.Media.SoundPlayer
        ToySound_BR_TL = New System.Media.SoundPlayer

        ' musicNum cycles through 1..NumBackgroundSongs; with 4 songs, for example, 4 wraps to 1.
        ' songArray maps the slot to the number in the file name. background is created only under
        ' this setting, so every later use of it is guarded by the same test.
        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > globvars.NumBackgroundSongs Then
                musicNum = 1
            End If
            background = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler background.Ending, AddressOf DXBackgroundMusicEnds
            background.Play()
        End If

        'stop background sound from playing and bring up DX player
        Sound.Stop()

        'setup graphics
        'Me.Width, Me.Height area
        drawing = Me.CreateGraphics
        drawing.Clear(Color.Black)

#Region " Draw Component Dominoes "
        For loop_cntr = 1 To domino_count
            ' Top-row sprites are placed 100 pixels apart from row_left; for example, domino 3
            ' sits at 162 + 200 = 362.
            init_JLSsprite(domino_top(loop_cntr), appPath & "domino_new", 1, row_left + (loop_cntr - 1) * domino_spacing, row_top, 14, "jpg")
        Next
        For loop_cntr = 1 To domino_count
            ' The second row uses the reverse images at the same x positions, 230 pixels lower,
            ' because it falls in the opposite direction.
            init_JLSsprite(domino_reverse_top(loop_cntr), appPath & "domino_new_reverse", 1, row_left + (loop_cntr - 1) * domino_spacing, row_top + 230, 14, "jpg")
        Next
        ' last_domino_left is the left edge of the last domino, and row_right is the right end of
        ' the row. Example: 162 + 7 * 100 = 862.
        last_domino_left = row_left + (domino_count * domino_spacing) - domino_spacing
        row_right = last_domino_left + domino_spacing


        floor_tile = System.Drawing.Bitmap.FromFile(appPath & "aobj_blue_floor_1_by_30.jpg")
        ' SetResolution(96, 96) makes DrawImage draw the tile at its pixel size, whatever DPI the
        ' file records.
        floor_tile.SetResolution(96, 96)

        ' Draws the floor image once at every x from row_left to row_right inclusive, under
        ' both rows. That is domino_count * 100 + 1 draws per row.
        For loop_cntr = row_left To row_right
            ' Each row's floor sits floor_offset + 1 below that row's top; for example, 196 + 151
            ' = 347 for the top row.
            drawing.DrawImage(floor_tile, loop_cntr, row_top + floor_offset + 1)
            drawing.DrawImage(floor_tile, loop_cntr, row_top + floor_offset + 230 + 1)
        Next
        floor_tile.Dispose()

#End Region

        ' The mallet starts at row_right, just past the last domino of the top row, and swings
        ' between the two rows' knockdowns.
        init_JLSsprite(domino_mallet, appPath & "mallet_right_small", 1, row_right, row_top + 15, 15, "jpg")
        ' The pusher starts 303 pixels left of the first domino, at the top row's height.
        init_JLSgraphic(domino_pusher, appPath & "domino_pusher.jpg", row_left - 303, row_top, "", "")

        For press_ctr = 1 To 3
            For press_step = 1 To 2
                ' Each prompt blocks here while DoEvents keeps the form responsive. Esc or A jumps
                ' to Activity_Done and leaves both loops at once, which an Exit For could not do
                ' from the inner loop; Enter accepts the press.
                ActivateSwitchPrompt()
                'block user from doing function until right button
                Do
                    Application.DoEvents()
                    wait_for_step()
                    'then wait for button push release
                    Application.DoEvents()
                    If pressed_esc Or pressed_a Then GoTo Activity_Done
                    If pressed_enter = True Then Exit Do
                Loop
                DeactivateSwitchPrompt()
                ' The last prompt only ends the activity; Exit For leaves the step loop, and
                ' press_ctr 3 is the outer loop's final pass.
                If press_ctr = 3 Then Exit For
                RefreshPressesInfo()

                ' Music pauses during each animation so the effects play alone, and it resumes
                ' afterwards.
                If setBackgroundMusic = 1 Then
                    background.Pause()
                End If

                'movement described from top left to bottom right
                If press_step = 1 Then
                    DominoPusherSound.SoundLocation = appPath & "domino_pusher_sound.wav"
                    DominoPusherSound.Load()
                    DominoPusherSound.PlayLooping()
                    ' The pusher moves to x = -230, then right until its right edge meets the
                    ' first domino at row_left.
                    move_JLSgraphic_Until(domino_pusher, "LEFT", -230, setKillCycles)
                    move_JLSgraphic_Until(domino_pusher, "RIGHT", row_left - domino_pusher.Width, setKillCycles)
                    DominoPusherSound.Stop()
                    NewDomino_left_to_right.SoundLocation = appPath & "domino_first_hit.wav"
                    NewDomino_left_to_right.Load()
                    NewDomino_left_to_right.Play()
                    'bring down domino from top left to bottom right
                    For loop_cntr = 1 To domino_count
                        animate_JLSsprite(domino_top(loop_cntr), "FORWARD", domino_top(loop_cntr).numFrames - 1, setKillCycles * 3, False, 0)
                        ToySound.SoundLocation = appPath & "domino_clack.wav"
                        ToySound.Load()
                        ToySound.Play()
                    Next
                    Timer_Frame.Stop()
                    MalletSound.SoundLocation = appPath & "cars_mallet_moving.wav"
                    MalletSound.Load()
                    MalletSound.PlayLooping()
                    animate_JLSsprite(domino_mallet, "FORWARD", domino_mallet.numFrames - 1, setKillCycles * 5, False, 0)
                    MalletSound.Stop()
                    MalletHitSound_TL_BR.SoundLocation = appPath & "domino_first_hit.wav"
                    MalletHitSound_TL_BR.Load()
                    MalletHitSound_TL_BR.Play()
                    'reversing
                    ClackSound_TL_BR.SoundLocation = appPath & "domino_clack.wav"
                    ' The clack is loaded once before the loop, and Play restarts the same clip
                    ' for every domino.
                    ClackSound_TL_BR.Load()
                    'kill animation loop and replay from last frame to first frame
                    For loop_cntr = domino_count To 1 Step -1
                        animate_JLSsprite(domino_reverse_top(loop_cntr), "FORWARD", domino_reverse_top(loop_cntr).numFrames - 1, setKillCycles * 3, False, 0)
                        ClackSound_TL_BR.Play()
                    Next
                    Timer_Frame.Stop()
                    PusherDownSound.SoundLocation = appPath & "cars_mallet_moving.wav"
                    PusherDownSound.Load()
                    PusherDownSound.PlayLooping()
                    ' Lowers the pusher to the bottom row. Step 2 raises it by the same amount
                    ' with -1, so it is back at the top row before the next press_ctr pass.
                    move_JLSgraphic_Amount(domino_pusher, 0, 1, 250, setKillCycles, 0)
                    PusherDownSound.Stop()

                End If 'press_step=1

                'movement from bottom right to top left
                If press_step = 2 Then

                    ' Step 2 plays the sequence backwards: the lower row is restored left to right
                    ' with REVERSE, the mallet swings back, and the top row is restored right to
                    ' left. This leaves every sprite as it was before step 1, so the next pass can
                    ' repeat the sequence.
                    DominoPusherSound_right_to_left.SoundLocation = appPath & "domino_pusher_sound.wav"
                    DominoPusherSound_right_to_left.Load()
                    DominoPusherSound_right_to_left.PlayLooping()
                    move_JLSgraphic_Until(domino_pusher, "LEFT", -230, setKillCycles)
                    move_JLSgraphic_Until(domino_pusher, "RIGHT", row_left - domino_pusher.Width, setKillCycles)
                    DominoPusherSound_right_to_left.Stop()
                    'do restart at bottom right
                    Timer_Frame.Stop()
                    ToySound_right_to_left.SoundLocation = appPath & "domino_pusher_sound.wav"
                    ToySound_right_to_left.Load()
                    ToySound_right_to_left.PlayLooping()
                    move_JLSgraphic_Until(domino_pusher, "RIGHT", row_left - domino_pusher.Width, setKillCycles)
                    ToySound_right_to_left.Stop()
                    NewDomino_right_to_left.SoundLocation = appPath & "domino_first_hit.wav"
                    NewDomino_right_to_left.Load()
                    NewDomino_right_to_left.Play()
                    ClackSound_BR_TL.SoundLocation = appPath & "domino_clack.wav"
                    ClackSound_BR_TL.Load()
                    'kill animation loop and replay from last frame to first frame
                    For loop_cntr = 1 To domino_count
                        animate_JLSsprite(domino_reverse_top(loop_cntr), "REVERSE", domino_reverse_top(loop_cntr).numFrames - 1, setKillCycles * 3, False, 0)
                        ClackSound_BR_TL.Play()
                    Next
                    Timer_Frame.Stop()
                    MalletSound_TL_BR.SoundLocation = appPath & "cars_mallet_moving.wav"
                    MalletSound_TL_BR.Load()
                    MalletSound_TL_BR.PlayLooping()
                    animate_JLSsprite(domino_mallet, "REVERSE", domino_mallet.numFrames - 1, setKillCycles * 5, False, 0)
                    MalletSound_TL_BR.Stop()
                    MalletHitSound_BR_TL.SoundLocation = appPath & "domino_first_hit.wav"
                    MalletHitSound_BR_TL.Load()
                    MalletHitSound_BR_TL.Play()
                    'bring down domino from bottom right to top left
                    ToySound_BR_TL.SoundLocation = appPath & "domino_clack.wav"
                    ToySound_BR_TL.Load()
                    For loop_cntr = domino_count To 1 Step -1
                        animate_JLSsprite(domino_top(loop_cntr), "REVERSE", domino_top(loop_cntr).numFrames - 1, setKillCycles * 3, False, 0)
                        ToySound_BR_TL.Play()
                    Next
                    Timer_Frame.Stop()
                    PusherUpSound.SoundLocation = appPath & "cars_mallet_moving.wav"
                    PusherUpSound.Load()
                    PusherUpSound.PlayLooping()
                    move_JLSgraphic_Amount(domino_pusher, 0, -1, 250, setKillCycles, 0)
                    PusherUpSound.Stop()
                End If 'press_step=2

                If setBackgroundMusic = 1 Then
                    background.Play()
                End If
                If Background_is_playing = False And setBackgroundMusic = 1 Then
                    'if background music has ended, rewind stream and play again
                    Background_is_playing = True
                    background.CurrentPosition = 0
                    background.Play()
                End If
            Next press_step
        Next press_ctr
' Reached after the last prompt, or by GoTo on Esc or A; either way the same cleanup runs.
Activity_Done:

        Sound.Stop()

        ' background exists only when music was on, so stopping and disposing it share that test.
        If setBackgroundMusic = 1 Then
            background.Stop()
            background.Dispose()
            background = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False
        ' The switch timers are disabled before Toy_Over; the drawing surface and the players are
        ' released after it.
        Toy_Over()


        'clean everything up
        drawing.Clear(Color.Black)
        drawing.Dispose()
        DominoPusherSound.Dispose()
        DominoPusherSound = Nothing
        ToySound.Dispose()
        ToySound = Nothing
        MalletSound.Dispose()
        MalletSound = Nothing
        NewDomino_left_to_right.Dispose()
        NewDomino_left_to_right = Nothing
        MalletHitSound_TL_BR.Dispose()
        MalletHitSound_TL_BR = Nothing
        ClackSound_TL_BR.Dispose()
        ClackSound_TL_BR = Nothing
        PusherDownSound.Dispose()
        PusherDownSound = Nothing
        NewDomino_right_to_left.Dispose()
        NewDomino_right_to_left = Nothing
        MalletHitSound_BR_TL.Dispose()
        MalletHitSound_BR_TL = Nothing
        ClackSound_BR_TL.Dispose()
        ClackSound_BR_TL = Nothing
        PusherUpSound.Dispose()
        PusherUpSound = Nothing
        DominoPusherSound_right_to_left.Dispose()
        DominoPusherSound_right_to_left = Nothing
        ToySound_right_to_left.Dispose()
        ToySound_right_to_left = Nothing
        MalletSound_TL_BR.Dispose()
        MalletSound_TL_BR = Nothing
        ToySound_BR_TL.Dispose()
        ToySound_BR_TL = Nothing
        ' activityStatus is set last, after every resource has been released.
        activityStatus = "Finished the activity"

    End Sub

    ''' <summary>
    ''' Three trash items fall onto a grass strip. Each press sends the bulldozer to push the next
    ''' item to the bin, where it drops and plays its own sound before the bulldozer backs up. Four
    ''' prompts are shown, and the fourth press ends the activity without a trash item.
    ''' </summary>
    Sub Bulldozer()
        Dim bulldozer As JLSgraphic
        ' Index 0 is unused. trash_cans and trash_sounds are parallel and indexed by
        ' press_ctr 1..3.
        Dim trash_cans(3) As JLSgraphic
        Dim grass_left As Integer
        Dim grass_top As Integer
        Dim drawing As System.Drawing.Graphics
        Dim press_ctr As Integer
        Dim background As Audio
        Dim dropSound_grass As SoundPlayer
        Dim bulldozerSound_pushing As SoundPlayer
        Dim dropSound_bin As SoundPlayer
        Dim bulldozerSound_back_moving As SoundPlayer
        Dim trash_sounds(3) As String


        'formerly setup for bulldozer
        clearPicBoxes()

        'stop background sound from playing and bring up DX player
        Sound.Stop()

        'setup graphics
        'Me.Width, Me.Height area
        drawing = Me.CreateGraphics
        drawing.Clear(Color.Black)

        ' The bulldozer starts at x 1, y 200, at the left end of the grass.
        init_JLSgraphic(bulldozer, appPath & "bulldozer_car.jpg", 1, 200, "", "")

        pb3.Image = System.Drawing.Image.FromFile(appPath & "bulldozer_bin.jpg")
        ' The bin sits 25 pixels from the right edge and 30 above the bottom of the form.
        pb3.Left = Me.Width - pb3.Width - 25
        pb3.Top = Me.Height - pb3.Height - 30
        pb3.BringToFront()
        pb3.Visible = True
        Application.DoEvents()

        ' The grass extends 100 pixels past the bin's left edge, so items are pushed over the bin
        ' before they drop.
        grass_left = pb3.Left + 100
        ' grass_top is fixed at 375, whatever the form height.
        grass_top = 375

        ' Paints the strip from x 1 to grass_left, 10 pixels tall.
        drawing.FillRectangle(Brushes.Cornsilk, 1, grass_top, grass_left, 10)

        dropSound_grass = New System.Media.SoundPlayer
        bulldozerSound_pushing = New System.Media.SoundPlayer
        dropSound_bin = New System.Media.SoundPlayer
        bulldozerSound_back_moving = New System.Media.SoundPlayer

        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > globvars.NumBackgroundSongs Then
                musicNum = 1
            End If
            background = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler background.Ending, AddressOf DXBackgroundMusicEnds
            background.Play()
        End If

        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, False)

        ' Four matches the four prompts in the loop.
        initPressesInfo(4)
        'set the global pressed variable
        up_pressed = True
        ' pressed_a was already cleared by clearPicBoxes.
        pressed_esc = False

        ' Each item starts above the visible form (y -200 or -300) at x 400 and carries a second
        ' image for its fall into the bin. Its sound path is stored in trash_sounds under the same
        ' index.
        init_JLSgraphic(trash_cans(1), appPath & "bulldozer_garbage_bag.jpg", 400, -200, appPath & "bulldozer_garbage_bag_falling.jpg", "")
        trash_sounds(1) = appPath & "bulldozer_bag_drop.wav"
        init_JLSgraphic(trash_cans(2), appPath & "bulldozer_bottles.jpg", 400, -300, appPath & "bulldozer_bottles_falling.jpg", "")
        trash_sounds(2) = appPath & "bulldozer_glass_drop.wav"
        init_JLSgraphic(trash_cans(3), appPath & "bulldozer_cans.jpg", 400, -300, appPath & "bulldozer_cans_falling.jpg", "")
        trash_sounds(3) = appPath & "bulldozer_cans_drop.wav"


        For press_ctr = 1 To 4
            ' On passes 1 to 3, that pass's item drops before the prompt appears; pass 4 shows
            ' only the prompt.
            If press_ctr < 4 Then
                If setBackgroundMusic = 1 Then
                    background.Pause()
                End If
                dropSound_grass.SoundLocation = appPath & "bulldozer_first_drop.wav"
                dropSound_grass.Load()
                dropSound_grass.Play()
                ' The drop stops with the item's bottom on the grass; for example, an item 80
                ' pixels tall stops at y 375 - 80 = 295.
                move_JLSgraphic_Until(trash_cans(press_ctr), "DOWN", grass_top - trash_cans(press_ctr).Height, setKillCycles)
                dropSound_grass.Stop()
                If setBackgroundMusic = 1 Then
                    background.Play()
                End If
            End If

            ActivateSwitchPrompt()
            'block user from doing function until right button
            Do
                Application.DoEvents()
                wait_for_step()
                'then wait for button push release
                Application.DoEvents()
                ' Esc or A leaves the single loop with Exit For and goes straight to cleanup.
                If pressed_esc Or pressed_a Then Exit For
                If pressed_enter = True Then Exit Do
            Loop

            DeactivateSwitchPrompt()
            ' The fourth press only ends the activity.
            If press_ctr = 4 Then Exit For 'for loop kill back to main subroutine

            RefreshPressesInfo()
            If setBackgroundMusic = 1 Then
                background.Pause()
            End If

            bulldozerSound_pushing.SoundLocation = appPath & "bulldozer_moving.wav"
            bulldozerSound_pushing.Load()
            bulldozerSound_pushing.PlayLooping()
            ' The bulldozer drives until its right edge meets the item's left edge, then both move
            ' together to grass_left.
            move_JLSgraphic_Until(bulldozer, "RIGHT", trash_cans(press_ctr).X - bulldozer.Width, setKillCycles)
            move_together_JLSgraphic_Until(bulldozer, trash_cans(press_ctr), "RIGHT", grass_left, setKillCycles)
            bulldozerSound_pushing.Stop()

            ' Switches the item to its falling image before it drops into the bin.
            toggle_file_JLSgraphic(trash_cans(press_ctr))

            dropSound_bin.SoundLocation = appPath & "bulldozer_second_drop.wav"
            dropSound_bin.Load()
            dropSound_bin.Play()
            ' The item drops until its top reaches the bin's top, with half the setKillCycles
            ' value. "/" yields a Double that is converted when it is passed.
            move_JLSgraphic_Until(trash_cans(press_ctr), "DOWN", pb3.Top, setKillCycles / 2)
            dropSound_bin.Stop()

            ' The flag is set before Play, and the Ending event is wired to DXLocalSoundEnds. The
            ' While loop pumps messages and holds the bulldozer in place while the flag stays
            ' True. A new Audio object is created and disposed on each pass.
            DXLocalSound_is_playing = True
            Dim SoundAudio As Audio
            SoundAudio = Audio.FromFile(trash_sounds(press_ctr))
            AddHandler SoundAudio.Ending, AddressOf DXLocalSoundEnds
            SoundAudio.Play()
            While DXLocalSound_is_playing
                Application.DoEvents()
            End While
            SoundAudio.Stop()
            SoundAudio.Dispose()
            SoundAudio = Nothing

            bulldozerSound_back_moving.SoundLocation = appPath & "bulldozer_moving.wav"
            bulldozerSound_back_moving.Load()
            bulldozerSound_back_moving.PlayLooping()
            ' The bulldozer returns to x 1, its start position, ready for the next item.
            move_JLSgraphic_Until(bulldozer, "LEFT", 1, setKillCycles)
            bulldozerSound_back_moving.Stop()

            If setBackgroundMusic = 1 Then
                background.Play()
            End If

            If Background_is_playing = False And setBackgroundMusic = 1 Then
                'if background music has ended, rewind stream and play again
                Background_is_playing = True
                background.CurrentPosition = 0
                background.Play()
            End If

        Next

        ' Reached after the fourth press or on Esc or A; the cleanup mirrors Dominoes.
        Sound.Stop()

        If setBackgroundMusic = 1 Then
            background.Stop()
            background.Dispose()
            background = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False
        Toy_Over()

        drawing.Clear(Color.Black)
        drawing.Dispose()
        dropSound_grass.Dispose()
        dropSound_grass = Nothing
        bulldozerSound_pushing.Dispose()
        bulldozerSound_pushing = Nothing
        dropSound_bin.Dispose()
        dropSound_bin = Nothing
        bulldozerSound_back_moving.Dispose()
        bulldozerSound_back_moving = Nothing
        ' activityStatus is set only after every player and the drawing surface have been
        ' released.
        activityStatus = "Finished the activity"

    End Sub

#End Region

End Class
