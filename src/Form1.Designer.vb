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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lbl_SlotOutput = New System.Windows.Forms.Label()
        Me.txt_SlotOutput = New CyreNia.TextNumeric()
        Me.lbl_SlotAmplitude = New System.Windows.Forms.Label()
        Me.txt_SlotAmplitude = New CyreNia.TextNumeric()
        Me.lbl_SlotShift = New System.Windows.Forms.Label()
        Me.txt_SlotShift = New CyreNia.TextNumeric()
        Me.lbl_SlotFrequency = New System.Windows.Forms.Label()
        Me.txt_SlotFrequency = New CyreNia.TextNumeric()
        Me.lbl_SlotWaveform = New System.Windows.Forms.Label()
        Me.txt_SlotWaveform = New CyreNia.TextNumeric()
        Me.lbl_Amplitude = New System.Windows.Forms.Label()
        Me.txt_Amplitude = New CyreNia.TextNumeric()
        Me.lbl_Shift = New System.Windows.Forms.Label()
        Me.txt_Shift = New CyreNia.TextNumeric()
        Me.lbl_Frequency = New System.Windows.Forms.Label()
        Me.txt_Frequency = New CyreNia.TextNumeric()
        Me.lbl_MinFreq = New System.Windows.Forms.Label()
        Me.txt_MinFreq = New CyreNia.TextNumeric()
        Me.chk_ConstantSpeed = New System.Windows.Forms.CheckBox()
        Me.lbl_Shape = New System.Windows.Forms.Label()
        Me.cmb_Shape = New System.Windows.Forms.ComboBox()
        Me.chk_Run = New System.Windows.Forms.CheckBox()
        Me.tmr_Waveform = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lbl_SlotOutput
        '
        Me.lbl_SlotOutput.AutoSize = True
        Me.lbl_SlotOutput.Location = New System.Drawing.Point(12, 15)
        Me.lbl_SlotOutput.Name = "lbl_SlotOutput"
        Me.lbl_SlotOutput.Text = "Output slot"
        '
        'txt_SlotOutput
        '
        Me.txt_SlotOutput.Location = New System.Drawing.Point(120, 12)
        Me.txt_SlotOutput.Name = "txt_SlotOutput"
        Me.txt_SlotOutput.Size = New System.Drawing.Size(120, 20)
        Me.txt_SlotOutput.TabIndex = 0
        Me.txt_SlotOutput.Text = "10"
        '
        'lbl_SlotAmplitude
        '
        Me.lbl_SlotAmplitude.AutoSize = True
        Me.lbl_SlotAmplitude.Location = New System.Drawing.Point(12, 41)
        Me.lbl_SlotAmplitude.Name = "lbl_SlotAmplitude"
        Me.lbl_SlotAmplitude.Text = "Amplitude slot"
        '
        'txt_SlotAmplitude
        '
        Me.txt_SlotAmplitude.Location = New System.Drawing.Point(120, 38)
        Me.txt_SlotAmplitude.Name = "txt_SlotAmplitude"
        Me.txt_SlotAmplitude.Size = New System.Drawing.Size(120, 20)
        Me.txt_SlotAmplitude.TabIndex = 1
        Me.txt_SlotAmplitude.Text = "-1"
        '
        'lbl_SlotShift
        '
        Me.lbl_SlotShift.AutoSize = True
        Me.lbl_SlotShift.Location = New System.Drawing.Point(12, 67)
        Me.lbl_SlotShift.Name = "lbl_SlotShift"
        Me.lbl_SlotShift.Text = "Shift slot"
        '
        'txt_SlotShift
        '
        Me.txt_SlotShift.Location = New System.Drawing.Point(120, 64)
        Me.txt_SlotShift.Name = "txt_SlotShift"
        Me.txt_SlotShift.Size = New System.Drawing.Size(120, 20)
        Me.txt_SlotShift.TabIndex = 2
        Me.txt_SlotShift.Text = "-1"
        '
        'lbl_SlotFrequency
        '
        Me.lbl_SlotFrequency.AutoSize = True
        Me.lbl_SlotFrequency.Location = New System.Drawing.Point(12, 93)
        Me.lbl_SlotFrequency.Name = "lbl_SlotFrequency"
        Me.lbl_SlotFrequency.Text = "Frequency slot"
        '
        'txt_SlotFrequency
        '
        Me.txt_SlotFrequency.Location = New System.Drawing.Point(120, 90)
        Me.txt_SlotFrequency.Name = "txt_SlotFrequency"
        Me.txt_SlotFrequency.Size = New System.Drawing.Size(120, 20)
        Me.txt_SlotFrequency.TabIndex = 3
        Me.txt_SlotFrequency.Text = "-1"
        '
        'lbl_SlotWaveform
        '
        Me.lbl_SlotWaveform.AutoSize = True
        Me.lbl_SlotWaveform.Location = New System.Drawing.Point(12, 119)
        Me.lbl_SlotWaveform.Name = "lbl_SlotWaveform"
        Me.lbl_SlotWaveform.Text = "Waveform slot"
        '
        'txt_SlotWaveform
        '
        Me.txt_SlotWaveform.Location = New System.Drawing.Point(120, 116)
        Me.txt_SlotWaveform.Name = "txt_SlotWaveform"
        Me.txt_SlotWaveform.Size = New System.Drawing.Size(120, 20)
        Me.txt_SlotWaveform.TabIndex = 4
        Me.txt_SlotWaveform.Text = "-1"
        '
        'lbl_Amplitude
        '
        Me.lbl_Amplitude.AutoSize = True
        Me.lbl_Amplitude.Location = New System.Drawing.Point(12, 145)
        Me.lbl_Amplitude.Name = "lbl_Amplitude"
        Me.lbl_Amplitude.Text = "Amplitude"
        '
        'txt_Amplitude
        '
        Me.txt_Amplitude.Location = New System.Drawing.Point(120, 142)
        Me.txt_Amplitude.Name = "txt_Amplitude"
        Me.txt_Amplitude.Size = New System.Drawing.Size(120, 20)
        Me.txt_Amplitude.TabIndex = 5
        Me.txt_Amplitude.Text = "1000"
        '
        'lbl_Shift
        '
        Me.lbl_Shift.AutoSize = True
        Me.lbl_Shift.Location = New System.Drawing.Point(12, 171)
        Me.lbl_Shift.Name = "lbl_Shift"
        Me.lbl_Shift.Text = "Shift"
        '
        'txt_Shift
        '
        Me.txt_Shift.Location = New System.Drawing.Point(120, 168)
        Me.txt_Shift.Name = "txt_Shift"
        Me.txt_Shift.Size = New System.Drawing.Size(120, 20)
        Me.txt_Shift.TabIndex = 6
        Me.txt_Shift.Text = "500"
        '
        'lbl_Frequency
        '
        Me.lbl_Frequency.AutoSize = True
        Me.lbl_Frequency.Location = New System.Drawing.Point(12, 197)
        Me.lbl_Frequency.Name = "lbl_Frequency"
        Me.lbl_Frequency.Text = "Frequency"
        '
        'txt_Frequency
        '
        Me.txt_Frequency.Location = New System.Drawing.Point(120, 194)
        Me.txt_Frequency.Name = "txt_Frequency"
        Me.txt_Frequency.Size = New System.Drawing.Size(120, 20)
        Me.txt_Frequency.TabIndex = 7
        Me.txt_Frequency.Text = "1"
        '
        'lbl_MinFreq
        '
        Me.lbl_MinFreq.AutoSize = True
        Me.lbl_MinFreq.Location = New System.Drawing.Point(12, 223)
        Me.lbl_MinFreq.Name = "lbl_MinFreq"
        Me.lbl_MinFreq.Text = "Min freq"
        '
        'txt_MinFreq
        '
        Me.txt_MinFreq.Location = New System.Drawing.Point(120, 220)
        Me.txt_MinFreq.Name = "txt_MinFreq"
        Me.txt_MinFreq.Size = New System.Drawing.Size(120, 20)
        Me.txt_MinFreq.TabIndex = 8
        Me.txt_MinFreq.Text = "210"
        '
        'chk_ConstantSpeed
        '
        Me.chk_ConstantSpeed.AutoSize = True
        Me.chk_ConstantSpeed.Location = New System.Drawing.Point(120, 246)
        Me.chk_ConstantSpeed.Name = "chk_ConstantSpeed"
        Me.chk_ConstantSpeed.TabIndex = 9
        Me.chk_ConstantSpeed.Text = "Constant speed"
        '
        'lbl_Shape
        '
        Me.lbl_Shape.AutoSize = True
        Me.lbl_Shape.Location = New System.Drawing.Point(12, 275)
        Me.lbl_Shape.Name = "lbl_Shape"
        Me.lbl_Shape.Text = "Shape"
        '
        'cmb_Shape
        '
        Me.cmb_Shape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Shape.Location = New System.Drawing.Point(120, 272)
        Me.cmb_Shape.MaxDropDownItems = 16
        Me.cmb_Shape.Name = "cmb_Shape"
        Me.cmb_Shape.Size = New System.Drawing.Size(120, 21)
        Me.cmb_Shape.TabIndex = 10
        '
        'chk_Run
        '
        Me.chk_Run.AutoSize = True
        Me.chk_Run.Location = New System.Drawing.Point(120, 300)
        Me.chk_Run.Name = "chk_Run"
        Me.chk_Run.TabIndex = 11
        Me.chk_Run.Text = "Run"
        '
        'tmr_Waveform
        '
        Me.tmr_Waveform.Enabled = True
        Me.tmr_Waveform.Interval = 100
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(256, 330)
        Me.Controls.Add(Me.lbl_SlotOutput)
        Me.Controls.Add(Me.txt_SlotOutput)
        Me.Controls.Add(Me.lbl_SlotAmplitude)
        Me.Controls.Add(Me.txt_SlotAmplitude)
        Me.Controls.Add(Me.lbl_SlotShift)
        Me.Controls.Add(Me.txt_SlotShift)
        Me.Controls.Add(Me.lbl_SlotFrequency)
        Me.Controls.Add(Me.txt_SlotFrequency)
        Me.Controls.Add(Me.lbl_SlotWaveform)
        Me.Controls.Add(Me.txt_SlotWaveform)
        Me.Controls.Add(Me.lbl_Amplitude)
        Me.Controls.Add(Me.txt_Amplitude)
        Me.Controls.Add(Me.lbl_Shift)
        Me.Controls.Add(Me.txt_Shift)
        Me.Controls.Add(Me.lbl_Frequency)
        Me.Controls.Add(Me.txt_Frequency)
        Me.Controls.Add(Me.lbl_MinFreq)
        Me.Controls.Add(Me.txt_MinFreq)
        Me.Controls.Add(Me.chk_ConstantSpeed)
        Me.Controls.Add(Me.lbl_Shape)
        Me.Controls.Add(Me.cmb_Shape)
        Me.Controls.Add(Me.chk_Run)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbl_SlotOutput As System.Windows.Forms.Label
    Friend WithEvents txt_SlotOutput As CyreNia.TextNumeric
    Friend WithEvents lbl_SlotAmplitude As System.Windows.Forms.Label
    Friend WithEvents txt_SlotAmplitude As CyreNia.TextNumeric
    Friend WithEvents lbl_SlotShift As System.Windows.Forms.Label
    Friend WithEvents txt_SlotShift As CyreNia.TextNumeric
    Friend WithEvents lbl_SlotFrequency As System.Windows.Forms.Label
    Friend WithEvents txt_SlotFrequency As CyreNia.TextNumeric
    Friend WithEvents lbl_SlotWaveform As System.Windows.Forms.Label
    Friend WithEvents txt_SlotWaveform As CyreNia.TextNumeric
    Friend WithEvents lbl_Amplitude As System.Windows.Forms.Label
    Friend WithEvents txt_Amplitude As CyreNia.TextNumeric
    Friend WithEvents lbl_Shift As System.Windows.Forms.Label
    Friend WithEvents txt_Shift As CyreNia.TextNumeric
    Friend WithEvents lbl_Frequency As System.Windows.Forms.Label
    Friend WithEvents txt_Frequency As CyreNia.TextNumeric
    Friend WithEvents lbl_MinFreq As System.Windows.Forms.Label
    Friend WithEvents txt_MinFreq As CyreNia.TextNumeric
    Friend WithEvents chk_ConstantSpeed As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Shape As System.Windows.Forms.Label
    Friend WithEvents cmb_Shape As System.Windows.Forms.ComboBox
    Friend WithEvents chk_Run As System.Windows.Forms.CheckBox
    Friend WithEvents tmr_Waveform As System.Windows.Forms.Timer
End Class
