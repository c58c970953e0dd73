Imports Pribevel
Public Class Form1

    ''' <summary>
    ''' Each step fills a control from a setting. Events are switched on only at the end, and then
    ''' Controls_Changed runs once, so the generator gets the controls' final values in one pass.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_ECG_OCG_Data()
        Combo_InitFromEnum(cmb_Shape, GetType(WaveShapes))
        cmb_Shape.SelectedIndex = WaveShape
        Load_INI()
        Text = AppTitleAndVersion()
        chk_Run.Checked = RunEnabled
        EventsAreEnabled = True
        Controls_Changed(Nothing, Nothing)
    End Sub

    '=============================================================================================
    '   Any change copies what the window shows into the generator's variables
    '=============================================================================================
    Private Sub Controls_Changed(sender As Object, e As EventArgs) Handles _
            txt_SlotOutput.TextChanged, txt_SlotAmplitude.TextChanged, txt_SlotShift.TextChanged,
            txt_SlotFrequency.TextChanged, txt_SlotWaveform.TextChanged, txt_Amplitude.TextChanged,
            txt_Shift.TextChanged, txt_Frequency.TextChanged, txt_MinFreq.TextChanged,
            chk_ConstantSpeed.CheckedChanged, cmb_Shape.SelectedIndexChanged, chk_Run.CheckedChanged
        ' While EventsAreEnabled is False, filling the controls from code changes none of the
        ' generator's variables.
        If Not EventsAreEnabled Then Return
        ' NumericValueInteger rounds with CInt, so a typed "2.5" gives slot 2. A negative slot
        ' number means the slot is not used.
        SlotOut = txt_SlotOutput.NumericValueInteger
        SlotAmp = txt_SlotAmplitude.NumericValueInteger
        SlotShift = txt_SlotShift.NumericValueInteger
        SlotFreq = txt_SlotFrequency.NumericValueInteger
        SlotWaveform = txt_SlotWaveform.NumericValueInteger
        Amplitude = txt_Amplitude.NumericValue
        Shift = txt_Shift.NumericValue
        NewFrequency = txt_Frequency.NumericValue
        ConstantSpeed = chk_ConstantSpeed.Checked
        MinFreq = CSng(txt_MinFreq.NumericValue)
        ' The combo's index is taken directly as the enum value, so its items must stay in the
        ' enum's order.
        WaveShape = CType(cmb_Shape.SelectedIndex, WaveShapes)
        RunEnabled = chk_Run.Checked
    End Sub

    '=============================================================================================
    '   Waveform slot >= 0: its value is the index of the shape to select
    '=============================================================================================
    Private Sub tmr_Waveform_Tick(sender As Object, e As EventArgs) Handles tmr_Waveform.Tick
        ' Reading a slot does not change the selection unless the waveform slot is 0 or more.
        If SlotWaveform < 0 Then Return
        Dim v As Single = Slots.ReadSlot_NoNan(SlotWaveform)
        ' Int drops the fraction, so 4.9 selects index 4. A value at or above the item count, such
        ' as 16 with 16 shapes, is ignored. Setting SelectedIndex raises SelectedIndexChanged,
        ' which updates WaveShape.
        If v >= 0 AndAlso v < cmb_Shape.Items.Count Then cmb_Shape.SelectedIndex = CInt(Int(v))
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are written on every close, so the next start restores them.
        Save_INI()
    End Sub
End Class
