' Runs four switch-driven toy activities on the form and provides the helpers that play their
' sounds. Each activity clears the form to black, loads its pictures, and, when setBackgroundMusic
' is 1, starts the next background track. It then waits in a message-pumping loop for a switch
' press. Each Enter press pauses the music, plays one animated step with blocking sounds, and
' resumes the music. Esc or the pressed_a flag jumps straight to a shared killIT cleanup label.
' The activities share form state: the pressed_* flags, musicNum, Background_is_playing, pb3 and
' pb4, and the switch prompt and timers. playSyncSoundDX blocks until its sound ends, while
' playDXSound and Start_Background_Music return as soon as songDX starts.
Imports System
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Media
Imports System.Diagnostics
Imports Microsoft.DirectX.AudioVideoPlayback

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Code to Initialize each Toy / Activity "

    ''' <summary>
    ''' Builds a head with five hidden features, each picked at random from five images. Presses one
    ''' to five each reveal the next feature with a note and a spoken name. The sixth press ends the
    ''' activity.
    ''' </summary>
    Public Sub Tomato_Head()

        Dim song As Audio
        Dim eyes, nose, mouth, ears, hat As JLSgraphic

        clearPicBoxes()
        Dim i As Integer
        up_pressed = True
        pressed_esc = False
        ' Filled at indexes 1 to 5 in reveal order, so soundArray(i) names the feature revealed on
        ' press i.
        Dim soundArray(5) As String
        Sound.Stop()

        Dim px As Graphics = Me.CreateGraphics
        px.Clear(Color.Black)

        ' Int((5 * Rnd()) + 1) gives 1 to 5 because Rnd returns a value from 0 up to but not
        ' including 1. For example, Rnd = 0.63 gives Int(4.15) = 4.
        Randomize()

        Dim head As JLSgraphic
        init_JLSgraphic(head, appPath & "veghead_head.jpg", (Me.Width - 705) / 2, (Me.Height - 634) / 2, "", "")


        Dim rndFace As Integer
        rndFace = Int((5 * Rnd()) + 1)
        ' Str puts a leading space before a positive number, for example Str(3) = " 3", so the
        ' trims are needed to build a name such as "veghead_eyes_3.png".
        init_JLSgraphic(eyes, appPath & "veghead_eyes_" & LTrim(RTrim(Str(rndFace))) & ".png", 0, 0, "", "HIDE")
        ' Centres each feature horizontally on the head. For a 400-wide head at X = 100 and a
        ' 200-wide part, X = 100 + 100 = 200.
        eyes.X = head.X + ((head.Width - eyes.Width) / 2)
        eyes.Y = head.Y + 150
        soundArray(1) = appPath & "veghead_say_eyes.wav"

        rndFace = Int((5 * Rnd()) + 1)
        init_JLSgraphic(nose, appPath & "veghead_nose_" & LTrim(RTrim(Str(rndFace))) & ".png", 0, 0, "", "HIDE")
        nose.X = head.X + ((head.Width - nose.Width) / 2)
        ' Vertical offsets are chained from the head: eyes at head.Y+150, nose at +270, mouth at
        ' +470, ears at +250 and hat at -10.
        nose.Y = eyes.Y + 120
        soundArray(2) = appPath & "veghead_say_nose.wav"

        rndFace = Int((5 * Rnd()) + 1)
        init_JLSgraphic(mouth, appPath & "veghead_mouth_" & LTrim(RTrim(Str(rndFace))) & ".png", 0, 0, "", "HIDE")
        mouth.X = head.X + ((head.Width - mouth.Width) / 2)
        mouth.Y = nose.Y + 200
        soundArray(3) = appPath & "veghead_say_mouth.wav"

        rndFace = Int((5 * Rnd()) + 1)
        init_JLSgraphic(ears, appPath & "veghead_ears_" & LTrim(RTrim(Str(rndFace))) & ".png", 0, 0, "", "HIDE")
        ears.X = head.X + ((head.Width - ears.Width) / 2)
        ears.Y = nose.Y - 20
        soundArray(4) = appPath & "veghead_say_ears.wav"

        rndFace = Int((5 * Rnd()) + 1)
        init_JLSgraphic(hat, appPath & "veghead_hat_" & LTrim(RTrim(Str(rndFace))) & ".png", 0, 0, "", "HIDE")
        hat.X = head.X + ((head.Width - hat.Width) / 2)
        hat.Y = head.Y - 10
        soundArray(5) = appPath & "veghead_say_hat.wav"

        ' musicNum advances and wraps. With NumBackgroundSongs = 4 and musicNum = 4, it becomes 5
        ' and then resets to 1. songArray maps it to the track file number.
        If setBackgroundMusic = 1 Then
            musicNum += 1
            musicNum = If(musicNum > NumBackgroundSongs, 1, musicNum)

            song = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler song.Ending, AddressOf DXBackgroundMusicEnds
            song.Play()
        End If

        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, False)

        initPressesInfo(6)

        ' initPressesInfo(6) matches the six presses this loop accepts.
        For i = 1 To 6

            ActivateSwitchPrompt()

            ' Loops until a flag changes. DoEvents lets key and timer handlers set pressed_esc,
            ' pressed_a or pressed_enter between wait_for_step calls.
            While 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()

                If pressed_esc Or pressed_a Then GoTo killIT
                If pressed_enter Then Exit While
            End While

            DeactivateSwitchPrompt()

            ' The sixth press leaves before any feature code runs, because soundArray and the
            ' features only cover steps 1 to 5.
            If i = 6 Then Exit For

            RefreshPressesInfo()

            ' Music is paused so the synchronous note and name are heard alone.
            If setBackgroundMusic = 1 Then song.Pause()

            Sound.Stop()
            If i = 1 Then show_JLSgraphic(eyes)
            If i = 2 Then show_JLSgraphic(nose)
            If i = 3 Then show_JLSgraphic(mouth)
            If i = 4 Then show_JLSgraphic(ears)
            If i = 5 Then show_JLSgraphic(hat)

            ' Both sounds block in turn, so the note finishes before the spoken feature name
            ' starts.
            playSyncSoundDX(appPath & "veghead_note_" & LTrim(RTrim(Str(i))) & ".wav")
            playSyncSoundDX(soundArray(i))

            Sound.Stop()
            If setBackgroundMusic = 1 Then song.Play()
            ' If Background_is_playing is False when control returns here, the track is rewound to
            ' 0 and restarted, and the flag is set True.
            If Not Background_is_playing And setBackgroundMusic = 1 Then
                Background_is_playing = True
                song.CurrentPosition = 0
                song.Play()
            End If

        Next i

' Reached by finishing the loop or by the GoTo on Esc or pressed_a, so cleanup runs on both paths.
killIT:

        Sound.Stop()
        ' song only exists when setBackgroundMusic is 1, so it is stopped and disposed under the
        ' same test that created it.
        If setBackgroundMusic = 1 Then
            song.Stop()
            song.Dispose()
            song = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        px.Clear(Color.Black)
        px.Dispose()
        activityStatus = "Finished the activity"
    End Sub

    ''' <summary>
    ''' Shows a book and turns five pages, one per press, each with a spoken line and a sound
    ''' effect. The sixth press ends the activity.
    ''' </summary>
    Public Sub Book()

        Dim song As Audio
        Dim pageTORBERO As JLSgraphic
        clearPicBoxes()

        Dim i As Integer
        up_pressed = True
        pressed_esc = False
        Sound.Stop()

        Dim px As Graphics = Me.CreateGraphics
        px.Clear(Color.Black)

        pb3.Image = Image.FromFile(appPath & "book_base.jpg")
        ' Placing the left edge at Me.Width/2 - pb3.Width puts the base's right edge on the form's
        ' centre line, leaving the right half for the back page and turned pages.
        pb3.Left = (Me.Width / 2) - pb3.Width
        pb3.Top = (Me.Height - pb3.Height) / 2
        pb3.BringToFront()
        pb3.Visible = True

        ' The back page starts just right of the base. pageTORBERO is later reused for each turned
        ' page.
        init_JLSgraphic(pageTORBERO, appPath & "book_back_page.png", pb3.Left + pb3.Width, pb3.Top, "", "")

        ' Loaded once and reused for every page turn.
        Dim pageMoveSound As New SoundPlayer
        pageMoveSound.SoundLocation = appPath & "book_page_moving.wav"
        pageMoveSound.Load()

        initSwitchPrompt(1, 1, False)
        initPressesInfo(6)

        If setBackgroundMusic = 1 Then
            musicNum += 1
            musicNum = If(musicNum > NumBackgroundSongs, 1, musicNum)

            song = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler song.Ending, AddressOf DXBackgroundMusicEnds
            song.Play()
        End If

        For i = 1 To 6

            ActivateSwitchPrompt()

            While 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()

                If pressed_esc Or pressed_a Then GoTo killIT
                If pressed_enter Then Exit While
            End While

            DeactivateSwitchPrompt()

            If i = 6 Then Exit For

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then song.Pause()

            ' Each page is created hidden over the base, offset 15 down, before it slides right.
            init_JLSgraphic(pageTORBERO, appPath & "book_page_" & LTrim(RTrim(Str(i))) & ".png", pb3.Left, pb3.Top + 15, "", "HIDE")
            ' PlayLooping keeps the sound going for the whole slide, however long it takes, until
            ' the Stop call.
            pageMoveSound.PlayLooping()
            ' The stop point moves 3 pixels left per page: page 1 ends at pb3.Left + pb3.Width,
            ' page 5 at pb3.Left + pb3.Width - 12, so the pages stack with their edges offset.
            move_JLSgraphic_Until(pageTORBERO, "RIGHT", pb3.Left + pb3.Width + 3 - (i * 3), setKillCycles)
            pageMoveSound.Stop()

            playSyncSoundDX(appPath & "book_say_page_" & LTrim(RTrim(Str(i))) & ".wav")
            playSyncSoundDX(appPath & "book_page_sfx_" & LTrim(RTrim(Str(i))) & ".wav")

            If setBackgroundMusic = 1 Then song.Play()
            If Not Background_is_playing And setBackgroundMusic = 1 Then
                Background_is_playing = True
                song.CurrentPosition = 0
                song.Play()
            End If

        Next i

killIT:

        ' Disposing the image before clearing pb3.Image releases the file that Image.FromFile
        ' holds open.
        pb3.Image.Dispose()
        pb3.Image = Nothing
        Sound.Stop()
        pageMoveSound.Dispose()
        pageMoveSound = Nothing
        If setBackgroundMusic = 1 Then
            song.Stop()
            song.Dispose()
            song = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        px.Clear(Color.Black)
        px.Dispose()
        activityStatus = "Finished the activity"
    End Sub

    ''' <summary>
    ''' Raises five objects from a cranked box in shuffled order, one per press. Each raise has a
    ''' crank animation during a lead-in sound, then lid, rise and fall animations with sounds.
    ''' </summary>
    Public Sub Jack_in_the_Box()

        Dim song As Audio
        Dim crank, cranklid As JLSsprite
        Dim jackTORBERO As JLSgraphic

        Dim i, rndIndex As Integer
        Dim randBox(5) As Integer

        Dim lidOpenSound As New SoundPlayer
        Dim objUpSound As New SoundPlayer
        Dim objDownSound As New SoundPlayer
        Dim lidCloseSound As New SoundPlayer

        clearPicBoxes()

        restartMP1 = False

        up_pressed = True
        pressed_esc = False
        Sound.Stop()

        Dim px As Graphics = Me.CreateGraphics
        px.Clear(Color.Black)

        ' randBox starts as 1 to 5. Each slot is then passed to switchIntegers together with a
        ' slot chosen at random from 1 to 5. randBox(i) picks the pop image for round i.
        For i = 1 To 5
            randBox(i) = i
        Next i

        Randomize()
        For i = 1 To 5
            rndIndex = Int((5 * Rnd()) + 1)
            switchIntegers(randBox(i), randBox(rndIndex))
        Next i

        ' The crank sprite lives in pb3. Its X and Y anchor the lid, which sits 30 right and 100
        ' up, and the popping object, which sits 50 right.
        init_PBsprite(pb3, crank, appPath & "jackbox", 1, (Me.Width - 372) / 2, Me.Height - 360 - LabelPressesInfo.Height, 8, "jpg")
        pb3.Visible = True

        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, False)

        initPressesInfo(5)

        If setBackgroundMusic = 1 Then
            musicNum += 1
            musicNum = If(musicNum > NumBackgroundSongs, 1, musicNum)

            song = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler song.Ending, AddressOf DXBackgroundMusicEnds
            song.Play()
        End If

        For i = 1 To 5

            ' Both the object and the lid sprite are rebuilt each round, because the previous
            ' round moved the object and reversed the lid.
            init_JLSgraphic(jackTORBERO, appPath & "jack_in_the_box_pop_" & LTrim(RTrim(Str(randBox(i)))) & ".jpg", crank.X + 50, crank.Y, "", "")
            init_PBsprite(pb4, cranklid, appPath & "jackbox_open", 1, crank.X + 30, crank.Y - 100, 8, "jpg")
            pb4.Visible = True

            ActivateSwitchPrompt()

            While 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()

                If pressed_esc Or pressed_a Then GoTo killIT
                If pressed_enter Then Exit While
            End While

            DeactivateSwitchPrompt()

            If i = 8 Then Exit For

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then song.Pause()

            Dim leadInSound As Audio

            ' The flag is set before Play so the wait loop below starts in the playing state. It
            ' stays True until the ending handler clears it.
            DXLocalSound_is_playing = True
            leadInSound = Audio.FromFile(appPath & "jack_in_the_box_1_before.wav")
            AddHandler leadInSound.Ending, AddressOf DXLocalSoundEnds
            leadInSound.Play()

            ' Turns the crank one frame at a time for as long as the lead-in sound plays. The flag
            ' is checked both before and after the frame so the crank stops right after the sound
            ' ends.
            While DXLocalSound_is_playing
                Application.DoEvents()
                If Not DXLocalSound_is_playing Then Exit While 'ensure while is not repeated
                Me.animate_PBsprite(pb3, crank, "FORWARD", 1, 0, True, 75)
                If Not DXLocalSound_is_playing Then Exit While 'ensure while is not repeated
                kill_time(setKillCycles * 24, 1)
            End While

            leadInSound.Stop()
            leadInSound.Dispose()
            leadInSound = Nothing

            lidOpenSound.SoundLocation = appPath & "jack_in_the_box_open_lid.wav"
            lidOpenSound.Load()

            lidOpenSound.Play()
            ' The lid opens over seven frames and is then hidden so the object can rise in front
            ' of the box.
            Me.animate_PBsprite(pb4, cranklid, "FORWARD", 7, 0, True, 50)
            pb4.Visible = False
            lidOpenSound.Stop()

            objUpSound.SoundLocation = appPath & "Jack_in_the_box_object_up.wav"
            objUpSound.Load()

            objUpSound.Play()
            ' The object rises until its bottom edge meets crank.Y. It is given half the
            ' setKillCycles value used elsewhere.
            move_JLSgraphic_Until(jackTORBERO, "UP", crank.Y - jackTORBERO.Height, setKillCycles / 2)
            objUpSound.Stop()

            playSyncSoundDX(appPath & "Jack_in_the_Box_object_on_top.wav")
            playSyncSoundDX(appPath & "jack_in_the_box_1_after.wav")

            objDownSound.SoundLocation = appPath & "Jack_in_the_box_object_down.wav"
            objDownSound.Load()

            objDownSound.Play()
            ' The object drops back to crank.Y before the lid is shown again and run in reverse to
            ' close it.
            move_JLSgraphic_Until(jackTORBERO, "DOWN", crank.Y, setKillCycles / 2)
            objDownSound.Stop()

            pb4.Visible = True

            lidCloseSound.SoundLocation = appPath & "jack_in_the_box_closing_lid.wav"
            lidCloseSound.Load()

            lidCloseSound.Play()
            Me.animate_PBsprite(pb4, cranklid, "REVERSE", 7, 0, True, 50)
            lidCloseSound.Stop()

            playSyncSoundDX(appPath & "jack_in_the_box_close_lid.wav")

            If setBackgroundMusic = 1 Then song.Play()
            If Not Background_is_playing And setBackgroundMusic = 1 Then
                Background_is_playing = True
                song.CurrentPosition = 0
                song.Play()
            End If


        Next i

killIT:

        Sound.Stop()
        If setBackgroundMusic = 1 Then
            song.Stop()
            song.Dispose()
            song = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        px.Clear(Color.Black)
        px.Dispose()
        ' These four players are reused across rounds and disposed only here, after the loop.
        lidOpenSound.Dispose()
        lidOpenSound = Nothing
        objUpSound.Dispose()
        objUpSound = Nothing
        objDownSound.Dispose()
        objDownSound = Nothing
        lidCloseSound.Dispose()
        lidCloseSound = Nothing

        activityStatus = "Finished the activity"
    End Sub

    ''' <summary>
    ''' Shows numbers 1 to 8 as two sets of four tiles rising from a box. Each press lifts the next
    ''' tile and speaks its number. After each set the tiles are pushed back down.
    ''' </summary>
    Public Sub Numbers()

        Dim song As Audio

        Dim i, j As Integer
        Dim tiles(4) As JLSgraphic
        clearPicBoxes()
        ' Eight presses, four per set, with no extra closing press: the loop ends after the eighth
        ' step.
        initPressesInfo(8)

        up_pressed = True
        pressed_esc = False

        Dim liftSound As New SoundPlayer
        Dim pushSound As New SoundPlayer

        If setBackgroundMusic = 1 Then
            musicNum += 1
            musicNum = If(musicNum > NumBackgroundSongs, 1, musicNum)

            song = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler song.Ending, AddressOf DXBackgroundMusicEnds
            song.Play()
        End If

        Sound.Stop()

        Dim px As Graphics = Me.CreateGraphics
        px.Clear(Color.Black)

        pb3.Image = Image.FromFile(appPath & "numbers_box.jpg")
        pb3.Left = (Me.Width - pb3.Width) / 2
        pb3.Top = Me.Height - pb3.Height - 100
        pb3.BringToFront()
        pb3.Visible = True

        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, False)

        ' Pass 1 loads tiles 1 to 4 and pass 2 loads tiles 5 to 8 into the same four tiles slots.
        For i = 1 To 2

            If i = 1 Then
                ' Tiles are placed 150 pixels apart from pb3.Left + 120, with their tops level
                ' with the box.
                init_JLSgraphic(tiles(1), appPath & "numbers_1.png", pb3.Left + 120, pb3.Top, "", "")
                init_JLSgraphic(tiles(2), appPath & "numbers_2.png", pb3.Left + 270, pb3.Top, "", "")
                init_JLSgraphic(tiles(3), appPath & "numbers_3.png", pb3.Left + 420, pb3.Top, "", "")
                init_JLSgraphic(tiles(4), appPath & "numbers_4.png", pb3.Left + 570, pb3.Top, "", "")
            End If

            If i = 2 Then
                init_JLSgraphic(tiles(1), appPath & "numbers_5.png", pb3.Left + 120, pb3.Top, "", "")
                init_JLSgraphic(tiles(2), appPath & "numbers_6.png", pb3.Left + 270, pb3.Top, "", "")
                init_JLSgraphic(tiles(3), appPath & "numbers_7.png", pb3.Left + 420, pb3.Top, "", "")
                init_JLSgraphic(tiles(4), appPath & "numbers_8.png", pb3.Left + 570, pb3.Top, "", "")
            End If

            For j = 1 To 4
                ' Each tile rises 12 pixels, just enough to peek above the box before any press.
                move_JLSgraphic_Until(tiles(j), "UP", pb3.Top - 12, setKillCycles)
            Next j

            For j = 1 To 4

                ActivateSwitchPrompt()

                While 1
                    Application.DoEvents()
                    wait_for_step()
                    Application.DoEvents()

                    If pressed_esc Or pressed_a Then GoTo killIT
                    If pressed_enter Then Exit While
                End While

                DeactivateSwitchPrompt()

                RefreshPressesInfo()

                If setBackgroundMusic = 1 Then song.Pause()

                playSyncSoundDX(appPath & "letters_pressed.wav")

                Sound.Stop()

                liftSound.SoundLocation = appPath & "letters_up.wav"
                liftSound.Load()

                liftSound.Play()
                ' The pressed tile rises until only 5 pixels of it remain below pb3.Top, showing
                ' nearly the whole number.
                move_JLSgraphic_Until(tiles(j), "UP", pb3.Top - tiles(j).Height + 5, setKillCycles)
                liftSound.Stop()

                ' The eight tests map the pass and slot to the number 4*(i-1)+j, for example i =
                ' 2, j = 3 speaks 7.
                If i = 1 And j = 1 Then playSyncSoundDX(appPath & "numbers_say_number_1.wav")
                If i = 1 And j = 2 Then playSyncSoundDX(appPath & "numbers_say_number_2.wav")
                If i = 1 And j = 3 Then playSyncSoundDX(appPath & "numbers_say_number_3.wav")
                If i = 1 And j = 4 Then playSyncSoundDX(appPath & "numbers_say_number_4.wav")

                If i = 2 And j = 1 Then playSyncSoundDX(appPath & "numbers_say_number_5.wav")
                If i = 2 And j = 2 Then playSyncSoundDX(appPath & "numbers_say_number_6.wav")
                If i = 2 And j = 3 Then playSyncSoundDX(appPath & "numbers_say_number_7.wav")
                If i = 2 And j = 4 Then playSyncSoundDX(appPath & "numbers_say_number_8.wav")

                If setBackgroundMusic = 1 Then song.Play()
                If Not Background_is_playing And setBackgroundMusic = 1 Then
                    Background_is_playing = True
                    song.CurrentPosition = 0
                    song.Play()
                End If

            Next j

            ' Pushes tiles back into the box from right to left, to 2 pixels below the top, so the
            ' next set can load.
            For j = 4 To 1 Step -1
                pushSound.SoundLocation = appPath & "domino_pusher_sound.wav"
                pushSound.Load()

                pushSound.PlayLooping()
                move_JLSgraphic_Until(tiles(j), "DOWN", pb3.Top + 2, setKillCycles)
                pushSound.Stop()

            Next j

        Next i

killIT:

        Sound.Stop()
        If setBackgroundMusic = 1 Then
            song.Stop()
            song.Dispose()
            song = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        px.Clear(Color.Black)
        px.Dispose()

        liftSound.Dispose()
        liftSound = Nothing

        pushSound.Dispose()
        pushSound = Nothing

        activityStatus = "Finished the activity"
    End Sub

#End Region

#Region " Code for playing media "

    ''' <summary>
    ''' Advances musicNum with the same wrap as the activities, then plays that track into songDX
    ''' when setBackgroundMusic is 1. It returns without waiting.
    ''' </summary>
    Public Sub Start_Background_Music(Optional ByVal overrideNum As Integer = 0)

        musicNum += 1
        musicNum = If(musicNum > NumBackgroundSongs, 1, musicNum)

        If setBackgroundMusic = 1 Then
            songDX = Audio.FromFile(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler songDX.Ending, AddressOf DXMusicEnds
            songDX.Play()
        End If
    End Sub

    ''' <summary>
    ''' Plays a sound file and does not return until it ends, so callers can chain sounds in order.
    ''' Form events keep running while it waits.
    ''' </summary>
    Public Sub playSyncSoundDX(ByVal parm_soundDX As String)

        Dim song As Audio

        song = Audio.FromFile(parm_soundDX)
        AddHandler song.Ending, AddressOf DXSoundEnds
        ' The flag is set before Play so the wait loop below cannot exit at once. It stays True
        ' until the ending handler clears it.
        DXSound_is_playing = True
        song.Play()

        ' Pumps messages so the Ending event, and any key presses, can be handled while the loop
        ' spins.
        Do While globvars.DXSound_is_playing
            System.Windows.Forms.Application.DoEvents()
        Loop

        ' Disposed only after the sound has ended, so playback is not cut short.
        song.Dispose()
        song = Nothing

    End Sub

    ''' <summary>
    ''' Starts a file on songDX without waiting. It clears restartMP1 and marks MP1_is_playing
    ''' before the ending handler is attached.
    ''' </summary>
    Public Sub playDXSound(ByVal fn As String)
        restartMP1 = False
        MP1_is_playing = True
        songDX = Audio.FromFile(fn)
        AddHandler songDX.Ending, AddressOf DXMusicEnds
        songDX.Play()
    End Sub

#End Region

End Class
