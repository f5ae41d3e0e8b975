Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Runtime.InteropServices


''' <summary>
''' Options file layout, one value per line: name, id, kill cycles, background music, picture
''' number, custom picture path, interval, switch count, seven audio prompt flags, wait-for-prompt.
''' read_student_options and write_student_options must keep this order.
''' </summary>
Module Settings
    ' **** TOY PROGRAM SETTINGS VARS
    Public setKillCycles As Double
    Public setStudentId As Integer
    Public setStudentName As String
    Public setBackgroundMusic As Integer
    Public Const BACKGROUND_MUSIC_ON As Integer = 1
    Public Const BACKGROUND_MUSIC_OFF As Integer = 2

    Public setStudentSwitches As Integer
    Public setSwitchImageFilename As String
    Public setSwitchImageNumber As Integer
    Public setSwitchInterval As Integer    ' * STUDENT HAS A CUSTOM INTERVAL RATHER THAN EVERY CURTAIN CYCLE
    ''' <summary>
    ''' Indices 1 to 7 are used. Index 0 is neither read nor written.
    ''' </summary>
    Public setAudioPrompt(7) As Integer    ' ARRAY STORES SETTING TO SHOW/HIDE EACH AUDIO PROMPT
    Public setWaitForPrompt As Integer

    ' VARS TO SET UP STATISTICS FILES
    Public activityName As String
    Public activityDuration As TimeSpan
    Public activityStartTime As DateTime
    Public activityEndTime As DateTime
    Public activityNumPresses As Integer
    Public activityNumWrong As Integer
    Public activityStatus As String

    ' *** VARS TO REMEMBER THEIR CUSTOM SWITCH PROMPT PIC SO THAT THEY CAN SEE THEIR PIC LATER
    Public customSwitchImageFileName As String

    Public calculatedInitialSpeed As Double

    Function Student_id(ByVal parm_studentname As String) As Integer

        Dim DirInfo As DirectoryInfo
        Dim student_files As FileInfo()

        Dim student_file_info As FileInfo
        Dim rw_id As Integer
        Dim rw_line As String
        Dim sr As StreamReader

        ' **** READ ALL THE SETTINGS.LGN FILES IN THE DIRIECTORY AND FIND OUT WHICH FILE HAS THE 
        ' CORRECT STUDENT NAME

        DirInfo = New DirectoryInfo(appPath)
        ' Returns 0 when no file's first line matches exactly, and the match is case sensitive.
        ' setStudentName is left holding the last name read.
        student_files = DirInfo.GetFiles("student_*_options.lgn")

        For Each student_file_info In student_files
            sr = New StreamReader(student_file_info.FullName)

            ' *** READ THE NAME AND CONTINUE READING FILES UNTIL YOU FOUND THE ONE YOU WANT
            rw_line = sr.ReadLine
            setStudentName = rw_line
            If (parm_studentname = setStudentName) Then
                rw_line = sr.ReadLine

                ' Val gives 0 for text that does not start with a number.
                rw_id = Val(rw_line)
                Student_id = rw_id
                sr.Close()
                Exit For
            Else
                sr.Close()
            End If
        Next student_file_info


    End Function

    Sub read_student_options(ByVal parm_studentName As String)
        ' **** READ ALL THE LGN FILES IN THE DIRIECTORY AND FIND OUT WHICH FILE HAS THE 
        ' CORRECT STUDENT NAME AND POPULATE APPROPRIATE SETTING VARIABLES

        Dim DirInfo As DirectoryInfo
        Dim student_files As FileInfo()

        Dim student_file_info As FileInfo
        Dim file_student_name As String
        Dim rw_line As String
        Dim sr As StreamReader
        Dim i As Integer

        ' **** READ ALL THE SETTINGS.LGN FILES IN THE DIRIECTORY AND FIND OUT WHICH FILE HAS THE 
        ' CORRECT STUDENT NAME

        DirInfo = New DirectoryInfo(appPath)
        student_files = DirInfo.GetFiles("student_*_options.lgn")

        For Each student_file_info In student_files
            sr = New StreamReader(student_file_info.FullName)


            rw_line = sr.ReadLine
            file_student_name = rw_line

            If (parm_studentName = file_student_name) Then

                rw_line = sr.ReadLine
                setStudentId = Val(rw_line)

                rw_line = sr.ReadLine
                setKillCycles = Val(rw_line)

                rw_line = sr.ReadLine
                ' These plain assignments convert implicitly and, unlike Val, throw on a line that
                ' is not a number.
                setBackgroundMusic = rw_line

                rw_line = sr.ReadLine
                setSwitchImageNumber = rw_line

                rw_line = sr.ReadLine
                customSwitchImageFileName = rw_line

                rw_line = sr.ReadLine
                setSwitchInterval = rw_line

                rw_line = sr.ReadLine
                setStudentSwitches = rw_line

                For i = 1 To 7
                    rw_line = sr.ReadLine
                    setAudioPrompt(i) = Val(rw_line)
                Next

                rw_line = sr.ReadLine
                setWaitForPrompt = rw_line

            End If
            ' Every file is read, so if two files share a name, the last one read supplies the
            ' values.
            sr.Close()

        Next student_file_info

    End Sub
    Sub write_student_options(ByVal parm_student_id As Integer)

        Dim wr As StreamWriter
        Dim fs As System.IO.FileStream
        Dim options_fn As String
        Dim i As Integer

        ' For example, id 7 gives student_7_options.lgn once the leading space from Str is
        ' trimmed.
        options_fn = appPath + "student_" + LTrim(RTrim(Str(parm_student_id))) + "_options.lgn"

        ' *** DELETE FILE IF IT EXISTS BECAUSE IT WILL BE CREATED NEW NOW AT WRITE TIME
        If File.Exists(options_fn) Then
            File.Delete(options_fn)

        Else
            ' File does not exist and no delete required
        End If

        ' CreateNew fails if the file exists, which is why it is deleted first.
        fs = New System.IO.FileStream(options_fn, System.IO.FileMode.CreateNew, System.IO.FileAccess.Write, System.IO.FileShare.Write)

        wr = New System.IO.StreamWriter(fs)

        ' *** WRITE THE PROPERTIES OF TAB 1 TO THE OPTIONS FILE *** 
        wr.WriteLine(setStudentName)
        wr.WriteLine(Str(parm_student_id))
        ' Str always writes a period as the decimal mark, and Val reads it the same way in any
        ' culture.
        wr.WriteLine(Str(setKillCycles))
        wr.WriteLine(Str(setBackgroundMusic))
        wr.WriteLine(Str(setSwitchImageNumber))
        ' Written as is. An empty line means no custom picture.
        wr.WriteLine(customSwitchImageFileName)
        wr.WriteLine(Str(setSwitchInterval))
        wr.WriteLine(Str(setStudentSwitches))

        ' **** WRITE OUT THE AUDIO PROMPT PREFERENCES
        For i = 1 To 7
            wr.WriteLine(Str(setAudioPrompt(i)))
        Next

        wr.WriteLine(Str(setWaitForPrompt))

        wr.Flush()
        wr.Close()
        fs.Close()

    End Sub


End Module
