''' <summary>
''' Plays a repeating rising run of notes: Play copies tempo and range into PlaySettings and starts
''' BeatTimer, each tick silences the device, sounds Pitch and steps it, and Stop halts the timer
''' and silences; Midi lives from Load until the form closes.
''' </summary>
Public Class Form1

    Private Midi As winmm
    Private PlaySettings As New Settings
    ''' <summary>
    ''' The pitch that the next beat plays, from PitchMin up to PitchMax and round again.
    ''' </summary>
    Private Pitch As UInt16

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Midi = New winmm()
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Midi.Dispose()
    End Sub

    Private Sub PlayButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PlayButton.Click
        PlaySettings.Tempo = TempoUpDown.Value
        PlaySettings.PitchMin = PitchMinUpDown.Value
        PlaySettings.PitchMax = PitchMaxUpDown.Value
        Pitch = PlaySettings.PitchMin
        ' One tick a beat.
        BeatTimer.Interval = 60000 \ PlaySettings.Tempo
        BeatTimer.Start()
    End Sub

    Private Sub BeatTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles BeatTimer.Tick
        Midi.NoteOff()
        Midi.NoteOn(Pitch)
        ' A range of 60 to 61 plays 60, 61, 60, and so on.
        Pitch = If(Pitch >= PlaySettings.PitchMax, PlaySettings.PitchMin, Pitch + 1)
    End Sub

    Private Sub StopButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StopButton.Click
        BeatTimer.Stop()
        Midi.NoteOff()
    End Sub

End Class
