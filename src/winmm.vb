' Drives a MIDI output device through winmm calls on a handle that New opens through the mapper.
' New pins a fixed six-byte system-exclusive buffer, prepares a header over it, sends it as a long
' message and then calls Reset. NoteOn, NoteOff and Reset each pack one short message into a
' UInt32, with the status in the low byte and two data bytes above it. The handle, header and pin
' stay live until Dispose, which releases them in order.
Imports System.Runtime.InteropServices

Public Class winmm

    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Overloads Shared Function midiOutOpen(ByRef hmo As UInt32, ByVal uDeviceID As UInt32, ByVal dwCallback As UInt32, ByVal dwCallbackInstance As UInt32, ByVal dwFlags As UInt32) As UInt32
    End Function
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Overloads Shared Function midiOutClose(ByVal hmo As UInt32) As UInt32
    End Function
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Overloads Shared Function midiOutPrepareHeader(ByVal hmo As UInt32, ByRef lpMidiOutHdr As MIDIHDR, ByVal cbMidiOutHdr As UInt32) As UInt32
    End Function
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Overloads Shared Function midiOutUnprepareHeader(ByVal hmo As UInt32, ByRef lpMidiOutHdr As MIDIHDR, ByVal cbMidiOutHdr As UInt32) As UInt32
    End Function
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Overloads Shared Function midiOutLongMsg(ByVal hmo As UInt32, ByRef lpMidiOutHdr As MIDIHDR, ByVal cbMidiOutHdr As UInt32) As UInt32
    End Function
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Overloads Shared Function midiOutShortMsg(ByVal hmo As UInt32, ByVal dwMsg As UInt32) As UInt32
    End Function
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Overloads Shared Function midiOutReset(ByVal hmo As UInt32) As UInt32
    End Function

    Private Const MIDIHDR_SIZE = 64
    Private Const MAXPNAMELEN = 32
    ''' <summary>
    ''' Passed as the device ID so the system MIDI mapper picks the output device.
    ''' </summary>
    Private Const MIDIMAPPER = &HFFFFFFFFUI

    Private hMIDI As UInt32
    Private MIDIHeader As MIDIHDR
    ''' <summary>
    ''' Pins Execlusive while the driver may read it, until the header is unprepared in Dispose.
    ''' </summary>
    Private ghMem As GCHandle
    Private Execlusive() As Byte = {&HF0, &H7E, &H7F, &H9, &H1, &HF7}

    Public Sub New()

        midiOutOpen(hMIDI, MIDIMAPPER, 0, 0, 0)
        ghMem = GCHandle.Alloc(Execlusive, GCHandleType.Pinned)
        MIDIHeader.lpData = ghMem.AddrOfPinnedObject()
        ' The length counts every byte in the array, six here, so the driver reads the message
        ' through its last byte.
        MIDIHeader.dwBufferLength = UBound(Execlusive) + 1
        MIDIHeader.dwBytesRecorded = 0
        MIDIHeader.dwUser = 0
        MIDIHeader.dwFlags = 0
        MIDIHeader.reserved = 0
        MIDIHeader.lpNext = 0
        MIDIHeader.dwFlags = 0
        MIDIHeader.dwOffset = 0
        MIDIHeader.dwReserved0 = 0
        MIDIHeader.dwReserved1 = 0
        MIDIHeader.dwReserved2 = 0
        MIDIHeader.dwReserved3 = 0
        MIDIHeader.dwReserved4 = 0
        MIDIHeader.dwReserved5 = 0
        MIDIHeader.dwReserved6 = 0
        MIDIHeader.dwReserved7 = 0


        ' The header must be prepared against the open handle before midiOutLongMsg can send it.
        midiOutPrepareHeader(hMIDI, MIDIHeader, MIDIHDR_SIZE)

        midiOutLongMsg(hMIDI, MIDIHeader, MIDIHDR_SIZE)

#If True Then
        Application.DoEvents()
        Reset()
#End If
    End Sub
    Public Sub Dispose()

        NoteOff()

        ' Resetting first returns any buffer the driver still holds, so the unprepare call below
        ' can succeed.
        midiOutReset(hMIDI)
        midiOutUnprepareHeader(hMIDI, MIDIHeader, MIDIHDR_SIZE)
        ghMem.Free
        midiOutClose(hMIDI)

    End Sub

    Private Structure MIDIHDR
        Dim lpData As IntPtr
        Dim dwBufferLength As UInt32
        Dim dwBytesRecorded As UInt32
        Dim dwUser As UInt32
        Dim dwFlags As UInt32
        Dim lpNext As UInt32
        Dim reserved As UInt32
        Dim dwOffset As UInt32
        Dim dwReserved0 As UInt32
        Dim dwReserved1 As UInt32
        Dim dwReserved2 As UInt32
        Dim dwReserved3 As UInt32
        Dim dwReserved4 As UInt32
        Dim dwReserved5 As UInt32
        Dim dwReserved6 As UInt32
        Dim dwReserved7 As UInt32
    End Structure

    Public Sub NoteOn(ByVal Pitch As UInt16)
        ' Status 0x90 (note on, channel 1) sits in the low byte, the pitch in the second byte and
        ' velocity 127 in the third, so Pitch 60 gives &H7F3C90. Pitch must stay within 0 to 127
        ' to remain a single valid data byte.
        Dim MNote As UInt32 = &H7F0090 + Pitch * 256
        midiOutShortMsg(hMIDI, MNote)
    End Sub
    Public Sub NoteOff()
        ' Sends controller 123 with value 0 on channel 1, the MIDI all-notes-off message. Dispose
        ' sends it before resetting the device.
        midiOutShortMsg(hMIDI, &H7BB0)
    End Sub
    Public Sub Reset()
        midiOutReset(hMIDI)
        midiOutShortMsg(hMIDI, &HC0) 'Voice Classic Piano
        ' Sets controller 7 (channel volume) to 127 on channel 1.
        midiOutShortMsg(hMIDI, &H7F07B0)
        ' Sets controller 64 (sustain) to 0, which releases the pedal.
        midiOutShortMsg(hMIDI, &H40B0)
    End Sub


End Class
