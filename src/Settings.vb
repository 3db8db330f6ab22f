''' <summary>
''' Holds three public UInt16 values, named for tempo and a pitch range.
''' </summary>
Public Class Settings
    Public Tempo As UInt16
    Public PitchMin As UInt16
    Public PitchMax As UInt16



End Class
