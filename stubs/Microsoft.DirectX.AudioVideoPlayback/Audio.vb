' STAND-IN for Managed DirectX's Microsoft.DirectX.AudioVideoPlayback.Audio, which no package
' registry serves. It holds only the members the toys call. No sound device is driven: the clip's
' length is read from the WAV or MP3 file, and Ending is raised on the thread that created the
' object (the form's thread, through a Windows Forms timer) once that length has played.
Imports System
Imports System.IO
Imports System.Text

Namespace Microsoft.DirectX.AudioVideoPlayback

    Public Class Audio
        Implements IDisposable

        Public Event Ending As EventHandler

        Private ReadOnly clipSeconds As Double
        Private playedSeconds As Double
        Private startedAt As DateTime
        Private WithEvents endTimer As New System.Windows.Forms.Timer()

        Private Shared ReadOnly Mpeg1Kbps As Integer() = {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320}
        Private Shared ReadOnly Mpeg2Kbps As Integer() = {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}
        Private Shared ReadOnly Mpeg1Hz As Integer() = {44100, 48000, 32000}

        Public Sub New(ByVal fileName As String)
            If Not File.Exists(fileName) Then Throw New FileNotFoundException("Audio file not found", fileName)
            Dim data As Byte() = File.ReadAllBytes(fileName)
            If Path.GetExtension(fileName).ToLowerInvariant() = ".wav" Then
                clipSeconds = WavSeconds(data)
            Else
                clipSeconds = Mp3Seconds(data)
            End If
        End Sub

        Public Shared Function FromFile(ByVal fileName As String) As Audio
            Return New Audio(fileName)
        End Function

        ''' <summary>Seconds played so far; setting it moves the play position.</summary>
        Public Property CurrentPosition As Double
            Get
                If endTimer.Enabled Then Return playedSeconds + (DateTime.Now - startedAt).TotalSeconds
                Return playedSeconds
            End Get
            Set(ByVal value As Double)
                Dim playing As Boolean = endTimer.Enabled
                endTimer.Stop()
                playedSeconds = value
                If playing Then Play()
            End Set
        End Property

        Public Sub Play()
            If endTimer.Enabled Then Return
            startedAt = DateTime.Now
            endTimer.Interval = Math.Max(1, CInt((clipSeconds - playedSeconds) * 1000))
            endTimer.Start()
        End Sub

        Public Sub Pause()
            playedSeconds = CurrentPosition
            endTimer.Stop()
        End Sub

        Public Sub [Stop]()
            endTimer.Stop()
            playedSeconds = 0
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            endTimer.Dispose()
        End Sub

        Private Sub endTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles endTimer.Tick
            endTimer.Stop()
            playedSeconds = clipSeconds
            RaiseEvent Ending(Me, EventArgs.Empty)
        End Sub

        ' RIFF chunks: the "fmt " chunk gives the bytes per second, the "data" chunk the bytes.
        Private Shared Function WavSeconds(ByVal data As Byte()) As Double
            Dim pos As Integer = 12
            Dim byteRate As Integer = 0
            Do While pos + 8 <= data.Length
                Dim id As String = Encoding.ASCII.GetString(data, pos, 4)
                Dim size As Integer = BitConverter.ToInt32(data, pos + 4)
                If id = "fmt " Then byteRate = BitConverter.ToInt32(data, pos + 16)
                If id = "data" AndAlso byteRate > 0 Then Return Math.Min(size, data.Length - pos - 8) / byteRate
                pos += 8 + size + (size And 1)
            Loop
            Throw New InvalidDataException("Not a WAV file")
        End Function

        ' Adds up the MPEG audio layer III frames, after an ID3v2 tag if there is one.
        Private Shared Function Mp3Seconds(ByVal data As Byte()) As Double
            Dim pos As Integer = 0
            Dim seconds As Double = 0
            If data.Length >= 10 AndAlso Encoding.ASCII.GetString(data, 0, 3) = "ID3" Then
                pos = 10 + ((data(6) And &H7F) << 21 Or (data(7) And &H7F) << 14 Or (data(8) And &H7F) << 7 Or (data(9) And &H7F))
            End If
            Do While pos + 4 <= data.Length
                Dim version As Integer = (data(pos + 1) >> 3) And 3
                Dim layer As Integer = (data(pos + 1) >> 1) And 3
                Dim bitrateIndex As Integer = data(pos + 2) >> 4
                Dim rateIndex As Integer = (data(pos + 2) >> 2) And 3
                If data(pos) = &HFF AndAlso (data(pos + 1) And &HE0) = &HE0 AndAlso version <> 1 AndAlso layer = 1 _
                   AndAlso bitrateIndex > 0 AndAlso bitrateIndex < 15 AndAlso rateIndex < 3 Then
                    Dim hz As Integer = Mpeg1Hz(rateIndex) \ If(version = 3, 1, If(version = 2, 2, 4))
                    Dim kbps As Integer = If(version = 3, Mpeg1Kbps, Mpeg2Kbps)(bitrateIndex)
                    Dim samples As Integer = If(version = 3, 1152, 576)
                    seconds += samples / hz
                    pos += (samples \ 8) * kbps * 1000 \ hz + ((data(pos + 2) >> 1) And 1)
                Else
                    pos += 1
                End If
            Loop
            If seconds = 0 Then Throw New InvalidDataException("Not an MP3 file")
            Return seconds
        End Function

    End Class

End Namespace
