''' <summary>
''' Each test reads back what the stand-in winmm (stubs/winmm.c) was sent, from its own WINMM_LOG.
''' </summary>
Public Class WinmmTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test's log starts in a fresh temp file.
    ''' </summary>
    Private ReadOnly LogFile As String = Path.GetTempFileName()
    ''' <summary>
    ''' These lines are logged first by every new winmm, and SentAfterOpening checks and strips them
    ''' so tests compare only later calls.
    ''' </summary>
    Private ReadOnly Opening As String() = {"midiOutOpen FFFFFFFF", "midiOutPrepareHeader", "midiOutLongMsg F0 7E 7F 09 01 F7",
        "midiOutReset", "midiOutShortMsg 0000C0", "midiOutShortMsg 7F07B0", "midiOutShortMsg 0040B0"}

    Public Sub New()
        Environment.SetEnvironmentVariable("WINMM_LOG", LogFile)
    End Sub

    ''' <summary>
    ''' What was sent after the opening of the device.
    ''' </summary>
    Private Function SentAfterOpening() As String()
        Dim Lines As String() = File.ReadAllLines(LogFile)
        ' Fails the test if the opening differs or is cut short, before anything later is
        ' compared.
        Assert.Equal(Opening, Lines.Take(Opening.Length))
        Return Lines.Skip(Opening.Length).ToArray()
    End Function

    <Fact>
    Public Sub NewOpensTheMapperAndSendsGmOnAndReset()
        Dim Midi As New winmm()
        Assert.Empty(SentAfterOpening())
    End Sub

    <Fact>
    Public Sub NoteOnSendsTheNoteOnChannelOne()
        Dim Midi As New winmm()
        Midi.NoteOn(60)
        Midi.NoteOn(67)
        ' Each short message is logged in hex with the status byte lowest: 90 is note-on, 3C is
        ' 60, 43 is 67 and 7F is the velocity.
        Assert.Equal({"midiOutShortMsg 7F3C90", "midiOutShortMsg 7F4390"}, SentAfterOpening())
    End Sub

    <Fact>
    Public Sub NoteOffSendsAllNotesOff()
        Dim Midi As New winmm()
        Midi.NoteOff()
        Assert.Equal({"midiOutShortMsg 007BB0"}, SentAfterOpening())
    End Sub

    <Fact>
    Public Sub DisposeSilencesResetsAndCloses()
        Dim Midi As New winmm()
        Midi.Dispose()
        ' Dispose sends the same all-notes-off that NoteOff sends, then resets, unprepares the
        ' header and closes.
        Assert.Equal({"midiOutShortMsg 007BB0", "midiOutReset", "midiOutUnprepareHeader", "midiOutClose"}, SentAfterOpening())
    End Sub

    <Fact>
    Public Sub Form1PlaysEachPitchInTurnUntilStopped()
        Dim Form As New Form1()
        Form.Show()
        CType(Form.Controls("TempoUpDown"), NumericUpDown).Value = 300
        CType(Form.Controls("PitchMinUpDown"), NumericUpDown).Value = 60
        CType(Form.Controls("PitchMaxUpDown"), NumericUpDown).Value = 61
        CType(Form.Controls("PlayButton"), Button).PerformClick()
        Dim Until As Date = Now.AddSeconds(10)
        ' Waits up to ten seconds for three note-on lines, pumping messages so that BeatTimer's
        ' ticks run on this thread.
        Do While File.ReadAllLines(LogFile).Count(Function(Line) Line.EndsWith("90")) < 3 AndAlso Now < Until
            Application.DoEvents()
        Loop
        CType(Form.Controls("StopButton"), Button).PerformClick()
        Form.Close()
        ' The three ticks sound 60, 61 and then 60 again, each after an all-notes-off; Stop adds
        ' one more, and Form.Close, through Dispose, adds another before the reset and close.
        Assert.Equal({"midiOutShortMsg 007BB0", "midiOutShortMsg 7F3C90", "midiOutShortMsg 007BB0", "midiOutShortMsg 7F3D90",
            "midiOutShortMsg 007BB0", "midiOutShortMsg 7F3C90", "midiOutShortMsg 007BB0",
            "midiOutShortMsg 007BB0", "midiOutReset", "midiOutUnprepareHeader", "midiOutClose"}, SentAfterOpening())
    End Sub

End Class
