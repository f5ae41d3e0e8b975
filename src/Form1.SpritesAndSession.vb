' Draws sprite animations onto the form or into picture boxes, and runs a student's session from
' adding a student through playing the checked toys to saving statistics. The glide routines move
' a graphic one pixel per step toward a side of a target, and redraw it after each kill_time pause
' and Application.DoEvents. The frame animators step currentFrame so it wraps between 1 and
' numFrames, and load each frame from a file named from the sprite's filename, frame number and
' extension. In timer mode they wait until Show_Next_Frame is set, which Timer_Hand_Tick does.
' ButtonStartActivities_Click runs each checked toy in index order until Esc is pressed, then
' calls write_stats, which appends the session's counters to the student's text and CSV files.
Option Strict On

Imports System
Imports System.io
Imports Microsoft.DirectX.AudioVideoPlayback

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Generic Toy Activity Functions"

#Region "JLSsprite Functions"
    ''' <summary>
    ''' Glides source_JLSgraphic from where it is now until it sits beside dest_JLSgraphic on the
    ''' named side, one pixel clear of it and centred on the other axis, then shifted by the adjust
    ''' values. The X and Y of the passed graphic are updated at every step, so after the call it
    ''' rests at the target. Each step is drawn over the last one and nothing is erased here. When
    ''' the target equals the start, the step count is zero, so the loop never runs and the graphic
    ''' stays put.
    ''' </summary>
    Private Sub move_to_TORBEROSprite(ByRef source_JLSgraphic As JLSgraphic, ByVal dest_JLSgraphic As JLSsprite, ByVal parm_side As String, ByVal parm_killtime As Double, Optional ByVal parm_adjustX As Integer = 0, Optional ByVal parm_adjustY As Integer = 0)

        Dim newX, newY As Integer, i As Integer, tempX, tempY As Integer
        Dim source_bmp As Bitmap
        Dim g As Graphics

        ' A Graphics from CreateGraphics draws straight onto the form surface, so these frames are
        ' not kept, and the next repaint of that area covers them.
        g = Me.CreateGraphics

        Dim num_points As Integer
        Dim tempOriginalX As Integer = source_JLSgraphic.X
        Dim tempOriginalY As Integer = source_JLSgraphic.Y

        ' If the side is not one of the four strings, newX and newY stay 0, so the target becomes
        ' the form origin plus the adjust values.
        If parm_side = "LEFT" Then
            ' Example: dest at x=200, y=100 and 80x60, source 40x20. LEFT gives newX = 200 - 40 -
            ' 1 = 159 and newY = CInt(100 + 30 - 10) = 120.
            newX = dest_JLSgraphic.x - source_JLSgraphic.width - 1
            ' The halves are Doubles and CInt rounds half to even. With a 61-pixel dest height the
            ' sum is 100 + 30.5 - 10 = 120.5, which becomes 120.
            newY = CInt(dest_JLSgraphic.y + (dest_JLSgraphic.height / 2) - source_JLSgraphic.height / 2)
        End If

        If parm_side = "RIGHT" Then
            newX = dest_JLSgraphic.x + dest_JLSgraphic.width + 1
            newY = CInt(dest_JLSgraphic.y + (dest_JLSgraphic.height / 2) - source_JLSgraphic.height / 2)
        End If

        If parm_side = "TOP" Then
            newX = CInt(dest_JLSgraphic.x + (dest_JLSgraphic.width / 2) - source_JLSgraphic.width / 2)
            newY = dest_JLSgraphic.y - source_JLSgraphic.height - 1
        End If

        If parm_side = "BOTTOM" Then
            newX = CInt(dest_JLSgraphic.x + (dest_JLSgraphic.width / 2) - source_JLSgraphic.width / 2)
            newY = dest_JLSgraphic.y + dest_JLSgraphic.height + 1
        End If

        newX = newX + parm_adjustX
        newY = newY + parm_adjustY

        ' The bitmap is loaded once and drawn at every step. A resolution of 96 makes DrawImage at
        ' a point draw it at its pixel size, so the file's own DPI does not scale it.
        source_bmp = CType(Image.FromFile(source_JLSgraphic.filename), Bitmap)
        source_bmp.SetResolution(96.0F, 96.0F)

        Dim deltax, deltay As Double
        deltax = newX - tempOriginalX
        deltay = newY - tempOriginalY

        ' The step count is the larger distance, so the longer axis moves exactly one pixel per
        ' step. Example: from (0,0) to (159,120), num_points is 159, deltax is 1 and deltay is
        ' about 0.755.
        If Math.Abs(deltax) > Math.Abs(deltay) Then
            num_points = CInt(Math.Abs(deltax))
        Else
            num_points = CInt(Math.Abs(deltay))
        End If

        ' With zero distance this is 0/0 on Doubles, which gives NaN and raises no error. The loop
        ' below then runs no times, so the NaN is never used.
        deltax = deltax / num_points
        deltay = deltay / num_points

        tempX = source_JLSgraphic.X
        tempY = source_JLSgraphic.Y

        ' The offsets add up the exact fractional steps, and each position is the start plus the
        ' rounded running total. This keeps rounding error from piling up, so the last step lands
        ' on the target: after 159 steps offsY is 120.
        Dim offsX, offsY As Double
        Dim intoffsetX, intoffsetY As Integer
        For i = 1 To num_points


            offsX = offsX + deltax
            offsY = offsY + deltay
            intoffsetX = CInt(offsX)
            intoffsetY = CInt(offsY)
            source_JLSgraphic.X = tempX + intoffsetX
            source_JLSgraphic.Y = tempY + intoffsetY

            g.DrawImage(source_bmp, source_JLSgraphic.x, source_JLSgraphic.y)
            ' The pause sets the glide speed. DoEvents lets the form handle input and painting
            ' between steps, so other handlers can run while the glide is still going.
            kill_time(parm_killtime, 1)
            Application.DoEvents()
        Next

        ' Image.FromFile keeps its file open until the image is disposed, so disposing releases
        ' both the file and the bitmap memory.
        source_bmp.Dispose()
        source_bmp = Nothing
        g.Dispose()
        g = Nothing
    End Sub
    ''' <summary>
    ''' This is the same glide as move_to_TORBEROSprite, but the target is measured from the
    ''' PictureBox's Left, Top, Width and Height. The same rules apply to unknown sides and to a
    ''' zero distance.
    ''' </summary>
    Private Sub move_to_picturebox(ByRef source_JLSgraphic As JLSgraphic, ByVal dest_Picturebox As PictureBox, ByVal parm_side As String, ByVal parm_killtime As Double, Optional ByVal parm_adjustX As Integer = 0, Optional ByVal parm_adjustY As Integer = 0)

        Dim newX, newY As Integer, i As Integer, tempX, tempY As Integer
        Dim source_bmp As Bitmap
        Dim g As Graphics

        g = Me.CreateGraphics

        Dim num_points As Integer
        Dim tempOriginalX As Integer = source_JLSgraphic.X
        Dim tempOriginalY As Integer = source_JLSgraphic.Y

        If parm_side = "LEFT" Then
            ' Example: a box at Left 300, Top 50, sized 100x80, with a 40x20 source. LEFT gives
            ' newX = 300 - 40 - 1 = 259 and newY = CInt(50 + 40 - 10) = 80.
            newX = dest_Picturebox.Left - source_JLSgraphic.width - 1
            newY = CInt(dest_Picturebox.Top + (dest_Picturebox.Height / 2) - source_JLSgraphic.height / 2)
        End If

        If parm_side = "RIGHT" Then
            newX = dest_Picturebox.Left + dest_Picturebox.Width + 1
            newY = CInt(dest_Picturebox.Top + (dest_Picturebox.Height / 2) - source_JLSgraphic.height / 2)
        End If

        If parm_side = "TOP" Then
            newX = CInt(dest_Picturebox.Left + (dest_Picturebox.Width / 2) - source_JLSgraphic.width / 2)
            newY = dest_Picturebox.Top - source_JLSgraphic.Height - 1
        End If

        If parm_side = "BOTTOM" Then
            newX = CInt(dest_Picturebox.left + (dest_Picturebox.Width / 2) - source_JLSgraphic.width / 2)
            newY = dest_Picturebox.Top + dest_Picturebox.Height + 1
        End If

        ' Unlike the sprite version, the bitmap is loaded before the adjust values are added. The
        ' two steps do not depend on each other, so the result is the same.
        source_bmp = CType(Image.FromFile(source_JLSgraphic.filename), Bitmap)
        source_bmp.SetResolution(96.0F, 96.0F)

        newX = newX + parm_adjustX
        newY = newY + parm_adjustY

        Dim deltax, deltay As Double
        deltax = newX - tempOriginalX
        deltay = newY - tempOriginalY

        If Math.Abs(deltax) > Math.Abs(deltay) Then
            num_points = CInt(Math.Abs(deltax))
        Else
            num_points = CInt(Math.Abs(deltay))
        End If

        deltax = deltax / num_points
        deltay = deltay / num_points

        tempX = source_JLSgraphic.X
        tempY = source_JLSgraphic.Y

        Dim offsX, offsY As Double
        Dim intoffsetX, intoffsetY As Integer
        ' The stepping below works the same as in move_to_TORBEROSprite: the fractional offsets
        ' are added up and rounded from the starting point, and X and Y are written back to the
        ' passed graphic at every step.
        For i = 1 To num_points


            offsX = offsX + deltax
            offsY = offsY + deltay
            intoffsetX = CInt(offsX)
            intoffsetY = CInt(offsY)
            source_JLSgraphic.X = tempX + intoffsetX
            source_JLSgraphic.Y = tempY + intoffsetY

            g.DrawImage(source_bmp, source_JLSgraphic.x, source_JLSgraphic.y)
            kill_time(parm_killtime, 1)
            Application.DoEvents()
        Next

        source_bmp.Dispose()
        source_bmp = Nothing
        g.Dispose()
        g = Nothing
    End Sub

    ''' <summary>
    ''' Shows parm_numframes frames of a sprite at its X and Y on the form surface. The frame is
    ''' advanced before each draw, so the first frame shown is the one after the starting
    ''' currentFrame. If the direction is neither FORWARD nor REVERSE, currentFrame never changes
    ''' and the same frame is redrawn each time.
    ''' </summary>
    Private Sub animate_JLSsprite(ByRef parm_JLSsprite As JLSsprite, ByVal parm_direction As String, ByVal parm_numframes As Integer, ByVal parm_killtime As Double, Optional ByVal parm_timer As Boolean = False, Optional ByVal parm_timer_interval As Integer = 0)
        Dim i As Integer
        Dim g As Graphics
        Dim bmp As Bitmap
        g = Me.CreateGraphics

        For i = 1 To parm_numframes

            If parm_direction = "FORWARD" Then
                ' Example of the wrap: with numFrames 4, FORWARD from frame 4 goes to 1, and
                ' REVERSE from frame 1 goes to 4. currentFrame therefore stays in 1..numFrames as
                ' long as it started there.
                parm_JLSsprite.currentFrame = parm_JLSsprite.currentFrame + 1
                If parm_JLSsprite.currentFrame > parm_JLSsprite.numFrames Then
                    parm_JLSsprite.currentFrame = 1
                End If
            End If
            If parm_direction = "REVERSE" Then
                parm_JLSsprite.currentFrame = parm_JLSsprite.currentFrame - 1
                If parm_JLSsprite.currentFrame < 1 Then
                    parm_JLSsprite.currentFrame = parm_JLSsprite.numFrames
                End If
            End If
            ' The frame file is filename & "_" & frame & "." & extension. For example, filename
            ' "walk", frame 3 and extension "png" give "walk_3.png". Every frame file is read from
            ' disk again each time it is drawn.
            bmp = CType(Image.FromFile(parm_JLSsprite.filename & "_" & LTrim(RTrim(CStr(parm_JLSsprite.currentFrame))) & "." & parm_JLSsprite.extension), Bitmap)
            bmp.SetResolution(96.0F, 96.0F)
            g.DrawImage(bmp, parm_JLSsprite.X, parm_JLSsprite.Y)
            bmp.Dispose()
            bmp = Nothing

            Application.DoEvents()

            ' In timer mode, parm_killtime is ignored. The flag is cleared and Timer_Frame is
            ' started, then the loop spins on DoEvents until a tick handler sets Show_Next_Frame.
            ' If nothing sets it, the loop never ends.
            If parm_timer Then
                Show_Next_Frame = False
                Timer_Frame.Interval = parm_timer_interval
                Timer_Frame.Enabled = True
                While Show_Next_Frame = False
                    Application.DoEvents()
                End While
            Else
                kill_time(parm_killtime, 1)
            End If
        Next

        g.Dispose()
        g = Nothing

    End Sub

    ''' <summary>
    ''' Draws the sprite's current frame once at its X and Y, using the same file naming, and leaves
    ''' currentFrame as it is.
    ''' </summary>
    Private Sub show_JLSsprite(ByRef parm_JLSsprite As JLSsprite)
        Dim g As Graphics
        g = Me.CreateGraphics

        Dim bmp As Bitmap
        bmp = CType(Image.FromFile(parm_JLSsprite.filename & "_" & LTrim(RTrim(CStr(parm_JLSsprite.currentFrame))) & "." & parm_JLSsprite.extension), Bitmap)
        bmp.SetResolution(96.0F, 96.0F)
        g.DrawImage(bmp, parm_JLSsprite.X, parm_JLSsprite.Y)
        bmp.Dispose()
        bmp = Nothing

        g.Dispose()
        g = Nothing
    End Sub

#End Region

#Region "PBsprite Functions"
    ''' <summary>
    ''' Steps the sprite's frame numbers like animate_JLSsprite, but puts each frame into a
    ''' PictureBox instead of drawing on the form. The box then repaints the frame itself and keeps
    ''' it across repaints. The sprite's X and Y are not used here.
    ''' </summary>
    Private Sub animate_PBsprite(ByRef parm_pb As PictureBox, ByRef parm_JLSsprite As JLSsprite, ByVal parm_direction As String, ByVal parm_numframes As Integer, ByVal parm_killtime As Double, Optional ByVal parm_timer As Boolean = False, Optional ByVal parm_timer_interval As Integer = 0)
        Dim i As Integer

        For i = 1 To parm_numframes

            If parm_direction = "FORWARD" Then
                parm_JLSsprite.currentFrame = parm_JLSsprite.currentFrame + 1
                If parm_JLSsprite.currentFrame > parm_JLSsprite.numFrames Then
                    parm_JLSsprite.currentFrame = 1
                End If
            End If
            If parm_direction = "REVERSE" Then
                parm_JLSsprite.currentFrame = parm_JLSsprite.currentFrame - 1
                If parm_JLSsprite.currentFrame < 1 Then
                    parm_JLSsprite.currentFrame = parm_JLSsprite.numFrames
                End If
            End If
            ' The old image is disposed before the new one is set, which releases its file and
            ' memory. Because of this, the box must be the only user of whatever image it held.
            If parm_pb.Image IsNot Nothing Then parm_pb.Image.Dispose()
            parm_pb.Image = Image.FromFile(parm_JLSsprite.filename & "_" & LTrim(RTrim(CStr(parm_JLSsprite.currentFrame))) & "." & parm_JLSsprite.extension)

            Application.DoEvents()

            If parm_timer Then
                Show_Next_Frame = False
                Timer_Frame.Interval = parm_timer_interval
                Timer_Frame.Enabled = True
                While Show_Next_Frame = False
                    Application.DoEvents()
                End While
            Else
                kill_time(parm_killtime, 1)
            End If
        Next

    End Sub
#End Region

#End Region

    Private Sub TabPage4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Adds a student: the name is trimmed and refused if it is empty or already known. The new
    ''' student gets the default options and the first free numeric id, the options are written, and
    ''' the name is added to studentlist and selected.
    ''' </summary>
    Private Sub ButtonAddStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddStudent.Click

        Dim options_fn As String
        TextAddStudent.Text = LTrim(RTrim(TextAddStudent.Text))

        If Len(TextAddStudent.Text) = 0 Then
            MsgBox("Please enter a student name", vbOKOnly, "Animated Toys")
            Exit Sub
        End If

        If duplicate_name(TextAddStudent.Text) Then
            MsgBox("Student already exists", vbOKOnly, "Animated Toys")
            Exit Sub
        End If

        ' These are the starting options given to every new student before their options file is
        ' written. A refused name leaves the selected student's options as they are.
        setStudentName = TextAddStudent.Text
        setBackgroundMusic = 1
        setKillCycles = 102400
        Me.changeKillCycle = 102400

        Dim idnumber As Integer
        idnumber = 1111
        ' Str puts a leading space before a non-negative number, so Str(1111) is " 1111". The trim
        ' gives "student_1111_options.lgn".
        options_fn = appPath & "student_" & LTrim(RTrim(Str(idnumber))) & "_options.lgn"
        ' Ids are chosen by checking for files. Example: if the files for 1111 and 1112 exist, the
        ' new id is 1113. An id only counts as taken once its options file exists.
        Do While File.Exists(options_fn)
            idnumber = idnumber + 1
            options_fn = appPath & "student_" & LTrim(RTrim(Str(idnumber))) & "_options.lgn"
        Loop

        setStudentId = idnumber
        Settings.write_student_options(setStudentId)

        studentlist.Items.Add(TextAddStudent.Text)
        studentlist.Text = TextAddStudent.Text
        studentlist.Refresh()
        TextAddStudent.Text = ""

    End Sub

    ''' <summary>
    ''' Opens the student's statistics CSV through Process.Start, which hands the file to the
    ''' program the shell links with .csv. If write_stats has never written the file, a message is
    ''' shown instead.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fname As String
        fname = appPath & "stats_" & LTrim(RTrim(Str(setStudentId))) & "_student.csv"

        If File.Exists(fname) Then
            System.Diagnostics.Process.Start(fname)
        Else
            MsgBox("No data collected for student " & setStudentName, vbOKOnly, "Animated Toys")
        End If
    End Sub

    ''' <summary>
    ''' This is the same as Button6_Click_1, but for the plain-text statistics file.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fname As String
        fname = appPath & "stats_" & LTrim(RTrim(Str(setStudentId))) & "_student.txt"

        If File.Exists(fname) Then
            System.Diagnostics.Process.Start(fname)
        Else
            MsgBox("No data collected for student " & setStudentName, vbOKOnly, "Animated Toys")
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        show_main_menu()
    End Sub

    Private Sub LabStudentLit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Options are loaded by name. setStudentId is read only after read_student_options returns, so
    ''' whatever id that call leaves is the one that selects the toy choices.
    ''' </summary>
    Private Sub ListLogon_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    ListLogon.SelectedIndexChanged

        setStudentName = ListLogon.Text
        Settings.read_student_options(setStudentName)

        Populate_Toy_Choices(setStudentId)

    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    Button4.Click

        FrameLogon.Visible = False
        PanelLogo.Visible = True

    End Sub

    ''' <summary>
    ''' Runs a session. It reads the starting speed, insists that at least one toy is checked, and
    ''' shows the key help once per run. It then plays the checked toys, from the one named in
    ''' startActivity, in CheckActivity index order. Each toy is called again and again while
    ''' playWithToyAgain stays True. Esc jumps to the cleanup, and menuLooping starts another pass
    ''' from index 0.
    ''' </summary>
    Private Sub ButtonStartActivities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ButtonStartActivities.Click

        Dim someSelected As Boolean
        Dim cs As CheckState
        Dim j As Integer
        Dim infile As StreamReader
        Dim tspeed As String

        someSelected = False

        ' Only the first line of the speed file is used. Val reads the leading number and gives 0
        ' when the line does not start with one. This read happens before the Try, so an error
        ' here is not caught by this method.
        infile = New StreamReader(appPath & "aobj_initial_speed.txt")
        tspeed = infile.ReadLine
        curtainKillCycles = Val(tspeed)
        infile.Close()

        For j = 0 To CheckActivity.Items.Count - 1
            cs = CheckActivity.GetItemCheckState(j)
            If cs = CheckState.Checked Then
                someSelected = True
            End If
        Next

        If Not someSelected Then
            MsgBox("Please check off at least one toy", vbOKOnly, "Animated Toys")
            Exit Sub
        End If

        FrameLogon.Visible = False

        If Not ESCInfoShown Then
            MsgBox("Press <Esc> to return to the toy selection menu." & vbLf & vbLf & _
                   "Press <Enter> to activate the toy." & vbLf & vbLf & _
                   "Press <Space> to advance to the next toy.", vbOKOnly, "General Information")
            ESCInfoShown = True
        End If

        ShowExitLink()

        Dim keepLooping As Boolean
        keepLooping = True

        initStats()
        activityStartTime = Now

        Try
            ' Toy choices are saved once when the session starts, and again after each toy that
            ' finishes without Esc.
            Save_Toy_Choices(setStudentId)

            Dim start_j As Integer
            start_j = Activity_to_Index(startActivity.Text)

            Do While keepLooping
                Application.DoEvents()

                For j = start_j To CheckActivity.Items.Count - 1


                    cs = CheckActivity.GetItemCheckState(j)

                    If cs = CheckState.Checked Then

                        ' The flag is set True before each toy so its Do While loop runs at least
                        ' once. The loop ends only when the toy call leaves playWithToyAgain
                        ' False.
                        playWithToyAgain = True

                        ' Each CheckActivity index maps to one fixed toy routine, and Activity(j)
                        ' records its name in currentActivity. The pressed_esc check after each
                        ' block leaves the whole session as soon as a toy sets it.
                        If j = 0 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Spin_and_Listen_Animals()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 1 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Cobbler()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 2 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Busy_box()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 3 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Book()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 4 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Cars()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 5 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Letters()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 6 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                ' Indexes 6 and 7 share one routine and differ only in the
                                ' argument, "child" or "teen".
                                Music_Box_Vocal("child")
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 7 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Music_Box_Vocal("teen")
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 8 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Bulldozer()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 9 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Trains()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 10 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Rings()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 11 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Jack_in_the_Box()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 12 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Dominoes()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 13 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Tomato_Head()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 14 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Spin_and_Listen_Music()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 15 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Marbles()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 16 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Blocks()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 17 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Music_Box_Instrumental()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 18 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Shapes()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 19 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Crayons()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 20 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Numbers()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 21 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Planes()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 22 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Penguins()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 23 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Pinball()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        If j = 24 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Colors()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If


                        If j = 25 Then
                            currentActivity = Activity(j)
                            Do While playWithToyAgain
                                Bells()
                            Loop
                        End If
                        If pressed_esc Then
                            GoTo Exitfor
                        End If

                        ' This is reached only when the toy for index j ended without Esc, so the
                        ' list moves on to the next entry.
                        Highlight_Activity(j, "NEXT")
                        Save_Toy_Choices(setStudentId)
                    End If
                Next
                ' With menuLooping set, the checked toys play again from the first index until Esc
                ' is pressed. Otherwise the session ends after this pass.
                If menuLooping Then
                    keepLooping = True
                    start_j = 0
                Else
                    keepLooping = False
                End If
            Loop

        Catch ex As Exception
            ' After the message, execution falls through to the cleanup below, so statistics are
            ' still written after an error.
            MsgBox(ex.Message)
        End Try


' Cleanup runs after a normal end, after Esc and after a caught error. The end time is set before
' write_stats because it is used to work out the duration. pressed_esc is cleared so the next
' session does not stop at once.
Exitfor:
        HideExitLink()
        activityEndTime = Now
        write_stats()
        pressed_esc = False
        clearPicBoxes()
        FrameLogon.Visible = True

    End Sub

    ''' <summary>
    ''' Appends one session block to the student's text file and one row to the CSV. A header is
    ''' written only when a file is first created.
    ''' </summary>
    Sub write_stats()

        ' Nothing is recorded for id 1111, the Teacher's, which the first start writes before any
        ' student can be added.
        If setStudentId = 1111 Then
            Exit Sub
        End If

        ' A session with no appropriate presses writes nothing. This also keeps the average below
        ' from dividing by zero.
        If statsNumGoodPresses = 0 Then
            Exit Sub
        End If
        Dim avgPromptResponse As Double
        Dim t As String, myfilemode As FileMode, newfile As Boolean
        Dim fs1, fs2 As FileStream, sw1, sw2 As StreamWriter
        Dim fn As String

        fn = appPath & "stats_" & LTrim(RTrim(Str(setStudentId))) & "_student.txt"

        If File.Exists(fn) Then
            myfilemode = FileMode.Append
            newfile = False
        Else
            myfilemode = FileMode.Create
            newfile = True
        End If

        ' FileMode.Append adds to the end of an existing file, and FileMode.Create makes a new
        ' one. FileShare.Write lets other writers open the file while it is open here.
        fs1 = New FileStream(fn, myfilemode, _
                             FileAccess.Write, FileShare.Write)

        sw1 = New StreamWriter(fs1)
        If newfile Then
            sw1.WriteLine("")
            sw1.WriteLine("(Animated Toys) Statistics for " & setStudentName)
            sw1.WriteLine("")
            sw1.WriteLine("-------------------------------------------------------------")
        End If

        sw1.WriteLine("Session Date = " & Now)

        activityDuration = activityEndTime.Subtract(activityStartTime)

        Dim durationSeconds, durationMinutes As Integer

        ' Minutes are the whole minutes, and seconds the whole seconds of the remainder. Example:
        ' 125.7 seconds gives 2 minutes and 5 seconds.
        durationSeconds = CInt(Int(activityDuration.TotalSeconds() Mod 60))
        durationMinutes = CInt(Int(activityDuration.TotalSeconds() / 60))

        sw1.WriteLine("Session Duration = " & Str(durationMinutes) & " minutes and " & Str(durationSeconds) & " seconds")
        sw1.WriteLine("Number of Toys Played With =  " & Str(statsNumToys))
        ' Inappropriate presses are worked out as total presses minus good ones. Example: 10
        ' presses with 7 good gives 3.
        sw1.WriteLine("Total Number of Inappropriate Presses  =  " & Str(statsNumPresses - statsNumGoodPresses))
        sw1.WriteLine("Total Number of Appropriate Presses  =  " & Str(statsNumGoodPresses))
        ' The average is the total response time divided by the good presses, rounded to three
        ' places. Example: 7.5 over 4 presses gives 1.875.
        avgPromptResponse = Math.Round(statsTimeDiff / statsNumGoodPresses, 3)
        sw1.WriteLine("Average Prompt Response Time =  " & Str(avgPromptResponse) & " Seconds")
        sw1.WriteLine("-------------------------------------------------------------")

        sw1.Flush()
        sw1.Close()
        fs1.Close()

        fn = appPath & "stats_" & LTrim(RTrim(Str(setStudentId))) & "_student.csv"

        If File.Exists(fn) Then
            myfilemode = FileMode.Append
            newfile = False
        Else
            myfilemode = FileMode.Create
            newfile = True
        End If

        fs2 = New FileStream(fn, myfilemode, _
                             FileAccess.Write, FileShare.Write)

        sw2 = New StreamWriter(fs2)
        If newfile Then
            sw2.WriteLine(",,,,,,")
            sw2.WriteLine(",(Animated Toys) Statistics for " & setStudentName & ",,,,")
            sw2.WriteLine(",,,,,,")
            sw2.WriteLine(",,,,,Average Prompt")
            sw2.WriteLine(",,Number of,Inappropriate,Appropriate,Response Time")
            sw2.WriteLine("Date,Duration,    Toys,  Presses,  Presses,   In Seconds")

        End If

        ' CStr formats the start time in the current culture. Str always writes a period as the
        ' decimal point, so the average cannot bring an extra comma into the row.
        t = CStr(activityStartTime)
        t = t & "," & Str(durationMinutes) & " minutes and " & Str(durationSeconds) & " seconds"
        t = t & "," & Str(statsNumToys)
        t = t & "," & Str(statsNumPresses - statsNumGoodPresses)
        t = t & "," & Str(statsNumGoodPresses)
        t = t & "," & Str(avgPromptResponse)

        sw2.WriteLine(t)

        sw2.Flush()
        sw2.Close()
        fs2.Close()

    End Sub

    ''' <summary>
    ''' Setting Show_Next_Frame ends the waiting loops in animate_JLSsprite and animate_PBsprite, so
    ''' each tick lets one more frame through.
    ''' </summary>
    Private Sub Timer_Hand_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Show_Next_Frame = True

    End Sub

    Private Sub FrameActivity_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Graphic1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' A press on any of these picture boxes, including the backgrounds and the hand, goes to
    ''' picbox_Mousedown, so they all count the same.
    ''' </summary>
    Private Sub Graphic1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub Graphic2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub Graphic3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub Graphic4_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub Graphic5_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub Graphic6_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub Graphic7_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub Graphic8_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub Graphic9_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub picBack1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub picBack2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub
    Private Sub picHand_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub


    ''' <summary>
    ''' Only Graphic1 and Graphic2 set up_clicked when the mouse is released. The other boxes handle
    ''' only the press.
    ''' </summary>
    Private Sub Graphic1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub
    Private Sub Graphic2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

End Class
