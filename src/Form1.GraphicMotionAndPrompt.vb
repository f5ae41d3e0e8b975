' Animates pictures drawn straight onto the form's surface, and runs the timed on-screen switch
' prompt with its response statistics. Each drawing routine opens a Graphics from
' Me.CreateGraphics and loads the picture from the file named in a JLSgraphic or JLSsprite. It
' redraws the picture once per step with kill_time between steps, and writes the new position back
' through the ByRef argument so the next call starts where this one ended. Nothing erases earlier
' frames: a 1-pixel step leaves the new image covering all but a thin trailing edge, and the swing
' routines paint that edge black. The prompt routines share setSwitchInterval and hand control
' between Timer_Switch and Timer_Switch_Visible, with ActivateSwitchPrompt opening a timed
' response and DeactivateSwitchPrompt closing it.
Imports System
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Subroutines and functions"
	''' <summary>
	''' Collapses the graphic in place, one pixel row or column per step, toward the edge named by
	''' parm_direction ("UP", "DOWN", "RIGHT" or "LEFT", matched exactly), by squeezing the image
	''' into a shrinking rectangle. With Height 100 and "UP", step 1 draws the image 99 rows tall
	''' and blacks row Y+99, and step 100 draws it zero rows tall. Any other string draws nothing,
	''' and X, Y and the size are never changed.
	''' </summary>
	Private Sub swing_JLSgraphic(ByRef parm_JLSgraphic As JLSgraphic, ByVal parm_direction As String, ByVal parm_killtime As Double)
		Dim x As Integer
		Dim i As Integer

		Dim g As Graphics
		g = Me.CreateGraphics

		Dim bgBrush As New SolidBrush(Color.Black)
		Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
		' Forcing 96 dpi makes position-only DrawImage calls draw the bitmap at its pixel size
		' instead of scaling it by the DPI stored in the file.
		bmp.SetResolution(96, 96)

		If parm_direction = "UP" Then
			For i = 1 To parm_JLSgraphic.Height
				g.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height - i)
				' The black row just below the shrunken image covers the row that the previous,
				' one-row-taller frame left behind.
				g.FillRectangle(bgBrush, parm_JLSgraphic.X, parm_JLSgraphic.Y + parm_JLSgraphic.Height - i, parm_JLSgraphic.Width, 1) 'black horizontal line
				kill_time(parm_killtime, 1)

			Next
		End If

		If parm_direction = "DOWN" Then
			For i = 1 To parm_JLSgraphic.Height
				' The top edge moves down by i while the height shrinks by i, so the bottom edge
				' stays fixed.
				g.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y + i, parm_JLSgraphic.Width, parm_JLSgraphic.Height - i)
				kill_time(parm_killtime, 1)
			Next

		End If
		If parm_direction = "RIGHT" Then
			For x = 1 To parm_JLSgraphic.Width
				g.DrawImage(bmp, parm_JLSgraphic.X + x, parm_JLSgraphic.Y, parm_JLSgraphic.Width - x, parm_JLSgraphic.Height)
				' Column X+x-1 is the leftmost column the previous frame covered and this one no
				' longer does.
				g.FillRectangle(bgBrush, parm_JLSgraphic.X + x - 1, parm_JLSgraphic.Y, 1, parm_JLSgraphic.Height) 'black line vertical
				kill_time(parm_killtime, 1)
			Next
		End If

		If parm_direction = "LEFT" Then
			For x = 1 To parm_JLSgraphic.Width
				g.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width - x, parm_JLSgraphic.Height)
				' Column X+Width-x is the rightmost column of the previous frame, now outside the
				' narrower image.
				g.FillRectangle(bgBrush, (parm_JLSgraphic.X + parm_JLSgraphic.Width - x), parm_JLSgraphic.Y, 1, parm_JLSgraphic.Height) 'black line vertical
				kill_time(parm_killtime, 1)
			Next
		End If


		bmp.Dispose()
		bmp = Nothing

		g.Dispose()
		g = Nothing

		bgBrush.Dispose()
		bgBrush = Nothing
	End Sub
	''' <summary>
	''' Reverse of swing_JLSgraphic: the loops count down from the full size, so the squeezed image
	''' grows back out of the same edge one pixel per step. It paints with the shared Brushes.Black,
	''' so only the bitmap and the Graphics are disposed.
	''' </summary>
	Private Sub swingback_JLSgraphic(ByRef parm_JLSgraphic As JLSgraphic, ByVal parm_direction As String, ByVal parm_killtime As Double)
		Dim x As Integer
		Dim i As Integer

		Dim g As Graphics
		g = Me.CreateGraphics

		Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
		bmp.SetResolution(96, 96)

		If parm_direction = "UP" Then
			' i runs from Height down to 1, so the drawn heights go 0, 1, ... Height-1.
			For i = parm_JLSgraphic.Height To 1 Step -1
				g.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height - i)
				g.FillRectangle(Brushes.Black, parm_JLSgraphic.X, parm_JLSgraphic.Y + parm_JLSgraphic.Height - i, parm_JLSgraphic.Width, 1) 'black horizontal line
				kill_time(parm_killtime, 1)
			Next
		End If

		If parm_direction = "DOWN" Then
			For i = parm_JLSgraphic.Height To 1 Step -1
				g.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y + i, parm_JLSgraphic.Width, parm_JLSgraphic.Height - i)
				' As the top edge moves up by one each step, row Y+i-1 lies just above the new
				' top.
				g.FillRectangle(Brushes.Black, parm_JLSgraphic.X, parm_JLSgraphic.Y + i - 1, parm_JLSgraphic.Width, 1) 'black horizontal line
				kill_time(parm_killtime, 1)
			Next

		End If
		If parm_direction = "RIGHT" Then
			For x = parm_JLSgraphic.Width To 1 Step -1
				g.DrawImage(bmp, parm_JLSgraphic.X + x, parm_JLSgraphic.Y, parm_JLSgraphic.Width - x, parm_JLSgraphic.Height)
				g.FillRectangle(Brushes.Black, parm_JLSgraphic.X + x - 1, parm_JLSgraphic.Y, 1, parm_JLSgraphic.Height) 'black line vertical
				kill_time(parm_killtime, 1)
			Next
		End If

		If parm_direction = "LEFT" Then
			For x = parm_JLSgraphic.Width To 1 Step -1
				g.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width - x, parm_JLSgraphic.Height)
				g.FillRectangle(Brushes.Black, (parm_JLSgraphic.X + parm_JLSgraphic.Width - x), parm_JLSgraphic.Y, 1, parm_JLSgraphic.Height) 'black line vertical
				kill_time(parm_killtime, 1)
			Next
		End If


		bmp.Dispose()
		bmp = Nothing

		g.Dispose()
		g = Nothing
	End Sub

	''' <summary>
	''' Calls switchStrings on filename and alt_filename, then draws whichever file filename names
	''' afterwards at X, Y at its pixel size. Because the graphic is passed ByRef, any change to the
	''' two names stays with the caller's variable.
	''' </summary>
	Private Sub toggle_file_JLSgraphic(ByRef parm_JLSgraphic As JLSgraphic)
		Dim g As Graphics = Me.CreateGraphics()

		' swap
		switchStrings(parm_JLSgraphic.filename, parm_JLSgraphic.alt_filename)

		Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
		bmp.SetResolution(96, 96)

		g.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y)

		bmp.Dispose()
		bmp = Nothing

		g.Dispose()
		g = Nothing

	End Sub
	''' <summary>
	''' Draws the starting frame of a numbered frame sequence and records its place and size. Frame
	''' files are named base_N.ext, so "walk", 3 and "png" open "walk_3.png"; LTrim and RTrim strip
	''' the leading space that Str puts before a non-negative number.
	''' </summary>
	Private Sub init_JLSsprite(ByRef parm_JLSsprite As JLSsprite, ByVal parm_filename As String, ByVal parm_startingFrame As Integer, ByVal parm_x As Integer, ByVal parm_y As Integer, ByVal parm_numframes As Integer, ByVal parm_extension As String)
		Dim g As Graphics
		g = Me.CreateGraphics

		Dim bmp As Bitmap = Image.FromFile(parm_filename & "_" & LTrim(RTrim(Str(parm_startingFrame))) & "." & parm_extension)
		bmp.SetResolution(96, 96)
		g.DrawImage(bmp, parm_x, parm_y)

		' Only the base name and extension are stored, so any frame's file can be rebuilt from
		' filename, currentFrame and extension, as move_TORBEROSprite_Amount does.
		parm_JLSsprite.filename = parm_filename
		parm_JLSsprite.extension = parm_extension
		parm_JLSsprite.X = parm_x
		parm_JLSsprite.Y = parm_y
		' Width and Height describe the starting frame only.
		parm_JLSsprite.Width = bmp.Width
		parm_JLSsprite.Height = bmp.Height
		parm_JLSsprite.numFrames = parm_numframes
		parm_JLSsprite.currentFrame = parm_startingFrame

		bmp.Dispose()
		bmp = Nothing

		g.Dispose()
		g = Nothing

	End Sub
	''' <summary>
	''' Fills the same record as init_JLSsprite, but shows the frame in a PictureBox placed at
	''' parm_x, parm_y instead of drawing it on the form, so the control repaints itself and moves
	''' when Left and Top change.
	''' </summary>
	Private Sub init_PBsprite(ByRef parm_PB As System.Windows.Forms.PictureBox, ByRef parm_JLSsprite As JLSsprite, ByVal parm_filename As String, ByVal parm_startingFrame As Integer, ByVal parm_x As Integer, ByVal parm_y As Integer, ByVal parm_numframes As Integer, ByVal parm_extension As String)
		' The loaded image is not disposed, because the PictureBox keeps displaying it.
		parm_PB.Image = System.Drawing.Image.FromFile(parm_filename & "_" & LTrim(RTrim(Str(parm_startingFrame))) & "." & parm_extension)
		parm_PB.Left = parm_x
		parm_PB.Top = parm_y

		parm_JLSsprite.filename = parm_filename
		parm_JLSsprite.extension = parm_extension
		parm_JLSsprite.X = parm_x
		parm_JLSsprite.Y = parm_y
		' These come from the box's current size, which matches the image only when the box's
		' SizeMode sizes it to the image.
		parm_JLSsprite.Width = parm_PB.Width
		parm_JLSsprite.Height = parm_PB.Height
		parm_JLSsprite.numFrames = parm_numframes
		parm_JLSsprite.currentFrame = parm_startingFrame
	End Sub
	''' <summary>
	''' Opens a response: statsStartTime marks the moment, and Timer_Switch starts only when
	''' setSwitchInterval is positive. With 0 (or a negative value) no timer runs, but the start
	''' time is still recorded so DeactivateSwitchPrompt can measure the response.
	''' </summary>
	Private Sub ActivateSwitchPrompt()
		statsStartTime = Now
		If setSwitchInterval = 0 Then
			' inhibit switch
		ElseIf setSwitchInterval > 0 Then
			switchDisplayed = False
			Timer_Switch.Enabled = True
		End If
	End Sub
	''' <summary>
	''' statsNumGoodPresses and statsTimeDiff only ever grow in DeactivateSwitchPrompt, so this is
	''' what starts a new count.
	''' </summary>
	Private Sub initStats() ' inits ALL stats
		statsNumPresses = 0
		statsNumGoodPresses = 0
		statsNumToys = 0
		statsTimeDiff = 0
	End Sub
	''' <summary>
	''' Closes a response opened by ActivateSwitchPrompt: it counts a good press and adds the
	''' seconds since statsStartTime to statsTimeDiff.
	''' </summary>
	Private Sub DeactivateSwitchPrompt()
		statsNumGoodPresses += 1

		statsStopTime = Now
		statsElapsedTime = statsStopTime.Subtract(statsStartTime)
		statsTimeDiff += statsElapsedTime.TotalSeconds

		' With setWaitForPrompt 1, the fixed wait before the prompt is due is subtracted: with
		' setSwitchInterval 5 and a press 8 seconds after activation, statsTimeDiff grows by 3.
		If setWaitForPrompt = 1 Then
			statsTimeDiff -= setSwitchInterval
		End If

		' The count and time above are recorded even when the prompt is disabled; only the timer
		' and picture reset is skipped.
		If setSwitchInterval = 0 Then
			' inhibit switch
		Else
			' Both timers stop so neither can reshow or hide the prompt after the press.
			Timer_Switch.Enabled = False
			Timer_Switch_Visible.Enabled = False
			PicSwitch.Visible = False
			pressedOnce = True
			switchDisplayed = False

			' reset the Near audio
			Sound.Stop()
		End If
	End Sub
	''' <summary>
	''' Shows the switch picture, plays an audio prompt and swaps the timers: Timer_Switch stops and
	''' Timer_Switch_Visible starts. hideSwitchPrompt does the reverse swap.
	''' </summary>
	Private Sub showSwitchPrompt()
		Dim myAudioPromptFilename As String

		Sound.Stop()

		PicSwitch.Visible = True
		switchDisplayed = True

		' look first for custom student audio prompt recordings, then for customized system audioprompt files
		myAudioPromptFilename = appPath & "student_audioprompt_" & LTrim(RTrim(Str(setStudentId))) & ".wav"
		' A recording made for this student, named by setStudentId, takes precedence over the
		' system prompts.
		If File.Exists(myAudioPromptFilename) = True Then
			'found

			Sound.SoundLocation = myAudioPromptFilename
		Else
			'use selected audioprompt
			currentAudioPromptIndex += 1
			' The index moves to the next enabled system prompt, cycling through slots 1 to 7 and
			' skipping any whose setAudioPrompt entry is not 1. From index 7 it wraps to 1, and if
			' slot 1 is off but slot 2 is on, it settles on 2. At least one slot must be 1, or the
			' Do loop never ends.
			If currentAudioPromptIndex > 7 Then
				currentAudioPromptIndex = 1
			End If
			Do While setAudioPrompt(currentAudioPromptIndex) <> 1
				currentAudioPromptIndex += 1
				If currentAudioPromptIndex > 7 Then
					currentAudioPromptIndex = 1
				End If
			Loop
			Sound.SoundLocation = audioPromptFilenames(currentAudioPromptIndex)
		End If

		Sound.Load()
		Sound.Play()

		Timer_Switch.Enabled = False
		Timer_Switch_Visible.Enabled = True
	End Sub
	''' <summary>
	''' Hides the prompt, stops its audio and hands timing back from Timer_Switch_Visible to
	''' Timer_Switch.
	''' </summary>
	Private Sub hideSwitchPrompt()
		Sound.Stop()

		PicSwitch.Visible = False

		Timer_Switch_Visible.Enabled = False
		Timer_Switch.Enabled = True
	End Sub
	''' <summary>
	''' Loads and sizes the prompt picture and sets both timer intervals. With setSwitchInterval 0
	''' it returns at once, leaving PicSwitch and the timers as they were.
	''' </summary>
	Private Sub initSwitchPrompt(ByVal parmX As Integer, ByVal parmY As Integer, Optional ByVal parm_center As Boolean = False)
		Dim newHeight As Integer = 150
		If setSwitchInterval = 0 Then
			'inhibit switch
			Exit Sub
		End If

		PicSwitch.SizeMode = PictureBoxSizeMode.AutoSize ' first get the image in the box the true size of the image
		' Numbers 1 to 5 pick a built-in picture; any other number uses the custom file if it
		' exists and switchImage(1) if not.
		If setSwitchImageNumber >= 1 And setSwitchImageNumber <= 5 Then
			PicSwitch.Image = Image.FromFile(switchImage(setSwitchImageNumber))
		Else
			' is there custom switch prompt file
			If File.Exists(customSwitchImageFileName) = True Then
				' yes
				PicSwitch.Image = Image.FromFile(customSwitchImageFileName)
			Else
				' no, must be missing Folder or File
				PicSwitch.Image = Image.FromFile(switchImage(1))
			End If
		End If
		' AutoSize has made the box match the picture, so this ratio scales it to 150 pixels tall
		' with its proportions kept: a 300 by 200 image gives ratio 0.75 and a 225 by 150 box,
		' which StretchImage then fills.
		Dim ratio As Double = newHeight / PicSwitch.Height ' then scale the image to the new height
		PicSwitch.Height = ratio * PicSwitch.Height
		PicSwitch.Width = ratio * PicSwitch.Width
		PicSwitch.SizeMode = PictureBoxSizeMode.StretchImage

		' Centring uses the form's outer Width, so the prompt is centred on the whole window
		' rather than on its client area.
		If parm_center = True Then
			PicSwitch.Left = (Me.Width - PicSwitch.Width) / 2
		Else
			PicSwitch.Left = parmX
		End If
		PicSwitch.Top = parmY

		' Both timers are left stopped here; ActivateSwitchPrompt is what starts Timer_Switch.
		Timer_Switch.Enabled = False
		Timer_Switch_Visible.Enabled = False
		' (should be in SEC) convert seconds to miliseconds (approx)
		Timer_Switch.Interval = setSwitchInterval * 1000
		Timer_Switch_Visible.Interval = 4000 ' how long the prompt stays on the screen
	End Sub
	''' <summary>
	''' Moves the graphic parm_amount steps of (parm_x, parm_y) pixels, drawing at each step and
	''' writing the rounded position back to X and Y. Positions accumulate as Doubles, so fractional
	''' steps add up: from X 10 with parm_x 0.5, the values 10.5, 11 and 11.5 draw at 10, 11 and 12,
	''' because Math.Round sends halves to the even number.
	''' </summary>
	Private Sub move_JLSgraphic_Amount(ByRef parm_JLSgraphic As JLSgraphic, ByVal parm_x As Double, ByVal parm_y As Double, ByVal parm_amount As Integer, ByVal parm_killtime As Double, Optional ByVal parm_accel_time As Double = 0)
		Dim i As Integer
		Dim g As Graphics
		g = Me.CreateGraphics

		Dim myX As Integer
		Dim myY As Integer
		Dim exactX As Double = 0
		Dim exactY As Double = 0
		Dim myTime As Double
		Dim myTimeInc As Double

		'  accel
		exactX = parm_JLSgraphic.X
		exactY = parm_JLSgraphic.Y

		' With parm_accel_time set, the wait shrinks by an equal amount each step. Killtime 10,
		' accel 2 and amount 4 give an increment of 2 and waits of 10, 8, 6 and 4, so the graphic
		' speeds up.
		If parm_accel_time <> 0 Then
			myTimeInc = (parm_killtime - parm_accel_time) / parm_amount
		Else
			myTimeInc = 0
		End If

		myTime = parm_killtime

		Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
		bmp.SetResolution(96, 96)
		For i = 1 To parm_amount
			exactX += parm_x
			exactY += parm_y
			myX = Math.Round(exactX)
			myY = Math.Round(exactY)
			g.DrawImage(bmp, myX, myY)
			parm_JLSgraphic.X = myX
			parm_JLSgraphic.Y = myY

			' kill time based on the *actual* g's
			kill_time(myTime, 1)

			'we don't want to hog the cpu

			Application.DoEvents()

			' Decrementing after the wait means the first step always waits the full
			' parm_killtime.
			myTime -= myTimeInc

		Next

		bmp.Dispose()
		bmp = Nothing

		g.Dispose()
		g = Nothing

	End Sub
	''' <summary>
	''' Same stepping as move_JLSgraphic_Amount without acceleration, for a frame sprite. It draws
	''' only the frame named by currentFrame and never changes currentFrame, so the sprite slides
	''' without animating.
	''' </summary>
	Private Sub move_TORBEROSprite_Amount(ByRef parm_TORBEROSprite As JLSsprite, ByVal parm_x As Double, ByVal parm_y As Double, ByVal parm_amount As Integer, ByVal parm_killtime As Double)
		Dim i As Integer
		Dim g As Graphics
		Dim filename As String

		g = Me.CreateGraphics

		Dim myX As Integer
		Dim myY As Integer
		Dim exactX As Double = 0 ' have to convert to double, so we can make FRACTIONAL increments, then convert back to integer for draw
		Dim exactY As Double = 0

		exactX = parm_TORBEROSprite.X ' have to convert to double
		exactY = parm_TORBEROSprite.Y ' have to convert to double

		filename = parm_TORBEROSprite.filename & "_" & LTrim(RTrim(Str(parm_TORBEROSprite.currentFrame))) & "." & parm_TORBEROSprite.extension

		Dim bmp As Bitmap = Image.FromFile(filename)
		bmp.SetResolution(96, 96)
		For i = 1 To parm_amount
			exactX += parm_x
			exactY += parm_y
			myX = Math.Round(exactX)
			myY = Math.Round(exactY)
			g.DrawImage(bmp, myX, myY)
			parm_TORBEROSprite.X = myX
			parm_TORBEROSprite.Y = myY

			kill_time(parm_killtime, 1)

			'we don't want to hog the cpu
			Application.DoEvents()
		Next

		bmp.Dispose()
		bmp = Nothing

		g.Dispose()
		g = Nothing
	End Sub
	''' <summary>
	''' Moves the graphic one pixel per step until its X (LEFT, RIGHT) or Y (UP, DOWN) reaches
	''' parm_until, so the step count equals the distance: X 200 moving LEFT until 150 takes 50
	''' steps. If it is already at or past parm_until, nothing is drawn.
	''' </summary>
	Private Sub move_JLSgraphic_Until(ByRef parm_JLSgraphic As JLSgraphic, ByVal parm_direction As String, ByVal parm_until As Integer, ByVal parm_killtime As Double)
		Dim g As Graphics
		g = Me.CreateGraphics
		Dim myXInc, myYInc As Integer

		If parm_direction = "LEFT" Then
			myXInc -= 1
			myYInc = 0
		End If
		If parm_direction = "RIGHT" Then
			myXInc += 1
			myYInc = 0
		End If
		If parm_direction = "UP" Then
			myXInc = 0
			myYInc -= 1
		End If
		If parm_direction = "DOWN" Then
			myXInc = 0
			myYInc += 1
		End If
		If parm_direction = "LEFT" Then
			Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
			bmp.SetResolution(96, 96)
			' The steps are 1 pixel and the test is strict, so the loop stops exactly on
			' parm_until.
			Do While parm_JLSgraphic.X > parm_until
				g.DrawImage(bmp, parm_JLSgraphic.X + myXInc, parm_JLSgraphic.Y + myYInc)
				parm_JLSgraphic.X += myXInc

				' DoEvents lets the form handle input and painting between the steps of this long
				' loop.
				Application.DoEvents()
				kill_time(parm_killtime, 1)
			Loop

			bmp.Dispose()
			bmp = Nothing

		End If

		If parm_direction = "RIGHT" Then
			Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
			bmp.SetResolution(96, 96)
			Do While parm_JLSgraphic.X < parm_until
				g.DrawImage(bmp, parm_JLSgraphic.X + myXInc, parm_JLSgraphic.Y + myYInc)
				parm_JLSgraphic.X += myXInc

				Application.DoEvents()
				kill_time(parm_killtime, 1)
			Loop

			bmp.Dispose()
			bmp = Nothing

		End If

		If parm_direction = "UP" Then
			Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
			bmp.SetResolution(96, 96)
			Do While parm_JLSgraphic.Y > parm_until
				g.DrawImage(bmp, parm_JLSgraphic.X + myXInc, parm_JLSgraphic.Y + myYInc)
				parm_JLSgraphic.Y += myYInc

				Application.DoEvents()
				kill_time(parm_killtime, 1)
			Loop

			bmp.Dispose()
			bmp = Nothing
		End If

		If parm_direction = "DOWN" Then
			Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
			bmp.SetResolution(96, 96)
			Do While parm_JLSgraphic.Y < parm_until
				g.DrawImage(bmp, parm_JLSgraphic.X + myXInc, parm_JLSgraphic.Y + myYInc)
				parm_JLSgraphic.Y += myYInc

				Application.DoEvents()
				kill_time(parm_killtime, 1)
			Loop

			bmp.Dispose()
			bmp = Nothing
		End If

		g.Dispose()
		g = Nothing

	End Sub
	''' <summary>
	''' Moves two graphics together, one pixel per step, until parm_g2's X or Y equals parm_until;
	''' parm_JLSgraphic moves the same amount wherever it starts. Because the test is for equality,
	''' parm_until must lie in parm_direction from parm_g2, or the loop never ends. An unrecognised
	''' direction runs neither loop.
	''' </summary>
	Private Sub move_together_JLSgraphic_Until(ByRef parm_JLSgraphic As JLSgraphic, ByRef parm_g2 As JLSgraphic, ByVal parm_direction As String, ByVal parm_until As Integer, ByVal parm_killtime As Double)
		Dim g As Graphics
		g = Me.CreateGraphics
		Dim myXInc, myYInc As Integer

		If parm_direction = "LEFT" Then
			myXInc -= 1
			myYInc = 0
		End If
		If parm_direction = "RIGHT" Then
			myXInc += 1
			myYInc = 0
		End If
		If parm_direction = "UP" Then
			myXInc = 0
			myYInc -= 1
		End If
		If parm_direction = "DOWN" Then
			myXInc = 0
			myYInc += 1
		End If
		Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
		bmp.SetResolution(96, 96)
		Dim bmp2 As Bitmap = Image.FromFile(parm_g2.filename)
		bmp2.SetResolution(96, 96)
		If parm_direction = "LEFT" Or parm_direction = "RIGHT" Then
			Do While parm_g2.X <> parm_until
				g.DrawImage(bmp, parm_JLSgraphic.X + myXInc, parm_JLSgraphic.Y + myYInc)
				parm_JLSgraphic.X += myXInc
				g.DrawImage(bmp2, parm_g2.X + myXInc, parm_g2.Y + myYInc)
				parm_g2.X += myXInc

				kill_time(parm_killtime, 1)
				Application.DoEvents()
			Loop
		End If
		If parm_direction = "UP" Or parm_direction = "DOWN" Then
			Do While parm_g2.Y <> parm_until
				g.DrawImage(bmp, parm_JLSgraphic.X + myXInc, parm_JLSgraphic.Y + myYInc)
				parm_JLSgraphic.Y += myYInc
				g.DrawImage(bmp2, parm_g2.X + myXInc, parm_g2.Y + myYInc)
				parm_g2.Y += myYInc

				kill_time(parm_killtime, 1)
				Application.DoEvents()
			Loop
		End If
		bmp.Dispose()
		bmp2.Dispose()
		g.Dispose()
	End Sub
	''' <summary>
	''' Works like move_together_JLSgraphic_Until, but the partner is a PictureBox moved through
	''' Left or Top, and its edge is what must reach parm_until.
	''' </summary>
	Private Sub move_together_JLSgraphic_PB_Until(ByRef parm_JLSgraphic As JLSgraphic, ByRef parm_pb As PictureBox, ByVal parm_direction As String, ByVal parm_until As Integer, ByVal parm_killtime As Double)
		Dim g As Graphics
		g = Me.CreateGraphics
		Dim myXInc, myYInc As Integer

		If parm_direction = "LEFT" Then
			myXInc -= 1
			myYInc = 0

		End If
		If parm_direction = "RIGHT" Then
			myXInc += 1
			myYInc = 0

		End If
		If parm_direction = "UP" Then
			myXInc = 0
			myYInc -= 1
		End If
		If parm_direction = "DOWN" Then
			myXInc = 0
			myYInc += 1
		End If
		If parm_direction = "LEFT" Or parm_direction = "RIGHT" Then
			Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
			bmp.SetResolution(96, 96)
			Do While parm_pb.Left <> parm_until
				g.DrawImage(bmp, parm_JLSgraphic.X + myXInc, parm_JLSgraphic.Y + myYInc)
				parm_JLSgraphic.X += myXInc

				parm_pb.Left += myXInc

				kill_time(parm_killtime, 1)
				Application.DoEvents()
			Loop

			bmp.Dispose()
			bmp = Nothing
		End If
		If parm_direction = "UP" Or parm_direction = "DOWN" Then
			Dim bmp As Bitmap = Image.FromFile(parm_JLSgraphic.filename)
			bmp.SetResolution(96, 96)
			Do While parm_pb.Top <> parm_until
				g.DrawImage(bmp, parm_JLSgraphic.X + myXInc, parm_JLSgraphic.Y + myYInc)
				parm_JLSgraphic.Y += myYInc

				parm_pb.Top += myYInc

				kill_time(parm_killtime, 1)
				Application.DoEvents()
			Loop

			bmp.Dispose()
			bmp = Nothing
		End If

		g.Dispose()
		g = Nothing

	End Sub
	''' <summary>
	''' Moves the source in a straight line until it sits beside the named side of dest, centred on
	''' that side with a 1-pixel gap, then shifted by parm_adjustX and parm_adjustY. dest is only
	''' read. A side other than LEFT, RIGHT, TOP or BOTTOM leaves the target at (0,0) plus the
	''' adjustments.
	''' </summary>
	Private Sub move_to_JLSgraphic(ByRef source_JLSgraphic As JLSgraphic, ByVal dest_JLSgraphic As JLSgraphic, ByVal parm_side As String, ByVal parm_killtime As Double, Optional ByVal parm_adjustX As Integer = 0, Optional ByVal parm_adjustY As Integer = 0) 'added parm_adjustX and Y so you can adjust it as necessary, however you want -- i.e., don't be off by 5 even if you want to be close
		Dim endX As Integer
		Dim endY As Integer
		Dim i As Integer
		Dim x As Integer
		Dim y As Integer

		Dim g As Graphics
		g = Me.CreateGraphics
		Dim straightX As Integer = source_JLSgraphic.X
		Dim straightY As Integer = source_JLSgraphic.Y

		If parm_side = "LEFT" Then
			' For example, dest X 100 and source Width 20 give endX 79, so the source's right edge
			' stops one pixel short of dest.
			endX = dest_JLSgraphic.X - source_JLSgraphic.Width - 1
			endY = dest_JLSgraphic.Y + (dest_JLSgraphic.Height / 2) - (source_JLSgraphic.Height / 2)
		End If
		If parm_side = "RIGHT" Then
			endX = dest_JLSgraphic.X + dest_JLSgraphic.Width + 1
			endY = dest_JLSgraphic.Y + (dest_JLSgraphic.Height / 2) - (source_JLSgraphic.Height / 2)
		End If
		If parm_side = "TOP" Then
			endX = dest_JLSgraphic.X + (dest_JLSgraphic.Width / 2) - (source_JLSgraphic.Width / 2)
			endY = dest_JLSgraphic.Y - source_JLSgraphic.Height - 1
		End If
		If parm_side = "BOTTOM" Then
			endX = dest_JLSgraphic.X + (dest_JLSgraphic.Width / 2) - (source_JLSgraphic.Width / 2)
			endY = dest_JLSgraphic.Y + dest_JLSgraphic.Height + 1
		End If
		endX += parm_adjustX
		endY += parm_adjustY

		Dim bmp As Bitmap = Image.FromFile(source_JLSgraphic.filename)
		bmp.SetResolution(96, 96)

		'  dx / d and dy / d steps
		Dim totalX As Double
		Dim offsetX As Integer
		Dim totalY As Double
		Dim offsetY As Integer

		Dim delta_x As Double = endX - straightX
		Dim delta_y As Double = endY - straightY

		' d is the larger distance, so each step moves one pixel along the longer axis and delta/d
		' along the other. From (0,0) to (10,4), d is 10 and the steps are 1 and 0.4, giving y
		' offsets 0, 1, 1, 2, 2, 2, 3, 3, 4, 4.
		Dim d As Integer
		If Math.Abs(delta_x) > Math.Abs(delta_y) Then
			'd is the largest delta
			d = Math.Abs(delta_x)
		Else
			d = Math.Abs(delta_y)
		End If

		' If the source is already at the target, d is 0, these divisions give NaN without raising
		' an error, and the For loop runs zero times.
		delta_x /= d
		delta_y /= d

		x = source_JLSgraphic.X
		y = source_JLSgraphic.Y

		For i = 1 To d
			totalX += delta_x
			totalY += delta_y

			' Offsets are measured from the start rather than from the previous step, so rounding
			' never builds up and the last step lands on the target.
			offsetX = Math.Round(totalX)
			offsetY = Math.Round(totalY)

			source_JLSgraphic.X = x + offsetX
			source_JLSgraphic.Y = y + offsetY

			g.DrawImage(bmp, source_JLSgraphic.X, source_JLSgraphic.Y)

			kill_time(parm_killtime, 1)

			Application.DoEvents()
		Next

		bmp.Dispose()
		bmp = Nothing

		g.Dispose()
		g = Nothing

	End Sub
#End Region
End Class
