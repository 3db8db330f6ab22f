<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TempoLabel = New System.Windows.Forms.Label()
        Me.TempoUpDown = New System.Windows.Forms.NumericUpDown()
        Me.PitchMinLabel = New System.Windows.Forms.Label()
        Me.PitchMinUpDown = New System.Windows.Forms.NumericUpDown()
        Me.PitchMaxLabel = New System.Windows.Forms.Label()
        Me.PitchMaxUpDown = New System.Windows.Forms.NumericUpDown()
        Me.PlayButton = New System.Windows.Forms.Button()
        Me.StopButton = New System.Windows.Forms.Button()
        Me.BeatTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.TempoUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PitchMinUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PitchMaxUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TempoLabel
        '
        Me.TempoLabel.Location = New System.Drawing.Point(12, 14)
        Me.TempoLabel.Name = "TempoLabel"
        Me.TempoLabel.Text = "Tempo (BPM)"
        '
        'TempoUpDown
        '
        Me.TempoUpDown.Location = New System.Drawing.Point(140, 12)
        Me.TempoUpDown.Maximum = 300
        Me.TempoUpDown.Minimum = 1
        Me.TempoUpDown.Name = "TempoUpDown"
        Me.TempoUpDown.Value = 120
        '
        'PitchMinLabel
        '
        Me.PitchMinLabel.Location = New System.Drawing.Point(12, 40)
        Me.PitchMinLabel.Name = "PitchMinLabel"
        Me.PitchMinLabel.Text = "Lowest pitch"
        '
        'PitchMinUpDown
        '
        Me.PitchMinUpDown.Location = New System.Drawing.Point(140, 38)
        Me.PitchMinUpDown.Maximum = 127
        Me.PitchMinUpDown.Name = "PitchMinUpDown"
        Me.PitchMinUpDown.Value = 60
        '
        'PitchMaxLabel
        '
        Me.PitchMaxLabel.Location = New System.Drawing.Point(12, 66)
        Me.PitchMaxLabel.Name = "PitchMaxLabel"
        Me.PitchMaxLabel.Text = "Highest pitch"
        '
        'PitchMaxUpDown
        '
        Me.PitchMaxUpDown.Location = New System.Drawing.Point(140, 64)
        Me.PitchMaxUpDown.Maximum = 127
        Me.PitchMaxUpDown.Name = "PitchMaxUpDown"
        Me.PitchMaxUpDown.Value = 72
        '
        'PlayButton
        '
        Me.PlayButton.Location = New System.Drawing.Point(12, 96)
        Me.PlayButton.Name = "PlayButton"
        Me.PlayButton.Text = "Play"
        '
        'StopButton
        '
        Me.StopButton.Location = New System.Drawing.Point(93, 96)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Text = "Stop"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(272, 131)
        Me.Controls.Add(Me.TempoLabel)
        Me.Controls.Add(Me.TempoUpDown)
        Me.Controls.Add(Me.PitchMinLabel)
        Me.Controls.Add(Me.PitchMinUpDown)
        Me.Controls.Add(Me.PitchMaxLabel)
        Me.Controls.Add(Me.PitchMaxUpDown)
        Me.Controls.Add(Me.PlayButton)
        Me.Controls.Add(Me.StopButton)
        Me.Name = "Form1"
        Me.Text = "MIDI notes"
        CType(Me.TempoUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PitchMinUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PitchMaxUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TempoLabel As System.Windows.Forms.Label
    Friend WithEvents TempoUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PitchMinLabel As System.Windows.Forms.Label
    Friend WithEvents PitchMinUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PitchMaxLabel As System.Windows.Forms.Label
    Friend WithEvents PitchMaxUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PlayButton As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents BeatTimer As System.Windows.Forms.Timer
End Class
