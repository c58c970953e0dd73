' Runs the program's own code: the default instance Form1, the module's tick and the real slots.
' The modules hold shared state, so the runner takes these tests one at a time.
Public Class GeneratorTests
    ''' <summary>
    ''' Slots 900 to 904 are used, all below Slots.Count.
    ''' </summary>
    Private Const TestSlot As Integer = 900

    ''' <summary>
    ''' Calls the module's tick directly with a chosen time and reads back what it wrote to the
    ''' output slot.
    ''' </summary>
    Private Shared Function Tick(ByVal milliseconds As Double) As Single
        AccTimer_TimerTick(milliseconds)
        Return Slots.ReadSlot_NoNan(SlotOut)
    End Function

    ' Run on, amplitude 1000 around 500 (so the slot gets the shape's own value), frequency 1 and
    ' no input slots; returns the milliseconds at which the period stands at position 0.
    Private Shared Function Start() As Double
        AccTimer = Nothing
        Threading.Thread.Sleep(5) ' lets a background tick already under way end
        SlotOut = TestSlot : SlotAmp = -1 : SlotShift = -1 : SlotFreq = -1
        Amplitude = 1000 : Shift = 500 : ConstantSpeed = False : RunEnabled = True
        NewFrequency = 1 : WaveShape = WaveShapes.Sawtooth
        ' A sawtooth of amplitude 1000 around 500 writes its position in the 1000 ms period. If
        ' Tick(0) gives 300, then zero = 700, and Tick(zero + 250) lands at position 250.
        Return 1000 - Tick(0)
    End Function

    Private Shared Function ShownForm() As Form1
        ' This is the same default instance that Form1_Load and the settings code use. DoEvents
        ' lets its Load handler run.
        CyreNia.My.Forms.Form1.Show()
        Application.DoEvents()
        Return CyreNia.My.Forms.Form1
    End Function

    <Fact>
    Public Sub MainWindow_LoadsWithTitleAndShapes()
        Dim f As Form1 = ShownForm()
        Assert.Equal(AppTitleAndVersion(), f.Text)
        ' There are 16 shapes, and the last one, UserShape5, is at index 15.
        Assert.Equal(16, f.cmb_Shape.Items.Count)
        Assert.Equal("UserShape5", f.cmb_Shape.Items(15))
    End Sub

    <Fact>
    Public Sub BasicShapes_ScaledByAmplitudeAndShift_OnlyWhileRunning()
        Dim zero As Double = Start()
        Amplitude = 200 : Shift = 50
        ' Position in the period, the shape's value 0..1000
        Dim cases = {(WaveShapes.Sinusoidal, 250, 1000), (WaveShapes.Sinusoidal, 750, 0),
                     (WaveShapes.Semi_sinusoidal, 750, 1000), (WaveShapes.Triangular, 300, 600),
                     (WaveShapes.Triangular, 800, 400), (WaveShapes.Sawtooth, 300, 300),
                     (WaveShapes.Square, 300, 0), (WaveShapes.Square, 700, 1000)}
        For Each c In cases
            WaveShape = c.Item1
            ' Amplitude 200 is the full swing around Shift 50, so a shape value v maps to (v -
            ' 500) / 5 + 50. For example, Sinusoidal at 250 gives 1000, which maps to 150, and at
            ' 750 gives 0, which maps to -50.
            Assert.Equal((c.Item3 - 500) / 5 + 50, Tick(zero + c.Item2), 1)
        Next
        WaveShape = WaveShapes.Noise
        For ms As Integer = 1 To 200
            ' Noise must stay within the same swing, -50 to 150.
            Assert.InRange(Tick(ms), -50, 150)
        Next
        RunEnabled = False
        ' With RunEnabled off, the tick leaves the output slot alone, so the value written here
        ' reads back.
        Slots.WriteSlot(TestSlot, 12345)
        Assert.Equal(12345, Tick(zero + 250))
    End Sub

    <Fact>
    Public Sub BuiltInCurves_LoadFromResources_AndPlay()
        Load_ECG_OCG_Data()
        For Each curve In {EcgData1, EcgData2, OcgData1, OcgData2, OcgData3}
            ' Each built-in curve holds 4000 points.
            Assert.Equal(4000, curve.Length)
        Next
        Assert.NotEqual(EcgData1, EcgData2)
        Dim zero As Double = Start()
        WaveShape = WaveShapes.Ecg1
        ' Position 250.1 of 1000 reads point 1000 of 4000
        Assert.Equal(EcgData1(1000), Tick(zero + 250.1), 1)
    End Sub

    <Fact>
    Public Sub UserShape_PlaysItsFile_OrARampWhenMissing()
        Dim folder As String = Path.Combine(Application.StartupPath, "UserShapes")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "Shape1.txt"), "0" & vbCrLf & "800" & vbCrLf & "200" & vbCrLf & "1000")
        Try
            Load_UserShape("Shape1.txt", UserShape1)
        Finally
            ' The file is deleted even if loading throws.
            File.Delete(Path.Combine(folder, "Shape1.txt"))
        End Try
        Assert.Equal({0!, 800!, 200!, 1000!}, UserShape1)
        Dim zero As Double = Start()
        WaveShape = WaveShapes.UserShape1
        ' Position 300 of 1000 falls on point 1 of the four points (300 × 4 / 1000 = 1.2), and its
        ' 800 comes out unscaled.
        Assert.Equal(800, Tick(zero + 300), 1)

        Dim missing() As Single = Nothing
        Load_UserShape("NoSuchShape.txt", missing)
        ' A missing file gives a two-point ramp from 0 to 1000.
        Assert.Equal({0!, 1000!}, missing)
    End Sub

    <Fact>
    Public Sub InputSlots_DriveAmplitudeShiftFrequencyAndShape()
        Dim zero As Double = Start()
        SlotAmp = TestSlot + 1 : SlotShift = TestSlot + 2 : SlotFreq = TestSlot + 3
        Slots.WriteSlot(SlotAmp, 300) : Slots.WriteSlot(SlotShift, 40) : Slots.WriteSlot(SlotFreq, 2.5)
        Tick(zero)
        ' Each tick copies the input slots into Amplitude, Shift and Frequency.
        Assert.Equal({300.0, 40.0, 2.5}, {Amplitude, Shift, Frequency})
        Slots.WriteSlot(SlotFreq, -3)
        Tick(zero)
        ' A negative frequency from the slot is held at 0.01.
        Assert.Equal(0.01, Frequency)

        ' A new frequency keeps the value of the last tick
        SlotAmp = -1 : SlotShift = -1 : SlotFreq = -1
        WaveShape = WaveShapes.Sinusoidal
        Dim before As Single = Tick(1234.5)
        NewFrequency = 7
        ' Two ticks at the same time with a new frequency in between must give the same value, so
        ' a frequency change does not make the output jump.
        Assert.Equal(before, Tick(1234.5), 1)

        Dim f As Form1 = ShownForm()
        f.cmb_Shape.SelectedIndex = 0
        ' Setting the box fires Controls_Changed, so SlotWaveform becomes TestSlot + 4 and
        ' tmr_Waveform starts following that slot.
        f.txt_SlotWaveform.NumericValueInteger = TestSlot + 4
        Try
            Slots.WriteSlot(TestSlot + 4, 4)
            Dim until As Date = Now.AddSeconds(2)
            ' Pumps messages for up to two seconds so tmr_Waveform can tick and select index 4.
            While f.cmb_Shape.SelectedIndex <> 4 AndAlso Now < until
                Application.DoEvents()
            End While
            ' Index 4 is Square.
            Assert.Equal(WaveShapes.Square, WaveShape)
            ' A value that names no shape leaves it as it is
            Slots.WriteSlot(TestSlot + 4, 16)
            ' About 300 ms of message pumping gives the timer several chances to act on the value
            ' 16.
            For i As Integer = 1 To 30
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Next
            Assert.Equal(4, f.cmb_Shape.SelectedIndex)
        Finally
            ' Sets the waveform slot back to -1 so the timer stops changing the shape in later
            ' tests.
            f.txt_SlotWaveform.NumericValueInteger = -1
        End Try
    End Sub

    <Fact>
    Public Sub ConstantSpeed_ScalesTheSwingByMinFreqOverFrequency()
        Dim zero As Double = Start()
        WaveShape = WaveShapes.Square
        ' MinFreq / NewFrequency is 210 / 420 = 0.5, so constant speed should halve the square's
        ' distance from 500.
        MinFreq = 210 : NewFrequency = 420
        Dim plain As Single = Tick(zero + 1)
        ConstantSpeed = True
        Assert.Equal((plain - 500) / 2 + 500, Tick(zero + 1), 1)
    End Sub

    <Fact>
    Public Sub Settings_SaveAndLoad_BringBackTheWindowOnScreen()
        Dim f As Form1 = ShownForm()
        f.txt_SlotShift.NumericValueInteger = 42
        f.txt_Amplitude.NumericValue = 123.5
        f.chk_ConstantSpeed.Checked = True
        f.cmb_Shape.Text = "Ocg2"
        ' Moves the window far off screen. Load_INI has to bring it back, which is checked by
        ' Right >= 100.
        f.Left = -5000
        f.Size = New Size(300, 400)
        Save_INI()
        ' Changes every saved value after saving, so the asserts can only pass if Load_INI
        ' restores them.
        f.Size = New Size(256, 330)
        f.txt_SlotShift.NumericValueInteger = -1
        f.txt_Amplitude.NumericValue = 1000
        f.chk_ConstantSpeed.Checked = False
        f.cmb_Shape.Text = "Sinusoidal"
        Load_INI()
        ' The settings file sits in the startup folder, named after the executable plus
        ' "_INI.txt". It is deleted so later runs start without it.
        File.Delete(Path.Combine(Application.StartupPath, Path.GetFileNameWithoutExtension(Application.ExecutablePath) & "_INI.txt"))
        Assert.Equal(42, SlotShift)
        Assert.Equal(123.5, Amplitude)
        Assert.True(ConstantSpeed)
        Assert.Equal(WaveShapes.Ocg2, WaveShape)
        Assert.True(f.Right >= 100)
        Assert.Equal(New Size(300, 400), f.Size)
    End Sub

    <Fact>
    Public Sub ArrayResample_InterpolatesUpAndAveragesDown()
        Dim a() As Single = {0, 10, 20, 30, 40}
        Array_Resample(a, 10)
        ' Lengthening from 5 to 10 points fills in between neighbours, such as 15 between 10 and
        ' 20, and repeats some values.
        Assert.Equal({0!, 10!, 10!, 15!, 20!, 20!, 25!, 30!, 30!, 40!}, a)
        Dim b() As Single = {0, 2, 10, 14, 18}
        Array_Resample(b, 2)
        ' Shortening averages groups of points: (0 + 2) / 2 = 1 and (10 + 14 + 18) / 3 = 14.
        Assert.Equal({1!, 14!}, b)
    End Sub
End Class
