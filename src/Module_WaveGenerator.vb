' Generates one output sample per timer tick. It reads amplitude, offset and frequency from slots
' when their slot numbers are set, advances a phase-continuous position within the cycle,
' evaluates the selected waveform on a 0 to 1000 scale, and writes the scaled result to the output
' slot. The table shapes index arrays filled by Load_ECG_OCG_Data, which must run before such a
' shape is selected. RunEnabled, which Save_INI stores, gates whether anything is generated.
Imports System.Math
Imports Pribevel
Module Module_WaveGenerator
    Friend Enum WaveShapes
        Sinusoidal
        Semi_sinusoidal
        Triangular
        Sawtooth
        Square
        Noise
        Ecg1
        Ecg2
        Ocg1
        Ocg2
        Ocg3

        UserShape1
        UserShape2
        UserShape3
        UserShape4
        UserShape5
    End Enum
    Friend WaveShape As WaveShapes
    Friend SlotOut As Integer
    ''' <summary>
    ''' A negative slot number leaves the matching value as set elsewhere instead of reading it on
    ''' each tick.
    ''' </summary>
    Friend SlotAmp As Integer
    Friend SlotShift As Integer
    Friend SlotFreq As Integer
    Friend SlotWaveform As Integer

    ''' <summary>
    ''' With these defaults, WriteValueToSlot maps the 0 to 1000 sample onto itself.
    ''' </summary>
    Friend Amplitude As Double = 1000
    Friend Shift As Double = 500
    Friend ConstantSpeed As Boolean = False
    Friend MinFreq As Single = 210
    Friend NewValue As Double

    ''' <summary>
    ''' Position is measured in thousandths of a period: t1 is the raw position plus phase, t2 wraps
    ''' it into 0 to 1000, and phase is the offset that keeps the wave continuous across frequency
    ''' changes. kangle converts that scale to radians.
    ''' </summary>
    Private t1, t2, newt, phase As Double
    Private Const kangle As Single = 2 * CSng(PI) / 1000
    Friend RunEnabled As Boolean

#Region "Timer"

#Region "Frequency changes declarations"
    ''' <summary>
    ''' NewFrequency is the requested value. Frequency takes it only after the phase has been
    ''' adjusted in the tick.
    ''' </summary>
    Friend Frequency As Double, NewFrequency As Double
    Private OldMillisec As Double
#End Region

#Region "Create timer"
    Friend WithEvents AccTimer As New AccurateTimer
#End Region

#End Region

    '=================================================================================================
    '   TIMER TICK (1 ms)
    '=================================================================================================
    Friend Sub AccTimer_TimerTick(ByVal milliseconds As Double) Handles AccTimer.Tick

        '  Read slots - only if the SlotNumber <> -1  (if slotnumber=-1 then use TextNumeric value)
        If SlotAmp >= 0 Then Amplitude = Slots.ReadSlot_NoNan(SlotAmp)
        If SlotShift >= 0 Then Shift = Slots.ReadSlot_NoNan(SlotShift)
        ' Amplitude and Shift are refreshed even while stopped, but nothing is generated or
        ' written.
        If Not RunEnabled Then Exit Sub

        ' READ     SLOTS   -----------------------------------
        If SlotFreq >= 0 Then
            NewFrequency = Slots.ReadSlot_NoNan(SlotFreq)
            ' The floor of 0.01 keeps the frequency positive for the ConstantSpeed division.
            If NewFrequency < 0.01 Then NewFrequency = 0.01
        End If

        ' Recalculates phase if frequency changed
        If NewFrequency <> Frequency Then
            ' Picks a phase so that the new frequency gives the same position at the previous tick
            ' time. For example, at ms 250, frequency 1 and phase 0, t1 is 250. Switching to 2
            ' gives newt 500 and phase -250, which wraps to 750, so at ms 251 t1 is 502+750 and t2
            ' is 252, continuing from 250.
            newt = OldMillisec * NewFrequency Mod 1000 + phase      '   newt = old millisec x new frequency % 1000 + old phase
            phase -= newt - t1                                      '   phase = phase - (new t - old t1)
            If phase < 0 Then phase = (phase + 100000.0) Mod 1000.0
            Frequency = NewFrequency
        End If

        '        Waves
        ' Calculations in millisec without x 2 PI or / 2 PI
        OldMillisec = milliseconds
        ' With Frequency in cycles per second, milliseconds times Frequency modulo 1000 is the
        ' position within the cycle in thousandths of a period.
        t1 = milliseconds * Frequency Mod 1000 + phase
        t2 = t1 Mod 1000

        Select Case WaveShape
            Case WaveShapes.Sinusoidal
                ' Each shape produces values on a 0 to 1000 scale centred on 500, so the sine is
                ' scaled by 500 and lifted by 500.
                NewValue = Sin(t2 * kangle) * 500 + 500
            Case WaveShapes.Semi_sinusoidal
                NewValue = Abs(Sin(t2 * kangle)) * 1000
            Case WaveShapes.Triangular
                If t2 >= 500 Then NewValue = (1000 - t2) * 2 Else NewValue = t2 * 2
            Case WaveShapes.Sawtooth
                NewValue = t2
            Case WaveShapes.Square
                If t2 >= 500 Then NewValue = 1000 Else NewValue = 0
            Case WaveShapes.Noise
                ' A shift register XORs the constant in whenever bit 23 is set. Its output is
                ' accumulated, masked to 0 to 32767 and divided by 32.768, giving 0 to just under
                ' 1000.
                If CBool(m_randomInt And &H800000) Then
                    m_randomInt = (m_randomInt << 1) Xor &H1D872B41
                Else : m_randomInt <<= 1
                End If
                m_randomFloat += m_randomInt * 0.0002F
                If Abs(m_randomFloat) > 1000000000 Then m_randomFloat = 0
                m_randomFloat = CInt(m_randomFloat) And 32767
                NewValue = m_randomFloat / 32.768!
                '- - - - - - - - - - - - - - - - - - - - - - - - - -
            Case WaveShapes.Ecg1
                ' Table shapes map t2 onto an index: for example, position 250 in a 4000-entry
                ' table reads entry 1000. The Mod keeps the index inside the array.
                t2 = t2 / 1000 * EcgData1.Length
                NewValue = EcgData1(CInt(Floor(t2 Mod EcgData1.Length)))

            Case WaveShapes.Ecg2
                t2 = t2 / 1000 * EcgData2.Length
                NewValue = EcgData2(CInt(Floor(t2 Mod EcgData2.Length)))

            Case WaveShapes.Ocg1
                t2 = t2 / 1000 * OcgData1.Length
                NewValue = OcgData1(CInt(Floor(t2 Mod OcgData1.Length)))

            Case WaveShapes.Ocg2
                t2 = t2 / 1000 * OcgData2.Length
                NewValue = OcgData2(CInt(Floor(t2 Mod OcgData2.Length)))

            Case WaveShapes.Ocg3
                t2 = t2 / 1000 * OcgData3.Length
                NewValue = OcgData3(CInt(Floor(t2 Mod OcgData3.Length)))

            Case WaveShapes.UserShape1
                t2 = t2 / 1000 * UserShape1.Length
                NewValue = UserShape1(CInt(Floor(t2 Mod UserShape1.Length)))

            Case WaveShapes.UserShape2
                t2 = t2 / 1000 * UserShape2.Length
                NewValue = UserShape2(CInt(Floor(t2 Mod UserShape2.Length)))

            Case WaveShapes.UserShape3
                t2 = t2 / 1000 * UserShape3.Length
                NewValue = UserShape3(CInt(Floor(t2 Mod UserShape3.Length)))

            Case WaveShapes.UserShape4
                t2 = t2 / 1000 * UserShape4.Length
                NewValue = UserShape4(CInt(Floor(t2 Mod UserShape4.Length)))

            Case WaveShapes.UserShape5
                t2 = t2 / 1000 * UserShape5.Length
                NewValue = UserShape5(CInt(Floor(t2 Mod UserShape5.Length)))
        End Select

        ' Scales the deviation from 500 by MinFreq/Frequency; for example, MinFreq 210 at
        ' Frequency 420 halves it, turning 1000 into 750.
        If ConstantSpeed Then NewValue = (NewValue - 500) * MinFreq / Frequency + 500

        WriteValueToSlot(NewValue)
    End Sub

#Region "Noise wave"
    'For such tasks the following generator is enough
    Private m_randomInt As Integer = 1
    ''' <summary>
    ''' The noise accumulator keeps its state between ticks.
    ''' </summary>
    Private m_randomFloat As Single
#End Region

    '=====================================================================================================
    '   WriteValueToSlot
    '=====================================================================================================
    Friend Sub WriteValueToSlot(ByVal v As Double)
        ' Turns the sample into a deviation of up to 500 either side of zero, scales it by
        ' Amplitude/1000 and adds Shift. With Amplitude 200 and Shift 0, a 0 to 1000 sample
        ' becomes -100 to 100.
        v -= 500
        v = v * Amplitude / 1000
        v += Shift
        ' Write Value to Slot  =======================================================================
        Slots.WriteSlot(SlotOut, CSng(v))
    End Sub
End Module
